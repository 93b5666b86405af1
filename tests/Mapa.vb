Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' A fresh app folder for one test, with Jezici.sqlite made from Jezici.sql as the installer would.
''' </summary>
Public Class Mapa
    Public ReadOnly Put As String

    Public Sub New(Optional ByVal saBazom As Boolean = True)
        Put = Path.Combine(Path.GetTempPath(), "tipovi-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Put)
        If saBazom Then
            Using conn As New SQLiteConnection("Data Source=" & Baza)
                conn.Open()
                Using cmd As New SQLiteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Jezici.sql")), conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End If
    End Sub

    Public ReadOnly Property Baza As String
        Get
            Return Path.Combine(Put, "Jezici.sqlite")
        End Get
    End Property

    Public Function Datoteka(ByVal ime As String) As String
        Return Path.Combine(Put, ime)
    End Function

    ''' <summary>The stored XML of a company's row, or Nothing without one.</summary>
    Public Function Redak(Optional ByVal idTvrtka As Integer = 0) As String
        Using conn As New SQLiteConnection("Data Source=" & Baza)
            conn.Open()
            Using cmd As New SQLiteCommand("SELECT OpcijeString FROM Opcije WHERE IDTvrtka = @id", conn)
                cmd.Parameters.AddWithValue("@id", idTvrtka)
                Return CStr(cmd.ExecuteScalar())
            End Using
        End Using
    End Function
End Class
