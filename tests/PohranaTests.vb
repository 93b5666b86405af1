Imports System.IO
Imports Tipovi
Imports Xunit

''' <summary>Jobs 1 to 4: start-up load, save, export and import.</summary>
Public Class PohranaTests
    <Fact>
    Public Sub SvakiTipIdeURedakTvrtkeIVracaSe()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        ' The test sets one value of each stored kind: text, Boolean, Byte, number, local Date,
        ' Color and Font.
        Dim datum As New Date(2025, 3, 4, 5, 6, 7, DateTimeKind.Local)
        Dim font As New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold)
        o.eRacuniUser = "korisnik"
        o.GDPR = True
        o.NacinZaokruzivanje = 1
        o.RacunRokPlacanja = 30
        o.FiskalizacijaPocetakNumeracijaDatum = datum
        o.BojaNabava = Color.FromArgb(200, 10, 20, 30)
        o.IzvjestajFontV = font
        ' With the database present, a plain save writes only the company row and not config.xml.
        o.SpremiSettings()

        Assert.Contains("RacunRokPlacanja=""30""", m.Redak())
        ' A color is stored as alpha;red;green;blue.
        Assert.Contains("BojaNabava=""200;10;20;30""", m.Redak())
        Assert.False(File.Exists(m.Datoteka("config.xml")))
        ' The database row wins over a config.xml beside it.
        o.RacunRokPlacanja = 99
        o.SpremiSettings(m.Datoteka("config.xml"))

        Dim n As New Opcije(m.Put)
        Assert.Equal("korisnik", n.eRacuniUser)
        Assert.True(n.GDPR)
        Assert.Equal(CByte(1), n.NacinZaokruzivanje)
        Assert.Equal(30, n.RacunRokPlacanja)
        Assert.Equal(datum, n.FiskalizacijaPocetakNumeracijaDatum)
        ' Date equality ignores Kind, so Local is checked on its own.
        Assert.Equal(DateTimeKind.Local, n.FiskalizacijaPocetakNumeracijaDatum.Kind)
        ' The colors are compared by ToArgb because Color equality also weighs how the color was
        ' made, not only its value.
        Assert.Equal(Color.FromArgb(200, 10, 20, 30).ToArgb(), n.BojaNabava.ToArgb())
        ' A new Font comes back, so its name, size and style are checked separately.
        Assert.Equal(font.Name, n.IzvjestajFontV.Name)
        Assert.Equal(14.0F, n.IzvjestajFontV.Size)
        Assert.Equal(FontStyle.Bold, n.IzvjestajFontV.Style)
    End Sub

    <Fact>
    Public Sub OdrzavanjeCountSeSpremaSam()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        ' Setting the value alone persists it, since no SpremiSettings call comes before the fresh
        ' load.
        o.OdrzavanjeCount = 7
        Assert.Equal(7, New Opcije(m.Put).OdrzavanjeCount)
    End Sub

    <Fact>
    Public Sub BezBazePiseConfigXmlSKopijom_AKojiSePriStartuSpremaUBazu()
        ' Without a database, a plain save writes config.xml, and the next save leaves the
        ' previous content in config_backup.xml.
        Dim m As New Mapa(False)
        Dim config As String = m.Datoteka("config.xml")
        Dim o As New Opcije(m.Put)
        Assert.Equal(0, o.RacunRokPlacanja)
        o.RacunRokPlacanja = 10
        o.SpremiSettings()
        Assert.Contains("RacunRokPlacanja=""10""", File.ReadAllText(config))
        o.RacunRokPlacanja = 20
        o.SpremiSettings()
        Assert.Contains("RacunRokPlacanja=""10""", File.ReadAllText(m.Datoteka("config_backup.xml")))
        Assert.Contains("RacunRokPlacanja=""20""", File.ReadAllText(config))

        ' At start-up the copied config.xml is read and written into the database row, whereas in
        ' the first test an existing row beat config.xml.
        Dim sBazom As New Mapa()
        File.Copy(config, sBazom.Datoteka("config.xml"))
        Assert.Equal(20, New Opcije(sBazom.Put).RacunRokPlacanja)
        Assert.Contains("RacunRokPlacanja=""20""", sBazom.Redak())
    End Sub

    <Fact>
    Public Sub IzvozPiseSamoDatoteku()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        o.RacunRokPlacanja = 5
        o.SpremiSettings()
        Dim redak As String = m.Redak()
        o.RacunRokPlacanja = 45
        ' Saving to a named path is an export: the file gets 45 and the row stays as it was saved
        ' with 5.
        o.SpremiSettings(m.Datoteka("izvoz.xml"))
        Assert.Contains("RacunRokPlacanja=""45""", File.ReadAllText(m.Datoteka("izvoz.xml")))
        Assert.Equal(redak, m.Redak())
    End Sub

    <Fact>
    Public Sub UvozVracaVrijednostiISpremaIh()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        o.RacunRokPlacanja = 60
        o.SpremiSettings(m.Datoteka("izvoz.xml"))
        o.RacunRokPlacanja = 1
        o.SpremiSettings()
        ' Import loads the file's 60 over the saved 1 and stores it, so a fresh Opcije also reads
        ' 60.
        o.UcitajSetings(m.Datoteka("izvoz.xml"))
        Assert.Equal(60, o.RacunRokPlacanja)
        Assert.Equal(60, New Opcije(m.Put).RacunRokPlacanja)
    End Sub
End Class
