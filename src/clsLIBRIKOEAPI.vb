' Looks up titles in the Libri catalogue through the Libri.Katalog SOAP client and copies fields
' of the first returned record into the inherited current article. OpenDatabase logs in by sending
' the user name and an MD5 hash of the password, and keeps the session ID that every search must
' send; CloseDatabase logs out again. Libri_Titel_Suchen runs a query and StartISBNSearch or
' getArtikelViaResult store its response in GefundeneTitel. GetDatenFelder then reads single
' fields from that response, mostly by cutting text between markers out of the ONIX string.
' GefundeneDatenÜbernehmen maps those fields onto objCurArtikel, including bundle positions and an
' optional cover image, so the order is login, then search, then field reads.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Globalization

Public Class clsLIBRIKOEAPI
    Inherits clsBaseLiBraSArtikelImport
    ''' <summary>
    ''' One client instance carries the login, search and logout calls.
    ''' </summary>
    Private SoapClient As New Libri.Katalog
    Private strVerkehrsnummer As String
    ''' <summary>
    ''' Set only by a login; Libri_Titel_Suchen refuses to search while it is empty, and an
    ''' unassigned Nothing also compares equal to "" in VB.
    ''' </summary>
    Private SessionID As String
    ''' <summary>
    ''' Moves only between 0 and 1 in OpenDatabase and CloseDatabase.
    ''' </summary>
    Private intOpenCount As Integer
    ''' <summary>
    ''' Index of the current record for EndISBNSearch; StartISBNSearch resets it to 0.
    ''' </summary>
    Private SatzNr As Integer
    ''' <summary>
    ''' ApiVersion and BenutzerInfo are passed into login, search and logout.
    ''' </summary>
    Private ApiVersion As String = "V1.1"
    Private BenutzerInfo As String = "LiBraSWWS"
    ''' <summary>
    ''' Last search response; every field read uses Data(0) of it, and if it is Nothing,
    ''' GetDatenFelder throws internally, shows the message and returns "".
    ''' </summary>
    Private GefundeneTitel As New Libri.XkatCallResponse
    ''' <summary>
    ''' Cleared at the start of every StartISBNSearch and set only when that search finds hits.
    ''' </summary>
    Private lastISBN As String = ""

    ''' <summary>
    ''' Returns the text between the first FindStr and the next EndString after it, run through
    ''' UmlauteErsetzen. Example: OnixStr "&lt;b003&gt;201905&lt;/b003&gt;", FindStr "&lt;b003&gt;",
    ''' EndString "&lt;/b003&gt;": the marker is at 1, the start moves to 7, the end is found at 13,
    ''' the length is 6, and the result is "201905".
    ''' </summary>
    Private Function ParseOnix(ByVal OnixStr As String, ByVal FindStr As String, Optional ByVal EndString As String = "<") As String
        'PreisStr = ParseOnix(Str3, "<j151>06</j151><j152>", "<")
        'VKVerb01 = ParseOnix(Str3, "<j145>", "</j145>")
        Dim InfoStr As String = ""
        Dim lng_InfoLen As Integer
        Dim lng_InfoStart As Integer
        Dim lng_InfoEnd As Integer
        Try
            ParseOnix = ""
            ' InStr is 1-based and gives 0 when not found, so a missing start or end marker leaves
            ' the result "".
            lng_InfoStart = InStr(OnixStr, FindStr)
            If lng_InfoStart > 0 Then
                lng_InfoStart = lng_InfoStart + Len(FindStr)
                ' The end search starts after the marker, so an end string that also occurs inside
                ' FindStr cannot match too early; the default "<" stops at the next tag.
                lng_InfoEnd = InStr(lng_InfoStart, OnixStr, EndString)
                If lng_InfoEnd > 0 Then
                    lng_InfoLen = lng_InfoEnd - lng_InfoStart
                    ParseOnix = Mid(OnixStr, lng_InfoStart, lng_InfoLen)
                End If
            End If
            InfoStr = UmlauteErsetzen(ParseOnix)
        Catch ex As Exception
            ' On any exception the text is shown in a message box and "" is returned.
            MsgBox(ex.ToString)
            InfoStr = ""
        End Try
        Return InfoStr
    End Function

    ''' <summary>
    ''' Maps a field name to a string from the first record of GefundeneTitel: ONIX fields go
    ''' through ParseOnix or ParseOnix_Cut, other fields come from the typed Titel(0).Info. Unknown
    ''' names give "", and any exception, such as a missing record, shows a message box and gives
    ''' "".
    ''' </summary>
    Public Function GetDatenFelder(ByVal FeldName As String) As String
        GetDatenFelder = ""
        Dim GefundenerInhalt As String = ""
        Try
            Select Case FeldName
                Case "Author"
                    ' Matches only a contributor block with sequence 1 and role A01 in exactly
                    ' this tag order.
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<contributor><b034>1</b034><b035>A01</b035><b340>1</b340><b037>", "</b037>")
                Case "ISBN"
                    ' GefundeneDatenÜbernehmen calls this field repeatedly and stops as soon as it
                    ' returns "" or "0".
                    GefundenerInhalt = ParseOnix_Cut(GefundeneTitel.Data(0).Onix, "03</b221><b244>", "</b244>", "0")
                Case "LibriNr"
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "02</b221><b244>", "</b244>")
                Case "Einband"
                    GefundenerInhalt = GefundeneTitel.Data(0).Titel(0).Info.Einb
                Case "Titel"
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<title><b202>01</b202><b203>", "</b203>")
                Case "Währung"
                    GefundenerInhalt = GefundeneTitel.Data(0).Titel(0).Info.PluC
                Case "Preis"
                    GefundenerInhalt = GefundeneTitel.Data(0).Titel(0).Info.Plu
                Case "Preisbindung"
                    'buchpreisbindung oder produktbindung 
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<price><j148>", "</j148>")
                    ' "02" or "04" gives "true"; any other code, including a missing one, gives
                    ' "false", so the caller's CBool always gets a parsable value.
                    Select Case GefundenerInhalt
                        Case "02", "04"
                            GefundenerInhalt = "true"
                        Case Else
                            GefundenerInhalt = "false"
                    End Select
                Case "Mwst"
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "mwst><mw01>DE</mw01><mw02>", "</mw02>")
                    ' A0 becomes 3, A1 becomes 1 and A2 becomes 2, stored as strings; other codes
                    ' pass through unchanged, and a missing tag stays "".
                    Select Case GefundenerInhalt
                        Case "A0"
                            GefundenerInhalt = 3
                        Case "A1"
                            GefundenerInhalt = 1
                        Case "A2"
                            GefundenerInhalt = 2
                    End Select
                Case "Rabatt"
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<staffel>", "</staffel>")
                    ' A staffel of "0" counts as no discount; otherwise the whole staffel block is
                    ' returned for the caller to parse.
                    If GefundenerInhalt = "0" Then GefundenerInhalt = ""
                Case "Verlag"
                    GefundenerInhalt = UmlauteErsetzen(GefundeneTitel.Data(0).Titel(0).Info.Vlg)
                Case "ErschJahr"
                    ' Takes b003 first and falls back to b020.
                    GefundenerInhalt = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b003>", "</b003>"), "")
                    If nz(GefundenerInhalt, "") = "" Then GefundenerInhalt = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b020>", "</b020>"), "")
                    Try
                        Dim ErschDat As Date
                        'übergebe Datum im Format "JJJJMM" --> Ausgabe Jahr
                        ErschDat = Date.ParseExact(GefundenerInhalt, "yyyyMM", CultureInfo.InvariantCulture)
                        GefundenerInhalt = ErschDat.Year
                    Catch ex As Exception
                        GefundenerInhalt = ""
                    End Try
                Case "ErschDatum"
                    ' Takes b362 first, then b003, then b020.
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<b362>", "</b362>")
                    If GefundenerInhalt = "" Then GefundenerInhalt = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b003>", "</b003>"), "")
                    If nz(GefundenerInhalt, "") = "" Then GefundenerInhalt = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<b020>", "</b020>"), "")
                    Try
                        ' Six digits "201905" give "5.2019" and eight digits "20190515" give
                        ' "15.5.2019", with unpadded day and month; values of any other length
                        ' pass through unchanged.
                        If Len(GefundenerInhalt) = 6 Then
                            '"JJJJMM"
                            'übergebe Datum im Format "JJJJMM" --> Ausgabe Monat
                            Dim ErschDat As Date = Date.ParseExact(GefundenerInhalt, "yyyyMM", CultureInfo.InvariantCulture)
                            GefundenerInhalt = ErschDat.Month & "." & Date.ParseExact(GefundenerInhalt, "yyyyMM", CultureInfo.InvariantCulture).Year
                        ElseIf Len(GefundenerInhalt) = 8 Then
                            'übergebe Datum im Format "JJJJMMTT" --> Ausgabe Datum
                            Dim ErschDat As Date = Date.ParseExact(GefundenerInhalt, "yyyyMMdd", CultureInfo.InvariantCulture)
                            GefundenerInhalt = ErschDat.Day & "." & Date.ParseExact(GefundenerInhalt, "yyyyMMdd", CultureInfo.InvariantCulture).Month & "." & Date.ParseExact(GefundenerInhalt, "yyyyMMdd", CultureInfo.InvariantCulture).Year
                        End If
                    Catch ex As Exception
                        GefundenerInhalt = ""
                    End Try
                Case "WarenGrp"
                    ' The first character of Wgr is the index and characters 2 to 4 are the group,
                    ' so "1120" gives group "120" and index "1".
                    GefundenerInhalt = Mid(Me.GefundeneTitel.Data(0).Titel(0).Info.Wgr, 2, 3)
                Case "WarenGrpIndex"
                    GefundenerInhalt = Left(Me.GefundeneTitel.Data(0).Titel(0).Info.Wgr, 1)
                Case "Gewicht"
                    ' Takes the measure block of type 08, then its c094 value.
                    Dim Measure As String = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<measure><c093>08</c093>", "</measure>"), "")
                    GefundenerInhalt = ParseOnix(Measure, "<c094>", "</c094>")
                    Try
                        ' CDbl parses under the current culture; an empty or non-numeric value
                        ' gives "0".
                        GefundenerInhalt = CDbl(GefundenerInhalt).ToString
                    Catch ex As Exception
                        GefundenerInhalt = "0"
                    End Try
                Case "Untertitel"
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<b029>", "</b029>")
                Case "Meldeschluessel"
                    GefundenerInhalt = nz(ParseOnix(GefundeneTitel.Data(0).Onix, "<ms02>", "</ms02>"), "")
                Case "Auflage"
                    Dim tmpStr As String
                    tmpStr = ParseOnix(GefundeneTitel.Data(0).Onix, "<b057>", "</b057>")
                    ' b057 and b058 are joined without a separator, so "2" and "A" give "2A";
                    ' either one alone is returned as it is.
                    If tmpStr <> "" Then GefundenerInhalt = tmpStr
                    tmpStr = ParseOnix(GefundeneTitel.Data(0).Onix, "<b058>", "</b058>")
                    If tmpStr <> "" Then
                        If GefundenerInhalt = "" Then
                            GefundenerInhalt = tmpStr
                        Else
                            GefundenerInhalt = GefundenerInhalt & tmpStr
                        End If
                    End If
                Case "isBundleArtikel"
                    'bundle
                    GefundenerInhalt = ParseOnix(GefundeneTitel.Data(0).Onix, "<productclassification><b274>07</b274><b275>", "</b275>")
                    ' The classification value of type 07 is compared case-insensitively with
                    ' "BUNDLE", and the caller converts the "1" or "0" to a Boolean.
                    If UCase(GefundenerInhalt) = "BUNDLE" Then
                        GefundenerInhalt = "1"
                    Else
                        GefundenerInhalt = "0"
                    End If

                Case Else
                    GefundenerInhalt = ""
            End Select
            Return GefundenerInhalt
        Catch ex As Exception
            MsgBox(ex.ToString)
            GetDatenFelder = ""
        End Try
    End Function
    ''' <summary>
    ''' Starts from a new empty article and searches LIB_GESAMT by ISBN, which replaces
    ''' GefundeneTitel even when nothing is found. Fields are copied only when the first data block
    ''' reports hits. Any exception, including a Nothing response when no session exists, is
    ''' swallowed, and the empty article is returned.
    ''' </summary>
    Public Function getArtikelViaResult(ByVal ISBN As String) As clsBaseLiBraSArtikel
        objCurArtikel = New clsBaseLiBraSArtikel
        GefundeneTitel = Libri_Titel_Suchen(ApiVersion, ISBN, "ISBN", "LIB_GESAMT", "")
        Try
            If GefundeneTitel.Data(0).Count > 0 Then
                GefundeneDatenÜbernehmen()
            End If
        Catch ex As Exception

        End Try

        Return objCurArtikel
    End Function
    ''' <summary>
    ''' Returns the trimmed publisher and also writes it into Verlagsname; otherwise it returns ""
    ''' and leaves Verlagsname unchanged.
    ''' </summary>
    Public Overrides Function getVerlagsname(ByVal ISBN As String, ByRef Verlagsname As String) As String
        Dim Artikel As clsBaseLiBraSArtikel
        Artikel = Me.getArtikelViaResult(ISBN)
        If Not Artikel Is Nothing Then
            If Trim(Artikel.Verlag) <> "" Then
                Verlagsname = Trim(Artikel.Verlag)
                Return Verlagsname
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Builds the query statement from SuchArt. For example, ISBN "9783923805588" gives
    ''' "(NR:9783923805588)", and an added Stichwort "(ST:97)" gives "(NR:9783923805588) (ST:97)".
    ''' The AU, VL and ST prefixes carry a space after the colon, NR does not, and an unknown
    ''' SuchArt sends the Stichwort alone.
    ''' </summary>
    Public Function Libri_Titel_Suchen(ByVal ApiVersion As String, ByVal SuchBegriff As String, ByVal SuchArt As String, ByVal Katalog As String, Optional ByVal Stichwort As String = "") As Libri.XkatCallResponse

        '  bsp stichwort test: (AU:Qualle) (VL:Links & Goose) 134114870 (NR:9783923805588) (SSO:CZ) (ST:97) (FS:GL)
        'SuchArt = Author, Verlag ,
        Dim CallParameter As New Libri.XkatCallParam
        Dim Query As Libri.XkatQuery
        Dim CallResponse As New Libri.XkatCallResponse
        Query = New Libri.XkatQuery
        Dim GetDat As New Libri.XkatGetData
        Dim GetDatFeld(1) As Libri.XkatGetData
        Try
            Dim StichWortQuery As String
            Select Case SuchArt
                Case "Author"
                    StichWortQuery = "(AU: " & SuchBegriff & ")"
                Case "Verlag"
                    StichWortQuery = "(VL: " & SuchBegriff & ")"
                Case "ISBN"
                    StichWortQuery = "(NR:" & SuchBegriff & ")"
                Case "Stichwort"
                    StichWortQuery = "(ST: " & SuchBegriff & ")"
                Case Else
                    StichWortQuery = ""
            End Select
            If Stichwort <> "" Then
                If StichWortQuery <> "" Then
                    StichWortQuery = StichWortQuery & " " & Stichwort
                Else
                    StichWortQuery = Stichwort
                End If
            End If
            ' Returning Nothing here makes callers that read .Data throw; getArtikelViaResult and
            ' StartISBNSearch catch that.
            If SessionID = "" Then
                MsgBox("Kein gültiger Login - Suche nicht möglich")
                Return Nothing
            End If

            Query.Kat = Katalog 'Hier Katlaog wählen
            Query.Statement = StichWortQuery 'S ICHTIG FÜR ZEITSCHRIFTENSUCHE

            CallParameter.Qry = Query

            GetDat.View = "DIHA" 'Detalis für ein oder mehrere Tietel (kurz, mittel und ganz lang)
            '04.11.2016 in LIBRISNR wird leer mitgegeben, wenn auch mit VIEW = DILN
            GetDat.From = 0



            ' The xxxSpecified flags tell the XML serializer whether to send the matching value:
            ' From is left out, while Count is sent.
            GetDat.FromSpecified = False
            GetDat.Count = 5 ' Ins Objekt ein Zahl maximal 5 mit CountSpecified=True setzen (Anzahl wird ermittelt)
            GetDat.CountSpecified = True

            GetDat.HandleSpecified = False ' Wird für weesnlckrohnungen gebraucht
            GetDat.WebView = "S"
            GetDatFeld(1) = GetDat

            CallParameter.Data = GetDatFeld
            CallParameter.SoapVersion = ApiVersion
            CallParameter.SoapSession = SessionID
            ' A single SOAP call; any exception is shown and Nothing is returned.
            CallResponse = SoapClient.XkatCall(CallParameter)
            Return CallResponse
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends only the credentials and no session, and counts the login as successful when the
    ''' response carries a non-empty session ID. Both failure paths write a log entry, and the
    ''' exception path also clears GefundeneTitel.
    ''' </summary>
    Public Function KOE_WebService_login(ByVal Benutzer As String, ByVal Passwort As String, ByVal ApiVersion As String, ByVal BenutzerInfo As String) As Boolean
        Dim CallParameter As New Libri.XkatCallParam
        Dim CallResponse As New Libri.XkatCallResponse
        Try
            'Parameter aufbauen
            CallParameter.SoapLogin = Benutzer
            ' The service receives the 32-character lowercase hex MD5 of the password, not the
            ' plain text.
            CallParameter.SoapPwd = getMd5Hash(Passwort)
            CallParameter.SoapVersion = ApiVersion
            CallParameter.SoapInfo = BenutzerInfo
            CallResponse = SoapClient.XkatCall(CallParameter)
            SessionID = CallResponse.SoapSession
            If SessionID <> "" Then
                Return True
            Else
                writeLog("KOE Login", "keine", "KOE_WebService_login", "KOE: Keine SessionID, Login fehlerhaft?")
                Return False
            End If
        Catch ex As Exception
            writeLog("KOE Login", "Exception", "KOE_WebService_login", "KOE: " & ex.Message)
            MsgBox(ex.ToString)
            GefundeneTitel = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends the current SessionID with the logout flag. There is no Try here, so exceptions reach
    ''' CloseDatabase's caller.
    ''' </summary>
    Public Sub Libri_WebService_Logout(ByVal ApiVersion As String)
        Dim CallParameter As New Libri.XkatCallParam
        Dim CallResponse As New Libri.XkatCallResponse
        CallParameter.SoapLogout = True
        CallParameter.SoapSession = SessionID
        CallParameter.SoapVersion = ApiVersion
        SoapClient.XkatCall(CallParameter)
    End Sub

    Public Property Verkehrsnummer() As String
        Get
            Verkehrsnummer = strVerkehrsnummer
        End Get
        Set(ByVal Value As String)
            strVerkehrsnummer = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing to a ByVal parameter changes only the local reference, so the caller's
    ''' address object is left as it was.
    ''' </summary>
    Friend Overrides Sub GetVerlagsdaten(ByVal objAdr As clsLibraSBaseAdresse)
        objAdr = Nothing
    End Sub

    ''' <summary>
    ''' Needs a filled GefundeneTitel and an existing objCurArtikel, as getArtikelViaResult
    ''' provides. Every field is read from the first record through GetDatenFelder.
    ''' </summary>
    Friend Overrides Sub GefundeneDatenÜbernehmen(Optional ByVal MitBild As Boolean = False)
        objCurArtikel.EAN.Value = GetDatenFelder("ISBN")
        ' Adds up to four ISBN values through AddEAN; setting i to 5 makes the loop end after
        ' Next, when i becomes 6.
        For i = 0 To 3
            Dim isbnNRTemp As String = GetDatenFelder("ISBN")

            If isbnNRTemp <> "" AndAlso isbnNRTemp <> "0" Then
                'Spitze ich im Moment nur für EAN
                objCurArtikel.AddEAN(isbnNRTemp)
            Else
                i = 5
            End If

        Next
        objCurArtikel.Autor = GetDatenFelder("Author")
        objCurArtikel.Erscheinung = GetDatenFelder("ErschDatum")
        If objCurArtikel.Erscheinung = "" Then objCurArtikel.Erscheinung = GetDatenFelder("ErschJahr")
        objCurArtikel.Meldeschlüssel = GetDatenFelder("Meldeschluessel")
        objCurArtikel.Einband = GetDatenFelder("Einband")
        objCurArtikel.Auflage = GetDatenFelder("Auflage")
        objCurArtikel.Gewicht = GetDatenFelder("Gewicht")
        objCurArtikel.LibriNr = GetDatenFelder("LibriNr")
        Dim strMWST_Type As String = GetDatenFelder("Mwst")
        'Umstellung - Änderung javascript 'LiBraSNeu'
        If strMWST_Type = "1" Then
            strMWST_Type = "2"
        ElseIf strMWST_Type = "2" Then
            strMWST_Type = "1"
        Else
            strMWST_Type = "1"
        End If
        objCurArtikel.MWST = CByte(strMWST_Type)
        ' Plu is converted implicitly and divided by 100, so "1999" gives 19.99.
        objCurArtikel.VK = GetDatenFelder("Preis") / 100
        Dim tmpStr As String
        tmpStr = GetDatenFelder("Rabatt")
        Dim GefRabatt As String = GetDatenFelder("Rabatt")
        If tmpStr <> "" Then
            'Rabatt
            Dim RabTmp As String = ParseOnix(GefRabatt, "<rs05>", "</rs05>")
            If RabTmp <> "" Then
                Try
                    ' The dot becomes a comma before CDbl, so this expects a culture with a comma
                    ' decimal separator: "25.5" gives 25.5, which is stored as 0.255.
                    objCurArtikel.Rabatt = CDbl(RabTmp.Replace(".", ",")) / 100
                Catch ex As Exception
                    objCurArtikel.Rabatt = 0
                End Try
            End If
        Else
            objCurArtikel.Rabatt = 0
        End If
        objCurArtikel.WKZ = GetDatenFelder("Währung")
        objCurArtikel.Warengruppe = GetDatenFelder("WarenGrp")
        objCurArtikel.WarGrIndex = GetDatenFelder("WarenGrpIndex")
        objCurArtikel.Verlag = GetDatenFelder("Verlag")
        objCurArtikel.Titel = GetDatenFelder("Titel")
        ' GetDatenFelder returns only "true" or "false" here, so CBool does not fail.
        objCurArtikel.Preisbindung = CBool(GetDatenFelder("Preisbindung"))
        objCurArtikel.Untertitel = GetDatenFelder("Untertitel")
        If MitBild Then
            Dim PictureBase64 As String
            Try
                'f12 mit Bilder
                PictureBase64 = ""
                ' The Annotationen text is base64-encoded by getBase64String, then decoded and
                ' saved as getCoverPath & EAN & ".jpg"; any error is ignored and no image is
                ' saved.
                PictureBase64 = getBase64String(GefundeneTitel.Data(0).Titel(0).Annotationen.ToString)
                Base64ToImage_Libri(PictureBase64, getCoverPath, objCurArtikel.EAN.Value)
            Catch ex As Exception
            End Try
        End If
        objCurArtikel.isBundleArtikel = GetDatenFelder("isBundleArtikel")
        ' The "1" or "0" from GetDatenFelder is converted implicitly to a Boolean.
        If objCurArtikel.isBundleArtikel Then
            objCurArtikel.ContainedBundleArtikel = New clsBundleCollection
            Dim PosFelder As String = ""
            ' Positions are taken from the bundle definition block one after another with
            ' ParseOnix_Cut, and the loop runs until it returns "".
            PosFelder = ParseOnix_Cut(GefundeneTitel.Data(0).Onix, "<bundledefinition>", "</bundledefinition>", "")
            If PosFelder <> "" Then
                Dim Pos As String
                Pos = ParseOnix_Cut(PosFelder, "<bundleposition>", "</bundleposition>", "0")
                While Pos <> ""
                    'neue Position hinzufügen
                    Dim tmpBundleArtikel As New clsBundleArtikel
                    'Felder füllen
                    tmpBundleArtikel.ID = ParseOnix(Pos, "<bp01>", "</bp01>")
                    tmpBundleArtikel.Artikelnummer = ParseOnix(Pos, "<bp02>", "</bp02>")
                    tmpBundleArtikel.Titel = ParseOnix(Pos, "<bp03>", "</bp03>")
                    tmpBundleArtikel.Anzahl = ParseOnix(Pos, "<bp04>", "</bp04>")
                    tmpBundleArtikel.Zolltarifnummer = ParseOnix(Pos, "<bp10>", "</bp10>")
                    tmpBundleArtikel.Einband = ParseOnix(Pos, "<bp11>", "</bp11>")
                    Dim Einzelpreis As Double = 0
                    Dim NachKoeAnteil As Double = 0
                    Dim tmpMWST As TypMWSTArt = TypMWSTArt.NichtDefiniert
                    Dim tmpWKZ As String = ""
                    Try
                        ' A missing or unparsable bp08 or bp09 counts as 0. Both values use the
                        ' comma-culture conversion, and their sum becomes the position price, so
                        ' "9.99" plus "1.00" gives 10.99.
                        Einzelpreis = CDbl(ParseOnix(Pos, "<bp08>", "</bp08>").Replace(".", ","))
                    Catch ex As Exception
                        Einzelpreis = 0
                    End Try
                    Try
                        NachKoeAnteil = CDbl(ParseOnix(Pos, "<bp09>", "</bp09>").Replace(".", ","))
                    Catch ex As Exception
                        NachKoeAnteil = 0
                    End Try

                    Dim tmpSt As String = ParseOnix(Pos, "<bp05>", "</bp05>")
                    ' A0 maps to Ohne, A1 to Halb and A2 to Voll; any other code leaves
                    ' NichtDefiniert.
                    If tmpSt = "A0" Then
                        tmpMWST = TypMWSTArt.Ohne
                    ElseIf tmpSt = "A1" Then
                        tmpMWST = TypMWSTArt.Halb
                    ElseIf tmpSt = "A2" Then
                        tmpMWST = TypMWSTArt.Voll
                    End If

                    tmpWKZ = ParseOnix(Pos, "<bp07>", "</bp07>")
                    ' Positions without a currency are priced in EUR.
                    If tmpWKZ = "" Then tmpWKZ = "EUR"


                    tmpSt = ParseOnix(Pos, "<bp12>", "</bp12>") ' --> Leistungsart: Warenlieferung,Gutschein, Dienstleistung
                    ' PHY, GUT and DIG are recognised; any other code leaves Leistungsart at its
                    ' default.
                    If tmpSt = "PHY" Then
                        tmpBundleArtikel.Leistungsart = BundleLeistungsArt.Warenlieferung
                    ElseIf tmpSt = "GUT" Then
                        tmpBundleArtikel.Leistungsart = BundleLeistungsArt.Gutschein
                    ElseIf tmpSt = "DIG" Then
                        tmpBundleArtikel.Leistungsart = BundleLeistungsArt.Dienstleitung
                    End If

                    'an das Bundle den Preis zuweisen
                    tmpBundleArtikel.Preise.AddArtikelPreis(New clsArtikelPreis(Einzelpreis + NachKoeAnteil, tmpWKZ, tmpMWST))

                    'new position anfügen
                    objCurArtikel.ContainedBundleArtikel.Add(tmpBundleArtikel)

                    'neue position parsen
                    Pos = ParseOnix_Cut(PosFelder, "<bundleposition>", "</bundleposition>", "")
                End While
            End If

        End If
    End Sub

    Public Overrides Function OpenDatabase() As Boolean
        ' Only the first open logs in; later opens return True without contacting the service, so
        ' the searches' nested opens share the session. If the login fails, the count stays 0, so
        ' the next open tries again.
        If intOpenCount = 0 Then
            Try
                ' WebLogin and WebPwd come from the base class. Exceptions inside the login are
                ' caught there, so a False result is the usual failure path.
                OpenDatabase = KOE_WebService_login(WebLogin, WebPwd, ApiVersion, BenutzerInfo)
                If OpenDatabase = True Then ' KOE_WebService_login == false -> Exception occured
                    intOpenCount = intOpenCount + 1
                End If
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
            Libri_WebService_Logout(ApiVersion)
            intOpenCount = intOpenCount - 1
        End If
    End Sub
    ''' <summary>
    ''' Resets SatzNr and replaces GefundeneTitel only when the search has hits; with no hits the
    ''' previous response stays, and an exception sets it to Nothing.
    ''' </summary>
    Public Overrides Function StartISBNSearch(ByVal ISBN As String) As Boolean
        lastISBN = ""
        Dim CallResponse As New Libri.XkatCallResponse
        StartISBNSearch = False
        Try
            SatzNr = 0
            CallResponse = Libri_Titel_Suchen(ApiVersion, ISBN, "ISBN", "LIB_GESAMT", "")
            If CallResponse.Data(0).Count > 0 Then
                StartISBNSearch = True
                GefundeneTitel = CallResponse
                lastISBN = ISBN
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

    Public Overrides Function EndISBNSearch(ByVal ISBN As String) As Boolean
        ' Moves SatzNr forward while further records remain. With a count of 3, SatzNr 0 and 1
        ' return False and advance, and at 2 the method returns True.
        If GefundeneTitel.Data(0).Count > SatzNr + 1 Then
            EndISBNSearch = False
            SatzNr = SatzNr + 1
        Else
            EndISBNSearch = True
        End If
    End Function

    ''' <summary>
    ''' Decodes the base64 text and saves it as a JPEG named Speicherpfad &amp; ISBN &amp; ".jpg".
    ''' Any error while saving gives "".
    ''' </summary>
    Public Function Base64ToImage_Libri(ByVal base64String As String, ByVal Speicherpfad As String, ByVal ISBN As String) As String
        Dim bytes As Byte() = Convert.FromBase64String(base64String)
        Dim ms As New MemoryStream(bytes, 0, bytes.Length)
        Dim imgName As String = ""

        If Not base64String.Equals(String.Empty) Then
            Try
                imgName = Speicherpfad & ISBN & ".jpg"
                ms.Write(bytes, 0, bytes.Length)

                Dim img As Image = Image.FromStream(ms, True)
                img.Save(imgName, System.Drawing.Imaging.ImageFormat.Jpeg)
                img.Dispose()

            Catch ex As Exception
                Return ""
            End Try
        End If

        ' Returns the file name only if the file exists afterwards; with an empty input imgName
        ' stays "", so the result is "".
        If (System.IO.File.Exists(imgName)) Then
            Return imgName
        End If

        Return ""
    End Function

    'Verifies a hash against a string.
    Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
        ' Hash the input.
        Dim hashOfInput As String = getMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' OrdinalIgnoreCase lets an uppercase hex hash match the lowercase output of getMd5Hash.
        If 0 = comparer.Compare(hashOfInput, hash) Then
            Return True
        Else
            Return False
        End If
    End Function 'VerifyMd5Hash
    'Hashes an input string using MD5.
    Function getMd5Hash(ByVal input As String) As String

        ' Create a new instance of the MD5 object.
        Dim md5Hasher As MD5 = MD5.Create()

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New StringBuilder

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        ' "x2" writes each byte as two lowercase hex digits, so the 16-byte MD5 gives 32
        ' characters. Encoding.Default means non-ASCII input is hashed with the system code page.
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()

    End Function 'getMd5Hash
End Class
