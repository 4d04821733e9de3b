Imports System
Imports System.Web.Services
Imports System.Xml.Serialization
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Base for address imports. Subclasses must supply the ten core fields below. Every other field is
''' read-only and optional: it returns a fixed default unless a subclass overrides its getter, and
''' there is no setter to fill. The importer reads these values as given, so a changed default
''' applies to every import that does not override it.
''' </summary>
Public MustInherit Class clsBaseLiBraSAdresseImport
#Region "Mögliche Werte"
    ''' <summary>
    ''' Required core fields; each subclass decides where their values come from.
    ''' </summary>
    Public MustOverride Property Gruppe() As Integer
    ''' <summary>
    ''' Like Gruppe, Nummer and the eight String fields after it are declared without ReadOnly, so
    ''' each subclass must implement both Get and Set. Only these ten members can be assigned
    ''' through a reference typed as this base class.
    ''' </summary>
    Public MustOverride Property Nummer() As Integer
    ''' <summary>
    ''' The base class keeps no value for any core field and runs no check on it. A subclass that
    ''' returns Nothing from one of these String fields passes Nothing on, unlike the optional text
    ''' fields below.
    ''' </summary>
    Public MustOverride Property SuchName() As String
    Public MustOverride Property Anrede() As String
    Public MustOverride Property Name1() As String
    Public MustOverride Property Name2() As String
    Public MustOverride Property Strasse() As String
    Public MustOverride Property Land() As String
    Public MustOverride Property PLZ() As String
    ''' <summary>
    ''' Ort closes the required block. Every member from here on is Overridable ReadOnly, so an
    ''' override must also be written as Overrides ReadOnly Property with the same type, and it
    ''' cannot add a setter.
    ''' </summary>
    Public MustOverride Property Ort() As String
    ''' <summary>
    ''' Optional text fields default to "", never Nothing, so callers can use them without a null
    ''' check.
    ''' </summary>
    Public Overridable ReadOnly Property Telefon() As String
        Get
            ' The getter has no backing field and computes nothing, so each read returns "" again.
            ' A subclass that wants a real value must override the getter and supply that value
            ' from its own state.
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Fax() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property eMail() As String
        Get
            ' eMail keeps its lowercase first letter. Visual Basic names are case-insensitive, so
            ' an override spelled EMail still matches it, but a member with any other spelling
            ' would be a new member rather than an override.
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Handy() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property UserDefTelefon() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' UserDefTelefonBezeichnung defaults to "" on its own, and the base does not tie it to
    ''' UserDefTelefon, so overriding one of the two leaves the other empty.
    ''' </summary>
    Public Overridable ReadOnly Property UserDefTelefonBezeichnung() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Briefanrede() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property zuHänden() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Bemerkung() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property BankName() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property BLZ() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property BankKontoNummer() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property KontoInhaber() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Bearbeiter() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' FibuKontonummer and the other number-like fields in this block are Strings, not Integers.
    ''' Their default is therefore "" rather than 0, and leading zeros in a supplied value are kept
    ''' as text.
    ''' </summary>
    Public Overridable ReadOnly Property FibuKontonummer() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property SozialversicherungsNr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property PreisGruppe() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property UmsatzSteuerID() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' VorTextNr, SchlussTextNr and ZahlBedingNr are Strings as well, even though their names end
    ''' in Nr, so their empty default is not the same as a numeric 0.
    ''' </summary>
    Public Overridable ReadOnly Property VorTextNr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property SchlussTextNr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property ZahlBedingNr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property VerkehrsNr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property VerlagsStammNr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property UnsereKundennummer() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Kontaktperson() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Numeric defaults are 0 unless noted otherwise.
    ''' </summary>
    Public Overridable ReadOnly Property BAG() As Integer
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' VersandArt is a String, while VersandBedingung further down is an Integer, so the two must
    ''' not be mixed up when writing overrides.
    ''' </summary>
    Public Overridable ReadOnly Property VersandArt() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Bestell_Verlagsauslieferung() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Franko, Rabatt_Limit and Kreditlimit default to 0. Whether 0 means no limit depends on the
    ''' code that reads them.
    ''' </summary>
    Public Overridable ReadOnly Property Franko() As Double
        Get
            ' The Integer literal 0 widens implicitly to the Double 0.0. Franko, Rabatt_Limit,
            ' Kreditlimit, the two Guthaben fields, Skonto and Rabatt are the only Double members,
            ' and all seven default to 0.
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property Rabatt_Limit() As Double
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property Kreditlimit() As Double
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Day and month are both 01, so CDate gives 1 January 1900 whether the current culture reads
    ''' day or month first. The other three date fields use the same value as their "not set"
    ''' marker.
    ''' </summary>
    Public Overridable ReadOnly Property Anlagedatum() As Date
        Get
            ' CDate parses the string again on every read, so each access builds a new Date.
            ' Because Date is a value type, Anlagedatum = Geburtstag is True while both keep their
            ' defaults, which lets a reader test any of the four date fields for the marker by
            ' equality.
            Return CDate("01.01.1900")
        End Get
    End Property
    Public Overridable ReadOnly Property Geburtstag() As Date
        Get
            Return CDate("01.01.1900")
        End Get
    End Property
    Public Overridable ReadOnly Property Letzte_Änderung() As Date
        Get
            Return CDate("01.01.1900")
        End Get
    End Property
    Public Overridable ReadOnly Property AutoBestellung_Zeit() As Date
        Get
            Return CDate("01.01.1900")
        End Get
    End Property
    Public Overridable ReadOnly Property Homepage() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Mitgliedsnummer() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property KundenKartenNr() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' All yes/no flags default to False, so an import switches nothing on unless a subclass
    ''' overrides the flag.
    ''' </summary>
    Public Overridable ReadOnly Property Bankeinzung() As Boolean
        Get
            ' Bankeinzung starts the run of Boolean flags. Each getter returns the literal False,
            ' so turning a flag on for one import needs an override returning True in that
            ' subclass only.
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Nachricht_Bestelleingang_eMail() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Nachricht_Bestelleingang_SMS() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Nachricht_Fehlermeldung_eMail() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Nachricht_Fehlermeldung_SMS() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Nachricht_Wareneingang_eMail() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Nachricht_Wareneingang_SMS() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property FirmenKunde() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Auto_RechnungsErstellung() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Könemann() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Kundendatenblatt_Gedruckt() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Vormerken() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property VNAusAdresse() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Organschaft() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property VVAAuslieferung() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property BestGruppieren() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Anrufen() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property AutoBestellung() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property Markiert() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Verlagsauslieferung is a String and is separate from the Boolean Bestell_Verlagsauslieferung
    ''' above, so overriding one leaves the other at its own default.
    ''' </summary>
    Public Overridable ReadOnly Property Verlagsauslieferung() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property Jahresguthaben() As Double
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property AktuellesGuthaben() As Double
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Skonto is a Double, while Skontofrist below is an Integer, so a fractional value can be
    ''' given for the former but not for the latter.
    ''' </summary>
    Public Overridable ReadOnly Property Skonto() As Double
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property Rabatt() As Double
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property VersandBedingung() As Integer
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Defaults to 1, not 0, so each invoice prints one copy.
    ''' </summary>
    Public Overridable ReadOnly Property Rechnungskopien() As Integer
        Get
            ' Rechnungskopien is one of only three Integer members whose default is not 0, the
            ' others being FormVorlage01 and FormVorlage02. For these three, a check for 0 cannot
            ' tell whether a subclass overrode the value.
            Return 1
        End Get
    End Property
    Public Overridable ReadOnly Property Remissionstage() As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property AbobenachrichtigungspreisKz() As Integer
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Both form templates default to 1, not 0.
    ''' </summary>
    Public Overridable ReadOnly Property FormVorlage01() As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' FormVorlage02 has its own getter, so overriding FormVorlage01 does not change it, and a
    ''' subclass that needs both changed must override both.
    ''' </summary>
    Public Overridable ReadOnly Property FormVorlage02() As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Bonität, MitgliedIn and the two payment periods default to 0.
    ''' </summary>
    Public Overridable ReadOnly Property Bonität() As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property MitgliedIn() As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property Zahlungsfrist() As Integer
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Skontofrist, like every Integer default here, is a fixed literal returned on each read. The
    ''' base never reads the core fields, so a subclass that derives it from other fields must do so
    ''' in its own getter.
    ''' </summary>
    Public Overridable ReadOnly Property Skontofrist() As Integer
        Get
            Return 0
        End Get
    End Property
#End Region
End Class
