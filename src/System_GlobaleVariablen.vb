''' <summary>
''' Loads settings into fields and exposes them through read-only functions. The constructor hands
''' the connection to clsVorgaben and then calls Reload. Reload reads each setting by key with
''' GetCustomProperty and a default string, converts numbers with Val, and turns most flags into
''' Booleans by comparing the number to zero. Reload is public, so calling it again refreshes every
''' field, while the getters only return the cached values.
''' </summary>
Public Class System_GlobaleVariablen
    Inherits clsVorgaben

    Private m_Hauswährung As String
    Private m_Druckwährung As String
    Private m_Kassenwährung As String
    Private m_DefaultSuchKey As Integer
    Private m_IndexEAN As String
    Private m_AbholscheinFürJedenArtikel As Boolean
    Private m_EigeneArtikelNrAnzeigen As Boolean
    Private m_EigeneArtikelNrEindeutig As Boolean
    Private m_SerienNrVerarbeitung As Boolean
    Private m_MatchcodeNeuAufbauen As Boolean
    Private m_TrennzeichenMatchcode As String
    Private m_WelcheWarengruppenVerarbeitung As Short
    Private m_DefaultWarenGruppe As String
    Private m_DefaultWarenGruppeVerwenden As Boolean
    Private m_KönemannAdrNummer As Integer
    Private m_BundleVerarbeitungAktiv As Boolean
    Private m_lngAdrNr_Libri As Integer
    Private m_lngAdrNr_SchulbuchLieferant As Integer
    Private m_lngAdrNr_KNO As Integer
    Private m_lngAdrNr_KOE As Integer
    Private m_lngAdrNr_Büchergilde As Integer
    Private m_lngAdrNr_Umbreit As Integer
    Private m_lngAdrNr_Asaph As Integer
    Private m_ISBN_mitStrichen As Boolean
    Private m_blnVerlagsZusammenschlussVerwenden As Boolean

    ''' <summary>
    ''' Address numbers are stored as Integer and widened to Long when returned.
    ''' </summary>
    Function ASAPH_AdressNr() As Long
        Return m_lngAdrNr_Asaph
    End Function

    Function Libri_AdressNr() As Long
        Return m_lngAdrNr_Libri
    End Function

    Function SchulbuchLieferant_AdressNr() As Long
        Return m_lngAdrNr_SchulbuchLieferant
    End Function

    Function KNO_AdressNr() As Long
        Return m_lngAdrNr_KNO
    End Function

    Function KOE_AdressNr() As Long
        Return m_lngAdrNr_KOE
    End Function

    Function Büchergilde_AdressNr() As Long
        Return m_lngAdrNr_Büchergilde
    End Function

    Function Umbreit_AdressNr() As Long
        Return m_lngAdrNr_Umbreit
    End Function

    Function BundleVerarbeitungAktiv() As Boolean
        Return m_BundleVerarbeitungAktiv
    End Function

    Function VerlagsZusammenschlussVerwenden() As Boolean
        Return m_blnVerlagsZusammenschlussVerwenden
    End Function

    Function EigeneArtikelNrEindeutig() As Boolean
        Return m_EigeneArtikelNrEindeutig
    End Function

    Function SerienNrVerarbeitung() As Boolean
        Return m_SerienNrVerarbeitung
    End Function

    Function Artikel_TrennzeichenMatchcode() As String
        Return m_TrennzeichenMatchcode
    End Function

    Function Artikel_MatchcodeNeuAufbauen() As Boolean
        Return m_MatchcodeNeuAufbauen
    End Function

    ''' <summary>
    ''' m_WelcheWarengruppenVerarbeitung selects one mode. The values 3, 13 and 0 each make exactly
    ''' one of these three functions True, and any other value makes all three False.
    ''' </summary>
    Function KNO_Libri_WarenGruppen_3stellig() As Boolean
        Return (m_WelcheWarengruppenVerarbeitung = 3)
    End Function

    Function KNO_Libri_WarenGruppen_3stellig_zugeordnet() As Boolean
        Return (m_WelcheWarengruppenVerarbeitung = 13)
    End Function

    Function Eigen_WarenGruppen() As Boolean
        Return (m_WelcheWarengruppenVerarbeitung = 0)
    End Function

    Function GetDefaultWarenGruppe() As String
        Return m_DefaultWarenGruppe
    End Function

    Function GetDefaultWarenGruppeVerwenden() As Boolean
        Return m_DefaultWarenGruppeVerwenden
    End Function

    Function ISBN_mitStrichen() As Boolean
        Return m_ISBN_mitStrichen
    End Function

    Function AbholscheinFürJedenArtikel() As Boolean
        Return m_AbholscheinFürJedenArtikel
    End Function

    Function EigeneArtikelNrAnzeigen() As Boolean
        Return m_EigeneArtikelNrAnzeigen
    End Function

    Function GetKassenwährung() As String
        Return m_Kassenwährung
    End Function

    Function GetHauswährung() As String
        Return m_Hauswährung
    End Function

    Function GetDruckwährung() As String
        Return m_Druckwährung
    End Function

    ''' <summary>
    ''' Returns False regardless of any stored setting.
    ''' </summary>
    Function VK_kalkulieren() As Boolean
        Return False
    End Function

    Sub New(ByVal MyConn As SqlClient.SqlConnection)
        MyBase.New(MyConn)

        Reload()

    End Sub

    Public Sub Reload()

        m_Hauswährung = GetCustomProperty("Hauswährung", "EUR")
        m_Druckwährung = GetCustomProperty("Druckwährung", "EUR")
        m_Kassenwährung = GetCustomProperty("Kassenwährung", "EUR")
        ' Str(1) produces " 1" with a leading space, which Val reads back as 1.
        m_DefaultSuchKey = Val(GetCustomProperty("Default_SuchKey", Str(1)))
        m_IndexEAN = GetCustomProperty("IndexFeld_EAN", "ISBN")
        ' A flag read through Val is True for any nonzero number. The default -1 gives True, 0
        ' gives False, and text that Val cannot parse yields 0 and so False.
        m_AbholscheinFürJedenArtikel = (Val(GetCustomProperty("AbholscheinFürJedenArtikel", "-1")) <> 0)
        m_EigeneArtikelNrAnzeigen = (Val(GetCustomProperty("EigeneArtikelNrAnzeigen", "-1")) <> 0)
        m_EigeneArtikelNrEindeutig = (Val(GetCustomProperty("EigeneArtikelNrEindeutig", "0")) <> 0)
        m_SerienNrVerarbeitung = (Val(GetCustomProperty("SerienNrVerarbeitung", "0")) <> 0)
        m_TrennzeichenMatchcode = GetCustomProperty("TzMatchcode", ";")
        ' This flag and DefaultWarGrVerw are converted implicitly from String to Boolean instead
        ' of through Val. "0" gives False and "-1" or "True" gives True, but text that is neither
        ' a number nor a Boolean literal throws InvalidCastException.
        m_MatchcodeNeuAufbauen = GetCustomProperty("Artikel_MatchcodeNeu", "0")
        ' Val returns a Double, which is narrowed to Short here, so a stored value outside the
        ' Short range raises an overflow.
        m_WelcheWarengruppenVerarbeitung = Val(GetCustomProperty("KNO_Libri_Warengruppen", "0"))
        m_DefaultWarenGruppe = GetCustomProperty("DefaultWarenGruppe", "")
        m_DefaultWarenGruppeVerwenden = GetCustomProperty("DefaultWarGrVerw", "-1")

        ' The key KOEAdressNr is read twice, here and for m_lngAdrNr_KOE, so both fields end up
        ' with the same number.
        m_KönemannAdrNummer = Val(GetCustomProperty("KOEAdressNr", "80003"))

        m_lngAdrNr_Libri = Val(GetCustomProperty("LibriAdressNr", "80000"))
        m_lngAdrNr_SchulbuchLieferant = Val(GetCustomProperty("SchulbuchAdressNr", "0"))
        m_lngAdrNr_KNO = Val(GetCustomProperty("KNOAdressNr", "80001"))
        m_lngAdrNr_KOE = Val(GetCustomProperty("KOEAdressNr", "80003"))
        m_lngAdrNr_Büchergilde = Val(GetCustomProperty("BüchergildeAdressNr", ""))
        m_lngAdrNr_Umbreit = Val(GetCustomProperty("UmbreitAdressNr", "80002"))
        m_lngAdrNr_Asaph = Val(GetCustomProperty("ASAPHAdressNr", "80005"))
        ' The stored value is inverted. The default -1 converts through CBool to True, so
        ' m_ISBN_mitStrichen defaults to False.
        m_ISBN_mitStrichen = Not CBool(GetCustomProperty("Artikel_ISBNOhneStricheSpeichern", "-1"))

        m_blnVerlagsZusammenschlussVerwenden = (Val(GetCustomProperty("VerlagsZusammenschlussVerwenden", "0")) <> 0)
        ' The default string "1" makes this flag True unless a stored value says otherwise.
        m_BundleVerarbeitungAktiv = (Val(GetCustomProperty("BundleVerarbeitungAktiv", "1")) <> 0)
    End Sub

End Class
