' Wraps a WCF SOAP client for a remote title database with ordering functions, and turns its
' answers into clsBaseLiBraSArtikel objects. OpenDatabase logs in once and keeps the returned
' session ID in objSession, which every later search request reuses until CloseDatabase sends a
' logout. StartISBNSearch and getArtikelViaISBN store the search response in GefundeneTitel, and
' GefundeneDatenÜbernehmen then copies the record at index intCounterDatenuebernahme into
' objCurArtikel and advances that index. The StartQuickOla overloads do not use the stored
' session: each sends its own login data and asks for a logout in the same request.
Imports LiBraSBiblio.modCon
Imports System.ServiceModel

''' <summary>
''' Overrides the import hooks of clsBaseLiBraSArtikelImport for this web service. Search state
''' lives in instance fields, so one instance handles one lookup at a time.
''' </summary>
Public Class clsKNVAPI
    Inherits clsBaseLiBraSArtikelImport
#Region "KNV Webservice"
    ' Webservice Proxy
    Public KNVWeb As KNVWebserviceV2.KNVWebServicePortTypeClient
    Private strLine As String
    ' Zugangsdaten KNV Webservice
    Private objSession As String
    ''' <summary>
    ''' Holds the session ID from the last successful login. Nothing or an empty string means no
    ''' session is open; login and logout both test for that.
    ''' </summary>
    Private lngSearch As Integer
    Private strDiscVersion As System.Text.StringBuilder
    Private strBuff As New System.Text.StringBuilder(5000)
    Private intOpenCount As Integer
    Private strVerkehrsnummer As String
    ''' <summary>
    ''' Search terms for the request being built. Each search rebuilds the array as one element, so
    ''' nothing carries over from an earlier query.
    ''' </summary>
    Private SuchTermFeld() As KNVWebserviceV2.QueryPartType
    ''' <summary>
    ''' Last search response with hits. GefundeneDatenÜbernehmen reads its records, so a search must
    ''' have set this before that method is called.
    ''' </summary>
    Private GefundeneTitel As KNVWebserviceV2.WSCallResponse

    Private OlaErgebnis As KNVWebserviceV2.WSCallResponse
    ''' <summary>
    ''' Counts transferred records. StartISBNSearch resets it to 0, and GefundeneDatenÜbernehmen
    ''' adds 1 on each call.
    ''' </summary>
    Dim SatzNr As Integer
    ''' <summary>
    ''' Total hit count reported by the last getArtikelViaISBN search that found anything.
    ''' </summary>
    Private intAnzahlGefunden As Integer = 0
    ''' <summary>
    ''' Index into GefundeneTitel.Daten.Datensaetze of the next record to transfer. It must be 0
    ''' before the first transfer after a new search, which is why each search path resets it.
    ''' </summary>
    Private intCounterDatenuebernahme As Integer = 0
    ''' <summary>
    ''' Builds the proxy and then widens the limits of its BasicHttpBinding. 10 * 1024 * 1024 is
    ''' 10,485,760 bytes, so responses of up to about 10 MB are accepted, where the binding would
    ''' otherwise reject them.
    ''' </summary>
    Public Sub New()

        KNVWeb = New KNVWebserviceV2.KNVWebServicePortTypeClient(getBinding(), getEndpoint())
        Dim bb As BasicHttpBinding = CType(KNVWeb.Endpoint.Binding, BasicHttpBinding)
        bb.MaxBufferPoolSize = 10 * 1024 * 1024
        bb.MaxBufferSize = 10 * 1024 * 1024
        bb.MaxReceivedMessageSize = 10 * 1024 * 1024
        bb.ReaderQuotas.MaxArrayLength = 16384
        bb.ReaderQuotas.MaxDepth = 32
        bb.ReaderQuotas.MaxStringContentLength = 10 * 1024 * 1024
        bb.ReaderQuotas.MaxBytesPerRead = 4096
        bb.ReaderQuotas.MaxNameTableCharCount = 16384
        ' BasicHttpBinding rejects an https address unless the security mode is Transport, and an
        ' http address unless it is None.
        bb.Security.Mode = If(KNVWeb.Endpoint.Address.Uri.Scheme = "https", BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None)
        bb.CloseTimeout = New TimeSpan(0, 1, 0)
        bb.OpenTimeout = New TimeSpan(0, 1, 0)
        ' The receive timeout is 10 minutes and the other timeouts are 1 minute, so a slow search
        ' response is awaited much longer than opening or sending.
        bb.ReceiveTimeout = New TimeSpan(0, 10, 0)
        bb.SendTimeout = New TimeSpan(0, 1, 0)
        bb.AllowCookies = False
        bb.TextEncoding = System.Text.UTF8Encoding.UTF8
        bb.TransferMode = TransferMode.Buffered
        bb.UseDefaultWebProxy = True

    End Sub
    Private Function getBinding() As ServiceModel.Channels.Binding
        Return New BasicHttpBinding
    End Function

    Private Function getEndpoint() As EndpointAddress
        ' The endpoint address comes from application settings. getLoginInfoType checks this
        ' address to choose between the fixed guest login and the configured credentials.
        Return New EndpointAddress(My.Settings.LiBraSBiblio_KNV_Endpoint)
    End Function
    ''' <summary>
    ''' Sends a single-item availability, order or cancel request with the credentials passed in,
    ''' and logs out in the same call. Returns "&lt;deliverable quantity&gt;;&lt;status&gt;".
    ''' Because Str keeps a leading space for positive numbers, 5 deliverable with Meldenummer 3
    ''' gives " 5;-". A Nothing response or any exception gives "".
    ''' </summary>
    Public Function StartQuickOla(ByVal VKN As String, ByVal Benutzer As String, ByVal PassWort As String, ByVal ISBN As String, ByVal Menge As Integer, ByVal Art As String, Optional ByVal AbholerName As String = " ", Optional ByVal UnterVerkehrsNr As String = " ", Optional ByVal Bestellzeichen As String = " ", Optional ByVal Abteilung As String = " ") As String
        Dim WSCallAnfrage As New KNVWebserviceV2.WSCallRequest
        WSCallAnfrage.OLA = New KNVWebserviceV2.OLAParamType
        ' Maps the caller's wording to the service's: "Anfrage" and any unknown value both become
        ' "Abfrage", and "Storno" becomes "Bestellstorno".
        If (Art = "Bestellung") Then
            WSCallAnfrage.OLA.Art = "Bestellung"
        ElseIf (Art = "Anfrage") Then
            WSCallAnfrage.OLA.Art = "Abfrage"
        ElseIf (Art = "Storno") Then
            WSCallAnfrage.OLA.Art = "Bestellstorno"

        Else
            WSCallAnfrage.OLA.Art = "Abfrage"
        End If
        Dim OLAErgebnis As String = Nothing
        Dim LoginInfo As New KNVWebserviceV2.LoginInfoType

        LoginInfo.Benutzer = Benutzer
        LoginInfo.Passwort = PassWort
        LoginInfo.VKN = VKN
        LoginInfo.Zusatzinfo = "HEUREKA"
        WSCallAnfrage.LoginInfo = LoginInfo
        WSCallAnfrage.Logout = "Yes"
        WSCallAnfrage.OLA.OLAItem = New KNVWebserviceV2.OLACallRecordType() {New KNVWebserviceV2.OLACallRecordType}
        With WSCallAnfrage.OLA.OLAItem(0)
            .Menge = Menge
            If WSCallAnfrage.OLA.Art = "Abfrage" Then
                .MengeSpecified = False
            Else
                .MengeSpecified = True
            End If
            .Bestellnummer = New KNVWebserviceV2.OLABestellnummerType
            .Bestelldaten = New KNVWebserviceV2.OLABestelldatenType()

            .Bestelldaten.Bestellzeichen = Bestellzeichen
            .Bestelldaten.Abholname = AbholerName
            .Bestelldaten.Abteilung = Abteilung
            .Bestelldaten.VormerkeinstellungBeachten = "Ja"

            ' Hyphens are removed before the length test. "978-3-16-148410-0" has 13 digits left
            ' and is sent as EAN, while a 10-character value is sent as ISBN. An empty ISBN leaves
            ' Bestellnummer empty.
            If ISBN <> "" Then

                ISBN = ISBN.Replace("-", "")
                If ISBN.Length = 13 Then
                    .Bestellnummer.EAN = ISBN
                Else
                    .Bestellnummer.ISBN = ISBN
                End If
            End If

            .Menge = Menge
            .MengeSpecified = True
        End With
        Try
            Dim OlaResponse As KNVWebserviceV2.WSCallResponse = KNVWeb.WSCall(WSCallAnfrage)
            If OlaResponse Is Nothing Then
                OLAErgebnis = ""
            Else
                ' Only the first response record is read. A response without records makes this
                ' line throw, and the Catch then returns "".
                OLAErgebnis = Str(OlaResponse.OLAResponse.OLAResponseRecord(0).Lieferbaremenge)

                If OlaResponse.OLAResponse.OLAResponseRecord(0).Meldenummer > 0 Then
                    OLAErgebnis += ";-"
                Else
                    OLAErgebnis += ";" & Str(OlaResponse.OLAResponse.OLAResponseRecord(0).Meldenummer.ToString())

                End If

            End If

        Catch excCurr As Exception
            GefundeneTitel = Nothing
            OLAErgebnis = ""
        End Try

        Return OLAErgebnis
    End Function
    ''' <summary>
    ''' Picks the credentials for every request that uses the stored session. Any endpoint whose
    ''' address contains "test" gets the fixed guest login; all others get WebLogin, WebPwd and the
    ''' Verkehrsnummer property.
    ''' </summary>
    Public Function getLoginInfoType() As KNVWebserviceV2.LoginInfoType
        Dim loginInfo As New KNVWebserviceV2.LoginInfoType
        If KNVWeb.Endpoint.Address.ToString.Contains("test") Then
            loginInfo.Benutzer = "gast"
            loginInfo.Passwort = "<TEST_PASSWORD>"
            loginInfo.VKN = "<TEST_VKN>"
            loginInfo.Zusatzinfo = "HEUREKA"
        Else
            loginInfo.Benutzer = WebLogin
            loginInfo.Passwort = WebPwd
            loginInfo.VKN = Verkehrsnummer
            loginInfo.Zusatzinfo = "HEUREKA"
        End If
        Return loginInfo
    End Function
    ''' <summary>
    ''' Same request as the overload above, except that the credentials come from getLoginInfoType
    ''' and the raw OLAResponseType is returned. On an exception the result is a new, empty
    ''' OLAResponseType instead of Nothing, so callers can read it without a null check.
    ''' </summary>
    Public Function StartQuickOla(ByVal ISBN As String, ByVal Menge As Integer, ByVal Art As String, Optional ByVal Nummerntyp As String = "ISBN", Optional ByVal AbholerName As String = "", Optional ByVal UnterVerkehrsNr As String = "", Optional ByVal Bestellzeichen As String = "", Optional ByVal Abteilung As String = "", Optional ByVal Vormerken As Boolean = False) As KNVWebserviceV2.OLAResponseType
        Dim WSCallAnfrage As New KNVWebserviceV2.WSCallRequest
        WSCallAnfrage.OLA = New KNVWebserviceV2.OLAParamType
        If (Art = "Bestellung") Then
            WSCallAnfrage.OLA.Art = "Bestellung"
        ElseIf (Art = "Anfrage") Then
            WSCallAnfrage.OLA.Art = "Abfrage"
        ElseIf (Art = "Storno") Then
            WSCallAnfrage.OLA.Art = "Bestellstorno"

        Else
            WSCallAnfrage.OLA.Art = "Abfrage"
        End If
        Dim OLAErgebnis As KNVWebserviceV2.OLAResponseType = Nothing

        WSCallAnfrage.LoginInfo = getLoginInfoType()
        WSCallAnfrage.Logout = "Yes"
        WSCallAnfrage.OLA.OLAItem = New KNVWebserviceV2.OLACallRecordType() {New KNVWebserviceV2.OLACallRecordType}
        With WSCallAnfrage.OLA.OLAItem(0)
            .Menge = Menge
            If WSCallAnfrage.OLA.Art = "Abfrage" Then
                .MengeSpecified = False
            Else
                .MengeSpecified = True
            End If
            .Bestellnummer = New KNVWebserviceV2.OLABestellnummerType

            .Bestelldaten = New KNVWebserviceV2.OLABestelldatenType()
            .Bestelldaten.Bestellzeichen = Bestellzeichen
            .Bestelldaten.Abholname = AbholerName
            .Bestelldaten.Abteilung = Abteilung
            ' Vormerken = True sets the pre-order flag to "J" and tells the service to ignore its
            ' stored pre-order setting ("Nein"). False keeps the stored setting ("Ja").
            If Vormerken = True Then
                .Bestelldaten.Vormerkkennzeichen = "J"
                .Bestelldaten.VormerkeinstellungBeachten = "Nein"
            Else
                .Bestelldaten.VormerkeinstellungBeachten = "Ja"

            End If

            If ISBN <> "" Then

                ISBN = ISBN.Replace("-", "")
                If ISBN.Length = 13 Then
                    .Bestellnummer.EAN = ISBN
                Else
                    .Bestellnummer.ISBN = ISBN
                End If
            End If

            .Menge = Menge
            .MengeSpecified = True
        End With
        Try
            OLAErgebnis = KNVWeb.WSCall(WSCallAnfrage).OLAResponse

        Catch excCurr As Exception
            GefundeneTitel = Nothing
            OLAErgebnis = New KNVWebserviceV2.OLAResponseType
        End Try

        Return OLAErgebnis
    End Function
    ''' <summary>
    ''' Looks up one title by ISBN or EAN and returns it as an article only when the search reports
    ''' exactly one hit. Zero hits, more than one hit, a failed login or an exception all return
    ''' Nothing.
    ''' </summary>
    Public Function getArtikelViaISBN(ISBN As String) As clsBaseLiBraSArtikel
        Dim WSCallAnfrage As New KNVWebserviceV2.WSCallRequest
        Dim Sortierung(2) As KNVWebserviceV2.SortierungType
        Sortierung(0) = New KNVWebserviceV2.SortierungType
        Sortierung(1) = New KNVWebserviceV2.SortierungType

        Dim Datenbanken(0) As String
        If OpenDatabase() = True Then
            Try
                ' No article from an earlier lookup is returned for this one.
                objCurArtikel = Nothing
                ReDim SuchTermFeld(0)
                SuchTermFeld(0) = New KNVWebserviceV2.QueryPartType
                SuchTermFeld(0).SimpleTerm = New KNVWebserviceV2.SimpleTermType()
                SuchTermFeld(0).SimpleTerm.Suchart = "RechtsUngenau"
                If ISBN <> "" Then
                    ' The test is the reverse of StartQuickOla's. Here exactly 10 characters after
                    ' removing hyphens means ISBN, and any other length is searched as EAN.
                    ' "3-16-148410-X" becomes "316148410X" and is searched as ISBN.
                    If Len(Replace(ISBN, "-", "")) = 10 Then
                        SuchTermFeld(0).SimpleTerm.Suchfeld = "ISBN"
                    Else
                        SuchTermFeld(0).SimpleTerm.Suchfeld = "EAN"
                    End If
                    SuchTermFeld(0).SimpleTerm.Suchwert = Replace(ISBN, "-", "")
                End If
                SuchTermFeld(0).SimpleTerm.Suchwert2 = ""
                ' Sorts by Starrating ascending. Because Feld was set just above, the If always
                ' takes its first branch, so the second sort key is Meldenummer ascending.
                Sortierung(0).Feld = "Starrating"
                Sortierung(0).Richtung = "Aufsteigend"
                If Sortierung(0).Feld = "Starrating" Then
                    Sortierung(1).Feld = "Meldenummer"
                    Sortierung(1).Richtung = "Aufsteigend"
                Else
                    Sortierung(1).Feld = "Starrating"
                    Sortierung(1).Richtung = "Absteigend"
                End If
                Datenbanken(0) = "KNV"

                WSCallAnfrage.SessionID = objSession
                WSCallAnfrage.Suchen = New KNVWebserviceV2.QueryParamType
                WSCallAnfrage.Suchen.Datenbank = Datenbanken
                WSCallAnfrage.Suchen.Suche = SuchTermFeld
                WSCallAnfrage.Suchen.Sortierung = Sortierung
                WSCallAnfrage.Lesen = New KNVWebserviceV2.ReadParamType
                WSCallAnfrage.Lesen.NeueWarengruppen = getWarengruppe_NeuAlt()
                WSCallAnfrage.Lesen.Format = "KNVXML"
                WSCallAnfrage.Lesen.OhneDuplikate = True
                ' SatzVon and SatzBis are both 1, so only the first record is delivered, even when
                ' TrefferGesamt is larger.
                WSCallAnfrage.Lesen.SatzVon = 1
                WSCallAnfrage.Lesen.SatzBis = 1
                WSCallAnfrage.SessionID = objSession


                Dim GefundeneTitel As KNVWebserviceV2.WSCallResponse = KNVWeb.WSCall(WSCallAnfrage)
                If GefundeneTitel.Suchergebnis.TrefferGesamt > 0 Then
                    intAnzahlGefunden = GefundeneTitel.Suchergebnis.TrefferGesamt
                    Me.GefundeneTitel = GefundeneTitel

                    If intAnzahlGefunden = 1 Then
                        objCurArtikel = New clsBaseLiBraSArtikel
                        ' Reads record intCounterDatenuebernahme into the new article. The counter
                        ' is reset right after, so the next lookup reads index 0 again.
                        GefundeneDatenÜbernehmen()
                    Else
                        objCurArtikel = Nothing
                    End If

                    intCounterDatenuebernahme = 0
                End If

            Catch excCurr As Exception
                writeLog("KNV Suche", "Exception", "getArtikelViaISBN", "KNV: " & excCurr.Message)
                intCounterDatenuebernahme = 0
                ' The local GefundeneTitel is declared inside the Try and is not visible here, so
                ' this clears the stored response field.
                GefundeneTitel = Nothing
            End Try
        Else
            objCurArtikel = Nothing
        End If
        Return objCurArtikel
    End Function
    Public Function getArtikelViaResult(ISBN As String) As clsBaseLiBraSArtikel
        objCurArtikel = getArtikelViaISBN(ISBN)
        Return objCurArtikel
    End Function
    ''' <summary>
    ''' Gets the publisher through a full ISBN lookup. A non-blank publisher is trimmed, written to
    ''' the ByRef argument and returned. Otherwise "" is returned and the argument is left
    ''' unchanged.
    ''' </summary>
    Public Overrides Function getVerlagsname(ISBN As String, ByRef Verlagsname As String) As String

        Dim art As clsBaseLiBraSArtikel = getArtikelViaResult(ISBN)
        If art Is Nothing = False Then
            If Trim(art.Verlag) <> "" Then
                Verlagsname = Trim(art.Verlag)
                Return Verlagsname
            End If
        End If
        Return ""

    End Function
    ''' <summary>
    ''' Logs in only when no session is held. In VB, Nothing &lt;&gt; "" is False, so an unset
    ''' objSession counts as empty. Logout "No" keeps the session open for the following search
    ''' calls.
    ''' </summary>
    Public Function KNV_WebService_login(ByVal VKNR As String, ByVal Benutzer As String, ByVal Passwort As String) As Boolean
        Dim WSCallAnfrage As New KNVWebserviceV2.WSCallRequest
        If (objSession) <> "" Then
            Return True
        End If
        WSCallAnfrage.SessionID = ""
        WSCallAnfrage.LoginInfo = getLoginInfoType()
        WSCallAnfrage.Logout = "No"
        Try
            Dim OpenWSCallOutput = KNVWeb.WSCall(WSCallAnfrage)
            If (Not (OpenWSCallOutput.FehlerMeldung) Is Nothing) AndAlso (OpenWSCallOutput.FehlerMeldung.Fehlernummer > 0) Then

            End If
            ' A response without a SessionID is treated as a failed login: it is logged,
            ' objSession stays as it was, and False is returned.
            If (OpenWSCallOutput.SessionID) <> "" Then
                Debug.Print(OpenWSCallOutput.SessionID)
                KNV_WebService_login = True
                objSession = OpenWSCallOutput.SessionID
            Else
                writeLog("KNV Login", "keine", "KNV_WebService_login", "KNV: Keine SessionID, Login fehlerhaft?")
                Return False
            End If


        Catch excCurr As Exception
            writeLog("KNV Login", "Exception", "KNV_WebService_login", "KNV: " & excCurr.Message)
            KNV_WebService_login = False
            objSession = ""
        End Try

    End Function
    ''' <summary>
    ''' Sends a logout for the stored session. When the response is Nothing or carries an empty
    ''' SessionID, objSession is cleared and True is returned. A response that still carries a
    ''' SessionID, or an exception, returns False and keeps objSession.
    ''' </summary>
    Public Function KNV_WebService_logout(Optional ByVal forceLogout As Boolean = False) As Boolean
        Dim WSCallAnfrage As New KNVWebserviceV2.WSCallRequest
        Dim OpenWSCallOutput As New KNVWebserviceV2.WSCallResponse

        Try
            If objSession Is Nothing OrElse (objSession) = "" Then objSession = ""

            WSCallAnfrage.Logout = "Yes"
            WSCallAnfrage.SessionID = objSession

            OpenWSCallOutput = KNVWeb.WSCall(WSCallAnfrage)

            If OpenWSCallOutput IsNot Nothing Then
                If (OpenWSCallOutput.SessionID = "") Then
                    objSession = ""
                    Return True
                Else
                End If
            Else
                objSession = ""
                Return True
            End If


        Catch excCurr As Exception
            Return False
        End Try
        Return False
    End Function
    Public Property Verkehrsnummer As String
        Get
            Return strVerkehrsnummer
        End Get
        Set(value As String)
            strVerkehrsnummer = value
        End Set
    End Property


    ''' <summary>
    ''' objAdr is passed ByVal, so setting it to Nothing leaves the caller's reference unchanged,
    ''' and the override does no work.
    ''' </summary>
    Friend Overrides Sub GetVerlagsdaten(ByVal objAdr As clsLibraSBaseAdresse)
        objAdr = Nothing
    End Sub
    ''' <summary>
    ''' Copies one record of GefundeneTitel into objCurArtikel, which the caller must already have
    ''' created. With On Error Resume Next, a statement that fails is skipped, and the affected
    ''' property keeps its earlier value. Without data or records the method returns before the
    ''' counters advance.
    ''' </summary>
    Friend Overrides Sub GefundeneDatenÜbernehmen(Optional ByVal mitBild As Boolean = False)
        On Error Resume Next
        If GefundeneTitel.Daten Is Nothing Then Exit Sub
        If GefundeneTitel.Daten.Datensaetze.Length = 0 Then Exit Sub
        Dim TypMDaten As Object
        Dim mwstArtikel As TypMWSTArt
        Dim VKEuro As Double
        Dim PreisEURO As Double
        Dim blnFestpreis As Boolean
        Dim VKKNVEuro As Double
        TypMDaten = GefundeneTitel.Daten.Datensaetze(intCounterDatenuebernahme).ArtikelDaten
        If (Not (TypMDaten) Is Nothing) Then
            Dim Als As String, verstr As String, blnNotAvalibale As Boolean, strAutor As String
            Dim strBundleRang As String, mwstBundle As TypMWSTArt, objBundle As clsBundleArtikel
            Dim PreisCHF As Double, PreisEurA As Double, PreisEurD As Double
            Dim strZoom As String, strMini As String, strNormal As String, strTyp As String, strVariante As String

            '----------------------- Artikeldaten ----------------------'

            With TypMDaten

                With objCurArtikel
                    ' If the title field is missing or empty, the AutorSachtitel field is used as
                    ' the title.
                    objCurArtikel.Titel = ParseOnix(TypMDaten, "ID=""08"">", "</Titel>", "")
                    If objCurArtikel.Titel Is Nothing OrElse (objCurArtikel.Titel) = "" Then objCurArtikel.Titel = ParseOnix(TypMDaten, "ID=""06"">", "</AutorSachtitel>", "")
                    objCurArtikel.Untertitel = ParseOnix(TypMDaten, "ID=""10"">", "</Utitel>", "")

                    .EAN.Value = ParseOnix(TypMDaten, "ID=""95"">", "</EAN>", "")
                    objCurArtikel.Verlag = ParseOnix(TypMDaten, "ID=""17"">", "</Verlag>", "")
                    objCurArtikel.Verlag = StrConv(objCurArtikel.Verlag, vbProperCase)
                    'VlgVKNR ist die Verlagsnummer.
                    Als = ParseOnix(TypMDaten, "ID=""43"">", "</VlgVknr>", "")

                    .Einband = ParseOnix(TypMDaten, "ID=""20"">", "</Einband>", "")

                    Als = ParseOnix(TypMDaten, "ID=""A6"">", "</PreisEurD>", "")
                    If Als <> "" Then
                        If Err.Number <> 0 Then
                            ' Prices arrive with "." as the decimal point and are changed to ","
                            ' before conversion, so "12.95" parses as 12.95 only under a culture
                            ' whose decimal separator is a comma.
                            VKEuro = Convert.ToDouble(Replace(ParseOnix(TypMDaten, "ID=""21"">", "</Ldpreis>", ""), ".", ","))
                            Err.Clear()
                        End If
                        VKEuro = Convert.ToDouble(Replace(Als, ".", ","))
                    End If
                    Als = ""
                    Als = ParseOnix(TypMDaten, "ID=""A8"">", "</VorbstpreisEurD>", "")
                    If Als <> "" Then
                        VKKNVEuro = Convert.ToDouble(Replace(Als, ".", ","))
                    End If
                    Als = ""
                    'PREISEUR
                    Als = ParseOnix(TypMDaten, "ID=""A7"">", "</PreisEurA>", "")
                    If Als <> "" Then
                        If Err.Number <> 0 Then
                            VKEuro = Convert.ToDouble(Replace(ParseOnix(TypMDaten, "ID=""21"">", "</Ldpreis>", ""), ".", ","))
                            Err.Clear()
                        Else
                            PreisEURO = Convert.ToDouble(Replace(Als, ".", ","))
                        End If
                    End If
                    Select Case ParseOnix(TypMDaten, "ID=""33"">", "</Mwstknz>", "")
                        Case 2 ' Vollsatzsteuer aktiv
                            mwstArtikel = TypMWSTArt.Voll
                        Case 1 ' Halbsatzsteuer aktiv
                            mwstArtikel = TypMWSTArt.Halb
                        Case 0 ' keine Steuer
                            mwstArtikel = TypMWSTArt.Ohne
                        Case Else
                            mwstArtikel = TypMWSTArt.NichtDefiniert
                    End Select
                    blnFestpreis = ParseOnix(TypMDaten, "ID=""34"">", "</FPrKnz>", True) = "0"
                    ' VK, WKZ and MWST are set together, and only when a nonzero price was parsed.
                    ' Otherwise the article keeps its previous price data.
                    If VKEuro <> 0 Then
                        objCurArtikel.VK = VKEuro
                        objCurArtikel.WKZ = "€"
                        objCurArtikel.MWST = mwstArtikel
                    End If
                    Als = ""


                    objCurArtikel.Meldeschlüssel = ParseOnix(TypMDaten, "ID=""26"">", "</Mnr>", "")

                    objCurArtikel.Gewicht = ParseOnix(TypMDaten, "ID=""27"">", "</Gewicht>", "")
                    objCurArtikel.Erscheinung = ParseOnix(TypMDaten, "ID=""A3"">", "</Erschtermin>", "")
                    If (objCurArtikel.Erscheinung) = "" Then
                        objCurArtikel.Erscheinung = ParseOnix(TypMDaten, "ID=""66"">", "</Erschjahr>", "")
                    End If

                    ' The loop ends only when ParseOnix_Cut gives a value that is empty once zeros
                    ' are removed, so repeated calls on TypMDaten must move on to later
                    ' occurrences. Only single-character results are stored, and the last one
                    ' wins.
                    verstr = ParseOnix_Cut(TypMDaten, "ID=""32"">", "</Bdnr>", "0")
                    Als = verstr.Replace("0", "")
                    Do Until Als = ""
                        If Als.Length = 1 Then
                            .BandNr = Als
                        End If
                        verstr = ParseOnix_Cut(TypMDaten, "ID=""32"">", "</Bdnr>", "0")
                        Als = verstr.Replace("0", "")
                    Loop
                    .KNONr = ParseOnix(TypMDaten, "ID=""B2"">", "</Titelnr>", "")

                    'WGINDEX = die erste Stelle der Warengruppe, WG = die folgenden drei Stellen.
                    .WarGrIndex = Left(ParseOnix(TypMDaten, "ID=""98"">", "</WG>", ""), 1)
                    ' Splits the field by position: for a value "1234", WarGrIndex is "1" and
                    ' Warengruppe is "234".
                    .Warengruppe = Mid(ParseOnix(TypMDaten, "ID=""98"">", "</WG>", ""), 2, 3)

                    .Reihe = ParseOnix(TypMDaten, "ID=""31"">", "</Reihennr>", "")

                    'Zusatztext
                    .Zusatztext = ReplaceHTMLTAGS(UmlauteErsetzen(ParseOnix(TypMDaten, "ID=""61"">", "</Text1>", "")))

                    'AUTOR
                    strAutor = ""
                    'Autorenname
                    blnNotAvalibale = True
                    Als = ""
                    verstr = ParseOnix_Cut(TypMDaten, "ID=""51"">", "</IndexAutor>", "0")
                    Als = verstr.Replace("0", "")
                    ' Keeps the first author value that nz does not turn into "", and then stops.
                    ' Empty occurrences are skipped by fetching the next one.
                    Do Until Als = ""
                        objCurArtikel.Autor = modString.nz(Als, "")
                        If objCurArtikel.Autor = "" Then
                            verstr = ParseOnix_Cut(TypMDaten, "ID=""51"">", "</IndexAutor>", "0")
                            Als = verstr.Replace("0", "")
                        Else
                            Als = ""
                        End If
                    Loop
                    Als = ""
                    'Schlagworte


                    .Schlagworte = New clsBaseCollection

                    verstr = ParseOnix_Cut(TypMDaten, "ID=""53"">", "</IndexSchlagw>", "0")
                    Als = verstr.Replace("0", "")
                    ' Every non-empty occurrence is added in order of appearance to the new
                    ' collection. The collection is created fresh, so keywords from an earlier
                    ' article are not mixed in.
                    Do Until Als = ""
                        .Schlagworte.Add(modString.nz(Als, ""))

                        verstr = ParseOnix_Cut(TypMDaten, "ID=""53"">", "</IndexSchlagw>", "0")
                        Als = verstr.Replace("0", "")
                    Loop

                    Als = ""

                    .Auflage = ParseOnix_Cut(TypMDaten, "ID=""13"">", "</Abb>", "0")

                End With
            End With

            '----------------------- Bundle ----------------------'
            objCurArtikel.isBundleArtikel = ParseOnix(TypMDaten, "ID=""FB"">", "</BundleKennzeichen>", "") = "M"
            ' Bundle elements are read only when the bundle flag is "M". Each pass of the loop
            ' reads the next element's fields with ParseOnix_Cut, and the loop stops when no
            ' further rank is returned.
            If objCurArtikel.isBundleArtikel Then
                objCurArtikel.ContainedBundleArtikel = New clsBundleCollection
                strBundleRang = ParseOnix_Cut(TypMDaten, "BundleElementRang ID=""FC"">", "</BundleElementRang>", "")
                Do Until strBundleRang = ""
                    objBundle = New clsBundleArtikel
                    objBundle.ID = strBundleRang
                    objBundle.HasEAN = ParseOnix_Cut(TypMDaten, "ID=""FD"">", "</BundleElementIDTyp>", "") = "1"
                    objBundle.Artikelnummer = ParseOnix_Cut(TypMDaten, "ID=""FE"">", "</BundleElementIDValue>", "")
                    objBundle.Anzahl = ParseOnix_Cut(TypMDaten, "ID=""FF"">", "</BundleElementAnzahl>", "")
                    objBundle.Titel = ParseOnix_Cut(TypMDaten, "ID=""FG"">", "</BundleElementTitel>", "")
                    objBundle.Zolltarifnummer = ParseOnix_Cut(TypMDaten, "ID=""FH"">", "</BundleElementWarennummer>", "")
                    objBundle.Leistungsart = ParseOnix_Cut(TypMDaten, "ID=""FI"">", "</BundleElementLeistungsart>", "")
                    ' The prices are reset to 0 before each element, so a price that fails to
                    ' parse under On Error Resume Next is stored as 0 and not as the previous
                    ' element's value.
                    PreisCHF = 0
                    PreisEurA = 0
                    PreisEurD = 0
                    mwstBundle = TypMWSTArt.NichtDefiniert
                    PreisCHF = CDbl(Replace(ParseOnix_Cut(TypMDaten, "ID=""FJ"">", "</BundleElementPreisCHFBrutto>", ""), ".", ","))
                    PreisEurA = CDbl(Replace(ParseOnix_Cut(TypMDaten, "ID=""FK"">", "</BundleElementPreisEurABrutto>", ""), ".", ","))
                    PreisEurD = CDbl(Replace(ParseOnix_Cut(TypMDaten, "ID=""FL"">", "</BundleElementPreisEurDBrutto>", ""), ".", ","))
                    Select Case ParseOnix_Cut(TypMDaten, "ID=""FM"">", "</BundleElementMwstknz>", "")
                        Case 2 ' Vollsatzsteuer aktiv
                            mwstBundle = TypMWSTArt.Voll
                        Case 1 ' Halbsatzsteuer aktiv
                            mwstBundle = TypMWSTArt.Halb
                        Case 0 ' keine Steuer
                            mwstBundle = TypMWSTArt.Ohne
                        Case Else
                            mwstBundle = TypMWSTArt.NichtDefiniert
                    End Select
                    objBundle.Preise = New clsArtikelPreisCollection
                    ' Each element gets three prices in the fixed order EUR (D), EUR (A), CHF, all
                    ' with the same VAT type.
                    objBundle.Preise.AddArtikelPreis(New clsArtikelPreis(PreisEurD, "EUR (D)", mwstBundle))
                    objBundle.Preise.AddArtikelPreis(New clsArtikelPreis(PreisEurA, "EUR (A)", mwstBundle))
                    objBundle.Preise.AddArtikelPreis(New clsArtikelPreis(PreisCHF, "CHF", mwstBundle))
                    objCurArtikel.ContainedBundleArtikel.Add(objBundle)
                    strBundleRang = ParseOnix_Cut(TypMDaten, "BundleElementRang ID=""FC"">", "</BundleElementRang>", "")
                Loop
            End If
            Als = ""

            '----------------------- Multimedia Steuerung ----------------------'
            If GefundeneTitel.Daten.Datensaetze(intCounterDatenuebernahme).MultimediaDaten IsNot Nothing AndAlso GefundeneTitel.Daten.Datensaetze(intCounterDatenuebernahme).MultimediaDaten.Length > 1 Then
                ' Pauses an attached debugger when a record carries more than one multimedia
                ' entry. Only entry 0 is read below.
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
            End If
            If mitBild Then
                TypMDaten = GefundeneTitel.Daten.Datensaetze(intCounterDatenuebernahme).MultimediaDaten(0)
                If TypMDaten <> "" Then
                    With TypMDaten
                        Als = ParseOnix_Cut(TypMDaten, "<mmRecord>", "</mmRecord>", "0")
                        strZoom = ""
                        strNormal = ""
                        strMini = ""
                        ' Scans every multimedia record, keeping the last URL seen for each HBILD
                        ' size. A result of "0" from ParseOnix_Cut ends the scan just as "" does.
                        Do Until Als = ""
                            strVariante = ParseOnix(Als, "<mmVariante>", "</mmVariante>", "")
                            strTyp = ParseOnix(Als, "<mmTyp>", "</mmTyp>", "")
                            Select Case strTyp
                                Case "HBILD"
                                    Select Case strVariante
                                        Case "mini"
                                            strMini = ParseOnix(Als, "<mmUrl>", "</mmUrl>", "")
                                        Case "normal"
                                            strNormal = ParseOnix(Als, "<mmUrl>", "</mmUrl>", "")
                                        Case "zoom"
                                            strZoom = ParseOnix(Als, "<mmUrl>", "</mmUrl>", "")
                                    End Select
                            End Select
                            Als = ParseOnix_Cut(TypMDaten, "<mmRecord>", "</mmRecord>", "0")
                            If Als = "0" Then
                                Als = ""
                            End If
                        Loop
                        ' Downloads only one cover, preferring zoom over normal over mini. It is
                        ' saved as the article's EAN plus ".jpg" in the cover path, so a later
                        ' download for the same EAN replaces it.
                        If strZoom <> "" Then
                            DownloadPicture(New Uri(strZoom), getCoverPath() & objCurArtikel.EAN.Value & ".jpg")
                        ElseIf strNormal <> "" Then
                            DownloadPicture(New Uri(strNormal), getCoverPath() & objCurArtikel.EAN.Value & ".jpg")
                        ElseIf strMini <> "" Then
                            DownloadPicture(New Uri(strMini), getCoverPath() & objCurArtikel.EAN.Value & ".jpg")
                        End If
                    End With
                End If
            End If
        End If

        ' Advancing the index means the next call reads the following record of the same response.
        SatzNr = SatzNr + 1
        intCounterDatenuebernahme = intCounterDatenuebernahme + 1

    End Sub
    Public Overrides Function OpenDatabase() As Boolean
        ' Succeeds at once when a session is already held, so searches can call this before every
        ' request without logging in again.
        OpenDatabase = KNV_WebService_login(Verkehrsnummer, WebLogin, WebPwd)
        If OpenDatabase = True Then
            OpenDatabase = True
        Else
        End If

    End Function

    Public Overrides Sub CloseDatabase()
        KNV_WebService_logout()
    End Sub

    ''' <summary>
    ''' Resets the record index and SatzNr, then stores the response only when it has hits. If
    ''' KNV_Titel_Suchen returns Nothing, reading Suchergebnis throws, and the Catch returns False.
    ''' </summary>
    Public Overrides Function StartISBNSearch(ByVal ISBN As String) As Boolean

        intCounterDatenuebernahme = 0
        StartISBNSearch = False
        Try
            SatzNr = 0

            Dim GefundeneTitel As KNVWebserviceV2.WSCallResponse = KNV_Titel_Suchen(ISBN)
            If GefundeneTitel.Suchergebnis.TrefferGesamt > 0 Then
                StartISBNSearch = True
                Me.GefundeneTitel = GefundeneTitel
            End If
        Catch exc As Exception
            GefundeneTitel = Nothing
            StartISBNSearch = False
        End Try
    End Function


    ''' <summary>
    ''' Builds the same single-term, first-record search as getArtikelViaISBN, but against the
    ''' database named in DB. It also asks for long-text records and for multimedia data filtered to
    ''' HBILD and IBILD. Returns Nothing when the login or the call fails.
    ''' </summary>
    Public Function KNV_Titel_Suchen(ISBN As String, Optional ByVal DB As String = "KNV") As KNVWebserviceV2.WSCallResponse
        Dim WSCallAnfrage As New KNVWebserviceV2.WSCallRequest
        Dim Sortierung(2) As KNVWebserviceV2.SortierungType
        Sortierung(0) = New KNVWebserviceV2.SortierungType
        Sortierung(1) = New KNVWebserviceV2.SortierungType

        Dim Datenbanken(0) As String

        If OpenDatabase() = True Then
            Try
                ReDim SuchTermFeld(0)
                SuchTermFeld(0) = New KNVWebserviceV2.QueryPartType
                SuchTermFeld(0).SimpleTerm = New KNVWebserviceV2.SimpleTermType()
                SuchTermFeld(0).SimpleTerm.Suchart = "RechtsUngenau"
                If ISBN <> "" Then
                    If Len(Replace(ISBN, "-", "")) = 10 Then
                        SuchTermFeld(0).SimpleTerm.Suchfeld = "ISBN"
                    Else
                        SuchTermFeld(0).SimpleTerm.Suchfeld = "EAN"
                    End If
                    SuchTermFeld(0).SimpleTerm.Suchwert = Replace(ISBN, "-", "")
                End If
                SuchTermFeld(0).SimpleTerm.Suchwert2 = ""
                Sortierung(0).Feld = "Starrating"
                Sortierung(0).Richtung = "Aufsteigend"
                If Sortierung(0).Feld = "Starrating" Then
                    Sortierung(1).Feld = "Meldenummer"
                    Sortierung(1).Richtung = "Aufsteigend"
                Else
                    Sortierung(1).Feld = "Starrating"
                    Sortierung(1).Richtung = "Absteigend"
                End If
                Datenbanken(0) = DB

                WSCallAnfrage.SessionID = objSession
                WSCallAnfrage.Suchen = New KNVWebserviceV2.QueryParamType
                WSCallAnfrage.Suchen.Datenbank = Datenbanken
                WSCallAnfrage.Suchen.Suche = SuchTermFeld
                WSCallAnfrage.Suchen.Sortierung = Sortierung
                WSCallAnfrage.Lesen = New KNVWebserviceV2.ReadParamType
                WSCallAnfrage.Lesen.NeueWarengruppen = getWarengruppe_NeuAlt()
                WSCallAnfrage.Lesen.Format = "KNVXMLLangText"
                WSCallAnfrage.Lesen.OhneDuplikate = "1"
                WSCallAnfrage.Lesen.Handle = "KNVANFRAGE"
                WSCallAnfrage.Lesen.SatzVon = 1
                WSCallAnfrage.Lesen.SatzBis = 1
                WSCallAnfrage.Lesen.AuswahlMultimediaDaten = New KNVWebserviceV2.MultimediaParamType
                WSCallAnfrage.Lesen.AuswahlMultimediaDaten.mmDatenLiefern = "Ja"
                Dim mmFilter() As String = {"HBILD", "IBILD"}

                WSCallAnfrage.Lesen.AuswahlMultimediaDaten.mmTypFilter = mmFilter
                WSCallAnfrage.SessionID = objSession


                Dim GefundeneTitel As KNVWebserviceV2.WSCallResponse = KNVWeb.WSCall(WSCallAnfrage)
                Return GefundeneTitel


            Catch excCurr As Exception
                intCounterDatenuebernahme = 0
                GefundeneTitel = Nothing
                Return Nothing
            End Try
        Else
            Return Nothing
        End If


    End Function

    Private Function getKNVLangtext(ByVal str As String) As String
        Dim strOut As String = str
        Dim i As Integer
        ' Removes markers made of Chr(186), a two-digit number and Chr(186), for numbers 1 to 20.
        ' For i = 5, Format gives "05".
        For i = 1 To 20
            strOut = Replace(strOut, Chr(186) & Format(i, "00") & Chr(186), "")
        Next
        ' Entities are unescaped before the <br> and HTML passes, so "&amp;lt;br&amp;gt;" becomes
        ' "<br>" and then a line break.
        strOut = Replace(strOut, "&amp;gt;", ">")
        strOut = Replace(strOut, "&amp;lt;", "<")
        strOut = Replace(strOut, "<br>", vbNewLine)
        ' RemoveHTML runs after the <br> replacement, so line breaks survive the removal of the
        ' other tags.
        strOut = RemoveHTML(strOut)
        getKNVLangtext = strOut
    End Function

    ''' <summary>
    ''' Has nothing to release, because the session stays open until CloseDatabase. It always
    ''' returns True.
    ''' </summary>
    Public Overrides Function EndISBNSearch(ByVal ISBN As String) As Boolean
        EndISBNSearch = True
    End Function

#End Region
End Class
