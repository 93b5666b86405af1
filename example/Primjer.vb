Imports System.Data.SQLite
Imports System.IO
Imports Tipovi

''' <summary>
''' Does the using program's part: makes the app folder's Jezici.sqlite from Jezici.sql as the
''' installer would, loads the settings, prints three of them and, given a value, stores it.
''' </summary>
Module Primjer
    Sub Main(ByVal args() As String)
        Dim folder As String = args(0)
        Directory.CreateDirectory(folder)
        Dim baza As String = Path.Combine(folder, "Jezici.sqlite")
        If Not File.Exists(baza) Then
            Using conn As New SQLiteConnection("Data Source=" & baza)
                conn.Open()
                Dim shema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Jezici.sql"))
                Using cmd As New SQLiteCommand(shema, conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End If

        Dim postavke As New Opcije(folder)
        Console.WriteLine("RacunRokPlacanja: " & postavke.RacunRokPlacanja)
        Console.WriteLine("eRacuniUser: " & postavke.eRacuniUser)
        Console.WriteLine("IspisPOSPrinter: " & postavke.IspisPOSPrinter)
        If args.Length > 1 Then
            postavke.RacunRokPlacanja = CInt(args(1))
            postavke.SpremiSettings()
        End If
    End Sub
End Module
