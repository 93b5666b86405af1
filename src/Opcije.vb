Imports System.Data.SQLite
Imports System.ComponentModel
Imports System.Xml
Imports System.IO

''' <summary>
''' Settings for one company (IDFirme), persisted by reflection as attributes of one XML element.
''' They are stored in the Opcije table, with a per-company or shared config.xml as fallback.
''' Setters announce changes through INotifyPropertyChanged.
''' </summary>
Public Class Opcije
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Set once in the constructor. Both SpremiSettingsBaza and UcitajOpcijeBaza open a new
    ''' connection from it on each call.
    ''' </summary>
    Private ConnString As String
    ''' <summary>
    ''' Application folder passed to the constructor. The shared settings file is
    ''' mAppPath\config.xml, and company n uses mAppPath\n\config.xml, so id 3 gives
    ''' mAppPath\3\config.xml. ConnString points at Jezici.sqlite in the same folder, so files and
    ''' database always sit together.
    ''' </summary>
    Private mAppPath As String

#Region "Programske Postavke, Opcije"

#Region "1. SQL"
    ''' <summary>
    ''' Backing value of DatumZaOdrzavanje. The property has no setter, so code outside the class
    ''' can only read this date.
    ''' </summary>
    Dim _DatumZaOdrzavanje As Date = #9/21/2014#
    ''' <summary>
    ''' Read-only and attribute-marked, so this fixed value is never written to or read from the
    ''' settings.
    ''' </summary>
    <CategoryAttribute("Opcija")> _
    Public ReadOnly Property DatumZaOdrzavanje() As Date
        Get
            Return _DatumZaOdrzavanje
        End Get
    End Property

    ''' <summary>
    ''' Nothing until a load assigns it. If the constructor's load throws before the assignment, it
    ''' stays Nothing; that happens, for example, when neither a database row nor a config file
    ''' exists. A later failed load keeps the text of the previous successful one.
    ''' </summary>
    Dim _StringOpcije As String
    ''' <summary>
    ''' The raw XML of the last load. It is set only by UcitajSetings.
    ''' </summary>
    <CategoryAttribute("Opcija")> _
    Public ReadOnly Property StringOpcije() As String
        Get
            Return _StringOpcije
        End Get
    End Property

    Dim _OdrzavanjeCount As Integer
    ''' <summary>
    ''' Setting this property rewrites the complete settings. Any unsaved changes made to other
    ''' properties of the same object are therefore persisted together with the new count.
    ''' </summary>
    Public Property OdrzavanjeCount() As Integer
        Get
            Return _OdrzavanjeCount
        End Get
        Set(ByVal value As Integer)
            ' The field is updated before the save, so the XML that SpremiSettings builds already
            ' contains the new count. No PropertyChanged is raised for this property, so bound
            ' controls are not told about the change.
            _OdrzavanjeCount = value
            ' Every assignment writes the complete settings to the database or file. During
            ' UcitajSetings the write is skipped by the ucitavam guard.
            SpremiSettings()
        End Set
    End Property

    ''' <summary>
    ''' False converts to 0 when assigned to a Byte, so the default is off.
    ''' </summary>
    Dim _GDPR As Byte = False
    ''' <summary>
    ''' Byte-backed Boolean options are persisted through the Boolean property as "True"/"False".
    ''' The setters write only 0 or 1, so getters that test "= 1" and those that test "= 0" agree.
    ''' </summary>
    Public Property GDPR() As Boolean
        Get
            Return If(_GDPR = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _GDPR = 1
            Else
                _GDPR = 0
            End If
            ' During UcitajSetings this event also fires for the loaded value, because
            ' UcitajXmlOpcije assigns through this setter.
            NotifyPropertyChanged("GDPR")
        End Set
    End Property

    Dim _AutoKompleteLogin As String = String.Empty
    ''' <summary>
    ''' Set without PropertyChanged, so a bound control does not refresh when code or a load changes
    ''' the value. It is still saved as its plain text under the key AutoKompleteLogin.
    ''' </summary>
    Public Property AutoKompleteLogin() As String
        Get
            Return _AutoKompleteLogin
        End Get
        Set(ByVal value As String)
            _AutoKompleteLogin = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1, so ProvjeraUnosCijena reads True until a stored "False" is loaded or the setter
    ''' is called.
    ''' </summary>
    Dim _ProvjeraUnosCijena As Byte = 1
    Public Property ProvjeraUnosCijena() As Boolean
        Get
            ' The getter tests "= 0", so any non-zero field value reads True. In this class the
            ' field is assigned only by its initialiser and by the setter, and both use 0 or 1.
            Return If(_ProvjeraUnosCijena = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ProvjeraUnosCijena = 1
            Else
                _ProvjeraUnosCijena = 0
            End If
            NotifyPropertyChanged("ProvjeraUnosCijena")
        End Set
    End Property

    Dim _ProvjeraUnosKolicina As Byte = 1
    Public Property ProvjeraUnosKolicina() As Boolean
        Get
            Return If(_ProvjeraUnosKolicina = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ProvjeraUnosKolicina = 1
            Else
                _ProvjeraUnosKolicina = 0
            End If
            NotifyPropertyChanged("ProvjeraUnosKolicina")
        End Set
    End Property

    ''' <summary>
    ''' No initialiser, so the Byte starts at 0 and DirektSlanjeMail reads False until it is loaded
    ''' or set.
    ''' </summary>
    Dim _DirektSlanjeMail As Byte
    Public Property DirektSlanjeMail() As Boolean
        Get
            Return If(_DirektSlanjeMail = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DirektSlanjeMail = 1
            Else
                _DirektSlanjeMail = 0
            End If
            ' Raised on every assignment, even when the new Boolean equals the old one. Bound
            ' controls are then refreshed with the same value.
            NotifyPropertyChanged("DirektSlanjeMail")
        End Set
    End Property
    ''' <summary>
    ''' True only while UcitajSetings runs. SpremiSettings and the IDFirme setter check it.
    ''' </summary>
    Private ucitavam As Boolean

    ''' <summary>
    ''' Starts at 0, so SlanjeMail_SSL reads False by default. The XML holds the property's
    ''' "True"/"False" text, never this Byte.
    ''' </summary>
    Dim _SlanjeMail_SSL As Byte
    Public Property SlanjeMail_SSL() As Boolean
        Get
            Return If(_SlanjeMail_SSL = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SlanjeMail_SSL = 1
            Else
                _SlanjeMail_SSL = 0
            End If
            NotifyPropertyChanged("SlanjeMail_SSL")
        End Set
    End Property

    Dim _SlanjeMail_AutoBcc As Byte
    Public Property SlanjeMail_AutoBcc() As Boolean
        Get
            Return If(_SlanjeMail_AutoBcc = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SlanjeMail_AutoBcc = 1
            Else
                _SlanjeMail_AutoBcc = 0
            End If
            NotifyPropertyChanged("SlanjeMail_AutoBcc")
        End Set
    End Property

    ''' <summary>
    ''' A load assigns the attribute text directly. An attribute missing from the XML leaves the
    ''' current value, so after an IDFirme switch the previous company's sender stays unless the new
    ''' settings contain this key.
    ''' </summary>
    Dim _SlanjeMail_From As String = String.Empty
    Public Property SlanjeMail_From() As String
        Get
            Return _SlanjeMail_From
        End Get
        Set(ByVal value As String)
            _SlanjeMail_From = value
            NotifyPropertyChanged("SlanjeMail_From")
        End Set
    End Property

    Dim _SlanjeMail_Host As String = String.Empty
    Public Property SlanjeMail_Host() As String
        Get
            Return _SlanjeMail_Host
        End Get
        Set(ByVal value As String)
            _SlanjeMail_Host = value
            NotifyPropertyChanged("SlanjeMail_Host")
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, not as a number. Nothing in this class checks it, so any text, for example
    ''' "abc", is stored and loaded unchanged.
    ''' </summary>
    Dim _SlanjeMail_Port As String = String.Empty
    Public Property SlanjeMail_Port() As String
        Get
            Return _SlanjeMail_Port
        End Get
        Set(ByVal value As String)
            _SlanjeMail_Port = value
            NotifyPropertyChanged("SlanjeMail_Port")
        End Set
    End Property

    Dim _SlanjeMail_Adresa As String = String.Empty
    Public Property SlanjeMail_Adresa() As String
        Get
            Return _SlanjeMail_Adresa
        End Get
        Set(ByVal value As String)
            _SlanjeMail_Adresa = value
            NotifyPropertyChanged("SlanjeMail_Adresa")
        End Set
    End Property

    ''' <summary>
    ''' Saved through the ordinary String case of SpremiSettings, so the XML holds the same text as
    ''' this property. Only eRacuniPass is passed through Encoder.
    ''' </summary>
    Dim _SlanjeMail_Lozinka As String = String.Empty
    Public Property SlanjeMail_Lozinka() As String
        Get
            Return _SlanjeMail_Lozinka
        End Get
        Set(ByVal value As String)
            _SlanjeMail_Lozinka = value
            NotifyPropertyChanged("SlanjeMail_Lozinka")
        End Set
    End Property

    ''' <summary>
    ''' An Integer field behind a Boolean property. Storage uses the property's "True"/"False", so
    ''' the field's type never appears in the XML.
    ''' </summary>
    Dim _SifreProizvodaNazivCheckiran As Integer = 1
    ''' <summary>
    ''' No PropertyChanged is raised here, unlike the notifying options above, so bindings are not
    ''' told when it changes.
    ''' </summary>
    Public Property SifreProizvodaNazivCheckiran() As Boolean
        Get
            Return If(_SifreProizvodaNazivCheckiran = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SifreProizvodaNazivCheckiran = 1
            Else
                _SifreProizvodaNazivCheckiran = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default "SVE". Any text, including an empty string, is accepted and persisted as given.
    ''' </summary>
    Dim _SifreProizvodaOdabranoSlovo As String = "SVE"
    Public Property SifreProizvodaOdabranoSlovo() As String
        Get
            Return _SifreProizvodaOdabranoSlovo
        End Get
        Set(ByVal value As String)
            _SifreProizvodaOdabranoSlovo = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer starting at 0. It is saved with ToString and read back with CInt.
    ''' </summary>
    Dim _SifreProizvodaOdabranaGrupa As Integer
    Public Property SifreProizvodaOdabranaGrupa() As Integer
        Get
            Return _SifreProizvodaOdabranaGrupa
        End Get
        Set(ByVal value As Integer)
            _SifreProizvodaOdabranaGrupa = value
        End Set
    End Property

    Dim _SifreProizvodaOdabraniLink As Integer
    Public Property SifreProizvodaOdabraniLink() As Integer
        Get
            Return _SifreProizvodaOdabraniLink
        End Get
        Set(ByVal value As Integer)
            _SifreProizvodaOdabraniLink = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at -1 and is written as "-1". This class only stores and reloads the number; it gives
    ''' -1 no meaning of its own.
    ''' </summary>
    Dim _IDPredlozakFaktura As Integer = -1
    Public Property IDPredlozakFaktura() As Integer
        Get
            Return _IDPredlozakFaktura
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakFaktura = value
            ' Notifies after storing the value, so a handler that reads IDPredlozakFaktura sees
            ' the new id.
            NotifyPropertyChanged("IDPredlozakFaktura")
        End Set
    End Property

    Dim _IDPredlozakPonuda As Integer = -1
    Public Property IDPredlozakPonuda() As Integer
        Get
            Return _IDPredlozakPonuda
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakPonuda = value
            NotifyPropertyChanged("IDPredlozakPonuda")
        End Set
    End Property

    Dim _IDPredlozakOtpremnica As Integer = -1
    Public Property IDPredlozakOtpremnica() As Integer
        Get
            Return _IDPredlozakOtpremnica
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakOtpremnica = value
            NotifyPropertyChanged("IDPredlozakOtpremnica")
        End Set
    End Property

    Dim _IDPredlozakServisPrimka As Integer = -1
    Public Property IDPredlozakServisPrimka() As Integer
        Get
            Return _IDPredlozakServisPrimka
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakServisPrimka = value
            NotifyPropertyChanged("IDPredlozakServisPrimka")
        End Set
    End Property

    Dim _IDPredlozakServisSkladiste As Integer = -1
    Public Property IDPredlozakServisSkladiste() As Integer
        Get
            Return _IDPredlozakServisSkladiste
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakServisSkladiste = value
            NotifyPropertyChanged("IDPredlozakServisSkladiste")
        End Set
    End Property

    ''' <summary>
    ''' Default title text. Setting it notifies listeners, but unlike the Servis label setters it
    ''' does not raise ServisDodatnoPromijenjen.
    ''' </summary>
    Dim _ServisSkladisteNaslovDokument As String = "POPIS SERVISIRANIH ARTIKALA"
    Public Property ServisSkladisteNaslovDokument() As String
        Get
            Return _ServisSkladisteNaslovDokument
        End Get
        Set(ByVal value As String)
            _ServisSkladisteNaslovDokument = value
            NotifyPropertyChanged("ServisSkladisteNaslovDokument")
        End Set
    End Property

    Dim _ServisSkladisteIspisPartner As Integer
    ''' <summary>
    ''' Integer field behind a Boolean. Only a field value of 1 reads True, and the setter writes
    ''' only 0 or 1.
    ''' </summary>
    Public Property ServisSkladisteIspisPartner() As Boolean
        Get
            Return If(_ServisSkladisteIspisPartner = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ServisSkladisteIspisPartner = 1
            Else
                _ServisSkladisteIspisPartner = 0
            End If
        End Set
    End Property

    Dim _ServisSkladisteIspisPeriod As Integer
    Public Property ServisSkladisteIspisPeriod() As Boolean
        Get
            Return If(_ServisSkladisteIspisPeriod = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ServisSkladisteIspisPeriod = 1
            Else
                _ServisSkladisteIspisPeriod = 0
            End If
        End Set
    End Property

    Dim _ServisSkladisteIspisFilterGrupa As Integer
    Public Property ServisSkladisteIspisFilterGrupa() As Boolean
        Get
            Return If(_ServisSkladisteIspisFilterGrupa = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ServisSkladisteIspisFilterGrupa = 1
            Else
                _ServisSkladisteIspisFilterGrupa = 0
            End If
        End Set
    End Property

    Dim _ServisSkladisteIspisDatum As Integer
    Public Property ServisSkladisteIspisDatum() As Boolean
        Get
            Return If(_ServisSkladisteIspisDatum = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ServisSkladisteIspisDatum = 1
            Else
                _ServisSkladisteIspisDatum = 0
            End If
        End Set
    End Property

    Dim _ServisSkladisteIspisKolicinaUkupno As Integer
    Public Property ServisSkladisteIspisKolicinaUkupno() As Boolean
        Get
            Return If(_ServisSkladisteIspisKolicinaUkupno = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ServisSkladisteIspisKolicinaUkupno = 1
            Else
                _ServisSkladisteIspisKolicinaUkupno = 0
            End If
        End Set
    End Property

    Dim _IDPredlozakServisOtpremnica As Integer = -1
    Public Property IDPredlozakServisOtpremnica() As Integer
        Get
            Return _IDPredlozakServisOtpremnica
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakServisOtpremnica = value
            NotifyPropertyChanged("IDPredlozakServisOtpremnica")
        End Set
    End Property

    Dim _IDPredlozakServisNalog As Integer = -1
    Public Property IDPredlozakServisNalog() As Integer
        Get
            Return _IDPredlozakServisNalog
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakServisNalog = value
            NotifyPropertyChanged("IDPredlozakServisNalog")
        End Set
    End Property

    Dim _IDPredlozakNarudzbenica As Integer = -1
    Public Property IDPredlozakNarudzbenica() As Integer
        Get
            Return _IDPredlozakNarudzbenica
        End Get
        Set(ByVal value As Integer)
            _IDPredlozakNarudzbenica = value
            NotifyPropertyChanged("IDPredlozakNarudzbenica")
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer with no range check, so negative values are stored and reloaded as given.
    ''' </summary>
    Dim _RacunRokPlacanja As Integer
    Public Property RacunRokPlacanja() As Integer
        Get
            Return _RacunRokPlacanja
        End Get
        Set(ByVal value As Integer)
            _RacunRokPlacanja = value
            NotifyPropertyChanged("RacunRokPlacanja")
        End Set
    End Property

    Dim _SastavniceIspisDodatno As Integer
    Public Property SastavniceIspisDodatno() As Boolean
        Get
            Return If(_SastavniceIspisDodatno = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SastavniceIspisDodatno = 1
            Else
                _SastavniceIspisDodatno = 0
            End If
        End Set
    End Property

    Dim _SastavniceIspisDodatnoKolicina As Integer
    Public Property SastavniceIspisDodatnoKolicina() As Boolean
        Get
            Return If(_SastavniceIspisDodatnoKolicina = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SastavniceIspisDodatnoKolicina = 1
            Else
                _SastavniceIspisDodatnoKolicina = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' 0=False 1=True
    ''' </summary>
    Dim _PartneriNazivUnique As Integer
    ''' <summary>
    ''' The raw Integer is what gets saved. A value such as 2 set here is stored as "2", and
    ''' PartneriNazivUniqueBool then reads it as True.
    ''' </summary>
    Public Property PartneriNazivUnique() As Integer
        Get
            Return _PartneriNazivUnique
        End Get
        Set(ByVal value As Integer)
            _PartneriNazivUnique = value
        End Set
    End Property
    ''' <summary>
    ''' Not saved: the CategoryAttribute excludes it, and the value is stored through
    ''' PartneriNazivUnique. Any non-zero value reads as True.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public Property PartneriNazivUniqueBool() As Boolean
        Get
            Return If(_PartneriNazivUnique = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartneriNazivUnique = 1
            Else
                _PartneriNazivUnique = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default 1. As a raw Integer property it is saved directly, and this class has no Boolean
    ''' wrapper for it.
    ''' </summary>
    Dim _UslugeNazivUnique As Integer = 1
    Public Property UslugeNazivUnique() As Integer
        Get
            Return _UslugeNazivUnique
        End Get
        Set(ByVal value As Integer)
            _UslugeNazivUnique = value
        End Set
    End Property

    Dim _ArtikliNazivUnique As Integer = 1
    Public Property ArtikliNazivUnique() As Integer
        Get
            Return _ArtikliNazivUnique
        End Get
        Set(ByVal value As Integer)
            _ArtikliNazivUnique = value
        End Set
    End Property

    ''' <summary>
    ''' These view and size Integers start at 0 and are stored as plain numbers without validation.
    ''' </summary>
    Dim _SifrePartneriView As Integer
    Public Property SifrePartneriView() As Integer
        Get
            Return _SifrePartneriView
        End Get
        Set(ByVal value As Integer)
            _SifrePartneriView = value
        End Set
    End Property

    Dim _SifrePartneriWidth As Integer
    Public Property SifrePartneriWidth() As Integer
        Get
            Return _SifrePartneriWidth
        End Get
        Set(ByVal value As Integer)
            _SifrePartneriWidth = value
        End Set
    End Property

    Dim _SifrePartneriHeight As Integer
    Public Property SifrePartneriHeight() As Integer
        Get
            Return _SifrePartneriHeight
        End Get
        Set(ByVal value As Integer)
            _SifrePartneriHeight = value
        End Set
    End Property

    Dim _SifreArtikliView As Integer
    Public Property SifreArtikliView() As Integer
        Get
            Return _SifreArtikliView
        End Get
        Set(ByVal value As Integer)
            _SifreArtikliView = value
        End Set
    End Property

    ''' <summary>
    ''' Explicit default 0, so eRacuniRacuni reads False until it is loaded or set.
    ''' </summary>
    Dim _eRacuniRacuni As Byte = 0
    Public Property eRacuniRacuni() As Boolean
        Get
            Return If(_eRacuniRacuni = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _eRacuniRacuni = 1
            Else
                _eRacuniRacuni = 0
            End If
            NotifyPropertyChanged("eRacuniRacuni")
        End Set
    End Property
    ''' <summary>
    ''' Stored as plain text under the key eRacuniUser and reloaded unchanged, with a notification
    ''' on each set.
    ''' </summary>
    Dim _eRacuniUser As String = String.Empty
    Public Property eRacuniUser() As String
        Get
            Return _eRacuniUser
        End Get
        Set(ByVal value As String)
            _eRacuniUser = value
            NotifyPropertyChanged("eRacuniUser")
        End Set
    End Property

    ''' <summary>
    ''' Starts empty. On load, an empty stored value skips decryption and leaves this field as it
    ''' was, so an empty attribute does not clear a password already in memory.
    ''' </summary>
    Dim _eRacuniPass As String = String.Empty
    ''' <summary>
    ''' Held as plain text in memory. Only the XML copy passes through Encoder, in both
    ''' SpremiSettings and UcitajXmlOpcije.
    ''' </summary>
    Public Property eRacuniPass() As String
        Get
            Return _eRacuniPass
        End Get
        Set(ByVal value As String)
            _eRacuniPass = value
            NotifyPropertyChanged("eRacuniPass")
        End Set
    End Property

    ''' <summary>
    ''' Raised after PropertyChanged by every Servis label setter, including during a load and when
    ''' the value did not change.
    ''' </summary>
    Public Event ServisDodatnoPromijenjen()

    ''' <summary>
    ''' Default label text, used until a stored label is loaded.
    ''' </summary>
    Dim _ServisNaziv As String = "Naziv artikla"
    Public Property ServisNaziv() As String
        Get
            Return _ServisNaziv
        End Get
        Set(ByVal value As String)
            ' The field is set before both notifications. Handlers of PropertyChanged and
            ' ServisDodatnoPromijenjen therefore already read the new text through ServisNaziv or
            ' ServisNazivDT.
            _ServisNaziv = value
            NotifyPropertyChanged("ServisNaziv")
            ' Raised once per setter call. A load that contains all nine Servis labels raises it
            ' nine times.
            RaiseEvent ServisDodatnoPromijenjen()
        End Set

    End Property
    Dim _ServisOpisKvara As String = "Opis kvara"
    Public Property ServisOpisKvara() As String
        Get
            Return _ServisOpisKvara
        End Get
        Set(ByVal value As String)
            _ServisOpisKvara = value
            NotifyPropertyChanged("ServisOpisKvara")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    Dim _ServisKomentar As String = "Komentar"
    Public Property ServisKomentar() As String
        Get
            Return _ServisKomentar
        End Get
        Set(ByVal value As String)
            _ServisKomentar = value
            NotifyPropertyChanged("ServisKomentar")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    ''' <summary>
    ''' Default "Dodatno 1". ServisDodatnoDT1 adds the " : " suffix when read.
    ''' </summary>
    Dim _ServisDodatno1 As String = "Dodatno 1"

    Public Property ServisDodatno1() As String
        Get
            Return _ServisDodatno1
        End Get
        Set(ByVal value As String)
            _ServisDodatno1 = value
            NotifyPropertyChanged("ServisDodatno1")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    Dim _ServisDodatno2 As String = "Dodatno 2"

    Public Property ServisDodatno2() As String
        Get
            Return _ServisDodatno2
        End Get
        Set(ByVal value As String)
            _ServisDodatno2 = value
            NotifyPropertyChanged("ServisDodatno2")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    Dim _ServisDodatno3 As String = "Dodatno 3"

    Public Property ServisDodatno3() As String
        Get
            Return _ServisDodatno3
        End Get
        Set(ByVal value As String)
            _ServisDodatno3 = value
            NotifyPropertyChanged("ServisDodatno3")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    Dim _ServisDodatno4 As String = "Dodatno 4"

    Public Property ServisDodatno4() As String
        Get
            Return _ServisDodatno4
        End Get
        Set(ByVal value As String)
            _ServisDodatno4 = value
            NotifyPropertyChanged("ServisDodatno4")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    Dim _ServisDodatno5 As String = "Dodatno 5"

    Public Property ServisDodatno5() As String
        Get
            Return _ServisDodatno5
        End Get
        Set(ByVal value As String)
            _ServisDodatno5 = value
            NotifyPropertyChanged("ServisDodatno5")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property
    Dim _ServisDodatno6 As String = "Dodatno 6"

    Public Property ServisDodatno6() As String
        Get
            Return _ServisDodatno6
        End Get
        Set(ByVal value As String)
            _ServisDodatno6 = value
            NotifyPropertyChanged("ServisDodatno6")
            RaiseEvent ServisDodatnoPromijenjen()
        End Set
    End Property

    ''' <summary>
    ''' Read-only and attribute-marked, so it is not persisted. It appends " : " to the label:
    ''' "Naziv artikla" becomes "Naziv artikla : ". No PropertyChanged is raised for the DT
    ''' properties; listeners rely on ServisDodatnoPromijenjen.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisNazivDT() As String
        Get
            Return _ServisNaziv & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisOpisKvaraDT() As String
        Get
            ' Built on each read, so it always reflects the current ServisOpisKvara text; for
            ' example, "Opis kvara" gives "Opis kvara : ".
            Return _ServisOpisKvara & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisKomentarDT() As String
        Get
            Return _ServisKomentar & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisDodatnoDT1() As String
        Get
            Return _ServisDodatno1 & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisDodatnoDT2() As String
        Get
            Return _ServisDodatno2 & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisDodatnoDT3() As String
        Get
            Return _ServisDodatno3 & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisDodatnoDT4() As String
        Get
            Return _ServisDodatno4 & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisDodatnoDT5() As String
        Get
            Return _ServisDodatno5 & " : "
        End Get
    End Property

    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ServisDodatnoDT6() As String
        Get
            ' Same pattern as the other DT labels: "Dodatno 6" reads as "Dodatno 6 : ".
            Return _ServisDodatno6 & " : "
        End Get
    End Property

    ''' <summary>
    ''' An Integer, so the -1 default is written and read back as Int32 text.
    ''' </summary>
    Dim _ServisPrimkeGridSortKolona As Integer = -1
    ''' <summary>
    ''' Integer sort column, default -1, stored without a range check.
    ''' </summary>
    Public Property ServisPrimkeGridSortKolona() As Integer
        Get
            Return _ServisPrimkeGridSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisPrimkeGridSortKolona = value
        End Set
    End Property

    ''' <summary>
    ''' Byte default 1. Only 0–255 fits. A stored value outside that range fails CByte on load, and
    ''' the current value stays.
    ''' </summary>
    Dim _ServisPrimkeGridSortDirection As Byte = 1
    Public Property ServisPrimkeGridSortDirection() As Byte
        Get
            Return _ServisPrimkeGridSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisPrimkeGridSortDirection = value
        End Set
    End Property

    Dim _ServisSkladisteGridSortKolona As Integer = -1
    Public Property ServisSkladisteGridSortKolona() As Integer
        Get
            Return _ServisSkladisteGridSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisSkladisteGridSortKolona = value
        End Set
    End Property

    Dim _ServisSkladisteGridSortDirection As Byte = 1
    Public Property ServisSkladisteGridSortDirection() As Byte
        Get
            Return _ServisSkladisteGridSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisSkladisteGridSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Grouping column index, default -1. It is saved as "-1" and reloaded with CInt.
    ''' </summary>
    Dim _ServisPrimkeGridGrupirajKolona As Integer = -1
    Public Property ServisPrimkeGridGrupirajKolona() As Integer
        Get
            Return _ServisPrimkeGridGrupirajKolona
        End Get
        Set(ByVal value As Integer)
            _ServisPrimkeGridGrupirajKolona = value
        End Set
    End Property

    Dim _ServisNalogGridGrupirajKolona As Integer = -1
    Public Property ServisNalogGridGrupirajKolona() As Integer
        Get
            Return _ServisNalogGridGrupirajKolona
        End Get
        Set(ByVal value As Integer)
            _ServisNalogGridGrupirajKolona = value
        End Set
    End Property

    Dim _ServisOtpremniceGridGrupirajKolona As Integer = -1
    Public Property ServisOtpremniceGridGrupirajKolona() As Integer
        Get
            Return _ServisOtpremniceGridGrupirajKolona
        End Get
        Set(ByVal value As Integer)
            _ServisOtpremniceGridGrupirajKolona = value
        End Set
    End Property

    Dim _ServisSkladisteGridGrupirajKolona As Integer = -1
    Public Property ServisSkladisteGridGrupirajKolona() As Integer
        Get
            Return _ServisSkladisteGridGrupirajKolona
        End Get
        Set(ByVal value As Integer)
            _ServisSkladisteGridGrupirajKolona = value
        End Set
    End Property

    Dim _ServisPeriodGridGrupirajKolona As Integer = -1
    Public Property ServisPeriodGridGrupirajKolona() As Integer
        Get
            Return _ServisPeriodGridGrupirajKolona
        End Get
        Set(ByVal value As Integer)
            _ServisPeriodGridGrupirajKolona = value
        End Set
    End Property

    Dim _ServisPrimkeGridArtikliSortKolona As Integer = -1
    Public Property ServisPrimkeGridArtikliSortKolona() As Integer
        Get
            Return _ServisPrimkeGridArtikliSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisPrimkeGridArtikliSortKolona = value
        End Set
    End Property

    Dim _ServisPrimkeGridArtikliSortDirection As Byte = 1
    Public Property ServisPrimkeGridArtikliSortDirection() As Byte
        Get
            Return _ServisPrimkeGridArtikliSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisPrimkeGridArtikliSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Empty until a SpremiOpcijeGrid result is assigned. Passing it empty to UcitajOpcijeGrid
    ''' returns False without touching the grid.
    ''' </summary>
    Dim _ServisPrimkeGridSirinaKolona As String = String.Empty
    Public Property ServisPrimkeGridSirinaKolona() As String
        Get
            Return _ServisPrimkeGridSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisPrimkeGridSirinaKolona = value
        End Set
    End Property

    Dim _ServisPrimkeGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisPrimkeGridArtikliSirinaKolona() As String
        Get
            Return _ServisPrimkeGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisPrimkeGridArtikliSirinaKolona = value
        End Set
    End Property

    Dim _ServisUnosPrimkaGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisUnosPrimkaGridArtikliSirinaKolona() As String
        Get
            Return _ServisUnosPrimkaGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisUnosPrimkaGridArtikliSirinaKolona = value
        End Set
    End Property

    Dim _ServisSkladisteGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisSkladisteGridArtikliSirinaKolona() As String
        Get
            Return _ServisSkladisteGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisSkladisteGridArtikliSirinaKolona = value
        End Set
    End Property

    Dim _ServisSkladisteGridPovijestSirinaKolona As String = String.Empty
    Public Property ServisSkladisteGridPovijestSirinaKolona() As String
        Get
            Return _ServisSkladisteGridPovijestSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisSkladisteGridPovijestSirinaKolona = value
        End Set
    End Property


    Dim _ServisUnosNalogGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisUnosNalogGridArtikliSirinaKolona() As String
        Get
            Return _ServisUnosNalogGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisUnosNalogGridArtikliSirinaKolona = value
        End Set
    End Property

    Dim _ServisUnosNalogGridRobaSirinaKolona As String = String.Empty
    Public Property ServisUnosNalogGridRobaSirinaKolona() As String
        Get
            Return _ServisUnosNalogGridRobaSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisUnosNalogGridRobaSirinaKolona = value
        End Set
    End Property

    Dim _ServisNalogGridSortKolona As Integer = -1
    Public Property ServisNalogGridSortKolona() As Integer
        Get
            Return _ServisNalogGridSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisNalogGridSortKolona = value
        End Set
    End Property

    Dim _ServisNalogGridSortDirection As Byte = 1
    Public Property ServisNalogGridSortDirection() As Byte
        Get
            Return _ServisNalogGridSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisNalogGridSortDirection = value
        End Set
    End Property

    Dim _ServisNalogGridArtikliSortKolona As Integer = -1
    Public Property ServisNalogGridArtikliSortKolona() As Integer
        Get
            Return _ServisNalogGridArtikliSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisNalogGridArtikliSortKolona = value
        End Set
    End Property

    Dim _ServisNalogGridArtikliSortDirection As Byte = 1
    Public Property ServisNalogGridArtikliSortDirection() As Byte
        Get
            Return _ServisNalogGridArtikliSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisNalogGridArtikliSortDirection = value
        End Set
    End Property

    Dim _ServisNalogGridRobaSortKolona As Integer = -1
    Public Property ServisNalogGridRobaSortKolona() As Integer
        Get
            Return _ServisNalogGridRobaSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisNalogGridRobaSortKolona = value
        End Set
    End Property

    Dim _ServisNalogGridRobaSortDirection As Byte = 1
    Public Property ServisNalogGridRobaSortDirection() As Byte
        Get
            Return _ServisNalogGridRobaSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisNalogGridRobaSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Width layout string in the SpremiOpcijeGrid format. This class never parses it; it only
    ''' stores and reloads the text.
    ''' </summary>
    Dim _ServisNalogGridSirinaKolona As String = String.Empty
    Public Property ServisNalogGridSirinaKolona() As String
        Get
            Return _ServisNalogGridSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisNalogGridSirinaKolona = value
        End Set
    End Property

    Dim _ServisNalogGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisNalogGridArtikliSirinaKolona() As String
        Get
            Return _ServisNalogGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisNalogGridArtikliSirinaKolona = value
        End Set
    End Property

    Dim _ServisNalogGridRobaSirinaKolona As String = String.Empty
    Public Property ServisNalogGridRobaSirinaKolona() As String
        Get
            Return _ServisNalogGridRobaSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisNalogGridRobaSirinaKolona = value
        End Set
    End Property

    Dim _ServisOtpremniceGridSortKolona As Integer = -1
    Public Property ServisOtpremniceGridSortKolona() As Integer
        Get
            Return _ServisOtpremniceGridSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisOtpremniceGridSortKolona = value
        End Set
    End Property

    Dim _ServisOtpremniceGridSortDirection As Byte = 1
    Public Property ServisOtpremniceGridSortDirection() As Byte
        Get
            Return _ServisOtpremniceGridSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisOtpremniceGridSortDirection = value
        End Set
    End Property

    Dim _ServisOtpremniceGridArtikliSortKolona As Integer = -1
    Public Property ServisOtpremniceGridArtikliSortKolona() As Integer
        Get
            Return _ServisOtpremniceGridArtikliSortKolona
        End Get
        Set(ByVal value As Integer)
            _ServisOtpremniceGridArtikliSortKolona = value
        End Set
    End Property

    Dim _ServisOtpremniceGridArtikliSortDirection As Byte = 1
    Public Property ServisOtpremniceGridArtikliSortDirection() As Byte
        Get
            Return _ServisOtpremniceGridArtikliSortDirection
        End Get
        Set(ByVal value As Byte)
            _ServisOtpremniceGridArtikliSortDirection = value
        End Set
    End Property

    Dim _ServisOtpremniceGridSirinaKolona As String = String.Empty
    Public Property ServisOtpremniceGridSirinaKolona() As String
        Get
            Return _ServisOtpremniceGridSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisOtpremniceGridSirinaKolona = value
        End Set
    End Property

    Dim _ServisOtpremniceGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisOtpremniceGridArtikliSirinaKolona() As String
        Get
            Return _ServisOtpremniceGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisOtpremniceGridArtikliSirinaKolona = value
        End Set
    End Property


    Dim _ServisPeriodGridSirinaKolona As String = String.Empty
    Public Property ServisPeriodGridSirinaKolona() As String
        Get
            Return _ServisPeriodGridSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisPeriodGridSirinaKolona = value
        End Set
    End Property

    Dim _ServisPeriodGridArtikliSirinaKolona As String = String.Empty
    Public Property ServisPeriodGridArtikliSirinaKolona() As String
        Get
            Return _ServisPeriodGridArtikliSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisPeriodGridArtikliSirinaKolona = value
        End Set
    End Property

    Dim _ServisPeriodGridRobaSirinaKolona As String = String.Empty
    Public Property ServisPeriodGridRobaSirinaKolona() As String
        Get
            Return _ServisPeriodGridRobaSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisPeriodGridRobaSirinaKolona = value
        End Set
    End Property


    Dim _ServisPeriodGridPovijestSirinaKolona As String = String.Empty
    Public Property ServisPeriodGridPovijestSirinaKolona() As String
        Get
            Return _ServisPeriodGridPovijestSirinaKolona
        End Get
        Set(ByVal value As String)
            _ServisPeriodGridPovijestSirinaKolona = value
        End Set
    End Property

    ''' <summary>
    ''' A SystemColors default. After one save and load it becomes a fixed ARGB colour.
    ''' </summary>
    Dim _pnlBojaTop As Color = SystemColors.Control
    Public Property pnlBojaTop() As Color
        Get
            Return _pnlBojaTop
        End Get
        Set(ByVal value As Color)
            _pnlBojaTop = value
        End Set
    End Property

    Dim _pnlBojaPnl As Color = SystemColors.Control
    Public Property pnlBojaPnl() As Color
        Get
            Return _pnlBojaPnl
        End Get
        Set(ByVal value As Color)
            _pnlBojaPnl = value
        End Set
    End Property

    ''' <summary>
    ''' SystemColors.Desktop follows the Windows scheme until it is saved. The A;R;G;B it has at the
    ''' first save is what every later load returns.
    ''' </summary>
    Dim _BojaProdaja As Color = SystemColors.Desktop
    Public Property BojaProdaja() As Color
        Get
            Return _BojaProdaja
        End Get
        Set(ByVal value As Color)
            _BojaProdaja = value
        End Set
    End Property

    ''' <summary>
    ''' Color.IndianRed is a known colour. After a save and load, the property holds Color.FromArgb
    ''' with the same components. That value compares unequal to Color.IndianRed with = or Equals,
    ''' because the known-colour identity is lost.
    ''' </summary>
    Dim _BojaNabava As Color = Color.IndianRed
    Public Property BojaNabava() As Color
        Get
            Return _BojaNabava
        End Get
        Set(ByVal value As Color)
            _BojaNabava = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as plain text. GUserName and PIme raise no notifications and have no validation.
    ''' </summary>
    Dim _GUserName As String = String.Empty
    Public Property GUserName() As String
        Get
            Return _GUserName
        End Get
        Set(ByVal value As String)
            _GUserName = value
        End Set
    End Property

    Dim _PIme As String = String.Empty
    Public Property PIme() As String
        Get
            Return _PIme
        End Get
        Set(ByVal value As String)
            _PIme = value
        End Set
    End Property

    ''' <summary>
    ''' A raw Byte, not a Boolean wrapper, so any value from 0 to 255 is stored as given.
    ''' </summary>
    Dim _PocetniProzorPrikazan As Byte = 0
    Public Property PocetniProzorPrikazan() As Byte
        Get
            Return _PocetniProzorPrikazan
        End Get
        Set(ByVal value As Byte)
            _PocetniProzorPrikazan = value
        End Set
    End Property

    Dim _SlanjeMailVertikalno As Byte = 0
    Public Property SlanjeMailVertikalno() As Boolean
        Get
            Return If(_SlanjeMailVertikalno = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SlanjeMailVertikalno = 1
            Else
                _SlanjeMailVertikalno = 0

            End If
            ' Notifies after storing 0 or 1, including when the value did not change.
            NotifyPropertyChanged("SlanjeMailVertikalno")
        End Set
    End Property

    ''' <summary>
    ''' The default text is used until a stored value replaces it. An empty stored string replaces
    ''' it too, because a load assigns String attributes without checking their length.
    ''' </summary>
    Dim _OdobrenjeTekstOdgovornaOsoba As String = "Odobrio"
    Public Property OdobrenjeTekstOdgovornaOsoba() As String
        Get
            Return _OdobrenjeTekstOdgovornaOsoba
        End Get
        Set(ByVal value As String)
            _OdobrenjeTekstOdgovornaOsoba = value
        End Set
    End Property

    Dim _OdobrenjeTekstKupac As String = "Potvrda suglasnog knjiženja"
    Public Property OdobrenjeTekstKupac() As String
        Get
            Return _OdobrenjeTekstKupac
        End Get
        Set(ByVal value As String)
            _OdobrenjeTekstKupac = value
        End Set
    End Property

    Dim _OdobrenjeTekstPoslije As String = String.Empty
    Public Property OdobrenjeTekstPoslije() As String
        Get
            Return _OdobrenjeTekstPoslije
        End Get
        Set(ByVal value As String)
            _OdobrenjeTekstPoslije = value
        End Set
    End Property

    Dim _OdobrenjeTekstPrije As String = String.Empty
    Public Property OdobrenjeTekstPrije() As String
        Get
            Return _OdobrenjeTekstPrije
        End Get
        Set(ByVal value As String)
            _OdobrenjeTekstPrije = value
        End Set
    End Property

    ''' <summary>
    ''' The default ends in "br. ." with the dot after a space. The text is stored exactly as
    ''' written, including that spacing.
    ''' </summary>
    Dim _OdobrenjeBrojRacun As String = "Odobravamo Vas po računu br. ."
    Public Property OdobrenjeBrojRacun() As String
        Get
            Return _OdobrenjeBrojRacun
        End Get
        Set(ByVal value As String)
            _OdobrenjeBrojRacun = value
        End Set
    End Property

    Dim _OdobrenjeNaslov As String = "Obavijest o knjiženju br."
    Public Property OdobrenjeNaslov() As String
        Get
            Return _OdobrenjeNaslov
        End Get
        Set(ByVal value As String)
            _OdobrenjeNaslov = value
        End Set
    End Property

    ''' <summary>
    ''' Validates IspisPOSPrinter against the installed printers. An empty name takes "Generic /
    ''' Text Only" if that printer is installed. A stored name that is no longer installed is
    ''' cleared. The change is kept in memory only until the next save. The return value is always
    ''' 0.
    ''' </summary>
    Public Function ProvijeriImePos() As Byte
        ' The whole check runs inside one Try, so an exception from enumerating printers shows one
        ' message box instead of reaching the constructor.
        Try
            ' Length is read directly, so the field must not be Nothing. Its initialiser and the
            ' loader both give it a String.
            If _IspisPOSPrinter.Length = 0 Then
                ' Each name in InstalledPrinters is compared with = against the fixed name
                ' "Generic / Text Only".
                For Idx As Integer = 0 To Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                    If Drawing.Printing.PrinterSettings.InstalledPrinters(Idx) = "Generic / Text Only" Then
                        ' The field is set directly, so nothing is saved and no event is raised.
                        _IspisPOSPrinter = "Generic / Text Only"
                        ' Stops at the first match. If no installed printer has that name, the
                        ' field stays empty.
                        Exit For
                    End If
                Next
            Else
                ' A stored name is kept only when an installed printer has that name. A printer
                ' that was removed or renamed no longer matches.
                For Idx As Integer = 0 To Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                    If Drawing.Printing.PrinterSettings.InstalledPrinters(Idx) = _IspisPOSPrinter Then
                        ' Leaves the name as stored and returns 0.
                        Exit Function
                    End If
                Next
                ' Reached only when the loop found no installed printer with the stored name.
                _IspisPOSPrinter = String.Empty
            End If
        Catch ex As Exception
            ' On an exception the name is left as it was.
            MsgBox("Došlo je do greške kod provijere pisača !!!" & vbCrLf _
                  & "Poruka greške : " & ex.Message, MsgBoxStyle.Critical, "Sistemska greška")
        End Try
    End Function

    ''' <summary>
    ''' Starts empty. After the constructor loads the settings, ProvijeriImePos may set it to
    ''' "Generic / Text Only" or clear a name that is no longer installed.
    ''' </summary>
    Dim _IspisPOSPrinter As String = String.Empty
    Public Property IspisPOSPrinter() As String
        Get
            Return (_IspisPOSPrinter)
        End Get
        Set(ByVal value As String)
            _IspisPOSPrinter = value
        End Set
    End Property

    ''' <summary>
    ''' IspisPOSVrsta and IspisPOS are stored as raw numbers. This class attaches no checks to them.
    ''' </summary>
    Dim _IspisPOSVrsta As Integer
    Public Property IspisPOSVrsta() As Integer
        Get
            Return (_IspisPOSVrsta)
        End Get
        Set(ByVal value As Integer)
            _IspisPOSVrsta = value
        End Set
    End Property

    Dim _IspisPOS As Byte
    Public Property IspisPOS() As Byte
        Get
            Return (_IspisPOS)
        End Get
        Set(ByVal value As Byte)
            _IspisPOS = value
        End Set
    End Property

    ''' <summary>
    ''' Default 40. A stored "0" is turned into 40 by the setter, so a load can never leave this
    ''' property at 0.
    ''' </summary>
    Dim _IspisPosSirinaSlova As Integer = 40
    Public Property IspisPosSirinaSlova() As Integer
        Get
            Return (_IspisPosSirinaSlova)
        End Get
        Set(ByVal value As Integer)
            ' 0 is replaced by 40, including a "0" read from the XML. Negative values are accepted
            ' unchanged.
            If value = 0 Then
                value = 40
            End If
            _IspisPosSirinaSlova = value
        End Set
    End Property

    Dim _IspisPosHrvatskaSlova As Byte
    Public Property IspisPosHrvatskaSlova() As Byte
        Get
            Return (_IspisPosHrvatskaSlova)
        End Get
        Set(ByVal value As Byte)
            _IspisPosHrvatskaSlova = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1. The raw Integer is the saved value; UnosViseProzoraBool below only maps it.
    ''' </summary>
    Dim _UnosViseProzora As Integer = 1
    Public Property UnosViseProzora() As Integer
        Get
            Return _UnosViseProzora
        End Get
        Set(ByVal value As Integer)
            _UnosViseProzora = value
        End Set
    End Property
    ''' <summary>
    ''' Not saved; UnosViseProzora holds the stored value. Only 1 reads as True, so a stored 2 reads
    ''' as False here.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public Property UnosViseProzoraBool() As Boolean
        Get
            Return If(_UnosViseProzora = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UnosViseProzora = 1
            Else
                _UnosViseProzora = 0
            End If
        End Set
    End Property

    Dim _ProvjeraZaNadogranje As Integer = 1
    Public Property ProvjeraZaNadogranje() As Integer
        Get
            Return _ProvjeraZaNadogranje
        End Get
        Set(ByVal value As Integer)
            _ProvjeraZaNadogranje = value
        End Set
    End Property

    ''' <summary>
    ''' Not saved; ProvjeraZaNadogranje holds the stored value. Only 1 reads as True.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public Property ProvjeraZaNadogranjeBool() As Boolean
        Get
            Return If(_ProvjeraZaNadogranje = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ' Goes through the ProvjeraZaNadogranje property rather than the field. That
                ' setter only stores the value, so the result is the same 0 or 1.
                ProvjeraZaNadogranje = 1
            Else
                ProvjeraZaNadogranje = 0
            End If

        End Set
    End Property

    ''' <summary>
    ''' Default 1, saved as the raw Integer. ViseTvrtkiSinkroBool below only maps it.
    ''' </summary>
    Dim _ViseTvrtkiSinkro As Integer = 1
    Public Property ViseTvrtkiSinkro() As Integer
        Get
            Return _ViseTvrtkiSinkro
        End Get
        Set(ByVal value As Integer)
            _ViseTvrtkiSinkro = value
        End Set
    End Property

    ''' <summary>
    ''' Not saved; ViseTvrtkiSinkro holds the stored value. Any non-zero value reads as True.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public Property ViseTvrtkiSinkroBool() As Boolean
        Get
            Return If(_ViseTvrtkiSinkro = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ViseTvrtkiSinkro = 1
            Else
                ViseTvrtkiSinkro = 0
            End If

        End Set
    End Property

    ''' <summary>
    ''' Decimal-place count as a Byte, default 2. A stored value must fit 0–255, or the load keeps
    ''' the current value.
    ''' </summary>
    Dim _OtpremnicaKolicinaDecimala As Byte = 2
    Public Property OtpremnicaKolicinaDecimala() As Byte
        Get
            Return _OtpremnicaKolicinaDecimala
        End Get
        Set(ByVal value As Byte)
            _OtpremnicaKolicinaDecimala = value
        End Set
    End Property

    Dim _OtpremnicaCijenaDecimala As Byte = 2
    Public Property OtpremnicaCijenaDecimala() As Byte
        Get
            Return _OtpremnicaCijenaDecimala
        End Get
        Set(ByVal value As Byte)
            _OtpremnicaCijenaDecimala = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1 and read with "= 1", so OtpremnicaArtikliRUC starts True.
    ''' </summary>
    Dim _OtpremnicaArtikliRUC As Byte = 1
    Public Property OtpremnicaArtikliRUC() As Boolean
        Get
            Return If(_OtpremnicaArtikliRUC = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _OtpremnicaArtikliRUC = 1
            Else
                _OtpremnicaArtikliRUC = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default 1, with a notification on each set. The two BrojKopija options are independent
    ''' Booleans here.
    ''' </summary>
    Dim _DokumentiIspisBrojKopijaPovezi As Byte = 1
    Public Property DokumentiIspisBrojKopijaPovezi() As Boolean
        Get
            Return If(_DokumentiIspisBrojKopijaPovezi = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DokumentiIspisBrojKopijaPovezi = 1
            Else
                _DokumentiIspisBrojKopijaPovezi = 0
            End If
            NotifyPropertyChanged("DokumentiIspisBrojKopijaPovezi")
        End Set
    End Property

    Dim _DokumentiIspisBrojKopijaProgram As Byte = 1
    Public Property DokumentiIspisBrojKopijaProgram() As Boolean
        Get
            Return If(_DokumentiIspisBrojKopijaProgram = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DokumentiIspisBrojKopijaProgram = 1
            Else
                _DokumentiIspisBrojKopijaProgram = 0
            End If
            NotifyPropertyChanged("DokumentiIspisBrojKopijaProgram")
        End Set
    End Property

    ''' <summary>
    ''' A raw Byte with notification. Unlike the Byte-backed Boolean options it is not limited to 0
    ''' and 1, and it is saved as its number.
    ''' </summary>
    Dim _DokumentiPDFIspisBrojStranice As Byte
    Public Property DokumentiPDFIspisBrojStranice() As Byte
        Get
            Return _DokumentiPDFIspisBrojStranice
        End Get
        Set(ByVal value As Byte)
            _DokumentiPDFIspisBrojStranice = value
            NotifyPropertyChanged("DokumentiPDFIspisBrojStranice")
        End Set
    End Property

    Dim _UracunajOvisneUNabavnuCijenu As Byte
    Public Property UracunajOvisneUNabavnuCijenu() As Boolean
        Get
            Return If(_UracunajOvisneUNabavnuCijenu = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UracunajOvisneUNabavnuCijenu = 1
            Else
                _UracunajOvisneUNabavnuCijenu = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default 1, so DostavniceDostavljac reads True. Only a stored "False" turns it off.
    ''' </summary>
    Dim _DostavniceDostavljac As Byte = 1
    Public Property DostavniceDostavljac() As Boolean
        Get
            Return If(_DostavniceDostavljac = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DostavniceDostavljac = 1
            Else
                _DostavniceDostavljac = 0
            End If
            NotifyPropertyChanged("DostavniceDostavljac")
        End Set
    End Property

    Dim _InozemniPitajJezik As Byte = 1
    Public Property InozemniPitajJezik() As Boolean
        Get
            Return If(_InozemniPitajJezik = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _InozemniPitajJezik = 1
            Else
                _InozemniPitajJezik = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' No initialiser, so AutoTecaj starts False.
    ''' </summary>
    Dim _AutoTecaj As Byte
    Public Property AutoTecaj() As Boolean
        Get
            Return If(_AutoTecaj = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _AutoTecaj = 1
            Else
                _AutoTecaj = 0
            End If

        End Set
    End Property

    Dim _InozemniValutaZadano As Byte
    Public Property InozemniValutaZadano() As Boolean
        Get
            Return If(_InozemniValutaZadano = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _InozemniValutaZadano = 1
            Else
                _InozemniValutaZadano = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raw Byte with default 1. It is stored as given, not through a Boolean.
    ''' </summary>
    Dim _InozemniPitajValutaNacin As Byte = 1
    Public Property InozemniPitajValutaNacin() As Byte
        Get
            Return _InozemniPitajValutaNacin
        End Get
        Set(ByVal value As Byte)
            _InozemniPitajValutaNacin = value
        End Set
    End Property

    ''' <summary>
    ''' Default 98. An Integer with no range check, saved and restored as plain text.
    ''' </summary>
    Dim _ProzorUlazneFaktureArtikliVisina As Integer = 98
    Public Property ProzorUlazneFaktureArtikliVisina() As Integer
        Get
            Return _ProzorUlazneFaktureArtikliVisina
        End Get
        Set(ByVal value As Integer)
            _ProzorUlazneFaktureArtikliVisina = value
        End Set
    End Property


    Dim _ProzorPonudeArtikliVisina As Integer = 98
    Public Property ProzorPonudeArtikliVisina() As Integer
        Get
            Return _ProzorPonudeArtikliVisina
        End Get
        Set(ByVal value As Integer)
            _ProzorPonudeArtikliVisina = value
        End Set
    End Property

    Dim _ProzorOtpremniceArtikliVisina As Integer = 98
    Public Property ProzorOtpremniceArtikliVisina() As Integer
        Get
            Return _ProzorOtpremniceArtikliVisina
        End Get
        Set(ByVal value As Integer)
            _ProzorOtpremniceArtikliVisina = value
        End Set
    End Property

    Dim _ProzorFaktureArtikliVisina As Integer = 98
    Public Property ProzorFaktureArtikliVisina() As Integer
        Get
            Return _ProzorFaktureArtikliVisina
        End Get
        Set(ByVal value As Integer)
            _ProzorFaktureArtikliVisina = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1, with notification, so a bound control sees both loaded and user changes.
    ''' </summary>
    Dim _SkladisteManipulacijaVidljiva As Byte = 1
    Public Property SkladisteManipulacijaVidljiva() As Boolean
        Get
            Return If(_SkladisteManipulacijaVidljiva = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SkladisteManipulacijaVidljiva = 1
            Else
                _SkladisteManipulacijaVidljiva = 0
            End If
            NotifyPropertyChanged("SkladisteManipulacijaVidljiva")
        End Set
    End Property

    Dim _UslugeManipulacijaVidljiva As Byte = 1
    Public Property UslugeManipulacijaVidljiva() As Boolean
        Get
            Return If(_UslugeManipulacijaVidljiva = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UslugeManipulacijaVidljiva = 1
            Else
                _UslugeManipulacijaVidljiva = 0
            End If
            NotifyPropertyChanged("UslugeManipulacijaVidljiva")
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0. A plain Integer stored as text.
    ''' </summary>
    Dim _SkladisteKomboSlova As Integer
    Public Property SkladisteKomboSlova() As Integer
        Get
            Return _SkladisteKomboSlova
        End Get
        Set(ByVal value As Integer)
            _SkladisteKomboSlova = value
        End Set
    End Property

    Dim _UslugeKomboSlova As Integer
    Public Property UslugeKomboSlova() As Integer
        Get
            Return _UslugeKomboSlova
        End Get
        Set(ByVal value As Integer)
            _UslugeKomboSlova = value
        End Set
    End Property

    Dim _SkladisteAktivniArtikli As Integer
    Public Property SkladisteAktivniArtikli() As Integer
        Get
            Return _SkladisteAktivniArtikli
        End Get
        Set(ByVal value As Integer)
            _SkladisteAktivniArtikli = value
        End Set
    End Property

    Dim _SkladisteOdabranoSkladiste As Integer
    Public Property SkladisteOdabranoSkladiste() As Integer
        Get
            Return _SkladisteOdabranoSkladiste
        End Get
        Set(ByVal value As Integer)
            _SkladisteOdabranoSkladiste = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1, so ProzorUlazneFaktureStatistika reads True. No notification is raised.
    ''' </summary>
    Dim _ProzorUlazneFaktureStatistika As Byte = 1
    Public Property ProzorUlazneFaktureStatistika() As Boolean
        Get
            Return If(_ProzorUlazneFaktureStatistika = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ProzorUlazneFaktureStatistika = 1
            Else
                _ProzorUlazneFaktureStatistika = 0
            End If
        End Set
    End Property

    Dim _ProzorPonudeStatistika As Byte = 1
    Public Property ProzorPonudeStatistika() As Boolean
        Get
            Return If(_ProzorPonudeStatistika = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ProzorPonudeStatistika = 1
            Else
                _ProzorPonudeStatistika = 0
            End If
        End Set
    End Property


    Dim _ProzorOtpremniceStatistika As Byte = 1
    Public Property ProzorOtpremniceStatistika() As Boolean
        Get
            Return If(_ProzorOtpremniceStatistika = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ProzorOtpremniceStatistika = 1
            Else
                _ProzorOtpremniceStatistika = 0
            End If
        End Set
    End Property

    Dim _ProzorFaktureStatistika As Byte = 1
    Public Property ProzorFaktureStatistika() As Boolean
        Get
            Return If(_ProzorFaktureStatistika = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ProzorFaktureStatistika = 1
            Else
                _ProzorFaktureStatistika = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default 1 and read with "= 0", so FakturaIspisSatMinuta starts True.
    ''' </summary>
    Dim _FakturaIspisSatMinuta As Byte = 1
    Public Property FakturaIspisSatMinuta() As Boolean
        Get
            Return If(_FakturaIspisSatMinuta = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaIspisSatMinuta = 1
            Else
                _FakturaIspisSatMinuta = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' The three GlavnaLayout options all default to 1 and are read with "= 1". Each is saved under
    ''' its own key.
    ''' </summary>
    Dim _GlavnaLayoutProdaja As Byte = 1
    Public Property GlavnaLayoutProdaja() As Boolean
        Get
            Return If(_GlavnaLayoutProdaja = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _GlavnaLayoutProdaja = 1
            Else
                _GlavnaLayoutProdaja = 0
            End If
        End Set
    End Property

    Dim _GlavnaLayoutOsnovno As Byte = 1
    Public Property GlavnaLayoutOsnovno() As Boolean
        Get
            Return If(_GlavnaLayoutOsnovno = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _GlavnaLayoutOsnovno = 1
            Else
                _GlavnaLayoutOsnovno = 0
            End If
        End Set
    End Property

    Dim _GlavnaLayoutNabava As Byte = 1
    Public Property GlavnaLayoutNabava() As Boolean
        Get
            Return If(_GlavnaLayoutNabava = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _GlavnaLayoutNabava = 1
            Else
                _GlavnaLayoutNabava = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer field, default 0, behind a Boolean. Only a field value of 1 reads True.
    ''' </summary>
    Dim _PartnerIspisPDV_ID As Integer
    Public Property PartnerIspisPDV_ID() As Boolean
        Get
            Return If(_PartnerIspisPDV_ID = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartnerIspisPDV_ID = 1
            Else
                _PartnerIspisPDV_ID = 0
            End If
        End Set
    End Property

    Dim _PartnerIspisDodatno As Integer
    Public Property PartnerIspisDodatno() As Boolean
        Get
            Return If(_PartnerIspisDodatno = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartnerIspisDodatno = 1
            Else
                _PartnerIspisDodatno = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' Exposed as the raw Integer, unlike the neighbouring Partner options, so any Integer value is
    ''' stored and reloaded as given.
    ''' </summary>
    Dim _PartnerIspisMBOIB As Integer = 1
    Public Property PartnerIspisMBOIB() As Integer
        Get
            Return _PartnerIspisMBOIB
        End Get
        Set(ByVal value As Integer)
            _PartnerIspisMBOIB = value
        End Set
    End Property


#End Region
#Region "Auto Šifre"

    ''' <summary>
    ''' The trailing space belongs to the default. XML attribute values keep spaces, so "ROB "
    ''' reloads with its space.
    ''' </summary>
    Dim _AutoSifraArtikliPrefiks As String = "ROB "
    Public Property AutoSifraArtikliPrefiks() As String
        Get
            Return _AutoSifraArtikliPrefiks
        End Get
        Set(ByVal value As String)
            _AutoSifraArtikliPrefiks = value
        End Set
    End Property

    Dim _AutoSifraUslugePrefiks As String = "USL "
    Public Property AutoSifraUslugePrefiks() As String
        Get
            Return _AutoSifraUslugePrefiks
        End Get
        Set(ByVal value As String)
            _AutoSifraUslugePrefiks = value
        End Set
    End Property

    ''' <summary>
    ''' Empty suffix by default; stored and reloaded as typed.
    ''' </summary>
    Dim _AutoSifraArtikliSufiks As String = String.Empty
    Public Property AutoSifraArtikliSufiks() As String
        Get
            Return _AutoSifraArtikliSufiks
        End Get
        Set(ByVal value As String)
            _AutoSifraArtikliSufiks = value
        End Set
    End Property

    Dim _AutoSifraUslugeSufiks As String = String.Empty
    Public Property AutoSifraUslugeSufiks() As String
        Get
            Return _AutoSifraUslugeSufiks
        End Get
        Set(ByVal value As String)
            _AutoSifraUslugeSufiks = value
        End Set
    End Property

    ''' <summary>
    ''' Raw Byte, default 0, with no notification or validation.
    ''' </summary>
    Dim _AutoSifreNacin As Byte = 0
    Public Property AutoSifreNacin() As Byte
        Get
            Return _AutoSifreNacin
        End Get
        Set(ByVal value As Byte)
            _AutoSifreNacin = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Not persisted, because it is read-only and carries an attribute. It is derived from
    ''' NacinZaokruzivanje: 0 gives banker's rounding and any other value rounds away from zero. For
    ''' example, 2.5 becomes 2 or 3, and 0.125 to two decimals becomes 0.12 or 0.13.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public ReadOnly Property ZaokruzivanjeDecimala() As MidpointRounding
        Get
            Return If(_NacinZaokruzivanje = 0, MidpointRounding.ToEven, MidpointRounding.AwayFromZero)
        End Get
    End Property

    ''' <summary>
    ''' Stored as a number. ZaokruzivanjeDecimala treats 0 as banker's rounding and anything else as
    ''' rounding away from zero.
    ''' </summary>
    Dim _NacinZaokruzivanje As Byte = 0
    Public Property NacinZaokruzivanje() As Byte
        Get
            Return _NacinZaokruzivanje
        End Get
        Set(ByVal value As Byte)
            _NacinZaokruzivanje = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1, so StriktnoRacunanje reads True until a stored "False" arrives.
    ''' </summary>
    Dim _StriktnoRacunanje As Byte = 1
    Public Property StriktnoRacunanje() As Boolean
        Get
            Return If(_StriktnoRacunanje = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _StriktnoRacunanje = 1
            Else
                _StriktnoRacunanje = 0
            End If
        End Set
    End Property

    Dim _PeriodicniOpcijaFilterDatum As Byte
    Public Property PeriodicniOpcijaFilterDatum() As Byte
        Get
            Return _PeriodicniOpcijaFilterDatum
        End Get
        Set(ByVal value As Byte)
            _PeriodicniOpcijaFilterDatum = value
        End Set
    End Property

    ''' <summary>
    ''' SlanjeMail is a raw Byte, separate from the Boolean mail options above, and is saved as its
    ''' number.
    ''' </summary>
    Dim _SlanjeMail As Byte
    Public Property SlanjeMail() As Byte
        Get
            Return _SlanjeMail
        End Get
        Set(ByVal value As Byte)
            _SlanjeMail = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the string returned by SpremiOpcijeGrid. The XML key is the property name
    ''' FaktureGridSirinaKolona, not the field name.
    ''' </summary>
    Dim _FaktureGridKolonaSirine As String = String.Empty
    Public Property FaktureGridSirinaKolona() As String
        Get
            Return _FaktureGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _FaktureGridKolonaSirine = value
        End Set
    End Property

    ''' <summary>
    ''' Visibility string for the same grid. It is stored under its own key, separate from the width
    ''' string and FaktureGrid, and this class does not keep them in step.
    ''' </summary>
    Dim _FaktureGridKolonaVidljive As String = String.Empty
    Public Property FaktureGridKolonaVidljive() As String
        Get
            Return _FaktureGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _FaktureGridKolonaVidljive = value
        End Set
    End Property
    ''' <summary>
    ''' Empty until assigned; stored and reloaded as opaque text.
    ''' </summary>
    Dim _FaktureGrid As String = String.Empty
    Public Property FaktureGrid() As String
        Get
            Return _FaktureGrid
        End Get
        Set(ByVal value As String)
            _FaktureGrid = value
        End Set
    End Property


    Dim _FakturePredujamGrid As String = String.Empty
    Public Property FakturePredujamGrid() As String
        Get
            Return _FakturePredujamGrid
        End Get
        Set(ByVal value As String)
            _FakturePredujamGrid = value
        End Set
    End Property

    Dim _FakturePredujamGridKolonaSirine As String = String.Empty
    Public Property FakturePredujamGridKolonaSirine() As String
        Get
            Return _FakturePredujamGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _FakturePredujamGridKolonaSirine = value
        End Set
    End Property

    Dim _FakturePredujamGridKolonaVidljive As String = String.Empty
    Public Property FakturePredujamGridKolonaVidljive() As String
        Get
            Return _FakturePredujamGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _FakturePredujamGridKolonaVidljive = value
        End Set
    End Property

    Dim _OtpremniceGridKolonaSirine As String = String.Empty
    ''' <summary>
    ''' The XML key is the property name OtpremniceGridSirineKolona, not the field name
    ''' _OtpremniceGridKolonaSirine.
    ''' </summary>
    Public Property OtpremniceGridSirineKolona() As String
        Get
            Return _OtpremniceGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _OtpremniceGridKolonaSirine = value
        End Set
    End Property

    Dim _OtpremniceGridKolonaVidljive As String = String.Empty
    Public Property OtpremniceGridKolonaVidljive() As String
        Get
            Return _OtpremniceGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _OtpremniceGridKolonaVidljive = value
        End Set
    End Property
    Dim _OtpremniceGrid As String = String.Empty
    Public Property OtpremniceGrid() As String
        Get
            Return _OtpremniceGrid
        End Get
        Set(ByVal value As String)
            _OtpremniceGrid = value
        End Set
    End Property

    Dim _PonudeGridKolonaSirine As String = String.Empty
    Public Property PonudeGridSirineKolona() As String
        Get
            Return _PonudeGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _PonudeGridKolonaSirine = value
        End Set
    End Property

    Dim _PonudeGridKolonaVidljive As String = String.Empty
    Public Property PonudeGridKolonaVidljive() As String
        Get
            Return _PonudeGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _PonudeGridKolonaVidljive = value
        End Set
    End Property
    Dim _PonudeGrid As String = String.Empty
    Public Property PonudeGrid() As String
        Get
            Return _PonudeGrid
        End Get
        Set(ByVal value As String)
            _PonudeGrid = value
        End Set
    End Property

    Dim _UlazniRacuniGridKolonaSirine As String = String.Empty
    ''' <summary>
    ''' Stored under UlazniRacuniGridSirineKolona, the property name, like the other width strings.
    ''' </summary>
    Public Property UlazniRacuniGridSirineKolona() As String
        Get
            Return _UlazniRacuniGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _UlazniRacuniGridKolonaSirine = value
        End Set
    End Property

    Dim _UlazniRacuniGrid As String = String.Empty
    Public Property UlazniRacuniGrid() As String
        Get
            Return _UlazniRacuniGrid
        End Get
        Set(ByVal value As String)
            _UlazniRacuniGrid = value
        End Set
    End Property


    Dim _UlazniRacuniGridKolonaVidljive As String = String.Empty
    Public Property UlazniRacuniGridKolonaVidljive() As String
        Get
            Return _UlazniRacuniGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _UlazniRacuniGridKolonaVidljive = value
        End Set
    End Property

    Dim _DostavniceDobavljacaGridKolonaSirine As String = String.Empty
    Public Property DostavniceDobavljacaGridSirineKolona() As String
        Get
            Return _DostavniceDobavljacaGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _DostavniceDobavljacaGridKolonaSirine = value
        End Set
    End Property

    Dim _DostavniceDobavljacaGrid As String = String.Empty
    Public Property DostavniceDobavljacaGrid() As String
        Get
            Return _DostavniceDobavljacaGrid
        End Get
        Set(ByVal value As String)
            _DostavniceDobavljacaGrid = value
        End Set
    End Property

    Dim _DostavniceDobavljacaGridKolonaVidljive As String = String.Empty
    Public Property DostavniceDobavljacaGridKolonaVidljive() As String
        Get
            Return _DostavniceDobavljacaGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _DostavniceDobavljacaGridKolonaVidljive = value
        End Set
    End Property

    Dim _NarudzbeniceGridKolonaSirine As String = String.Empty
    Public Property NarudzbeniceGridSirineKolona() As String
        Get
            Return _NarudzbeniceGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _NarudzbeniceGridKolonaSirine = value
        End Set
    End Property

    Dim _NarudzbeniceGrid As String = String.Empty
    Public Property NarudzbeniceGrid() As String
        Get
            Return _NarudzbeniceGrid
        End Get
        Set(ByVal value As String)
            _NarudzbeniceGrid = value
        End Set
    End Property


    Dim _NarudzbeniceGridKolonaVidljive As String = String.Empty
    Public Property NarudzbeniceGridKolonaVidljive() As String
        Get
            Return _NarudzbeniceGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _NarudzbeniceGridKolonaVidljive = value
        End Set
    End Property

    Dim _PovratniceKupcaGridKolonaSirine As String = String.Empty
    Public Property PovratniceKupcaGridSirineKolona() As String
        Get
            Return _PovratniceKupcaGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _PovratniceKupcaGridKolonaSirine = value
        End Set
    End Property

    Dim _PovratniceKupcaGridKolonaVidljive As String = String.Empty
    Public Property PovratniceKupcaGridKolonaVidljive() As String
        Get
            Return _PovratniceKupcaGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _PovratniceKupcaGridKolonaVidljive = value
        End Set
    End Property

    Dim _PovratniceKupcaGrid As String = String.Empty
    Public Property PovratniceKupcaGrid() As String
        Get
            Return _PovratniceKupcaGrid
        End Get
        Set(ByVal value As String)
            _PovratniceKupcaGrid = value
        End Set
    End Property


    Dim _PovratniceDobavljacuGridKolonaSirine As String = String.Empty
    Public Property PovratniceDobavljacuGridSirineKolona() As String
        Get
            Return _PovratniceDobavljacuGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _PovratniceDobavljacuGridKolonaSirine = value
        End Set
    End Property

    Dim _PovratniceDobavljacuGridKolonaVidljive As String = String.Empty
    Public Property PovratniceDobavljacuGridKolonaVidljive() As String
        Get
            Return _PovratniceDobavljacuGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _PovratniceDobavljacuGridKolonaVidljive = value
        End Set
    End Property

    Dim _PovratniceDobavljacuGrid As String = String.Empty
    Public Property PovratniceDobavljacuGrid() As String
        Get
            Return _PovratniceDobavljacuGrid
        End Get
        Set(ByVal value As String)
            _PovratniceDobavljacuGrid = value
        End Set
    End Property


    Dim _UslugeGridKolonaSirine As String = String.Empty
    Public Property UslugeGridSirineKolona() As String
        Get
            Return _UslugeGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _UslugeGridKolonaSirine = value
        End Set
    End Property

    Dim _UslugeGridKolonaVidljive As String = String.Empty
    Public Property UslugeGridKolonaVidljive() As String
        Get
            Return _UslugeGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _UslugeGridKolonaVidljive = value
        End Set
    End Property

    Dim _UslugeGrid As String = String.Empty
    Public Property UslugeGrid() As String
        Get
            Return _UslugeGrid
        End Get
        Set(ByVal value As String)
            _UslugeGrid = value
        End Set
    End Property

    Dim _ArtikliGridKolonaSirine As String = String.Empty
    Public Property ArtikliGridSirineKolona() As String
        Get
            Return _ArtikliGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _ArtikliGridKolonaSirine = value
        End Set
    End Property

    Dim _ArtikliGridKolonaVidljive As String = String.Empty
    Public Property ArtikliGridKolonaVidljive() As String
        Get
            Return _ArtikliGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _ArtikliGridKolonaVidljive = value
        End Set
    End Property
    Dim _ArtikliGrid As String = String.Empty
    Public Property ArtikliGrid() As String
        Get
            Return _ArtikliGrid
        End Get
        Set(ByVal value As String)
            _ArtikliGrid = value
        End Set
    End Property

    Dim _PartneriGridKolonaSirine As String = String.Empty
    Public Property PartneriGridSirineKolona() As String
        Get
            Return _PartneriGridKolonaSirine
        End Get
        Set(ByVal value As String)
            _PartneriGridKolonaSirine = value
        End Set
    End Property

    ''' <summary>
    ''' SifreProizvodaKolonaVidljive and SifreProizvodaSirineKolona are stored under separate keys.
    ''' </summary>
    Dim _SifreProizvodaKolonaVidljive As String = String.Empty
    Public Property SifreProizvodaKolonaVidljive() As String
        Get
            Return _SifreProizvodaKolonaVidljive
        End Get
        Set(ByVal value As String)
            _SifreProizvodaKolonaVidljive = value
        End Set
    End Property

    Dim _SifreProizvodaKolonaSirine As String = String.Empty
    Public Property SifreProizvodaSirineKolona() As String
        Get
            Return _SifreProizvodaKolonaSirine
        End Get
        Set(ByVal value As String)
            _SifreProizvodaKolonaSirine = value
        End Set
    End Property

    Dim _PartneriGridKolonaVidljive As String = String.Empty
    Public Property PartneriGridKolonaVidljive() As String
        Get
            Return _PartneriGridKolonaVidljive
        End Get
        Set(ByVal value As String)
            _PartneriGridKolonaVidljive = value
        End Set
    End Property

    Dim _PartneriGrid As String = String.Empty
    Public Property PartneriGrid() As String
        Get
            Return _PartneriGrid
        End Get
        Set(ByVal value As String)
            _PartneriGrid = value
        End Set
    End Property

    ''' <summary>
    ''' These fields have no properties. Persistence goes through properties only, so they are never
    ''' saved or loaded.
    ''' </summary>
    Dim _PartneriSortDirection As Byte
    Dim _PartneriSortKolona As Byte

    ''' <summary>
    ''' A Byte holds only 0–255, so it cannot take the -1 used by the Integer sort columns of the
    ''' Servis grids. A larger stored value fails CByte on load and is skipped.
    ''' </summary>
    Dim _UlazniRacuniSortKolona As Byte
    Public Property UlazniRacuniSortKolona() As Byte
        Get
            Return _UlazniRacuniSortKolona
        End Get
        Set(ByVal value As Byte)
            _UlazniRacuniSortKolona = value
        End Set
    End Property


    Dim _DostavniceDobavljacaSortDirection As Byte
    Public Property DostavniceDobavljacaSortDirection() As Byte
        Get
            Return _DostavniceDobavljacaSortDirection
        End Get
        Set(ByVal value As Byte)
            _DostavniceDobavljacaSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1, while the other Byte sort-column properties in this group start at 0.
    ''' </summary>
    Dim _DostavniceDobavljacaSortKolona As Byte = 1
    Public Property DostavniceDobavljacaSortKolona() As Byte
        Get
            Return _DostavniceDobavljacaSortKolona
        End Get
        Set(ByVal value As Byte)
            _DostavniceDobavljacaSortKolona = value
        End Set
    End Property


    Dim _UlazniRacuniSortDirection As Byte
    Public Property UlazniRacuniSortDirection() As Byte
        Get
            Return _UlazniRacuniSortDirection
        End Get
        Set(ByVal value As Byte)
            _UlazniRacuniSortDirection = value
        End Set
    End Property

    Dim _OtpremniceSortKolona As Byte
    Public Property OtpremniceSortKolona() As Byte
        Get
            Return _OtpremniceSortKolona
        End Get
        Set(ByVal value As Byte)
            _OtpremniceSortKolona = value
        End Set
    End Property

    Dim _OtpremniceSortDirection As Byte
    Public Property OtpremniceSortDirection() As Byte
        Get
            Return _OtpremniceSortDirection
        End Get
        Set(ByVal value As Byte)
            _OtpremniceSortDirection = value
        End Set
    End Property

    Dim _NarudzbeniceSortKolona As Byte
    Public Property NarudzbeniceSortKolona() As Byte
        Get
            Return _NarudzbeniceSortKolona
        End Get
        Set(ByVal value As Byte)
            _NarudzbeniceSortKolona = value
        End Set
    End Property

    Dim _NarudzbeniceSortDirection As Byte
    Public Property NarudzbeniceSortDirection() As Byte
        Get
            Return _NarudzbeniceSortDirection
        End Get
        Set(ByVal value As Byte)
            _NarudzbeniceSortDirection = value
        End Set
    End Property

    Dim _PonudeSortKolona As Byte
    Public Property PonudeSortKolona() As Byte
        Get
            Return _PonudeSortKolona
        End Get
        Set(ByVal value As Byte)
            _PonudeSortKolona = value
        End Set
    End Property

    Dim _PonudeSortDirection As Byte
    Public Property PonudeSortDirection() As Byte
        Get
            Return _PonudeSortDirection
        End Get
        Set(ByVal value As Byte)
            _PonudeSortDirection = value
        End Set
    End Property

    Dim _FaktureSortKolona As Byte
    Public Property FaktureSortKolona() As Byte
        Get
            Return _FaktureSortKolona
        End Get
        Set(ByVal value As Byte)
            _FaktureSortKolona = value
        End Set
    End Property

    Dim _FaktureSortDirection As Byte
    Public Property FaktureSortDirection() As Byte
        Get
            Return _FaktureSortDirection
        End Get
        Set(ByVal value As Byte)
            _FaktureSortDirection = value
        End Set
    End Property

    Dim _ArtikliSortKolona As Byte
    Public Property ArtikliSortKolona() As Byte
        Get
            Return _ArtikliSortKolona
        End Get
        Set(ByVal value As Byte)
            _ArtikliSortKolona = value
        End Set
    End Property

    Dim _UslugeSortKolona As Byte
    Public Property UslugeSortKolona() As Byte
        Get
            Return _UslugeSortKolona
        End Get
        Set(ByVal value As Byte)
            _UslugeSortKolona = value
        End Set
    End Property

    Dim _ArtikliSortDirection As Byte
    Public Property ArtikliSortDirection() As Byte
        Get
            Return _ArtikliSortDirection
        End Get
        Set(ByVal value As Byte)
            _ArtikliSortDirection = value
        End Set
    End Property

    Dim _UslugeSortDirection As Byte
    Public Property UslugeSortDirection() As Byte
        Get
            Return _UslugeSortDirection
        End Get
        Set(ByVal value As Byte)
            _UslugeSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Integer default 1. The Fakture and UlazneFakture column flags are raw Integers without
    ''' Boolean wrappers.
    ''' </summary>
    Dim _FaktureKolonaRazlika As Integer = 1
    Public Property FaktureKolonaRazlika() As Integer
        Get
            Return _FaktureKolonaRazlika
        End Get
        Set(ByVal value As Integer)
            _FaktureKolonaRazlika = value
        End Set
    End Property
    Dim _FaktureKolonaPlaceno As Integer = 1
    Public Property FaktureKolonaPlaceno() As Integer
        Get
            Return _FaktureKolonaPlaceno
        End Get
        Set(ByVal value As Integer)
            _FaktureKolonaPlaceno = value
        End Set
    End Property

    Dim _UlazneFaktureKolonaRazlika As Integer = 1
    Public Property UlazneFaktureKolonaRazlika() As Integer
        Get
            Return _UlazneFaktureKolonaRazlika
        End Get
        Set(ByVal value As Integer)
            _UlazneFaktureKolonaRazlika = value
        End Set
    End Property
    Dim _UlazneFaktureKolonaPlaceno As Integer = 1
    Public Property UlazneFaktureKolonaPlaceno() As Integer
        Get
            Return _UlazneFaktureKolonaPlaceno
        End Get
        Set(ByVal value As Integer)
            _UlazneFaktureKolonaPlaceno = value
        End Set
    End Property

    Dim _UlazneFaktureKolonaProdaja As Integer = 1
    Public Property UlazneFaktureKolonaProdaja() As Integer
        Get
            Return _UlazneFaktureKolonaProdaja
        End Get
        Set(ByVal value As Integer)
            _UlazneFaktureKolonaProdaja = value
        End Set
    End Property

    ''' <summary>
    ''' Raw Integer, default 0. Unlike PlacanjeDetaljno, it has no Bool wrapper.
    ''' </summary>
    Dim _PlacanjeUlazneDetaljno As Integer
    Public Property PlacanjeUlazneDetaljno() As Integer
        Get
            Return _PlacanjeUlazneDetaljno
        End Get
        Set(ByVal value As Integer)
            _PlacanjeUlazneDetaljno = value
        End Set
    End Property


    Dim _FaktureSustav As Integer
    Public Property FaktureSustav() As Integer
        Get
            Return _FaktureSustav
        End Get
        Set(ByVal value As Integer)
            _FaktureSustav = value
        End Set
    End Property

    Dim _DostavniceSustav As Integer
    Public Property DostavniceSustav() As Integer
        Get
            Return _DostavniceSustav
        End Get
        Set(ByVal value As Integer)
            _DostavniceSustav = value
        End Set
    End Property

    ''' <summary>
    ''' The saved value behind PlacanjeDetaljnoBool. Any Integer is stored, including values other
    ''' than 0 and 1.
    ''' </summary>
    Dim _PlacanjeDetaljno As Integer
    Public Property PlacanjeDetaljno() As Integer
        Get
            Return _PlacanjeDetaljno
        End Get
        Set(ByVal value As Integer)
            _PlacanjeDetaljno = value
        End Set
    End Property

    ''' <summary>
    ''' Not saved; PlacanjeDetaljno holds the stored value. Any non-zero value reads as True.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public Property PlacanjeDetaljnoBool() As Boolean
        Get
            Return If(_PlacanjeDetaljno = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PlacanjeDetaljno = 1
            Else
                _PlacanjeDetaljno = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' The tokens are stored as literal text. XmlAttribute.Value takes raw text, and the XML writer
    ''' escapes what XML requires, so the string reloads unchanged without FormatXml.
    ''' </summary>
    Dim _DodajUArtikalNazivTekst As String = "Rata <RATA>/<RATA_UKUPNO>"
    Public Property DodajUArtikalNazivTekst() As String
        Get
            Return _DodajUArtikalNazivTekst
        End Get
        Set(ByVal value As String)
            _DodajUArtikalNazivTekst = value
        End Set
    End Property

    ''' <summary>
    ''' Company data strings such as SWIFT, OIB and IBAN have no format check. Each IDFirme has its
    ''' own row or file, so they are kept per company.
    ''' </summary>
    Dim _SWIFT As String = String.Empty
    Public Property SWIFT() As String
        Get
            Return _SWIFT
        End Get
        Set(ByVal value As String)
            _SWIFT = value
        End Set
    End Property

    Dim _OdgovornaOsoba As String = String.Empty
    Public Property OdgovornaOsoba() As String
        Get
            Return _OdgovornaOsoba
        End Get
        Set(ByVal value As String)
            _OdgovornaOsoba = value
        End Set
    End Property

    Dim _PDV_ID As String = String.Empty
    Public Property PDV_ID() As String
        Get
            Return _PDV_ID
        End Get
        Set(ByVal value As String)
            _PDV_ID = value
        End Set
    End Property

    Dim _TemeljniKapital As String = String.Empty
    Public Property TemeljniKapital() As String
        Get
            Return _TemeljniKapital
        End Get
        Set(ByVal value As String)
            _TemeljniKapital = value
        End Set
    End Property

    Dim _MBS As String = String.Empty
    Public Property MBS() As String
        Get
            Return _MBS
        End Get
        Set(ByVal value As String)
            _MBS = value
        End Set
    End Property

    Dim _OIB As String = String.Empty
    Public Property OIB() As String
        Get
            Return _OIB
        End Get
        Set(ByVal value As String)
            _OIB = value
        End Set
    End Property

    Dim _MB As String = String.Empty
    Public Property MB() As String
        Get
            Return _MB
        End Get
        Set(ByVal value As String)
            _MB = value
        End Set
    End Property

    Dim _Dodatno As String = String.Empty
    Public Property Dodatno() As String
        Get
            Return _Dodatno
        End Get
        Set(ByVal value As String)
            _Dodatno = value
        End Set
    End Property

    Dim _Dodatno1 As String = String.Empty
    Public Property Dodatno1() As String
        Get
            Return _Dodatno1
        End Get
        Set(ByVal value As String)
            _Dodatno1 = value
        End Set
    End Property


    Dim _Sjediste As String = String.Empty
    Public Property Sjediste() As String
        Get
            Return _Sjediste
        End Get
        Set(ByVal value As String)
            _Sjediste = value
        End Set
    End Property

    Dim _Drzava As String = String.Empty
    Public Property Drzava() As String
        Get
            Return _Drzava
        End Get
        Set(ByVal value As String)
            _Drzava = value
        End Set
    End Property

    Dim _Adresa As String = String.Empty
    Public Property Adresa() As String
        Get
            Return _Adresa
        End Get
        Set(ByVal value As String)
            _Adresa = value
        End Set
    End Property

    Dim _DevizniRacun As String = String.Empty
    Public Property DevizniRacun() As String
        Get
            Return _DevizniRacun
        End Get
        Set(ByVal value As String)
            _DevizniRacun = value
        End Set
    End Property
    Dim _IBAN As String = String.Empty
    Public Property IBAN() As String
        Get
            Return _IBAN
        End Get
        Set(ByVal value As String)
            _IBAN = value
        End Set
    End Property

    Dim _IBAN1 As String = String.Empty
    Public Property IBAN1() As String
        Get
            Return _IBAN1
        End Get
        Set(ByVal value As String)
            _IBAN1 = value
        End Set
    End Property

    Dim _ToolStripDockDesno As Byte = 0
    Public Property ToolStripDockDesno() As Boolean
        Get
            ' Inverted storage: the field value 0 means True, so the default 0 means docked to the
            ' right. The XML holds the Boolean property, so the inversion stays internal.
            Return If(_ToolStripDockDesno = 0, True, False)
        End Get
        Set(ByVal value As Boolean)
            ' True stores 0 and False stores 1, the reverse of the other Byte-backed options here.
            If value = True Then
                _ToolStripDockDesno = 0
            Else
                _ToolStripDockDesno = 1
            End If
        End Set
    End Property


    ''' <summary>
    ''' Default 1 and read with "= 0", so AutoZatvaranjePanela starts True.
    ''' </summary>
    Dim _AutoZatvaranjePanela As Byte = 1
    Public Property AutoZatvaranjePanela() As Boolean
        Get
            Return If(_AutoZatvaranjePanela = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _AutoZatvaranjePanela = 1
            Else
                _AutoZatvaranjePanela = 0
            End If
        End Set
    End Property


    Dim _PartneriDetailView As Byte = 1
    Public Property PartneriDetailView() As Boolean
        Get
            Return If(_PartneriDetailView = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartneriDetailView = 1
            Else
                _PartneriDetailView = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' A path kept as typed. This class does not check that the folder exists.
    ''' </summary>
    Dim _MrezniDirektorij As String = String.Empty
    Public Property MrezniDirektorij() As String
        Get
            Return _MrezniDirektorij
        End Get
        Set(ByVal value As String)
            _MrezniDirektorij = value
        End Set
    End Property


    ''' <summary>
    ''' SystemColors.Info follows the Windows scheme until the first save fixes its ARGB.
    ''' </summary>
    Dim _BojaDostavnice As Color = SystemColors.Info
    Public Property BojaDostavnice() As Color
        Get
            Return _BojaDostavnice
        End Get
        Set(ByVal value As Color)
            _BojaDostavnice = value
        End Set
    End Property

    Dim _BojaStorno As Color = SystemColors.AppWorkspace
    Public Property BojaStorno() As Color
        Get
            Return _BojaStorno
        End Get
        Set(ByVal value As Color)
            _BojaStorno = value
        End Set
    End Property

    Dim _BojaStornoF As Color = SystemColors.Window
    Public Property BojaStornoF() As Color
        Get
            Return _BojaStornoF
        End Get
        Set(ByVal value As Color)
            _BojaStornoF = value
        End Set
    End Property


    ''' <summary>
    ''' Color.LightYellow is the default of both BojaPeriodicni and BojaInozemni, and each is stored
    ''' under its own key.
    ''' </summary>
    Dim _BojaPeriodicni As Color = Color.LightYellow
    Public Property BojaPeriodicni() As Color
        Get
            Return _BojaPeriodicni
        End Get
        Set(ByVal value As Color)
            _BojaPeriodicni = value
        End Set
    End Property

    Dim _BojaInozemni As Color = Color.LightYellow
    Public Property BojaInozemni() As Color
        Get
            Return _BojaInozemni
        End Get
        Set(ByVal value As Color)
            _BojaInozemni = value
        End Set
    End Property

    Dim _BojaRate As Color = Color.Ivory
    Public Property BojaRate() As Color
        Get
            Return _BojaRate
        End Get
        Set(ByVal value As Color)
            _BojaRate = value
        End Set
    End Property

    ''' <summary>
    ''' The foreground defaults use SystemColors.WindowText and are saved as fixed ARGB, like the
    ''' other colours.
    ''' </summary>
    Dim _BojaDostavniceF As Color = SystemColors.WindowText
    Public Property BojaDostavniceF() As Color
        Get
            Return _BojaDostavniceF
        End Get
        Set(ByVal value As Color)
            _BojaDostavniceF = value
        End Set
    End Property


    Dim _BojaPeriodicniF As Color = SystemColors.WindowText
    Public Property BojaPeriodicniF() As Color
        Get
            Return _BojaPeriodicniF
        End Get
        Set(ByVal value As Color)
            _BojaPeriodicniF = value
        End Set
    End Property

    Dim _BojaInozemniF As Color = SystemColors.WindowText
    Public Property BojaInozemniF() As Color
        Get
            Return _BojaInozemniF
        End Get
        Set(ByVal value As Color)
            _BojaInozemniF = value
        End Set
    End Property

    Dim _BojaRateF As Color = SystemColors.WindowText
    Public Property BojaRateF() As Color
        Get
            Return _BojaRateF
        End Get
        Set(ByVal value As Color)
            _BojaRateF = value
        End Set
    End Property

    ''' <summary>
    ''' Default 0, so FakturaNabCijenaExcel reads False. FakturaNabCijenaExcelMetoda below defaults
    ''' to True.
    ''' </summary>
    Dim _FakturaNabCijenaExcel As Byte = 0
    Public Property FakturaNabCijenaExcel() As Boolean
        Get
            Return If(_FakturaNabCijenaExcel = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaNabCijenaExcel = 1
            Else
                _FakturaNabCijenaExcel = 0
            End If
        End Set
    End Property
    Dim _FakturaNabCijenaExcelMetoda As Byte = 1
    Public Property FakturaNabCijenaExcelMetoda() As Boolean
        Get
            Return If(_FakturaNabCijenaExcelMetoda = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaNabCijenaExcelMetoda = 1
            Else
                _FakturaNabCijenaExcelMetoda = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' Byte decimal count, default 2, stored as its number.
    ''' </summary>
    Dim _FakturaKolicinaDecimala As Byte = 2
    Public Property FakturaKolicinaDecimala() As Byte
        Get
            Return _FakturaKolicinaDecimala
        End Get
        Set(ByVal value As Byte)
            _FakturaKolicinaDecimala = value
        End Set
    End Property

    Dim _FakturaCijenaDecimala As Byte = 2
    Public Property FakturaCijenaDecimala() As Byte
        Get
            Return _FakturaCijenaDecimala
        End Get
        Set(ByVal value As Byte)
            _FakturaCijenaDecimala = value
        End Set
    End Property

    ''' <summary>
    ''' Empty by default. The six FakturaNazivPoslovne and FakturaBrojUredjaja strings are stored as
    ''' typed.
    ''' </summary>
    Dim _FakturaNazivPoslovneVeleprodaja As String = String.Empty
    Public Property FakturaNazivPoslovneVeleprodaja() As String
        Get
            Return _FakturaNazivPoslovneVeleprodaja
        End Get
        Set(ByVal value As String)
            _FakturaNazivPoslovneVeleprodaja = value
        End Set
    End Property

    Dim _FakturaNazivPoslovneMaloprodaja As String = String.Empty
    Public Property FakturaNazivPoslovneMaloprodaja() As String
        Get
            Return _FakturaNazivPoslovneMaloprodaja
        End Get
        Set(ByVal value As String)
            _FakturaNazivPoslovneMaloprodaja = value
        End Set
    End Property

    Dim _FakturaNazivPoslovnePredujmovi As String = String.Empty
    Public Property FakturaNazivPoslovnePredujmovi() As String
        Get
            Return _FakturaNazivPoslovnePredujmovi
        End Get
        Set(ByVal value As String)
            _FakturaNazivPoslovnePredujmovi = value
        End Set
    End Property

    Dim _FakturaBrojUredjajaVeleprodaja As String = String.Empty
    Public Property FakturaBrojUredjajaVeleprodaja() As String
        Get
            Return _FakturaBrojUredjajaVeleprodaja
        End Get
        Set(ByVal value As String)
            _FakturaBrojUredjajaVeleprodaja = value
        End Set
    End Property

    Dim _FakturaBrojUredjajaMaloprodaja As String = String.Empty
    Public Property FakturaBrojUredjajaMaloprodaja() As String
        Get
            Return _FakturaBrojUredjajaMaloprodaja
        End Get
        Set(ByVal value As String)
            _FakturaBrojUredjajaMaloprodaja = value
        End Set
    End Property

    Dim _FakturaBrojUredjajaPredujmovi As String = String.Empty
    Public Property FakturaBrojUredjajaPredujmovi() As String
        Get
            Return _FakturaBrojUredjajaPredujmovi
        End Get
        Set(ByVal value As String)
            _FakturaBrojUredjajaPredujmovi = value
        End Set
    End Property


    ''' <summary>
    ''' Default 1, with notification. The three DokumentUnos options each notify under their own
    ''' name.
    ''' </summary>
    Dim _DokumentUnosRabat As Byte = 1
    Public Property DokumentUnosRabat() As Boolean
        Get
            Return If(_DokumentUnosRabat = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DokumentUnosRabat = 1
            Else
                _DokumentUnosRabat = 0
            End If
            NotifyPropertyChanged("DokumentUnosRabat")
        End Set
    End Property

    Dim _DokumentUnosRbr As Byte = 1
    Public Property DokumentUnosRbr() As Boolean

        Get
            Return If(_DokumentUnosRbr = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DokumentUnosRbr = 1
            Else
                _DokumentUnosRbr = 0
            End If
            NotifyPropertyChanged("DokumentUnosRbr")
        End Set
    End Property

    Dim _DokumentUnosPopust As Byte = 1
    Public Property DokumentUnosPopust() As Boolean
        Get
            Return If(_DokumentUnosPopust = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DokumentUnosPopust = 1
            Else
                _DokumentUnosPopust = 0
            End If
            NotifyPropertyChanged("DokumentUnosPopust")
        End Set
    End Property

    Dim _FakturaArtikliRUC As Byte = 1
    Public Property FakturaArtikliRUC() As Boolean
        Get
            Return If(_FakturaArtikliRUC = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaArtikliRUC = 1
            Else
                _FakturaArtikliRUC = 0
            End If
            NotifyPropertyChanged("FakturaArtikliRUC")
        End Set
    End Property

    ''' <summary>
    ''' Default 0 and read with "= 1", so FakturaPrikazValuta starts False.
    ''' </summary>
    Dim _FakturaPrikazValuta As Byte = 0
    Public Property FakturaPrikazValuta() As Boolean
        Get
            Return If(_FakturaPrikazValuta = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaPrikazValuta = 1
            Else
                _FakturaPrikazValuta = 0
            End If
        End Set
    End Property

    Dim _PonudaPrikazValuta As Byte = 0
    Public Property PonudaPrikazValuta() As Boolean
        Get
            Return If(_PonudaPrikazValuta = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PonudaPrikazValuta = 1
            Else
                _PonudaPrikazValuta = 0
            End If
        End Set
    End Property
    Dim _FakturaIspisNakonUnosa As Byte = 0
    Public Property FakturaIspisNakonUnosa() As Boolean
        Get
            Return If(_FakturaIspisNakonUnosa = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaIspisNakonUnosa = 1
            Else
                _FakturaIspisNakonUnosa = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default 1, so FakturaIspisFiskal reads True.
    ''' </summary>
    Dim _FakturaIspisFiskal As Byte = 1
    Public Property FakturaIspisFiskal() As Boolean
        Get
            Return If(_FakturaIspisFiskal = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaIspisFiskal = 1
            Else
                _FakturaIspisFiskal = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' Integer field behind a Boolean, with notification. The default 1 reads True.
    ''' </summary>
    Dim _FakturaMaloprodajnaRekapitulacijaPitaj As Integer = 1
    Public Property FakturaMaloprodajnaRekapitulacijaPitaj() As Boolean
        Get
            Return If(_FakturaMaloprodajnaRekapitulacijaPitaj = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _FakturaMaloprodajnaRekapitulacijaPitaj = 1
            Else
                _FakturaMaloprodajnaRekapitulacijaPitaj = 0
            End If
            NotifyPropertyChanged("FakturaMaloprodajnaRekapitulacijaPitaj")
        End Set
    End Property

    Dim _DostavnicaIspisSamoKolicinaPitaj As Byte
    Public Property DostavnicaIspisSamoKolicinaPitaj() As Boolean
        Get
            Return If(_DostavnicaIspisSamoKolicinaPitaj = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _DostavnicaIspisSamoKolicinaPitaj = 1
            Else
                _DostavnicaIspisSamoKolicinaPitaj = 0
            End If
            NotifyPropertyChanged("DostavnicaIspisSamoKolicinaPitaj")
        End Set
    End Property

    Dim _PonudeCijeneMaloprodaja As Byte = 0
    Public Property PonudeCijeneMaloprodaja() As Boolean
        Get
            Return If(_PonudeCijeneMaloprodaja = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PonudeCijeneMaloprodaja = 1
            Else
                _PonudeCijeneMaloprodaja = 0
            End If
        End Set
    End Property

    Dim _PonudaArtikliRUC As Byte = 1
    Public Property PonudaArtikliRUC() As Boolean
        Get
            Return If(_PonudaArtikliRUC = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PonudaArtikliRUC = 1
            Else
                _PonudaArtikliRUC = 0
            End If
            NotifyPropertyChanged("PonudaArtikliRUC")
        End Set
    End Property

    Dim _PonudaKolicinaDecimala As Byte = 2
    Public Property PonudaKolicinaDecimala() As Byte
        Get
            Return _PonudaKolicinaDecimala
        End Get
        Set(ByVal value As Byte)
            _PonudaKolicinaDecimala = value
        End Set
    End Property

    Dim _PonudaCijenaDecimala As Byte = 2
    Public Property PonudaCijenaDecimala() As Byte
        Get
            Return _PonudaCijenaDecimala
        End Get
        Set(ByVal value As Byte)
            _PonudaCijenaDecimala = value
        End Set
    End Property

    ''' <summary>
    ''' Integer with notification, default 0, and no range check.
    ''' </summary>
    Dim _PonudaVrijediDo As Integer
    Public Property PonudaVrijediDo() As Integer
        Get
            Return _PonudaVrijediDo
        End Get
        Set(ByVal value As Integer)
            _PonudaVrijediDo = value
            NotifyPropertyChanged("PonudaVrijediDo")
        End Set
    End Property


    Dim _NarudzbenicaKolicinaDecimala As Byte = 2
    Public Property NarudzbenicaKolicinaDecimala() As Byte
        Get
            Return _NarudzbenicaKolicinaDecimala
        End Get
        Set(ByVal value As Byte)
            _NarudzbenicaKolicinaDecimala = value
        End Set
    End Property

    ''' <summary>
    ''' No initialiser, so InventuraKoloneAuto starts False.
    ''' </summary>
    Dim _InventuraKoloneAuto As Byte
    Public Property InventuraKoloneAuto() As Boolean
        Get
            Return If(_InventuraKoloneAuto = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _InventuraKoloneAuto = 1
            Else
                _InventuraKoloneAuto = 0
            End If

        End Set
    End Property

    Dim _SkladistePanelUkupno As Byte
    Public Property SkladistePanelUkupno() As Boolean
        Get
            Return If(_SkladistePanelUkupno = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _SkladistePanelUkupno = 1
            Else
                _SkladistePanelUkupno = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, so the constructor's load uses the Opcije row with IDTvrtka 0 or the shared
    ''' config.xml.
    ''' </summary>
    Dim _IDFirme As Integer
    ''' <summary>
    ''' READONLY is an attribute, so the id is never written to the XML and loading a file can never
    ''' switch the company.
    ''' </summary>
    <CategoryAttribute("READONLY")>
    Public Property IDFirme() As Integer
        Get
            Return _IDFirme
        End Get
        Set(ByVal value As Integer)
            ' The new id is stored before loading or saving, because both build their database key
            ' and file path from _IDFirme.
            _IDFirme = value
            ' Id 0 uses the shared config.xml directly in the application folder.
            If _IDFirme = 0 Then
                ' While a load is running, no nested reload is started.
                If Not ucitavam Then UcitajSetings()
            Else
                ' A per-company file or a database row for this id means the company exists, and
                ' it is reloaded. A reload prefers the database row.
                If IO.File.Exists(mAppPath & "\" & _IDFirme.ToString & "\config.xml") OrElse UcitajOpcijeBaza(New XmlDocument) Then
                    ' The UcitajOpcijeBaza call above only probes for a row. Its document is
                    ' discarded, and UcitajSetings queries the row again, so the database is
                    ' opened twice on this path. When a per-company file exists, OrElse skips the
                    ' probe.
                    If Not ucitavam Then UcitajSetings()
                Else
                    ' With neither, the values currently in memory are saved under the
                    ' new id. A new company therefore starts as a copy of the settings that were
                    ' active.
                    SpremiSettings()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer with notification, default 1, saved like any other Integer.
    ''' </summary>
    Dim _ZadnjaObavijest As Integer = 1
    Public Property ZadnjaObavijest As Integer
        Get
            Return _ZadnjaObavijest
        End Get
        Set(value As Integer)
            _ZadnjaObavijest = value
            NotifyPropertyChanged("ZadnjaObavijest")
        End Set
    End Property

    ''' <summary>
    ''' Raw Integer, default 2, with no validation.
    ''' </summary>
    Dim _BazaBackFormat As Integer = 2
    Public Property BazaBackFormat() As Integer
        Get
            Return _BazaBackFormat
        End Get
        Set(ByVal value As Integer)
            _BazaBackFormat = value
        End Set
    End Property


    ''' <summary>
    ''' Unlike BazaBackPath, which the constructor sets to mAppPath\Backup, these path strings start
    ''' empty and are stored as typed.
    ''' </summary>
    Dim _IzvodiPath As String = String.Empty
    Public Property IzvodiPath() As String
        Get
            Return _IzvodiPath
        End Get
        Set(ByVal value As String)
            _IzvodiPath = value
        End Set
    End Property


    Dim _BackupPath As String = String.Empty
    Public Property BackupPath() As String
        Get
            Return _BackupPath
        End Get
        Set(ByVal value As String)
            _BackupPath = value
        End Set
    End Property

    Dim _PartneriLogoPath As String = String.Empty
    Public Property PartneriLogoPath() As String
        Get
            Return _PartneriLogoPath
        End Get
        Set(ByVal value As String)
            _PartneriLogoPath = value
        End Set
    End Property

    Dim _SpremanjePdfPath As String = String.Empty
    Public Property SpremanjePdfPath() As String
        Get
            Return _SpremanjePdfPath
        End Get
        Set(ByVal value As String)
            _SpremanjePdfPath = value
        End Set
    End Property

    Dim _Posta As String = String.Empty
    Public Property Posta() As String
        Get
            Return _Posta
        End Get
        Set(ByVal value As String)
            _Posta = value
        End Set
    End Property


    Dim _Kontakt As String = String.Empty
    Public Property Kontakt() As String
        Get
            Return _Kontakt
        End Get
        Set(ByVal value As String)
            _Kontakt = value
        End Set
    End Property

    ''' <summary>
    ''' No initialiser, so UlazneFakturePrintajLogo reads False until it is loaded.
    ''' </summary>
    Dim _UlazneFakturePrintajLogo As Byte
    Public Property UlazneFakturePrintajLogo() As Boolean
        Get
            Return If(_UlazneFakturePrintajLogo = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UlazneFakturePrintajLogo = 1
            Else
                _UlazneFakturePrintajLogo = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' Integer field behind a Boolean. The three GridLock options read True only for 1.
    ''' </summary>
    Dim _UslugeGridLock As Integer
    Public Property UslugeGridLock() As Boolean
        Get
            Return If(_UslugeGridLock = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UslugeGridLock = 1
            Else
                _UslugeGridLock = 0
            End If
        End Set
    End Property


    Dim _PartneriGridLock As Integer
    Public Property PartneriGridLock() As Boolean
        Get
            Return If(_PartneriGridLock = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartneriGridLock = 1
            Else
                _PartneriGridLock = 0
            End If
        End Set
    End Property


    Dim _ArtikliGridLock As Integer
    Public Property ArtikliGridLock() As Boolean
        Get
            Return If(_ArtikliGridLock = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ArtikliGridLock = 1
            Else
                _ArtikliGridLock = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' Persisted as FontConverter invariant text. If that text cannot be read back, this default
    ''' font stays.
    ''' </summary>
    Dim _IzvjestajFontM As Font = New Font("Tahoma", 9, FontStyle.Regular)
    Public Property IzvjestajFontM() As Font
        Get
            Return _IzvjestajFontM
        End Get
        Set(ByVal value As Font)
            _IzvjestajFontM = value
        End Set
    End Property

    ''' <summary>
    ''' Each Opcije instance builds its own default Font here. A load replaces the reference with
    ''' the Font returned by FontUcitajFont.
    ''' </summary>
    Dim _IzvjestajFontV As Font = New Font("Tahoma", 10, FontStyle.Bold)
    Public Property IzvjestajFontV() As Font
        Get
            Return _IzvjestajFontV
        End Get
        Set(ByVal value As Font)
            _IzvjestajFontV = value
        End Set
    End Property

    ''' <summary>
    ''' Default pattern with &lt;BBB&gt; and &lt;GGGG&gt; tokens, stored as literal text like
    ''' DodajUArtikalNazivTekst.
    ''' </summary>
    Dim _NumeriranjeCustomString As String = "<BBB>/<GGGG>"
    Public Property NumeriranjeCustomString() As String
        Get
            Return _NumeriranjeCustomString
        End Get
        Set(ByVal value As String)
            _NumeriranjeCustomString = value
        End Set
    End Property

    Dim _PotpisDirektor As String = String.Empty
    Public Property PotpisDirektor() As String
        Get
            Return _PotpisDirektor
        End Get
        Set(ByVal value As String)
            _PotpisDirektor = value
        End Set
    End Property

    Dim _BazaBackPath As String = String.Empty
    ''' <summary>
    ''' The constructor replaces this empty initialiser with mAppPath\Backup before loading. The
    ''' value is therefore empty after construction only if a stored empty string overwrites it.
    ''' </summary>
    Public Property BazaBackPath() As String
        Get
            Return _BazaBackPath
        End Get
        Set(ByVal value As String)
            _BazaBackPath = value
            ' Notifies on every set, including the assignment made during a load.
            NotifyPropertyChanged("BazaBackPath")
        End Set
    End Property

    Dim _Boja2 As Drawing.Color = Color.Gold
    Public Property Boja2() As Drawing.Color
        Get
            Return _Boja2
        End Get
        Set(ByVal value As Drawing.Color)
            _Boja2 = value
        End Set
    End Property

    ''' <summary>
    ''' Color.Yellow is written as "255;255;255;0".
    ''' </summary>
    Dim _Boja1 As Drawing.Color = Color.Yellow
    Public Property Boja1() As Drawing.Color
        Get
            Return _Boja1
        End Get
        Set(ByVal value As Drawing.Color)
            _Boja1 = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1 and read with "= 1", so BACK starts True.
    ''' </summary>
    Dim _BACK As Byte = 1
    Public Property BACK() As Boolean
        Get
            Return If(_BACK = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _BACK = 1
            Else
                _BACK = 0

            End If
        End Set
    End Property

    ''' <summary>
    ''' Raw Integer filter value, default 0.
    ''' </summary>
    Dim _PartneriAktivanFilter As Integer = 0
    Public Property PartneriAktivanFilter() As Integer
        Get
            Return _PartneriAktivanFilter
        End Get
        Set(ByVal value As Integer)
            _PartneriAktivanFilter = value
        End Set
    End Property

    ''' <summary>
    ''' The six AutoVer and AutoHor options default to 1 and read True. ArtikliBojanje, between
    ''' them, defaults to 0.
    ''' </summary>
    Dim _PartneriAutoVer As Byte = 1
    Public Property PartneriAutoVer() As Boolean
        Get
            Return If(_PartneriAutoVer = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartneriAutoVer = 1
            Else
                _PartneriAutoVer = 0
            End If
        End Set
    End Property

    Dim _PartneriAutoHor As Byte = 1
    Public Property PartneriAutoHor() As Boolean
        Get
            Return If(_PartneriAutoHor = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _PartneriAutoHor = 1
            Else
                _PartneriAutoHor = 0
            End If
        End Set
    End Property

    Dim _ArtikliAutoHor As Byte = 1
    Public Property ArtikliAutoHor() As Boolean
        Get
            Return If(_ArtikliAutoHor = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ArtikliAutoHor = 1
            Else
                _ArtikliAutoHor = 0
            End If
        End Set
    End Property

    Dim _ArtikliBojanje As Byte = 0
    Public Property ArtikliBojanje() As Boolean
        Get
            Return If(_ArtikliBojanje = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ArtikliBojanje = 1
            Else
                _ArtikliBojanje = 0
            End If
        End Set
    End Property

    Dim _ArtikliAutoVer As Byte = 1
    Public Property ArtikliAutoVer() As Boolean
        Get
            Return If(_ArtikliAutoVer = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _ArtikliAutoVer = 1
            Else
                _ArtikliAutoVer = 0
            End If
        End Set
    End Property

    Dim _UslugeAutoHor As Byte = 1
    Public Property UslugeAutoHor() As Boolean
        Get
            Return If(_UslugeAutoHor = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UslugeAutoHor = 1
            Else
                _UslugeAutoHor = 0
            End If
        End Set
    End Property

    Dim _UslugeAutoVer As Byte = 1
    Public Property UslugeAutoVer() As Boolean
        Get
            Return If(_UslugeAutoVer = 1, True, False)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _UslugeAutoVer = 1
            Else
                _UslugeAutoVer = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raw Byte, default 0. This class gives its values no meaning beyond storing them.
    ''' </summary>
    Dim _NumeriranjeInterval As Byte = 0
    Public Property NumeriranjeInterval() As Byte
        Get
            Return _NumeriranjeInterval
        End Get
        Set(ByVal value As Byte)
            _NumeriranjeInterval = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1; an Integer with no range check.
    ''' </summary>
    Dim _NumeriranjeStart As Integer = 1
    Public Property NumeriranjeStart() As Integer
        Get
            Return _NumeriranjeStart
        End Get
        Set(ByVal value As Integer)
            _NumeriranjeStart = value
        End Set
    End Property

    ''' <summary>
    ''' BackupIndex and AutoBackupIndex are plain Integers starting at 0.
    ''' </summary>
    Dim _BackupIndex As Integer = 0
    Public Property BackupIndex() As Integer
        Get
            Return _BackupIndex
        End Get
        Set(ByVal value As Integer)
            _BackupIndex = value
        End Set
    End Property
    Dim _AutoBackupIndex As Integer = 0
    Public Property AutoBackupIndex() As Integer
        Get
            Return _AutoBackupIndex
        End Get
        Set(ByVal value As Integer)
            _AutoBackupIndex = value
        End Set
    End Property

    Dim _NumeriranjeRacuna As Byte = 0
    Public Property NumeriranjeRacuna() As Byte
        Get
            Return _NumeriranjeRacuna
        End Get
        Set(ByVal value As Byte)
            _NumeriranjeRacuna = value

        End Set
    End Property


    ''' <summary>
    ''' Contact strings start empty and are saved as typed. The XML key for _Web is WEB, the
    ''' property name.
    ''' </summary>
    Dim _Telefon As String = String.Empty
    Public Property Telefon() As String
        Get
            Return _Telefon
        End Get
        Set(ByVal value As String)
            _Telefon = value
        End Set
    End Property

    Dim _Ziro As String = String.Empty
    Public Property Ziro() As String
        Get
            Return _Ziro
        End Get
        Set(ByVal value As String)
            _Ziro = value
        End Set
    End Property

    Dim _Web As String = String.Empty
    Public Property WEB() As String
        Get
            Return _Web
        End Get
        Set(ByVal value As String)
            _Web = value
        End Set
    End Property

    Dim _Mail As String = String.Empty
    Public Property Mail() As String
        Get
            Return _Mail
        End Get
        Set(ByVal value As String)
            _Mail = value
        End Set
    End Property

    Dim _Mobitel As String = String.Empty
    Public Property Mobitel() As String
        Get
            Return _Mobitel
        End Get
        Set(ByVal value As String)
            _Mobitel = value
        End Set
    End Property

    Dim _Fax As String = String.Empty
    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal value As String)
            _Fax = value
        End Set
    End Property


    Dim _Banka As String = String.Empty
    Public Property Banka() As String

        Get
            Return _Banka
        End Get
        Set(ByVal value As String)
            _Banka = value
        End Set
    End Property

    Dim _Banka1 As String = String.Empty
    Public Property Banka1() As String
        Get
            Return _Banka1
        End Get
        Set(ByVal value As String)
            _Banka1 = value
        End Set
    End Property

    Dim _Ziro1 As String = String.Empty
    Public Property Ziro1() As String
        Get
            Return _Ziro1
        End Get
        Set(ByVal value As String)
            _Ziro1 = value
        End Set
    End Property

    ''' <summary>
    ''' Default 4. A stored value outside 0–255 fails CByte, and the current value stays.
    ''' </summary>
    Dim _FarbanjeMode As Byte = 4
    Public Property FarbanjeMode() As Byte
        Get
            Return _FarbanjeMode
        End Get
        Set(ByVal value As Byte)
            _FarbanjeMode = value
        End Set
    End Property

    Dim _OpomenaTekstPrije As String = String.Empty
    Public Property OpomenaTekstPrije() As String
        Get
            Return _OpomenaTekstPrije
        End Get
        Set(ByVal value As String)
            _OpomenaTekstPrije = value
        End Set
    End Property

    Dim _OpomenaTekstPoslije As String = String.Empty
    Public Property OpomenaTekstPoslije() As String
        Get
            Return _OpomenaTekstPoslije
        End Get
        Set(ByVal value As String)
            _OpomenaTekstPoslije = value
        End Set
    End Property

    Dim _OpomenaTekstPotpis As String = String.Empty
    Public Property OpomenaTekstPotpis() As String
        Get
            Return _OpomenaTekstPotpis
        End Get
        Set(ByVal value As String)
            _OpomenaTekstPotpis = value
        End Set
    End Property

    ''' <summary>
    ''' Default "OPOMENA". OpomenaMailNaslov below has the same default and its own key.
    ''' </summary>
    Dim _OpomenaNaslov As String = "OPOMENA"
    Public Property OpomenaNaslov() As String
        Get
            Return _OpomenaNaslov
        End Get
        Set(ByVal value As String)
            _OpomenaNaslov = value
        End Set
    End Property

    ''' <summary>
    ''' Default 0 and read with "= 0", so OpomenaPotpis starts False.
    ''' </summary>
    Dim _OpomenaPotpis As Byte = 0
    Public Property OpomenaPotpis() As Boolean
        Get
            Return If(_OpomenaPotpis = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _OpomenaPotpis = 1
            Else
                _OpomenaPotpis = 0
            End If
        End Set
    End Property

    Dim _OpomenaMailNaslov As String = "OPOMENA"
    Public Property OpomenaMailNaslov() As String
        Get
            Return _OpomenaMailNaslov
        End Get
        Set(ByVal value As String)
            _OpomenaMailNaslov = value
        End Set
    End Property


    Dim _OpomenaMailPoruka As String = String.Empty
    Public Property OpomenaMailPoruka() As String
        Get
            Return _OpomenaMailPoruka
        End Get
        Set(ByVal value As String)
            _OpomenaMailPoruka = value
        End Set
    End Property


    ''' <summary>
    ''' Persisted with ToBinary. An unreadable stored value leaves this default.
    ''' </summary>
    Dim _FiskalizacijaPocetakNumeracijaDatum As Date = #4/1/2013#
    Public Property FiskalizacijaPocetakNumeracijaDatum() As Date
        Get
            Return _FiskalizacijaPocetakNumeracijaDatum
        End Get
        Set(ByVal value As Date)
            ' Notifies after storing the loaded or assigned date.
            _FiskalizacijaPocetakNumeracijaDatum = value
            NotifyPropertyChanged("FiskalizacijaPocetakNumeracijaDatum")
        End Set
    End Property

    ''' <summary>
    ''' Backed by a real Boolean field, so there is no 0/1 mapping, and the XML holds "True" or
    ''' "False" directly.
    ''' </summary>
    Dim _FiskalizacijaPocetakNumeracijaOdJedan As Boolean
    Public Property FiskalizacijaPocetakNumeracijaOdJedan As Boolean
        Get
            Return _FiskalizacijaPocetakNumeracijaOdJedan
        End Get
        Set(value As Boolean)
            _FiskalizacijaPocetakNumeracijaOdJedan = value
            NotifyPropertyChanged("FiskalizacijaPocetakNumeracijaOdJedan")
        End Set
    End Property

    Dim _FiskalizacijaNumeracijaMaloprodaja As Boolean
    Public Property FiskalizacijaNumeracijaMaloprodaja As Boolean
        Get
            Return _FiskalizacijaNumeracijaMaloprodaja
        End Get
        Set(value As Boolean)
            _FiskalizacijaNumeracijaMaloprodaja = value
            NotifyPropertyChanged("FiskalizacijaNumeracijaMaloprodaja")
        End Set
    End Property

    Dim _FiskalizacijaNumeracijaVeleprodaja As Boolean
    Public Property FiskalizacijaNumeracijaVeleprodaja As Boolean
        Get
            Return _FiskalizacijaNumeracijaVeleprodaja
        End Get
        Set(value As Boolean)
            _FiskalizacijaNumeracijaVeleprodaja = value
            NotifyPropertyChanged("FiskalizacijaNumeracijaVeleprodaja")
        End Set
    End Property

    Dim _FiskalizacijaNumeracijaAvans As Boolean
    Public Property FiskalizacijaNumeracijaAvans As Boolean
        Get
            Return _FiskalizacijaNumeracijaAvans
        End Get
        Set(value As Boolean)
            _FiskalizacijaNumeracijaAvans = value
            NotifyPropertyChanged("FiskalizacijaNumeracijaAvans")
        End Set
    End Property

    ''' <summary>
    ''' 0=False, 1=True
    ''' </summary>
    Dim _BlagajnickiZajednickoNumeriranje As Integer
    Public Property BlagajnickiZajednickoNumeriranje() As Integer
        Get
            Return _BlagajnickiZajednickoNumeriranje
        End Get
        Set(ByVal value As Integer)
            _BlagajnickiZajednickoNumeriranje = value
        End Set
    End Property
    ''' <summary>
    ''' Not saved; BlagajnickiZajednickoNumeriranje holds the stored value. Any non-zero value reads
    ''' as True.
    ''' </summary>
    <CategoryAttribute("Opcija")>
    Public Property BlagajnickiZajednickoNumeriranjeBool() As Boolean
        Get
            Return If(_BlagajnickiZajednickoNumeriranje = 0, False, True)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _BlagajnickiZajednickoNumeriranje = 1
            Else
                _BlagajnickiZajednickoNumeriranje = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used only inside UcitajSetings and set back to Nothing when it finishes.
    ''' </summary>
    Private XMLDOK As XmlDocument


#End Region
#Region "Metode"

    ''' <summary>
    ''' Restores a grid layout written by SpremiOpcijeGrid. Entries are separated by a backtick, and
    ''' each entry is name~visible~width. Visibility and width are applied only when the matching
    ''' flag is set.
    ''' </summary>
    Public Function UcitajOpcijeGrid(ByVal Grid As DataGridView, ByVal opcije_string As String, ByVal ucitaj_sirinu As Boolean, ByVal ucitaj_vidljivo As Boolean) As Boolean
        ' An empty string returns False without touching the grid.
        If opcije_string.Length > 0 Then
            ' opcije_string must not be Nothing. Its Length is read before this Try, so Nothing
            ' throws to the caller instead of returning False.
            Try
                '"clmStatus~True~30`clmNaziv~True~-2`clmNaBuducnostSifra~True~150`clmNaBuducnostNaziv~True~164`clmKolicina~True~90"
                Dim sirine() As String = opcije_string.Split("`".ToCharArray())
                ' A string with no backtick yields one entry, so "clmStatus~True~30" alone gives a
                ' one-element array.
                If sirine.Length > 0 Then
                    Dim jedna_kolona() As String
                    For Idx = 0 To sirine.Length - 1
                        ' "clmStatus~True~30" splits into "clmStatus", "True" and "30". Index 0 is
                        ' the column name, used to look the column up by Name.
                        jedna_kolona = sirine(Idx).Split("~".ToCharArray())
                        ' Entries with fewer than two parts are skipped.
                        If jedna_kolona.Length >= 2 Then

                            ' clmValuta is never restored, and SpremiOpcijeGrid never writes it
                            ' either.
                            If jedna_kolona(0) <> "clmValuta" Then
                                ' For each entry, visibility is applied before width.
                                If ucitaj_vidljivo = True Then
                                    ' Columns set to AutoSizeMode.None are not saved by
                                    ' SpremiOpcijeGrid, and their visibility is not restored here.
                                    ' A column name the grid does not have gives Nothing and
                                    ' throws.
                                    If Grid.Columns(jedna_kolona(0)).AutoSizeMode <> DataGridViewAutoSizeColumnMode.None Then
                                        ' Boolean.Parse accepts only the "True"/"False" text that
                                        ' Visible.ToString produced.
                                        Grid.Columns(jedna_kolona(0)).Visible = Boolean.Parse(jedna_kolona(1))
                                    End If
                                End If
                                If ucitaj_sirinu = True Then
                                    ' A column sized to AllCells fits its content, so a stored
                                    ' width is not applied to it.
                                    If Grid.Columns(jedna_kolona(0)).AutoSizeMode <> DataGridViewAutoSizeColumnMode.AllCells Then
                                        ' CInt("30") gives 30. When widths are requested, an entry
                                        ' with only two parts passes the length test but has no
                                        ' index 2. Reading the width then throws, and the Catch
                                        ' returns False.
                                        Grid.Columns(jedna_kolona(0)).Width = CInt(jedna_kolona(2))
                                    End If
                                End If

                            End If
                        End If
                    Next
                    ' True means the loop ran to the end. Entries for clmValuta and entries with
                    ' fewer than two parts were skipped without affecting the result.
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                ' Any failure stops the loop and returns False. Columns handled before the failing
                ' entry keep their new visibility and width.
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Serialises the grid layout. For example, two columns give
    ''' "clmStatus~True~30`clmNaziv~False~120". Columns with AutoSizeMode None and clmValuta are
    ''' left out.
    ''' </summary>
    Public Function SpremiOpcijeGrid(ByVal Grid As DataGridView) As String
        ' Starts empty. A grid whose columns are all AutoSizeMode None or clmValuta also returns
        ' String.Empty.
        Dim str_spremi As String = String.Empty
        Try
            ' Columns are read in collection order, not display order. The string records name,
            ' visibility and width, but not the position a user dragged a column to.
            For Idx As Integer = 0 To Grid.Columns.Count - 1
                ' This compares the column's own AutoSizeMode. A column left at NotSet, which
                ' inherits the grid's mode, is still written.
                If Grid.Columns(Idx).AutoSizeMode <> DataGridViewAutoSizeColumnMode.None Then
                    If Grid.Columns(Idx).Name <> "clmValuta" Then
                        ' The separator goes only between entries, so the string never starts or
                        ' ends with a backtick.
                        If str_spremi.Length > 0 Then
                            str_spremi = String.Concat(str_spremi, "`")
                        End If
                        ' Visible.ToString gives "True" or "False" and Width.ToString gives the
                        ' pixel count, for example "clmKolicina~True~90".
                        str_spremi = String.Concat(str_spremi, _
                                                   Grid.Columns(Idx).Name, "~",
                                                   Grid.Columns(Idx).Visible.ToString, "~",
                                                   Grid.Columns(Idx).Width.ToString)
                    End If
                End If
            Next

        Catch ex As Exception
            ' On failure an empty string is returned, which UcitajOpcijeGrid treats as "no stored
            ' layout".
            str_spremi = String.Empty

        End Try
        Return str_spremi
    End Function

    ''' <summary>
    ''' Builds a fresh XML snapshot of every persisted property and writes it in one of three
    ''' places. By default it goes to the Opcije row for _IDFirme, with config.xml used when the
    ''' database write fails; with _FileName it goes straight to that file. The OdrzavanjeCount and
    ''' IDFirme setters and the end of UcitajSetings call it. The result is never assigned, so it
    ''' returns 0. Exceptions from a getter or from Save are not caught here and reach the caller.
    ''' </summary>
    Public Function SpremiSettings(Optional ByVal _FileName As String = Nothing) As Byte
        ' While UcitajSetings runs, setters that save (OdrzavanjeCount, IDFirme) would otherwise
        ' write a half-loaded state over the stored one. The function returns 0 and nothing is
        ' written.
        If ucitavam = True Then Exit Function

        ' GetProperties returns public instance and static properties in no guaranteed order, so
        ' the attribute order in the XML can differ between runs. Loading assigns each attribute
        ' independently, so that order does not matter.
        Dim propertyInfo() As System.Reflection.PropertyInfo
        ' GetProperties also returns read-only and attribute-marked properties. Both are filtered
        ' out below.
        propertyInfo = Me.GetType.GetProperties()

        ' A new document per call, so nothing from an earlier save or load is carried over.
        Dim xmlDokument As XmlDocument = New XmlDocument
        ' The document has the shape <root><Opcije attr="..."/></root>. UcitajXmlOpcije reads the
        ' first child of the root element, so both methods must keep this shape.
        xmlDokument.LoadXml("<root></root>")

        Dim xRoot As XmlElement = xmlDokument.DocumentElement

        ' The element name Opcije is fixed. UcitajXmlOpcije finds this element by its position,
        ' not by its name.
        Dim xSessXml As XmlElement = xmlDokument.CreateElement("Opcije")
        xRoot.AppendChild(xSessXml)

        Dim xAttribute As XmlAttribute

        ' Every getter is read once per save, including eRacuniPass and the Font and Color
        ' properties.
        For Each fld As System.Reflection.PropertyInfo In propertyInfo
            If fld IsNot Nothing Then
                ' Only writable properties that carry no attribute at all are persisted. The
                ' CategoryAttribute marks on the ...Bool wrappers, the ServisXxxDT labels,
                ' DatumZaOdrzavanje, StringOpcije and IDFirme keep them out of the XML, so each
                ' value is stored once, under its raw Integer or Byte property. Adding any
                ' attribute to a stored property stops it being saved and loaded.
                If fld.CanWrite = True AndAlso fld.GetCustomAttributes(False).Length = 0 Then
                    ' The XML attribute name is the property name, not the field name. Renaming a
                    ' property orphans its stored value: on the next load the old attribute
                    ' matches nothing and the renamed property keeps its default.
                    xAttribute = xmlDokument.CreateAttribute(fld.Name)
                    'FIELD OPCIJE U XML
                    Select Case fld.PropertyType.ToString
                        ' Types are matched by their full name text, for example "System.Int32"
                        ' for Integer and "System.Drawing.Color" for Color.
                        Case "System.String"
                            ' eRacuniPass is written through Encoder.EnigmaEncrypt. The same
                            ' Encoder key must be used in UcitajXmlOpcije, or the loaded value
                            ' will not decrypt to the original. When the password is empty, the
                            ' attribute is still added, with an empty value.
                            If fld.Name = "eRacuniPass" Then
                                ' An empty password skips encryption. UcitajXmlOpcije also skips
                                ' an empty value, so the password in memory is left as it was when
                                ' the settings are loaded.
                                If eRacuniPass.Length > 0 Then
                                    Dim Enc As New Encoder("ENCODER_KEY_PLACEHOLDER")
                                    ' EnigmaEncrypt's output becomes the attribute value in place
                                    ' of the plain password.
                                    xAttribute.Value = Enc.EnigmaEncrypt(eRacuniPass)
                                    ' The Encoder is created for each save and released right
                                    ' after use.
                                    Enc = Nothing
                                End If
                            Else
                                ' A String property holding Nothing throws a
                                ' NullReferenceException here. SpremiSettings has no Try, so the
                                ' exception reaches the caller and nothing is written. Every
                                ' String property must hold at least String.Empty when saving.
                                xAttribute.Value = fld.GetValue(Me, Nothing).ToString
                            End If
                        ' Every Byte- or Integer-backed option exposed as a Boolean comes through
                        ' here, so their numeric fields never reach the XML.
                        Case "System.Boolean"
                            ' A Boolean is written as "True" or "False". CBool on load accepts
                            ' exactly these.
                            xAttribute.Value = fld.GetValue(Me, Nothing).ToString
                        ' Raw Byte properties such as ServisPrimkeGridSortDirection become decimal
                        ' text, for example 1 as "1".
                        Case "System.Byte"
                            xAttribute.Value = fld.GetValue(Me, Nothing).ToString
                        ' Integer properties are written as decimal text, for example an
                        ' IDPredlozak default of -1 as "-1".
                        Case "System.Int32"
                            xAttribute.Value = fld.GetValue(Me, Nothing).ToString
                        Case "System.Decimal"
                            ' ToOACurrency scales by 10000 into an Int64, so 12.5 is written as
                            ' "125000". It is exact to four decimal places and independent of
                            ' culture. UcitajXmlOpcije reverses it with FromOACurrency.
                            xAttribute.Value = Decimal.ToOACurrency(CDec(fld.GetValue(Me, Nothing))).ToString
                        Case "System.Drawing.Color"
                            ' GetValue returns Object, and the assignment unboxes it into a Color.
                            Dim nova_boja As Color = fld.GetValue(Me, Nothing)
                            ' The colour is written as decimal "A;R;G;B". For example, Color.Gold
                            ' becomes "255;255;215;0". The loader requires exactly four parts.
                            xAttribute.Value = nova_boja.A.ToString & ";" &
                                                nova_boja.R.ToString & ";" &
                                                nova_boja.G.ToString & ";" &
                                                nova_boja.B.ToString
                        Case "System.Drawing.Font"
                            ' FontConverter's invariant form, for example "Tahoma, 9pt" or
                            ' "Tahoma, 10pt, style=Bold". It is read back with
                            ' ConvertFromInvariantString.
                            xAttribute.Value = FontDajFontString(fld.GetValue(Me, Nothing))
                        Case "System.DateTime"
                            ' ToBinary keeps both the ticks and the DateTimeKind, and its text
                            ' does not depend on culture. FromBinary on load restores it exactly.
                            xAttribute.Value = CType(fld.GetValue(Me, Nothing), DateTime).ToBinary.ToString
                        Case Else
                            ' Types without their own case are written with ToString. On load they
                            ' come back only if the property accepts a String.
                            xAttribute.Value = fld.GetValue(Me, Nothing).ToString
                    End Select

                    ' Each attribute is appended in the order GetProperties returned the
                    ' properties.
                    xSessXml.Attributes.Append(xAttribute)
                End If
            End If
        Next

        'SPREMANJE  
        Dim pFileName As String
        ' With no file name the database is tried first. The XML file is written only when
        ' SpremiSettingsBaza reports failure (an exception, a missing table, or a row count other
        ' than one). While the database works, config.xml is not refreshed.
        If _FileName = Nothing Then
            ' OuterXml is the whole document as one string, of the form "<root><Opcije
            ' GDPR="False" ... /></root>".
            If SpremiSettingsBaza(xmlDokument.OuterXml) = False Then
                ' Company 0 uses the shared root file, matching the path that UcitajSetings reads.
                If _IDFirme = 0 Then
                    pFileName = mAppPath & "\config.xml"
                Else
                    ' For id 3 this is mAppPath\3\config.xml. XmlDocument.Save does not create the
                    ' folder, so the folder must already exist, or the exception leaves this
                    ' method.
                    pFileName = mAppPath & "\" & _IDFirme.ToString & "\config.xml"
                End If
                ' The previous file is copied to config_backup.xml before Save overwrites it. Only
                ' one generation is kept.
                NapraviBackupOpcija(pFileName)
                ' Save replaces the whole file with the new snapshot.
                xmlDokument.Save(pFileName)
            End If
        Else
            ' An explicit file name bypasses the database and the backup, and overwrites that file
            ' directly.
            pFileName = _FileName
            ' No backup and no database write happen on this path. UcitajSetings called with the
            ' same name reads the file back.
            xmlDokument.Save(pFileName)
        End If
        xmlDokument = Nothing
    End Function

    ''' <summary>
    ''' Writes the whole settings XML to the single Opcije row for _IDFirme. It returns True only
    ''' when exactly one row was inserted or updated. Any other outcome makes the caller fall back
    ''' to the XML file.
    ''' </summary>
    Private Function SpremiSettingsBaza(xmlString As String) As Boolean
        ' Using disposes the connection on every exit, including the Returns inside the Try.
        Using connection As New SQLiteConnection(ConnString)
            Try
                connection.Open()
                ' The company id is bound as a parameter and never concatenated into the SQL.
                Dim command As New SQLiteCommand("SELECT COUNT(*) FROM Opcije WHERE IDTvrtka = @IDTvrtka", connection)
                ' This parameter stays on the command and is reused by the INSERT or UPDATE text
                ' set below.
                command.Parameters.AddWithValue("@IDTvrtka", _IDFirme)

                ' COUNT(*) comes back boxed in Object, and ToString gives its decimal text, for
                ' example "0" or "2".
                Dim returnValue As Object = command.ExecuteScalar()
                If returnValue IsNot Nothing Then
                    ' A count of 0 inserts a row. Any other count updates the existing row or
                    ' rows.
                    If returnValue.ToString = "0" Then
                        ' A new row gets both the company id and the XML.
                        command.CommandText = "INSERT INTO Opcije(IDTvrtka, OpcijeString) VALUES (@IDTvrtka, @OpcijeString)"
                    Else
                        command.CommandText = "UPDATE Opcije SET OpcijeString=@OpcijeString WHERE IDTvrtka=@IDTvrtka"
                    End If
                    ' Added after the count query ran, so that query used only @IDTvrtka, while
                    ' the write uses both parameters.
                    command.Parameters.AddWithValue("@OpcijeString", xmlString)

                    ' If one company has duplicate rows, the UPDATE touches more than one row and
                    ' this returns False. The caller then also writes the file.
                    Return If(command.ExecuteNonQuery = 1, True, False)
                Else
                    Return False
                End If
            Catch ex As Exception
                ' A missing database file or table, or a locked database, ends here. The file
                ' fallback then takes over.
                Return False
            Finally
                ' The connection is closed whether the write succeeded, failed or threw.
                connection.Close()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Copies the current config file to config_backup.xml in the same folder. An empty file is not
    ''' copied, so it cannot replace a good backup. Errors are ignored, so a failed backup never
    ''' blocks the save. The return value is always 0.
    ''' </summary>
    Private Function NapraviBackupOpcija(ByVal strFajlName As String) As Integer
        Try
            ' A missing file, as on the first save for a company, means no backup is made.
            If File.Exists(strFajlName) = True Then
                Dim fi As FileInfo = New FileInfo(strFajlName)

                ' For mAppPath\3\config.xml the copy is mAppPath\3\config_backup.xml. Overwrite
                ' True replaces the earlier backup.
                If fi.Length > 0 Then fi.CopyTo(fi.DirectoryName & "\config_backup.xml", True)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string if the conversion fails. The loader treats an empty value as "keep
    ''' the current font".
    ''' </summary>
    Private Function FontDajFontString(ByVal m_font As Drawing.Font) As String
        Dim strFont As String = String.Empty
        Try
            ' The invariant form does not depend on the current culture, so a size such as 8.25pt
            ' is written with a dot on every locale.
            Dim converter As New FontConverter()
            ' The converter's text passes through FormatXml before it becomes the attribute value.
            strFont = FormatXml(converter.ConvertToInvariantString(m_font))

        Catch ex As Exception

        End Try
        Return strFont

    End Function

    ''' <summary>
    ''' Returns Nothing for an empty or invalid string. Callers must check for Nothing before
    ''' assigning.
    ''' </summary>
    Private Function FontUcitajFont(ByVal InnerText As String) As Drawing.Font
        Dim m_font As Drawing.Font = Nothing
        Try
            Dim converter As New FontConverter()
            ' DirectCast requires the converter's result to be a Font. An empty string gives
            ' Nothing, which DirectCast passes through.
            m_font = DirectCast(converter.ConvertFromInvariantString(InnerText), Drawing.Font)
        Catch ex As Exception

        End Try
        Return m_font
    End Function

    ''' <summary>
    ''' Loads the settings for the current _IDFirme, or from file_name when one is given, and
    ''' applies them through the property setters. Settings that came from a file are then saved.
    ''' Properties absent from the loaded XML keep their current values instead of returning to
    ''' their defaults. The constructor and the IDFirme setter call it. The result is never
    ''' assigned, so it returns 0.
    ''' </summary>
    Public Function UcitajSetings(Optional ByVal file_name As String = Nothing) As Byte
        Try
            ' This is set before anything else, so SpremiSettings calls made by setters during the
            ' load are ignored.
            ucitavam = True
            ' A fresh document per load. UcitajOpcijeBaza fills this same object when a row
            ' exists.
            XMLDOK = New XmlDocument
            ' Records where the XML came from. It decides both whether a file is read and whether
            ' the settings are saved again at the end.
            Dim ucitano_iz_baze As Boolean = False
            Dim PATH_FILENAME As String = String.Empty
            ' An explicit file skips the database entirely, even when a database row exists.
            If file_name IsNot Nothing Then
                ' A missing explicit file leaves XMLDOK empty. The exception that follows in
                ' UcitajXmlOpcije is then shown by the Catch.
                PATH_FILENAME = file_name
            Else
                ' The database row for _IDFirme takes precedence. No row, an empty value, or an
                ' unreadable database makes this False, and the per-company or root config.xml is
                ' used instead.
                ucitano_iz_baze = UcitajOpcijeBaza(XMLDOK)
                ' False covers a missing row, an empty value, invalid XML and any database error,
                ' so all of them fall back to the file.
                If ucitano_iz_baze = False Then
                    If _IDFirme = 0 Then
                        ' Same path rule as SpremiSettings, so a save and a later load meet at the
                        ' same file.
                        PATH_FILENAME = mAppPath & "\config.xml"
                    Else
                        PATH_FILENAME = mAppPath & "\" & _IDFirme.ToString & "\config.xml"
                    End If
                End If
            End If

            ' Also reached with an explicit file_name, because ucitano_iz_baze is then still
            ' False.
            If ucitano_iz_baze = False Then
                ' If the file is missing, XMLDOK stays empty. UcitajXmlOpcije then throws on the
                ' empty document, the catch swallows it, and all properties keep their defaults.
                If IO.File.Exists(PATH_FILENAME) = True Then
                    ' Load parses the whole file first. Malformed XML throws into the Catch before
                    ' any property is touched.
                    XMLDOK.Load(PATH_FILENAME)
                End If
            End If
            ' Values are applied through the property setters. PropertyChanged and
            ' ServisDodatnoPromijenjen fire for each one, while the object is still only partly
            ' loaded.
            UcitajXmlOpcije(XMLDOK)
            ' StringOpcije holds the raw XML of the last load. Later saves do not update it.
            _StringOpcije = XMLDOK.OuterXml
            XMLDOK = Nothing
            ' Settings that came from a file, including an explicitly imported one, are saved at
            ' once. That puts them into the database, or back into the default file if the
            ' database save fails. The flag must be cleared first, or SpremiSettings would exit
            ' immediately.
            If ucitano_iz_baze = False Then
                ucitavam = False
                SpremiSettings()
            End If
        Catch ex As Exception
            ' The error is shown only for an explicit file. At start-up and on a company switch, a
            ' failed load is silent and the defaults stay.
            If file_name IsNot Nothing Then
                ' Only ex.Message is shown. An exception from the save at the end also lands here,
                ' after all properties have already been applied.
                MsgBox(ex.Message)
            End If
        Finally
            ' The flag is cleared even after an exception. Otherwise every later SpremiSettings
            ' call would be skipped.
            ucitavam = False
            ' Cleared here too, so a failed load does not leave XMLDOK holding a partly built
            ' document.
            XMLDOK = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies each attribute of the first element under the root to the public property of the
    ''' same name, and the property's type decides how the text is converted. The result is never
    ''' assigned, so it returns False. An empty document makes ChildNodes(0) Nothing, and that
    ''' exception reaches UcitajSetings, because it happens before the per-attribute Try.
    ''' </summary>
    Private Function UcitajXmlOpcije(ByVal xmlDokument As XmlDocument) As Boolean
        Dim savedConfig As XmlNode
        ' A leading declaration is recognised only when its text is exactly version="1.0"
        ' standalone="yes". In that case the root is the second child node.
        If xmlDokument.ChildNodes(0).InnerText = "version=""1.0"" standalone=""yes""" Then
            ' The declaration is the document's first child, so the element after it is
            ' ChildNodes(1).
            savedConfig = xmlDokument.ChildNodes(1).ChildNodes(0)
        Else
            ' For the database form "<root><Opcije .../></root>" this is the root's first child,
            ' the Opcije element.
            savedConfig = xmlDokument.ChildNodes(0).ChildNodes(0)
        End If
        ' Attributes are applied in document order, and each one has its own Try.
        For Each attri As System.Xml.XmlAttribute In savedConfig.Attributes
            Dim fld As System.Reflection.PropertyInfo

            ' A bad value skips only that property, which keeps its current value. The remaining
            ' attributes still load.
            Try
                ' GetProperty matches the name case-sensitively, so an attribute named "gdpr"
                ' would not find GDPR.
                fld = Me.GetType.GetProperty(attri.Name)
                ' This filter must stay identical to the one in SpremiSettings. An XML attribute
                ' whose property has an attribute is ignored. A name with no matching property
                ' gives Nothing from GetProperty and is skipped, so the property keeps its
                ' default.
                If fld IsNot Nothing AndAlso fld.GetCustomAttributes(False).Length = 0 AndAlso fld.CanWrite = True Then
                    ' The property's declared type, not the attribute text, decides which
                    ' conversion runs.
                    Select Case fld.PropertyType.ToString
                        Case "System.String"
                            If fld.Name = "eRacuniPass" Then
                                If attri.Value.Length > 0 Then
                                    Dim Enc As New Encoder("ENCODER_KEY_PLACEHOLDER")
                                    ' The decrypted text is assigned through the setter, so
                                    ' eRacuniPass raises PropertyChanged.
                                    fld.SetValue(Me, Enc.EnigmaDecrypt(attri.Value), Nothing)
                                    Enc = Nothing
                                End If
                            Else
                                ' The setter runs, so a Servis label here raises both
                                ' PropertyChanged and ServisDodatnoPromijenjen.
                                fld.SetValue(Me, attri.Value, Nothing)
                            End If
                        Case "System.Boolean"
                            ' CBool reads the "True"/"False" that SpremiSettings writes. It also
                            ' accepts numeric text, where "0" is False and any other number is
                            ' True.
                            fld.SetValue(Me, CBool(attri.Value), Nothing)
                        Case "System.Byte"
                            ' A value outside 0–255 or non-numeric throws. The property keeps its
                            ' current value.
                            fld.SetValue(Me, CByte(attri.Value), Nothing)
                        ' CInt accepts numeric text such as "-1". Non-numeric text throws, and
                        ' only this property is skipped.
                        Case "System.Int32"
                            fld.SetValue(Me, CInt(attri.Value), Nothing)
                        Case "System.Decimal"
                            ' FromOACurrency reverses the save format: "125000" becomes 12.5.
                            fld.SetValue(Me, Decimal.FromOACurrency(CLng(attri.Value)), Nothing)
                        Case "System.Drawing.Color"
                            ' The saved text of Color.Gold splits into "255", "255", "215" and
                            ' "0".
                            Dim strBoje() As String = attri.Value.Split(";".ToCharArray)
                            ' A value with a different number of parts leaves the colour
                            ' unchanged.
                            If strBoje.Length = 4 Then
                                ' FromArgb produces a fixed colour. After one save and load, a
                                ' default such as SystemColors.Control no longer follows the
                                ' Windows colour scheme.
                                Dim nova_boja As Color = Color.FromArgb(CInt(strBoje(0)), CInt(strBoje(1)), CInt(strBoje(2)), CInt(strBoje(3)))
                                ' A component outside 0–255 makes FromArgb throw before this line,
                                ' and the outer Catch skips the colour.
                                fld.SetValue(Me, nova_boja, Nothing)
                            End If
                        Case "System.Drawing.Font"
                            ' An empty attribute, which FontDajFontString writes after a failed
                            ' conversion, gives Nothing here.
                            Dim NoviFont As Drawing.Font = FontUcitajFont(attri.Value)
                            ' FontUcitajFont returns Nothing for an empty or unparsable string.
                            ' The current font is then kept.
                            If NoviFont IsNot Nothing Then
                                fld.SetValue(Me, NoviFont, Nothing)
                            End If
                        Case "System.DateTime"
                            ' This inner Try covers both CLng on non-numeric text and FromBinary
                            ' on an invalid value.
                            Try
                                ' An unreadable value leaves the current date.
                                fld.SetValue(Me, System.DateTime.FromBinary(CLng(attri.Value)), Nothing)
                            Catch ex As Exception
                            End Try
                        Case Else
                            ' Other property types receive the raw String. SetValue throws if the
                            ' property cannot take a String, and the outer Catch skips it.
                            fld.SetValue(Me, attri.Value, Nothing)
                    End Select
                End If
            Catch
            End Try
        Next attri
    End Function

    ''' <summary>
    ''' Fills xmlDokument from the OpcijeString of the row for _IDFirme. It returns True only when
    ''' non-empty XML was loaded.
    ''' </summary>
    Private Function UcitajOpcijeBaza(xmlDokument As XmlDocument) As Boolean
        Using connection As New SQLiteConnection(ConnString)
            Try
                connection.Open()
                ' ExecuteScalar returns the first column of the first row, so when one company has
                ' duplicate rows only one of them is read.
                Dim command As New SQLiteCommand("SELECT OpcijeString FROM Opcije WHERE IDTvrtka = @IDTvrtka", connection)
                command.Parameters.AddWithValue("@IDTvrtka", _IDFirme)
                Dim returnValue As Object = command.ExecuteScalar()
                ' ExecuteScalar gives Nothing when no row exists for this company.
                If returnValue Is Nothing Then
                    ' There is no row for this company, and the caller falls back to the file.
                    Return False
                ElseIf returnValue.ToString.Length > 0 Then
                    ' Invalid XML throws here and is reported as False. The caller then reads the
                    ' file instead.
                    xmlDokument.LoadXml(returnValue.ToString)
                    ' The caller's document now holds the parsed XML. The probe in the IDFirme
                    ' setter passes a throwaway document and ignores it.
                    Return True
                Else
                    ' An empty value, or a DBNull whose ToString is empty, counts as no stored
                    ' settings.
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Escapes the four XML special characters. Nothing gives an empty string. The apostrophe is
    ''' left as is.
    ''' </summary>
    Public Function FormatXml(ByVal nesto As String) As String
        If nesto Is Nothing Then
            Return (String.Empty)
        End If

        ' "&" must be replaced first. "a<b" gives "a&lt;b"; if "&" were replaced last, the "&" of
        ' "&lt;" would be escaped again into "&amp;lt;".
        Return (nesto.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;"))

    End Function
#End Region


    ''' <summary>
    ''' mAppPath and the connection string are set before UcitajSetings, because the load reads the
    ''' database first and then the file.
    ''' </summary>
    Public Sub New(ByVal _AppPath As String)

        ' Stored before ConnString and the load, because both the database path and the file paths
        ' read mAppPath.
        mAppPath = _AppPath
        ' Each database call opens its own connection from this string, to Jezici.sqlite in the
        ' application folder.
        ConnString = "Data Source=" & _AppPath & "\Jezici.sqlite;Version=3;New=False;Compress=True;"
        ' The default backup path is set before loading, so a stored BazaBackPath replaces it.
        _BazaBackPath = mAppPath & "\Backup"

        ' Runs with _IDFirme still 0, so the shared settings load first. A company is chosen
        ' afterwards by setting IDFirme.
        UcitajSetings()
        ' This runs after the load, so it checks the printer name that was stored.
        ProvijeriImePos()
    End Sub

    ''' <summary>
    ''' Raised synchronously on the caller's thread, so bound screens update before the setter
    ''' returns. It is also raised when the value did not change.
    ''' </summary>
    Private Sub NotifyPropertyChanged(ByVal info As String)
        ' RaiseEvent does nothing when no handler is attached, so setters can run during
        ' construction before any binding exists.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
    ''' <summary>
    ''' Bindings attach here and receive the property name passed to NotifyPropertyChanged.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
