''' <summary>
''' Looks up book titles in the Libri catalogue through a SOAP client and copies the first hit into
''' the base class's current article. OpenDatabase logs in and keeps the session ID that every
''' search needs, and CloseDatabase logs out again. A search stores its response in GefundeneTitel,
''' which GetDatenFelder reads field by field, mostly by cutting text between fixed tags out of the
''' ONIX string with ParseOnix. GefundeneDatenÜbernehmen turns these strings into the article's
''' typed properties, including bundle positions. StartISBNSearch and EndISBNSearch step a record
''' counter over the hits, so a session has to be open before any search runs.
''' </summary>
Public Class clsLibriApi
    Inherits clsBaseLiBraSArtikelImport

    ''' <summary>
    ''' The single SOAP client through which login, search and logout all go via XkatCall.
    ''' </summary>
    Private SoapClient As New Libri.Katalog

    Private strVerkehrsnummer As String
    ''' <summary>
    ''' Set from the login response; searches refuse to run while it is empty, and logout sends it
    ''' back.
    ''' </summary>
    Private SessionID As String
    ''' <summary>
    ''' Counts successful logins so nested OpenDatabase and CloseDatabase calls share one session;
    ''' it only moves between 0 and 1.
    ''' </summary>
    Private intOpenCount As Integer
    ''' <summary>
    ''' Index of the current hit, reset by StartISBNSearch and advanced by EndISBNSearch.
    ''' </summary>
    Private SatzNr As Integer

    ''' <summary>
    ''' ApiVersion is sent as SoapVersion by the login, searches and logout of this class;
    ''' BenutzerInfo goes only with the login.
    ''' </summary>
    Private ApiVersion As String = "V1.1"
    Private BenutzerInfo As String = "LiBraSWWS"
    ''' <summary>
    ''' Last search response; GetDatenFelder and GefundeneDatenÜbernehmen read its first Data
    ''' element and first Titel.
    ''' </summary>
    Private GefundeneTitel As New Libri.XkatCallResponse

    ''' <summary>
    ''' Returns the text between the first FindStr and the next EndString after it, passed through
    ''' UmlauteErsetzen; if either marker is missing the result is the empty string. InStr and Mid
    ''' are 1-based: for "&lt;b003&gt;202105&lt;/b003&gt;" and FindStr "&lt;b003&gt;", Start becomes
    ''' 1+6=7, Ende is 13, and Mid(7, 6) yields "202105". Without an explicit EndString the cut
    ''' stops at the next "&lt;".
    ''' </summary>
    Private Function ParseOnix(ByVal OnixStr As String, ByVal FindStr As String, Optional ByVal EndString As String = "<") As String
        'legt die Rückgabe auf "" fest
        ParseOnix = ""

        Dim TextLänge As Integer
        Dim Start As Integer
        Dim Ende As Integer
        Dim Text As String

        Try
            Text = ""

            Start = InStr(OnixStr, FindStr)
            If Start > 0 Then
                Start = Start + Len(FindStr)
                Ende = InStr(Start, OnixStr, EndString)
                If Ende > 0 Then
                    TextLänge = Ende - Start
                    Text = Mid(OnixStr, Start, TextLänge)
                End If
            End If
            ParseOnix = UmlauteErsetzen(Text)
        Catch ex As Exception
            ' Errors are shown to the user and the result is the empty string, so callers always
            ' get a string back.
            MsgBox(ex.ToString)
            ParseOnix = ""
        End Try

    End Function

    ''' <summary>
    ''' Maps a logical field name to a string taken from GefundeneTitel, either from the typed Info
    ''' properties or by cutting tags out of the Onix text; unknown names and any exception give the
    ''' empty string. GefundeneTitel must hold a response with at least one Data element and one
    ''' Titel entry.
    ''' </summary>
    Public Function GetDatenFelder(ByVal FeldName As String) As String
        GetDatenFelder = ""
        Dim strWert As String = ""
        Dim ErschTemp As Date
        Dim tmpString As String

        Dim TempString As String

        Dim tempDouble As Double
        Try
            Select Case FeldName
                Case "Author"
                    ' The search text fixes contributor sequence 1 with role A01, so only that
                    ' contributor's name is matched.
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "<contributor><b034>1</b034><b035>A01</b035><b340>1</b340><b037>", "</b037>")
                Case "ISBN"
                    ' ISBN and LibriNr share the b244 tag and are told apart by the b221 type code
                    ' just before it, 03 or 02.
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "03</b221><b244>", "</b244>")
                Case "LibriNr"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "02</b221><b244>", "</b244>")
                Case "Einband"
                    strWert = GefundeneTitel.Data(0).Titel(0).Info.Einb
                Case "Titel"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "<title><b202>01</b202><b203>", "</b203>")
                Case "Währung"
                    strWert = GefundeneTitel.Data(0).Titel(0).Info.PluC
                Case "Preis"
                    strWert = GefundeneTitel.Data(0).Titel(0).Info.Plu
                Case "Preisbindung"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "<price><j148>", "</j148>")

                    ' Codes 02 and 04 become "true" and anything else, including an empty result,
                    ' "false", which CBool in GefundeneDatenÜbernehmen can parse.
                    Select Case strWert
                        Case "02", "04"
                            strWert = "true"
                        Case Else
                            strWert = "false"
                    End Select
                Case "Mwst"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "mwst><mw01>DE</mw01><mw02>", "</mw02>")

                    ' A0, A1 and A2 become 3, 1 and 2; any other code passes through unchanged.
                    ' GefundeneDatenÜbernehmen remaps these numbers once more.
                    Select Case strWert
                        Case "A0"
                            strWert = 3
                        Case "A1"
                            strWert = 1
                        Case "A2"
                            strWert = 2
                    End Select
                Case "Verlag"
                    strWert = UmlauteErsetzen(GefundeneTitel.Data(0).Titel(0).Info.Vlg)
                Case "ErschJahr"
                    ' b003 is tried first and b020 as fallback; only a six-digit yyyyMM value
                    ' yields a year, e.g. "202105" gives "2021", while any other form ends as the
                    ' empty string.
                    strWert = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b003>", "</b003>"), "")
                    If nz(strWert, "") = "" Then
                        strWert = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b020>", "</b020>"), "")
                    End If

                    Try
                        ErschTemp = Date.ParseExact(strWert, "yyyyMM", System.Globalization.CultureInfo.InvariantCulture)
                        strWert = CStr(ErschTemp.Year)
                    Catch ex As Exception
                        strWert = ""
                    End Try
                Case "ErschDatum"
                    'Auslieferung
                    strWert = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b362>", "</b362>"), "")

                    ' The order of sources is b362, then b003, then b020.
                    If strWert = "" Then
                        'Hinweis auf 1. Auflage
                        strWert = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b003>", "</b003>"), "")
                    End If
                    If nz(strWert, "") = "" Then
                        strWert = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b020>", "</b020>"), "")
                    End If

                    Try
                        ' Six digits give month.year and eight digits give day.month.year without
                        ' leading zeros, e.g. "20210315" becomes "15.3.2021" and "202105" becomes
                        ' "5.2021"; any other length is returned as found.
                        If Len(strWert) = 6 Then
                            ErschTemp = Date.ParseExact(strWert, "yyyyMM", System.Globalization.CultureInfo.InvariantCulture)
                            strWert = CStr(ErschTemp.Month) & "." & CStr(ErschTemp.Year)
                        ElseIf Len(strWert) = 8 Then
                            Const cnstPunkt As String = "."
                            Dim tempDateStr(4) As String

                            ErschTemp = Date.ParseExact(strWert, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
                            tempDateStr(0) = CStr(ErschTemp.Day)
                            tempDateStr(1) = cnstPunkt
                            tempDateStr(2) = CStr(ErschTemp.Month)
                            tempDateStr(3) = cnstPunkt
                            tempDateStr(4) = CStr(ErschTemp.Year)
                            strWert = String.Concat(tempDateStr)
                        End If
                    Catch ex As Exception
                        strWert = ""
                    End Try

                Case "WarenGrp"
                    ' Wgr holds the index in its first character and the group in characters two
                    ' to four, e.g. "1112" gives index "1" and group "112".
                    strWert = Mid(GefundeneTitel.Data(0).Titel(0).Info.Wgr, 2, 3)
                Case "WarenGrpIndex"
                    strWert = Left(GefundeneTitel.Data(0).Titel(0).Info.Wgr, 1)
                Case "Gewicht"
                    ' First cuts out the measure block whose c093 type is 08, then the c094 value
                    ' inside it; an empty or non-numeric value becomes "0", so the later CDbl in
                    ' GefundeneDatenÜbernehmen gets numeric text.
                    TempString = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<measure><c093>08</c093>", "</measure>"), "")
                    strWert = ParseOnix(TempString, "<c094>", "</c094>")
                    Try
                        tempDouble = CDbl(strWert)
                        strWert = tempDouble.ToString
                    Catch ex As Exception
                        strWert = "0"
                    End Try
                Case "Rabatt"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "<staffel>", "</staffel>")
                    ' A staffel content of "0" is treated like a missing discount block.
                    If strWert = "0" Then strWert = ""
                Case "VerkehrsNr"
                    ' The publisher fields are cut out of the Hersteller text rather than the Onix
                    ' string; an empty Hersteller is returned unchanged.
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl01>02</vl01><vl02>", "</vl02>")
                    End If
                Case "VerlagStrasse"
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl07>", "</vl07>")
                    End If
                Case "VerlagOrt"
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl10>", "</vl10>")
                    End If
                Case "VerlagPLZ"
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl09>", "</vl09>")
                    End If
                Case "VerlagTelefon"
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl13>", "</vl13>")
                    End If
                Case "VerlagEmail"
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl15>", "</vl15>")
                    End If
                Case "VerlagFax"
                    strWert = GefundeneTitel.Data(0).Titel(0).Hersteller

                    If strWert <> "" Then
                        strWert = ParseOnix(strWert, "<vl14>", "</vl14>")
                    End If
                Case "Untertitel"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "<b029>", "</b029>")
                Case "Meldeschluessel"
                    strWert = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<ms02>", "</ms02>"), "")
                Case "Auflage"
                    ' b057 and b058 are joined without a separator when both exist; either one
                    ' alone is used as it is.
                    tmpString = ParseOnix(GefundeneTitel.Data(0).Onix, "<b057>", "</b057>")

                    If tmpString <> "" Then
                        strWert = tmpString
                    End If

                    tmpString = ParseOnix(GefundeneTitel.Data(0).Onix, "<b058>", "</b058>")

                    If tmpString <> "" Then
                        If strWert = "" Then
                            strWert = tmpString
                        Else
                            strWert = strWert & tmpString
                        End If
                    End If
                Case "isBundleArtikel"
                    strWert = ParseOnix(GefundeneTitel.Data(0).Onix, "<productclassification><b274>07</b274><b275>", "</b275>")

                    ' The comparison ignores case; the result is "1" or "0" so CBool can convert
                    ' it.
                    If UCase(strWert) = "BUNDLE" Then
                        strWert = "1"
                    Else
                        strWert = "0"
                    End If
                Case Else
                    strWert = ""
            End Select

            GetDatenFelder = strWert
        Catch ex As Exception
            MsgBox(ex.ToString)
            GetDatenFelder = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds a query statement from SuchArt and SuchBegriff, appends Stichwort, and sends one
    ''' XkatCall asking for up to five records in view DIHA from the given catalogue. Returns the
    ''' response, or Nothing when no session exists or the call throws; callers that then read .Data
    ''' fail inside their own Try blocks.
    ''' </summary>
    Public Function Libri_Titel_Suchen(ByVal ApiVersion As String, ByVal SuchBegriff As String, ByVal SuchArt As String, ByVal Katalog As String, Optional ByVal Stichwort As String = "") As Libri.XkatCallResponse
        Dim par As New Libri.XkatCallParam
        Dim qry As Libri.XkatQuery
        Dim res As New Libri.XkatCallResponse
        qry = New Libri.XkatQuery

        Dim gdo As Libri.XkatGetData
        gdo = New Libri.XkatGetData

        Dim gdo_arr(1) As Libri.XkatGetData

        Dim strSuchstring As String

        Try
            Select Case SuchArt
                Case "Author"
                    strSuchstring = "(AU: " & SuchBegriff & ")"
                Case "Verlag"
                    strSuchstring = "(VL: " & SuchBegriff & ")"
                Case "ISBN"
                    ' Unlike the other prefixes, NR: has no space after the colon.
                    strSuchstring = "(NR:" & SuchBegriff & ")"
                Case "Stichwort"
                    strSuchstring = "(ST: " & SuchBegriff & ")"
                ' An unknown SuchArt leaves the statement empty, so only Stichwort, if given, is
                ' sent.
                Case Else
                    strSuchstring = ""
            End Select

            If Stichwort <> "" Then
                If strSuchstring <> "" Then
                    strSuchstring = strSuchstring & " " & Stichwort
                Else
                    strSuchstring = Stichwort
                End If

            End If

            ' A session from the login is required; without it the user is told and no request is
            ' sent.
            If SessionID <> "" Then
                qry.Kat = Katalog
                qry.Statement = strSuchstring
                par.Qry = qry

                gdo.View = "DIHA"
                gdo.From = 0
                ' Only Count is flagged as specified, so From is left out of the request while the
                ' count of 5 is sent.
                gdo.FromSpecified = False
                gdo.Count = 5
                gdo.CountSpecified = True
                gdo.HandleSpecified = False
                gdo.WebView = "S"
                gdo_arr(1) = gdo
                par.Data = gdo_arr

                par.SoapVersion = ApiVersion
                par.SoapSession = SessionID

                res = SoapClient.XkatCall(par)
                Libri_Titel_Suchen = res
            Else
                MsgBox("Kein gültiger Login - Suche nicht möglich")
                Libri_Titel_Suchen = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Libri_Titel_Suchen = Nothing
        End Try
    End Function

    Public Function getArtikelViaResult(ByVal ISBN As String) As clsBaseLiBraSArtikel
        ' This returns a fresh article, whose fields stay empty when the search found nothing,
        ' or Nothing when the search or taking over its data threw.
        objCurArtikel = New clsBaseLiBraSArtikel

        ' Overwrites the shared GefundeneTitel, so a result kept by StartISBNSearch is replaced by
        ' this call.
        GefundeneTitel = Libri_Titel_Suchen(ApiVersion, ISBN, "ISBN", "LIB_GESAMT", "")

        Try
            ' A Nothing response makes this line throw, which lands in the Catch below.
            If GefundeneTitel.Data(0).Count > 0 Then GefundeneDatenÜbernehmen(False)
        Catch ex As Exception
            objCurArtikel = Nothing
        End Try

        Return objCurArtikel
    End Function

    ''' <summary>
    ''' Returns the trimmed publisher name of the first hit and also writes it into Verlagsname; if
    ''' no article or only an empty name is found, it returns the empty string and leaves
    ''' Verlagsname untouched. The lookup replaces the current article and the stored search result.
    ''' </summary>
    Public Overrides Function getVerlagsname(ByVal ISBN As String, ByRef Verlagsname As String) As String
        Dim objArtikel As clsBaseLiBraSArtikel

        objArtikel = Me.getArtikelViaResult(ISBN)

        If Not IsNothing(objArtikel) Then
            If Trim(objArtikel.Verlag) <> "" Then
                Verlagsname = Trim(objArtikel.Verlag)

                Return Verlagsname
            End If
        End If
        getVerlagsname = ""
    End Function

    ''' <summary>
    ''' The parameters ApiVersion and BenutzerInfo hide the fields of the same name, and the
    ''' password is sent as its MD5 hex digest. Success means the response carried a non-empty
    ''' session ID, which is kept in SessionID for later searches.
    ''' </summary>
    Public Function LiBri_WebService_login(ByVal Benutzer As String, ByVal Passwort As String, ByVal ApiVersion As String, ByVal BenutzerInfo As String) As Boolean
        Dim param As New Libri.XkatCallParam
        Dim res As New Libri.XkatCallResponse
        Try

            param.SoapLogin = Benutzer
            param.SoapPwd = getMd5Hash(Passwort)
            param.SoapVersion = ApiVersion
            param.SoapInfo = BenutzerInfo

            res = SoapClient.XkatCall(param)

            Debug.Print(res.SoapVersion)

            SessionID = res.SoapSession

            'Anmeldung vorhanden ?
            If SessionID <> "" Then
                LiBri_WebService_login = True
            Else
                writeLog("Libri Login", "keine", "LiBri_WebService_login", "Libri: Keine SessionID, Login fehlerhaft?")
                LiBri_WebService_login = False
            End If

        Catch ex As Exception
            writeLog("Libri Login", "Exception", "LiBri_WebService_login", "Libri: " & ex.Message)
            MsgBox(ex.ToString)
            ' An exception during login also clears the last search result.
            GefundeneTitel = Nothing
            LiBri_WebService_login = False
        End Try
    End Function

    ''' <summary>
    ''' Sends a logout for the current session; SessionID keeps its value afterwards, and exceptions
    ''' from the call are not caught here.
    ''' </summary>
    Public Sub Libri_WebService_Logout(ByVal ApiVersion As String)
        Dim param As New Libri.XkatCallParam
        Dim res As New Libri.XkatCallResponse

        param.SoapLogout = True
        param.SoapSession = SessionID
        param.SoapVersion = ApiVersion
        res = SoapClient.XkatCall(param)
    End Sub

    Public Property Verkehrsnummer() As String
        Get
            Return strVerkehrsnummer
        End Get
        Set(ByVal Value As String)
            strVerkehrsnummer = Value
        End Set
    End Property

    Friend Overrides Sub GetVerlagsdaten(ByVal objAdr As clsLibraSBaseAdresse)
        ' objAdr is passed ByVal, so this assignment changes only the local reference and the
        ' caller's object stays as it was.
        objAdr = Nothing
    End Sub

    ''' <summary>
    ''' Copies the fields of GefundeneTitel into objCurArtikel, converting strings into numbers and
    ''' flags; both must be set before the call. Errors from CDbl or CBool are not caught here and
    ''' go to the caller, which for getArtikelViaResult means a Nothing result.
    ''' </summary>
    Friend Overrides Sub GefundeneDatenÜbernehmen(Optional ByVal MitBild As Boolean = False)
        objCurArtikel.EAN.Value = GetDatenFelder("ISBN")
        objCurArtikel.Autor = GetDatenFelder("Author")
        objCurArtikel.Einband = GetDatenFelder("Einband")
        ' The year alone is used only when no full date could be built.
        objCurArtikel.Erscheinung = GetDatenFelder("ErschDatum")

        If objCurArtikel.Erscheinung = "" Then
            objCurArtikel.Erscheinung = GetDatenFelder("ErschJahr")
        End If

        objCurArtikel.Meldeschlüssel = GetDatenFelder("Meldeschluessel")
        objCurArtikel.Auflage = GetDatenFelder("Auflage")

        ' GetDatenFelder returns "0" for a bad weight, so this CDbl receives numeric text.
        objCurArtikel.Gewicht = CDbl(GetDatenFelder("Gewicht"))
        objCurArtikel.LibriNr = GetDatenFelder("LibriNr")

        Dim strMWST_Type As String
        Dim strStaffel As String

        Dim strTemp As String
        Dim TypMWST As TypMWSTArt

        '--->BundleArtikel-Import
        Dim dblVK_Netto As Double
        Dim dblRabatt As Double
        Dim strVKN As String
        Dim objBundleArt As clsBundleArtikel
        Dim Bundleliste As LiBraSBiblio.Libri.XkatDocumentData()
        Dim CurPos As Integer
        Dim tmpOnix As String

        Dim strCode As String
        '<--BundleArtikel-Import

        strMWST_Type = GetDatenFelder("Mwst")

        ' Turns the numbers from GetDatenFelder into the stored tax type: 1 (from A1) becomes 2, 2
        ' (from A2) becomes 1, and 3 (from A0), an empty or an unknown code all become 1.
        If strMWST_Type = "1" Then
            strMWST_Type = "2"
        ElseIf strMWST_Type = "2" Then
            strMWST_Type = "1"
        Else
            strMWST_Type = "1"
        End If
        objCurArtikel.MWST = CByte(strMWST_Type)

        ' The price is divided by 100, e.g. "1995" becomes 19.95.
        objCurArtikel.VK = CDbl(GetDatenFelder("Preis")) / 100

        objCurArtikel.WKZ = GetDatenFelder("Währung")

        strStaffel = GetDatenFelder("Rabatt")

        strStaffel = GetDatenFelder("Rabatt")
        ' The discount is the rs05 value inside the staffel block divided by 100; the point is
        ' swapped for a comma before CDbl, which fits a culture with a decimal comma, so "12.5"
        ' gives 0.125. An unparsable value gives 0, while an empty rs05 leaves Rabatt unset.
        If strStaffel <> "" Then
            strVKN = ParseOnix(strStaffel, "<rs05>", "</rs05>")
            If strVKN <> "" Then
                Try
                    objCurArtikel.Rabatt = CDbl(strVKN.Replace(".", ",")) / 100
                Catch ex As Exception
                    objCurArtikel.Rabatt = 0
                End Try
            End If
        Else
            objCurArtikel.Rabatt = 0
        End If

        objCurArtikel.Warengruppe = GetDatenFelder("WarenGrp")
        objCurArtikel.WarGrIndex = GetDatenFelder("WarenGrpIndex")

        objCurArtikel.Verlag = GetDatenFelder("Verlag")
        objCurArtikel.Titel = GetDatenFelder("Titel")

        ' GetDatenFelder returns "true" or "false" for this field, which CBool converts.
        objCurArtikel.Preisbindung = CBool(GetDatenFelder("Preisbindung"))

        objCurArtikel.VerlagsVKN = GetDatenFelder("VerkehrsNr")

        objCurArtikel.VerlagTelefon = GetDatenFelder("VerlagTelefon")

        objCurArtikel.VerlagFax = GetDatenFelder("VerlagFax")
        objCurArtikel.VerlagEmail = GetDatenFelder("VerlagEmail")

        objCurArtikel.VerlagStrasse = GetDatenFelder("VerlagStrasse")
        objCurArtikel.VerlagOrt = GetDatenFelder("VerlagOrt")
        objCurArtikel.VerlagPLZ = GetDatenFelder("VerlagPLZ")

        objCurArtikel.Untertitel = GetDatenFelder("Untertitel")

        ' The picture import is optional and any error in it is swallowed so the text data stays
        ' imported; the file is named after the EAN inside getCoverPath.
        If MitBild Then
            Try
                Dim strPictureStringBase64 As String
                strPictureStringBase64 = ""
                strPictureStringBase64 = getBase64String(GefundeneTitel.Data(0).Titel(0).Annotationen.ToString)

                Base64ToImage_Libri(strPictureStringBase64, getCoverPath, objCurArtikel.EAN.Value)
            Catch ex As Exception

            End Try
        End If

        objCurArtikel.isBundleArtikel = CBool(GetDatenFelder("isBundleArtikel"))

        'Bundle auslesen
        If objCurArtikel.isBundleArtikel Then
            objCurArtikel.ContainedBundleArtikel = New clsBundleCollection

            tmpOnix = ""

            Bundleliste = GefundeneTitel.Data

            CurPos = 0
            tmpOnix = ParseOnix_Cut(Bundleliste(CurPos).Onix, "<bundledefinition>", "</bundledefinition>", "")

            If tmpOnix <> "" Then
                strTemp = ParseOnix_Cut(tmpOnix, "<bundleposition>", "</bundleposition>", "0")
                Do While strTemp <> ""
                    objBundleArt = New clsBundleArtikel

                    objBundleArt.ID = ParseOnix(strTemp, "<bp01>", "</bp01>")
                    objBundleArt.Artikelnummer = ParseOnix(strTemp, "<bp02>", "</bp02>")
                    objBundleArt.Titel = ParseOnix(strTemp, "<bp03>", "</bp03>")
                    objBundleArt.Anzahl = ParseOnix(strTemp, "<bp04>", "</bp04>")
                    objBundleArt.Zolltarifnummer = ParseOnix(strTemp, "<bp10>", "</bp10>")
                    objBundleArt.Einband = ParseOnix(strTemp, "<bp11>", "</bp11>")

                    ' Reset for each position so a missing value does not carry over from the
                    ' previous position.
                    dblVK_Netto = 0
                    dblRabatt = 0
                    TypMWST = TypMWSTArt.NichtDefiniert
                    strVKN = ""

                    Try
                        ' Prices come with a decimal point that is swapped for a comma before
                        ' CDbl; empty or unparsable values count as 0.
                        dblVK_Netto = CDbl(ParseOnix(strTemp, "<bp08>", "</bp08>").Replace(".", ","))
                    Catch ex As Exception
                        dblVK_Netto = 0
                    End Try

                    Try
                        dblRabatt = CDbl(ParseOnix(strTemp, "<bp09>", "</bp09>").Replace(".", ","))
                    Catch ex As Exception
                        dblRabatt = 0
                    End Try

                    strCode = ParseOnix(strTemp, "<bp05>", "</bp05>")
                    ' A0, A1 and A2 map to Ohne, Halb and Voll; any other code keeps
                    ' NichtDefiniert.
                    Select Case strCode
                        Case "A0"
                            TypMWST = TypMWSTArt.Ohne
                        Case "A1"
                            TypMWST = TypMWSTArt.Halb
                        Case "A2"
                            TypMWST = TypMWSTArt.Voll
                    End Select

                    strVKN = ParseOnix(strTemp, "<bp07>", "</bp07>")

                    ' A missing currency defaults to EUR.
                    If strVKN = "" Then strVKN = "EUR"

                    strCode = ParseOnix(strTemp, "<bp12>", "</bp12>")
                    ' Unknown service codes leave Leistungsart at its default.
                    Select Case strCode
                        Case "PHY"
                            objBundleArt.Leistungsart = BundleLeistungsArt.Warenlieferung
                        Case "GUT"
                            objBundleArt.Leistungsart = BundleLeistungsArt.Gutschein
                        Case "DIG"
                            objBundleArt.Leistungsart = BundleLeistungsArt.Dienstleitung
                    End Select

                    ' The stored price is net plus discount, e.g. bp08 "10.00" and bp09 "2.50"
                    ' give 12.5.
                    objBundleArt.Preise.AddArtikelPreis(New clsArtikelPreis(dblVK_Netto + dblRabatt, strVKN, CType(TypMWST, LiBraSBiblio.TypMWSTArt)))

                    objCurArtikel.ContainedBundleArtikel.Add(objBundleArt)

                    strTemp = ParseOnix_Cut(tmpOnix, "<bundleposition>", "</bundleposition>", "")
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first open logs in, and the count rises only if the login succeeded. Later calls
    ''' return True without checking the session, so the searches' nested opens share it.
    ''' </summary>
    Public Overrides Function OpenDatabase() As Boolean
        Dim lngLoginResult As Boolean
        If intOpenCount = 0 Then
            Try
                lngLoginResult = LiBri_WebService_login(WebLogin, WebPwd, Me.ApiVersion, Me.BenutzerInfo)

                If lngLoginResult = True Then
                    intOpenCount = intOpenCount + 1
                End If
                OpenDatabase = lngLoginResult
            Catch ex As Exception
                MsgBox(ex.ToString)
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    Public Overrides Sub CloseDatabase()
        ' The logout is sent when the open session is closed. A further close leaves the count at
        ' 0, so the next open logs in again.
        If intOpenCount = 1 Then
            Libri_WebService_Logout(Me.ApiVersion)
            intOpenCount = intOpenCount - 1
        End If
    End Sub

    ''' <summary>
    ''' Searches LIB_GESAMT by ISBN, resets SatzNr, and keeps the response in GefundeneTitel only
    ''' when the first Data element reports hits; with no hits the previous result stays in place. A
    ''' Nothing response throws inside the Try, which shows the error and clears GefundeneTitel.
    ''' </summary>
    Public Overrides Function StartISBNSearch(ByVal ISBN As String) As Boolean
        Dim res As New Libri.XkatCallResponse
        StartISBNSearch = False
        Try
            SatzNr = 0

            res = Libri_Titel_Suchen(Me.ApiVersion, ISBN, "ISBN", "LIB_GESAMT", "")

            If res.Data(0).Count > 0 Then
                StartISBNSearch = True

                GefundeneTitel = res
            Else
                StartISBNSearch = False
                Exit Function
            End If

        Catch ex As Exception
            MsgBox("StartISBNSearch : " & ex.ToString)
            GefundeneTitel = Nothing
            StartISBNSearch = False
        End Try
    End Function

    ''' <summary>
    ''' Advances SatzNr and returns False while more hits remain, or returns True at the last hit:
    ''' with Count 3, successive calls return False, False, True as SatzNr goes from 0 to 1 to 2.
    ''' GefundeneTitel must not be Nothing here.
    ''' </summary>
    Public Overrides Function EndISBNSearch(ByVal ISBN As String) As Boolean
        If GefundeneTitel.Data(0).Count > SatzNr + 1 Then
            EndISBNSearch = False
            SatzNr = SatzNr + 1
        Else
            EndISBNSearch = True
        End If
    End Function

    ''' <summary>
    ''' Decodes base64String, saves the image as JPEG at Speicherpfad &amp; ISBN &amp; ".jpg", and
    ''' returns that path if the file exists afterwards, otherwise the empty string. The path is
    ''' joined directly, so Speicherpfad needs its trailing separator. Invalid base64 text throws
    ''' before the Try and reaches the caller.
    ''' </summary>
    Function Base64ToImage_Libri(ByVal base64String As String, ByVal Speicherpfad As String, ByVal ISBN As String) As String
        ' Convert Base64 String to byte[]
        Base64ToImage_Libri = ""

        Dim strFilename As String
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream(imageBytes, 0, imageBytes.Length)

        strFilename = ""

        ' Convert byte[] to Image
        If Not base64String.Equals(String.Empty) Then
            Try
                strFilename = Speicherpfad & ISBN & ".jpg"

                ms.Write(imageBytes, 0, imageBytes.Length)
                Dim image As System.Drawing.Image = System.Drawing.Image.FromStream(ms, True)
                image.Save(strFilename, System.Drawing.Imaging.ImageFormat.Jpeg)
                image.Dispose()
            Catch ex As Exception
                Return ""
            End Try
        End If

        If System.IO.File.Exists(strFilename) Then
            Return strFilename
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' The comparison ignores case, so an upper-case hex digest matches the lower-case output of
    ''' getMd5Hash.
    ''' </summary>
    Public Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
        ' Hash the input. 
        Dim hashOfInput As String = getMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        Return If(0 = comparer.Compare(hashOfInput, hash), True, False)
    End Function

    ''' <summary>
    ''' Produces a 32-character lower-case hex MD5 digest; the input bytes come from
    ''' Encoding.Default, so non-ASCII text hashes according to that platform encoding.
    ''' </summary>
    Public Function getMd5Hash(ByVal input As String) As String
        ' Create a new Stringbuilder to collect the bytes and create a string.
        Dim sBuilder As New System.Text.StringBuilder()

        ' Convert the input string to a byte array and compute the hash. 
        Dim data As Byte() = System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        ' Loop through each byte of the hashed data and format each one as a hexadecimal string. 
        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next

        ' Return the hexadecimal string. 
        Return sBuilder.ToString()
    End Function

End Class
