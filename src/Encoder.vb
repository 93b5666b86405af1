Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Keeps the e-invoice password encrypted in the stored settings. The text is encrypted with AES,
''' keyed from the SHA-256 of the key string, behind a random IV, and written as Base64.
''' </summary>
Public Class Encoder
    Private ReadOnly mKljuc As Byte()

    Public Sub New(ByVal key As String)
        Using sha As SHA256 = SHA256.Create()
            mKljuc = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
        End Using
    End Sub

    Public Function EnigmaEncrypt(ByVal text As String) As String
        Using alg As Aes = Aes.Create()
            alg.Key = mKljuc
            alg.GenerateIV()
            Dim iv As Byte() = alg.IV
            Using enc As ICryptoTransform = alg.CreateEncryptor()
                Dim podaci As Byte() = Encoding.UTF8.GetBytes(text)
                Dim sifra As Byte() = enc.TransformFinalBlock(podaci, 0, podaci.Length)
                Dim rezultat(iv.Length + sifra.Length - 1) As Byte
                iv.CopyTo(rezultat, 0)
                sifra.CopyTo(rezultat, iv.Length)
                Return Convert.ToBase64String(rezultat)
            End Using
        End Using
    End Function

    Public Function EnigmaDecrypt(ByVal text As String) As String
        Dim podaci As Byte() = Convert.FromBase64String(text)
        Using alg As Aes = Aes.Create()
            alg.Key = mKljuc
            Dim iv(15) As Byte
            Array.Copy(podaci, iv, 16)
            alg.IV = iv
            Using dec As ICryptoTransform = alg.CreateDecryptor()
                Return Encoding.UTF8.GetString(dec.TransformFinalBlock(podaci, 16, podaci.Length - 16))
            End Using
        End Using
    End Function
End Class
