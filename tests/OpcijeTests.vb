Imports System.IO
Imports Tipovi
Imports Xunit

''' <summary>Jobs 5, 6, 8, 9 and 10, each through an Opcije on its own app folder.</summary>
Public Class OpcijeTests
    <Fact>
    Public Sub PromjenaTvrtkeUcitavaIliSprema()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        o.RacunRokPlacanja = 10
        o.SpremiSettings()
        ' Company 2 gets a subfolder whose config.xml holds 22, while company 0's row keeps 10.
        Directory.CreateDirectory(m.Datoteka("2"))
        o.RacunRokPlacanja = 22
        o.SpremiSettings(Path.Combine(m.Datoteka("2"), "config.xml"))
        ' This value is left unsaved, so the 22 read next can only come from company 2's file.
        o.RacunRokPlacanja = 10

        ' Switching to company 2 loads its config.xml and also writes the values into that
        ' company's row.
        o.IDFirme = 2
        Assert.Equal(22, o.RacunRokPlacanja)
        Assert.Contains("RacunRokPlacanja=""22""", m.Redak(2))

        o.RacunRokPlacanja = 33
        ' Company 3 has nothing stored, so the current 33 becomes its row and no folder is made
        ' for it.
        o.IDFirme = 3
        Assert.Contains("RacunRokPlacanja=""33""", m.Redak(3))
        Assert.False(Directory.Exists(m.Datoteka("3")))

        ' Each company then reads its own row: 10 for company 0 and 33 for company 3.
        o.IDFirme = 0
        Assert.Equal(10, o.RacunRokPlacanja)
        o.IDFirme = 3
        Assert.Equal(33, o.RacunRokPlacanja)
    End Sub

    <Fact>
    Public Sub LozinkaSeSpremaSamoSifrirana()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        o.eRacuniPass = "Tajna čšž"
        o.SpremiSettings()
        ' Only an encrypted form reaches the row, yet a fresh load gives back the text, non-ASCII
        ' letters included.
        Assert.DoesNotContain("Tajna", m.Redak())
        Assert.Equal("Tajna čšž", New Opcije(m.Put).eRacuniPass)
    End Sub

    <Fact>
    Public Sub NeinstaliraniPisacSeBrise()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        ' The test assumes no installed printer has this name: the name is stored, but a fresh
        ' load clears it.
        o.IspisPOSPrinter = "Nema takvog pisača"
        o.SpremiSettings()
        Assert.Contains("Nema takvog pisača", m.Redak())
        Assert.Equal(String.Empty, New Opcije(m.Put).IspisPOSPrinter)
    End Sub

    <Fact>
    Public Sub SetteriJavljajuSvojeIme()
        Dim o As New Opcije(New Mapa().Put)
        Dim cuto As New List(Of String)
        AddHandler o.PropertyChanged, Sub(s, e) cuto.Add(e.PropertyName)
        AddHandler o.ServisDodatnoPromijenjen, Sub() cuto.Add("ServisDodatnoPromijenjen")
        o.SlanjeMail_Port = "587"
        o.SlanjeMail_Lozinka = "x"
        o.FakturaMaloprodajnaRekapitulacijaPitaj = False
        o.FiskalizacijaPocetakNumeracijaOdJedan = True
        o.ServisNaziv = "Uređaj"
        ' Each set raises one PropertyChanged named for its property, and ServisNaziv also raises
        ' ServisDodatnoPromijenjen afterwards.
        Assert.Equal({"SlanjeMail_Port", "SlanjeMail_Lozinka", "FakturaMaloprodajnaRekapitulacijaPitaj",
                      "FiskalizacijaPocetakNumeracijaOdJedan", "ServisNaziv", "ServisDodatnoPromijenjen"}, cuto)
    End Sub

    <Fact>
    Public Sub IzvedeneVrijednostiSeRacunajuINeSpremaju()
        Dim m As New Mapa()
        Dim o As New Opcije(m.Put)
        ' The rounding mode follows NacinZaokruzivanje: 0 gives ToEven and 1 gives AwayFromZero.
        Assert.Equal(MidpointRounding.ToEven, o.ZaokruzivanjeDecimala)
        o.NacinZaokruzivanje = 1
        Assert.Equal(MidpointRounding.AwayFromZero, o.ZaokruzivanjeDecimala)
        o.PartneriNazivUniqueBool = True
        Assert.Equal(1, o.PartneriNazivUnique)
        o.ServisNaziv = "Uređaj"
        Assert.Equal("Uređaj : ", o.ServisNazivDT)
        ' A width of zero reads back as 40.
        o.IspisPosSirinaSlova = 0
        Assert.Equal(40, o.IspisPosSirinaSlova)
        o.SpremiSettings()
        Dim redak As String = m.Redak()
        ' Only PartneriNazivUnique is stored, and the derived Bool and DT forms stay out of the
        ' row.
        Assert.Contains("PartneriNazivUnique=""1""", redak)
        Assert.DoesNotContain("PartneriNazivUniqueBool", redak)
        Assert.DoesNotContain("ServisNazivDT", redak)
        ' FormatXml escapes &, <, > and double quotes but not the apostrophe.
        Assert.Equal("a&amp;b &lt;c&gt; &quot;d&quot; 'e'", o.FormatXml("a&b <c> ""d"" 'e'"))
    End Sub
End Class
