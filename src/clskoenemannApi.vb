' Looks up book titles in a remote web service and copies the fields of the found record into the
' current article. OpenDatabase logs in once and keeps the session key. Könemann_Titel_Suchen
' sends that key with each search. StartISBNSearch stores the returned XML text in GefundeneTitel,
' and GetDatenFelder cuts single tag values out of it through ParseOnix. GefundeneDatenÜbernehmen
' then maps those values onto objCurArtikel. Callers open before searching and search before
' taking over data, since every field reads the last stored result.
Imports LiBraSBiblio.EZString

Public Class clskönemannApi
    Inherits clsBaseLiBraSArtikelImport
    Private strVerkehrsnummer As String
    ''' <summary>
    ''' Session key from the login in OpenDatabase, sent with every search; it is empty after a
    ''' failed login.
    ''' </summary>
    Private SessionID As String
    ''' <summary>
    ''' Count of open sessions; OpenDatabase raises it from 0 to 1 and CloseDatabase lowers it back
    ''' to 0.
    ''' </summary>
    Private intOpenCount As Integer
    ''' <summary>
    ''' Position of the current hit; StartISBNSearch resets it and EndISBNSearch advances it.
    ''' </summary>
    Private SatzNr As Integer
    ''' <summary>
    ''' Raw XML text of the last successful search, from which each field value is cut.
    ''' </summary>
    Private GefundeneTitel As String
    Private AnzahlGefunden As Integer

    ''' <summary>
    ''' Maps a field name to the text between its tags in GefundeneTitel; an unknown name gives an
    ''' empty string.
    ''' </summary>
    Public Overloads Function GetDatenFelder(ByVal FeldName As String) As String

        Dim TmpStr As String = ""
        Dim GefundenerWert As String = ""
        Select Case FeldName
            Case "KNONR"
                GefundenerWert = ParseOnix(GefundeneTitel, "<kvnr>", "</kvnr>")
            Case "KoeNr"
                GefundenerWert = ParseOnix(GefundeneTitel, "<koenr>", "</koenr>")
            Case "Gewicht"
                GefundenerWert = ParseOnix(GefundeneTitel, "<gw>", "</gw>")
                ' A missing or non-numeric weight becomes "0", so the article always gets a
                ' number.
                If IsNumeric(GefundenerWert) = False Then GefundenerWert = "0"
            Case "Author"
                GefundenerWert = ParseOnix(GefundeneTitel, "<au>", "</au>")
            Case "ISBN"
                'ean<isbn>9783410229329</isbn>
                GefundenerWert = ParseOnix(GefundeneTitel, "<isbn>", "</isbn>")
            Case "EAN"
                GefundenerWert = ParseOnix(GefundeneTitel, "<ean>", "</ean>")
            Case "Titel"
                GefundenerWert = ParseOnix(GefundeneTitel, "<ti>", "</ti>")
            Case "Untertitel"
                GefundenerWert = ParseOnix(GefundeneTitel, "<ut>", "</ut>")
            Case "Einband"
                GefundenerWert = ParseOnix(GefundeneTitel, "<txtkurz>", "</txtkurz>")
            Case "Auflage"
                GefundenerWert = ParseOnix(GefundeneTitel, "<a>", "</a>")
            Case "PreisBindung"
                GefundenerWert = ParseOnix(GefundeneTitel, "<pb>", "</pb>")
            Case "Preis"
                GefundenerWert = ParseOnix(GefundeneTitel, "<pr>", "</pr>")

            Case "Mwst"
                GefundenerWert = Nz(ParseOnix(GefundeneTitel, "<st>", "</st>"), 2)
                ' Maps the rate in the feed to the article's VAT code: a missing rate and the full
                ' rate give 1 and the half rate gives 2. A rate matching neither shows a message
                ' and keeps the raw value.
                If GefundenerWert = "" Then
                    GefundenerWert = 1
                ElseIf GlobalVar.GetMwstFaktor("voll", False) - Convert.ToDouble(GefundenerWert) = 0 Then
                    GefundenerWert = 1
                ElseIf GlobalVar.GetMwstFaktor("halb", False) - Convert.ToDouble(GefundenerWert) = 0 Then
                    GefundenerWert = 2
                Else
                    MsgBox("Fehler in der KönemannApi. Bitte  DORDEREL - LiBraS die ISBN mitteilen")
                End If
            Case "Währung"
                GefundenerWert = ParseOnix(GefundeneTitel, "<w>", "</w>")
            Case "Verlag"
                GefundenerWert = ParseOnix(GefundeneTitel, "<name>", "</name>")
            Case "ErschJahr"
                'ej<m>0</m><j>2011</j>
                GefundenerWert = ParseOnix(GefundeneTitel, "<m>", "</m>") & "." & ParseOnix(GefundeneTitel, "<j>", "</j>")
            Case "WarenGrp"
                'wg<wg>1022</wg>
                GefundenerWert = Mid(ParseOnix(GefundeneTitel, "<wg>", "</wg>"), 2, 3)

            Case "Bestand"
                'menge<menge>1</menge><nez> </nez><obsw> </obsw><obsz> </obsz><meingef></meingef>
                GefundenerWert = ParseOnix(GefundeneTitel, "<menge>", "</menge>")
            Case "WarenGrpIndex"
                'wg<wg>1022</wg>
                GefundenerWert = Mid(ParseOnix(GefundeneTitel, "<wg>", "</wg>"), 1, 1)

            Case "Cover"
                'bild<url>cover/9783410.23670.jpg</url>
                GefundenerWert = ParseOnix(GefundeneTitel, "<url>", "</url>")
        End Select

        GetDatenFelder = GefundenerWert

    End Function

    ''' <summary>
    ''' Returns the text after the first FindStr up to the next EndString, then passes it through
    ''' modString.UmlauteErsetzen. It reads only the first match, and gives an empty string if
    ''' either tag is missing. For example, "&lt;ti&gt;Faust&lt;/ti&gt;" with "&lt;ti&gt;" and
    ''' "&lt;/ti&gt;" cuts out "Faust" before that call.
    ''' </summary>
    Private Function ParseOnix(ByVal OnixStr As String, ByVal FindStr As String, Optional ByVal EndString As String = "<") As String

        Dim TmpStr As String
        Dim TmpLen As Integer
        Dim TmpPos1 As Integer
        Dim TmpPos2 As Integer
        Dim Erg As String = ""

        Try
            TmpStr = ""
            TmpPos1 = InStr(OnixStr, FindStr)
            If TmpPos1 > 0 Then
                TmpPos1 = TmpPos1 + Len(FindStr)
                ' The end search starts behind the start tag, so an end tag earlier in the string
                ' is not matched.
                TmpPos2 = InStr(TmpPos1, OnixStr, EndString)
                If TmpPos2 > 0 Then
                    TmpLen = TmpPos2 - TmpPos1
                    TmpStr = Mid(OnixStr, TmpPos1, TmpLen)
                End If
            End If
            Erg = modString.UmlauteErsetzen(TmpStr)
        Catch ex As Exception
            MsgBox(ex.ToString())
            Erg = ""
        End Try
        ParseOnix = Erg
    End Function


    'Hierzu muss eine verbindung ins Internet stehen
    Public Function Könemann_Titel_Suchen(ByVal SuchBegriff As String, ByVal SuchArt As String) As String
        Dim result As String
        Dim mynummer As Short
        Dim mybibsvc As New de.pritevan.www.bibsvc
        mynummer = 1
        Try
            Dim mySuchString As String
            ' Each search kind becomes a field prefix plus the term, so ISBN gives "is=" followed
            ' by the number; any other kind sends an empty query.
            Select Case SuchArt
                Case "Author"
                    mySuchString = "au=" & SuchBegriff
                Case "Verlag"
                    mySuchString = "vl=" & SuchBegriff
                Case "ISBN"
                    mySuchString = "is=" & SuchBegriff
                Case "EAN"
                    mySuchString = "en=" & SuchBegriff
                Case "Titel"
                    mySuchString = "ti=" & SuchBegriff
                Case Else
                    mySuchString = ""
            End Select
            result = mybibsvc.GetSearchResultXml(SessionID, mySuchString, mynummer)

            Könemann_Titel_Suchen = result
        Catch ex As Exception
            MsgBox(ex.ToString())
            ' On failure the exception is shown and an empty string is returned, which
            ' StartISBNSearch counts as no hit.
            Könemann_Titel_Suchen = ""
        End Try
        mybibsvc = Nothing
    End Function
    Public Function Könemann_WebService_login(ByVal Benutzer As String, ByVal Passwort As String) As String

        Dim mybibsvc As New de.pritevan.www.bibsvc
        Try

            ' Returns the service's session key; an exception shows a message and gives an empty
            ' string instead.
            Könemann_WebService_login = mybibsvc.Login(Benutzer, Passwort)

        Catch ex As Exception
            MsgBox(ex.ToString())
            Könemann_WebService_login = ""
        End Try
        mybibsvc = Nothing
    End Function
    Sub Könemann_WebService_Logout()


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
        objAdr = Nothing
    End Sub
    Friend Overrides Sub GefundeneDatenÜbernehmen(Optional ByVal MitBild As Boolean = False)
        ' Prefers the EAN tag and falls back to the ISBN tag, with hyphens removed; this runs
        ' first because the cover file is named after the EAN.
        If Trim(Replace(GetDatenFelder("EAN"), "-", "")) <> "" Then
            objCurArtikel.EAN.Value = Replace(GetDatenFelder("EAN"), "-", "")
        Else
            objCurArtikel.EAN.Value = Replace(GetDatenFelder("ISBN"), "-", "")
        End If
        objCurArtikel.Autor = GetDatenFelder("Author")
        objCurArtikel.Auflage = GetDatenFelder("Auflage")
        objCurArtikel.Titel = GetDatenFelder("Titel")
        objCurArtikel.Untertitel = GetDatenFelder("Untertitel")
        objCurArtikel.Einband = GetDatenFelder("Einband")
        objCurArtikel.Erscheinung = GetDatenFelder("ErschJahr")
        objCurArtikel.Gewicht = GetDatenFelder("Gewicht")
        objCurArtikel.KNONr = GetDatenFelder("KNONR")
        objCurArtikel.KOENr = GetDatenFelder("KoeNr")
        objCurArtikel.MWST = GetDatenFelder("Mwst")
        ' Val reads the leading number with a point as decimal sign, so "19.95" gives 19.95 and an
        ' empty tag gives 0.
        objCurArtikel.VK = Val(GetDatenFelder("Preis"))
        ' Pads the group on the right to three characters: "022" stays as it is, "2" becomes "200"
        ' and a missing tag gives "000".
        objCurArtikel.Warengruppe = GetDatenFelder("WarenGrp") & StrDup(3 - Len(GetDatenFelder("WarenGrp")), "0")
        objCurArtikel.WarGrIndex = GetDatenFelder("WarenGrpIndex")
        objCurArtikel.Verlag = GetDatenFelder("Verlag")
        ' CBool needs "True", "False" or a number here; any other tag, an empty one too, keeps the
        ' article's default.
        Try
            objCurArtikel.Preisbindung = CBool(GetDatenFelder("PreisBindung"))
        Catch ex As Exception
        End Try
        If MitBild Then
            ' The cover path in the feed is relative to the service address; the picture is saved
            ' in the cover folder as the EAN plus ".jpg".
            Dim url As New System.Uri("http://www.pritevan.de/bibsvc/" & GetDatenFelder("Cover"))
            DownloadPicture(url, getCoverPath() & objCurArtikel.EAN.Value & ".jpg")
        End If
    End Sub
    Public Overrides Function OpenDatabase() As Boolean
        ' Logs in only while no session is open; later calls return True without a second login,
        ' so the count stays at 1.
        If intOpenCount = 0 Then
            Try
                SessionID = Könemann_WebService_login(WebLogin, WebPwd)
                ' The login gives an empty session when it fails.
                OpenDatabase = SessionID <> ""
                If OpenDatabase Then intOpenCount += 1
            Catch ex As Exception
                MsgBox(ex.ToString())
                OpenDatabase = False
            End Try
        Else
            OpenDatabase = True
        End If
    End Function
    Public Overrides Sub CloseDatabase()
        ' Logs out when the open session is closed; a further close leaves the count at 0.
        If intOpenCount = 1 Then
            Call Könemann_WebService_Logout()
            intOpenCount -= 1
        End If
    End Sub
    Public Overrides Function StartISBNSearch(ByVal ISBN As String) As Boolean
        StartISBNSearch = False
        Try
            ' Resets the position and hit count before searching, so a failed search reports no
            ' hits from an earlier one.
            SatzNr = 0
            Dim TitelInfo As String
            TitelInfo = Könemann_Titel_Suchen(ISBN, "ISBN")
            AnzahlGefunden = 0
            ' When the reply is this security error text, the message is shown and the search
            ' returns False.
            If TitelInfo = "ERROR:1:security error" Then
                MsgBox(TitelInfo)
                Exit Function
            Else
                ' A reply of 20 characters or fewer, including the empty string from a failed
                ' call, counts as no hit and leaves GefundeneTitel unchanged.
                If Len(TitelInfo) > 20 Then
                    AnzahlGefunden = 1
                    StartISBNSearch = True
                    GefundeneTitel = TitelInfo
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString())
            GefundeneTitel = Nothing
            StartISBNSearch = False
        End Try
    End Function
    Public Overrides Function EndISBNSearch(ByVal ISBN As String) As Boolean
        ' Moves to the next hit while one remains; StartISBNSearch sets at most one hit, so
        ' afterwards 1 > 0 + 1 fails and the search ends with True.
        If AnzahlGefunden > (SatzNr + 1) Then
            EndISBNSearch = False
            SatzNr = SatzNr + 1
        Else
            EndISBNSearch = True
        End If

    End Function


End Class
