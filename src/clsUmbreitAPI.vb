Imports System.IO
Imports System.Net

''' <summary>
''' Fetches article data for an ISBN from a web service by building query URLs from the base URL
''' setting plus WebLogin and WebPwd, splitting the reply into lines and pipe-separated fields, and
''' copying those fields into objCurArtikel.
''' </summary>
Public Class clsUmbreitAPI
    Inherits clsBaseLiBraSArtikelImport


    ''' <summary>
    ''' Reply of the last StartISBNSearch split into lines; entry 0 holds the hit count and entry 1
    ''' the first record, which GefundeneDatenÜbernehmen reads, so it needs at least two entries.
    ''' </summary>
    Private gefundeneTitel() As String = {""}   'Gefundene Titel (1-n)
    Private intAnzahlgefunden As Integer = 0        'Anzahl der bei Umbreit gefundenen Titel
    ''' <summary>
    ''' Session id for getKlappentext, replaced on each of its calls by the result of getSessionID.
    ''' </summary>
    Private UmbreitSession As String = ""

    ''' <summary>
    ''' Each request opens its own HTTP connection, so there is nothing to open or close here.
    ''' </summary>
    Public Overrides Sub CloseDatabase()

    End Sub

    Public Overrides Function EndISBNSearch(ByVal ISBN As String) As Boolean
        Return True
    End Function

    Friend Overrides Sub GetVerlagsdaten(ByVal objAdr As clsLibraSBaseAdresse)

    End Sub

    Public Overrides Function OpenDatabase() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Sends a Login request with a 5-second timeout and returns the response text as it arrives;
    ''' because getNetResult catches its own errors, a failed login comes back as an empty string.
    ''' </summary>
    Public Function getSessionID() As String
        Dim strDaten As String = ""
        Dim strAbfrage As String = ""
        Dim strHTML1 As String = ""
        Dim strFehler As String = ""

        Try
            strHTML1 = My.Settings.LiBraSBiblio_Umbreit_BaseUrl & "Login?anmeldename=" & WebLogin & "&passwort=" & WebPwd
            strAbfrage = getNetResult(strHTML1, 5000)

            Return strAbfrage
        Catch ex As Exception

        End Try

        If Not strAbfrage = "" Then
            'Session wurde erfolgreich erstellt

            'Alte Session löschen
            If UCase(strFehler).Contains("ERROR") Then
                UmbreitSession = ""
            Else
                UmbreitSession = strFehler
            End If
        Else
            UmbreitSession = ""
        End If

        getSessionID = UmbreitSession

    End Function

    ''' <summary>
    ''' Sends a GET to the URL after UmlauteErsetzenURL, reads the whole body as UTF-7 and returns
    ''' it; any exception, such as a timeout or HTTP error, yields an empty string, so callers
    ''' cannot tell a failure from an empty reply.
    ''' </summary>
    Private Function getNetResult(ByVal Abfrage As String, ByVal TimeOutValue As Integer) As String
        Dim Result As String = ""

        Try
            Dim readStream As Stream

            ' A WebRequest is constructed, Löschen ersetzte Umlaute bereits
            Dim theRequest As WebRequest = WebRequest.Create(UmlauteErsetzenURL(Abfrage))
            ' Timeout is in milliseconds, e.g. 5000 means 5 seconds.
            theRequest.Timeout = TimeOutValue
            ' Get the response
            readStream = theRequest.GetResponse().GetResponseStream()
            ' Create a StreamReader for easy reading
            Dim objReader As New StreamReader(readStream, System.Text.Encoding.UTF7)
            Result = objReader.ReadToEnd()
            objReader.Close()
            readStream.Close()

        Catch ex As Exception
            Result = ""
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Starts from a new empty article, then copies fields whatever StartISBNSearch returned, using
    ''' gefundeneTitel as it stands after the search.
    ''' </summary>
    Public Function getArtikelViaResult(ByVal ISBN As String) As clsBaseLiBraSArtikel

        objCurArtikel = New clsBaseLiBraSArtikel
        StartISBNSearch(ISBN)
        GefundeneDatenÜbernehmen()

        Return objCurArtikel
    End Function

    ''' <summary>
    ''' On success the trimmed publisher is both returned and written to Verlagsname; when it is
    ''' blank, "" is returned and Verlagsname keeps its value.
    ''' </summary>
    Public Overrides Function getVerlagsname(ByVal ISBN As String, ByRef Verlagsname As String) As String
        Dim Artikel As clsBaseLiBraSArtikel

        Artikel = Me.getArtikelViaResult(ISBN)

        If Artikel IsNot Nothing Then
            If Not Trim(Artikel.Verlag) = "" Then
                Verlagsname = Trim(Artikel.Verlag)
                Return Verlagsname
            End If

        End If
        Return ""

    End Function

    ''' <summary>
    ''' Asks for up to two hits starting at offset 0 with image data; hyphens are removed from the
    ''' ISBN, so "3-16-148410-0" is sent as "3161484100".
    ''' </summary>
    Public Overrides Function StartISBNSearch(ByVal ISBN As String) As Boolean

        Dim strDaten As String = ""
        Dim lngAnzahlGefunde As Integer
        Dim readStream As Stream

        'Abfrage erstellen
        Dim strAbfrage As String = ""
        Dim strFehler As String = ""

        Try
            strAbfrage = My.Settings.LiBraSBiblio_Umbreit_BaseUrl & "getpageex?anmeldename=" & WebLogin & "&passwort=" & WebPwd & "&count=2&MitBild=1&offset=0&Such_isbn=" & Replace(ISBN, "-", "")

            Try
                ' A WebRequest is constructed, Löschen ersetzte Umlaute bereits
                Dim theRequest As WebRequest = WebRequest.Create(UmlauteErsetzenURL(strAbfrage))
                ' The search gets 20 seconds, longer than the 5 seconds used for login and text.
                theRequest.Timeout = 20000
                ' Get the response
                readStream = theRequest.GetResponse().GetResponseStream()
                ' Create a StreamReader for easy reading
                Dim objReader As New StreamReader(readStream, System.Text.Encoding.UTF7)
                strDaten = nz(UmlauteErsetzenErweitert(objReader.ReadToEnd), "")

                objReader.Close()
                readStream.Close()
            Catch ex As Exception
                ' A failed request returns False before gefundeneTitel is assigned, so the
                ' previous search's lines stay in place.
                Return False
            End Try

            gefundeneTitel = strDaten.Split(Chr(13))

            ' The hit count is the text ParseOnix returns between "Suchergebnis: " and "|", e.g.
            ' "Suchergebnis: 1|" gives 1; no match becomes "0", and non-numeric text makes CInt
            ' throw into the outer Catch.
            lngAnzahlGefunde = CInt(nz(ParseOnix(strDaten, "Suchergebnis: ", "|", ""), "0"))

            ' Only exactly one hit counts as success; zero or two hits give False even though
            ' gefundeneTitel is already filled.
            If lngAnzahlGefunde > 1 Or lngAnzahlGefunde = 0 Then
                StartISBNSearch = False
            Else
                StartISBNSearch = True
            End If


            Exit Function

        Catch ex As Exception
        End Try

        ' Reached only when an exception escapes after the request, e.g. from CInt, and then
        ' reports success.
        StartISBNSearch = True
    End Function

    ''' <summary>
    ''' Fills objCurArtikel from record gefundeneTitel(1) by fixed field positions; a record without
    ''' any "|" is skipped, and the indexes used here run up to 76, or 97 for bundles.
    ''' </summary>
    Friend Overrides Sub GefundeneDatenÜbernehmen(Optional ByVal mitBild As Boolean = False)

        Dim strLine() As String

        Dim strDateiPfad As String = ""

        If gefundeneTitel Is Nothing OrElse gefundeneTitel.Length < 2 Then
            Exit Sub
        End If

        strLine = gefundeneTitel(1).Split("|"c)
        If strLine.Length = 1 Then
            Exit Sub
        End If

        ' An empty author field leaves the existing Autor untouched.
        If strLine(8) <> "" Then
            objCurArtikel.Autor = strLine(8)
        End If
        objCurArtikel.EAN.Value = strLine(67)
        objCurArtikel.Auflage = strLine(16)
        objCurArtikel.Titel = strLine(9)
        objCurArtikel.Untertitel = strLine(10)
        objCurArtikel.Einband = strLine(25)

        If strLine(18) <> "" Then
            objCurArtikel.Gewicht = CDbl(strLine(18))
        End If

        objCurArtikel.KNONr = strLine(40)
        objCurArtikel.Zusatztext = strLine(41)
        'Preise einholen
        objCurArtikel.VK = Val(strLine(23))
        ' Tax code 0 means none, 1 reduced, 2 or 4 full; code 6 marks a bundle whose tax comes
        ' from its first part; other codes leave MWST unchanged.
        Select Case strLine(27)
            Case "0"
                objCurArtikel.MWST = TypMWSTArt.Ohne
            Case "1"
                objCurArtikel.MWST = TypMWSTArt.Halb
            Case "4", "2"
                objCurArtikel.MWST = TypMWSTArt.Voll
            Case "6"                        'Bundle 
                objCurArtikel.isBundleArtikel = True
                If Not strLine(97) Is Nothing AndAlso strLine(97) <> "" Then
                    'Da handelt es sich um ein Bundle - da müssen vorher erstmal alle Daten abgeholt werden
                    objCurArtikel.ContainedBundleArtikel = New clsBundleCollection

                    ' Parts are separated by "^", and each part's subfields by "°": 0 tax code, 2
                    ' price, 3 article number, 4 PHY or DIG, 5 binding.
                    Dim bundle() As String = strLine(97).Split("^"c)
                    Dim basisTyp As clsBaseLiBraSArtikelImport.TypMWSTArt

                    Dim b As Integer
                    For b = 0 To bundle.Length - 1
                        If Not bundle(b) Is Nothing AndAlso bundle(b) <> "" Then
                            Dim artikelBundle() As String = bundle(b).Split("°"c)

                            Dim objB As New clsBundleArtikel

                            Try
                                'Artikelbaselines durchgehen
                                Select Case artikelBundle(0)
                                    Case "0"
                                        basisTyp = clsBaseLiBraSArtikelImport.TypMWSTArt.Ohne
                                    Case "1"
                                        basisTyp = clsBaseLiBraSArtikelImport.TypMWSTArt.Halb
                                    Case "4", "2"
                                        basisTyp = clsBaseLiBraSArtikelImport.TypMWSTArt.Voll
                                End Select
                                ' The first part sets the bundle's tax; an unmatched code keeps
                                ' basisTyp from the previous part.
                                If b = 0 Then objCurArtikel.MWST = basisTyp
                                ' The price field is in ten-thousandths, so "129500" becomes 12.95
                                ' €.
                                objB.Preise.AddArtikelPreis(New clsArtikelPreis(CLng(artikelBundle(2)) / 10000, "€", basisTyp))
                                objB.Artikelnummer = artikelBundle(3)
                                Select Case artikelBundle(4)
                                    Case "PHY"
                                        objB.Leistungsart = BundleLeistungsArt.Warenlieferung
                                        objB.Titel = "Anteil Print"
                                    Case "DIG"
                                        objB.Leistungsart = BundleLeistungsArt.Dienstleitung
                                        objB.Titel = "Anteil Digital"
                                End Select
                                objB.Einband = artikelBundle(5)
                                objB.Anzahl = 1

                                ' A part with missing or non-numeric subfields throws before Add
                                ' and is left out.
                                objCurArtikel.ContainedBundleArtikel.Add(objB)
                            Catch ex As Exception

                            End Try

                        End If
                    Next


                End If

        End Select

        'Grundeigenschaften
        objCurArtikel.Warengruppe = strLine(37)
        objCurArtikel.WarGrIndex = strLine(36)
        objCurArtikel.Verlag = strLine(33)
        objCurArtikel.Reihe = strLine(22)

        objCurArtikel.LibriNr = strLine(39)
        objCurArtikel.UmbreitNr = strLine(5)

        objCurArtikel.Erscheinung = UmbreitMakeDate(strLine(76), DatumArt.Datum)

        If Not strLine(61) = "" Then
            Try
                ' The dot is swapped for a comma before CDbl and the percent is divided by 100, so
                ' "35.5" becomes 0.355 under a comma-decimal culture.
                objCurArtikel.Rabatt = CDbl(strLine(61).Replace(".", ",")) / 100
            Catch ex As Exception

            End Try
        End If

        Dim strSchlagworte As String = strLine(15)
        objCurArtikel.Schlagworte = New clsBaseCollection

        If mitBild = True Then
            ' Field 31 may list several image URLs separated by ";"; only the first is used.
            Dim strCover As String = nz(strLine(31).Split(";"c)(0), "")

            If Not strCover = "" Then
                'Datei aus Internet holen
                If Not getCoverPath() Is Nothing Then
                    ' The file is named after the EAN from field 67, e.g. "<cover
                    ' folder>9783161484100.jpg".
                    DownloadPicture(New Uri(strCover), getCoverPath() & objCurArtikel.EAN.Value & ".jpg")
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Logs in again on every call and asks getText for the EAN without hyphens; an empty login
    ''' reply skips the request, and any failure returns an empty string.
    ''' </summary>
    Public Function getKlappentext(ByVal EAN As String) As String
        Dim strDaten As String = ""
        Dim strAbfrage As String = ""
        Dim strFehler As String = ""

        UmbreitSession = getSessionID()

        If Not UmbreitSession = "" Then
            Try
                If Not EAN = "" Then
                    strAbfrage = My.Settings.LiBraSBiblio_Umbreit_BaseUrl & "getText?session_id=" & UmbreitSession & "&isbn=" & Replace(EAN, "-", "")
                End If
                ' With an empty EAN the query stays empty, so getNetResult fails and returns "".
                strDaten = nz(UmlauteErsetzen(getNetResult(strAbfrage, 5000)), "")

            Catch ex As Exception

            End Try
        End If

        Return strDaten
    End Function

End Class
