' Looks up book titles in the VLB web API and copies the single match's data into the inherited
' current article. OpenDatabase logs in once and keeps the bearer token in curSession, and each
' later request reuses it until CloseDatabase logs out. StartISBNSearch queries by identifier,
' parses the JSON through JavaScriptSerializer and JsonArrays, and stores the parsed tree and the
' hit count in fields. GefundeneDatenÜbernehmen then takes one entry from that tree, loads its
' full product record and optionally its cover, and fills objCurArtikel. A successful
' StartISBNSearch has to come before GefundeneDatenÜbernehmen, because the second reads the search
' state the first leaves behind.
Imports System.Net
Imports System.IO
Imports System.Web.Script.Serialization

Public Class clsVLBAPI
    Inherits clsBaseLiBraSArtikelImport

    ' Variables
    Private intDocumentsFound As Integer
    ''' <summary>
    ''' Compared with intANzahlgefunden by the two end checks, and advanced only in the outer
    ''' exception handler of GefundeneDatenÜbernehmen.
    ''' </summary>
    Private intCurDocument As Integer
    ''' <summary>
    ''' Index into the search result's "content" array. It is advanced together with intCurDocument
    ''' and set back to 0 by EndeErgebnisseErreicht.
    ''' </summary>
    Private intCounterDatenuebernahme As Integer

    Public Enum RegisterSearchArea
        Autor = 1
        Verlag = 2
        Schlagwort = 3
        Identifier = 4
        Reihe = 5
        Titel = 6
        Hierarchie = 7
    End Enum
    ''' <summary>
    ''' getFunction maps each member to a path segment, and getSearchResult picks the URL shape from
    ''' the member.
    ''' </summary>
    Private Enum VlbFunction
        Login
        Logout
        Suche
        ProductDetail
        Media
        Verlag
        Register
        Series
        Reihentitel
    End Enum
#Region "Connection"

    ''' <summary>
    ''' Bearer token of the open session. An empty value means no session: the login code requests a
    ''' new token, logout does nothing, and requests are sent with the bare "Bearer " prefix.
    ''' </summary>
    Private curSession As String

    ''' <summary>
    ''' Returns True at once when a token is cached. Otherwise it requests one, and the result is
    ''' True only when the token string is not empty. Exceptions become False.
    ''' </summary>
    Public Function VLB_WebService_Login() As Boolean
        Try

            ' In Visual Basic string comparison Nothing equals "", so the unset field on the first
            ' call also leads to a login.
            If curSession <> "" Then Return True
            Dim returnToken As String = getSessionToken()
            ' The token is stored before it is checked, so a failed login leaves curSession empty
            ' and the next call tries again.
            curSession = returnToken
            If returnToken <> "" Then Return True
            If returnToken = "" Then Return False

            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function getLoginPost() As Byte()
        ' The body is a JSON object with the two credentials. It is encoded as UTF-8 so that
        ' ContentLength below counts bytes and not characters.
        Dim strJson As String = "{""username"":""" & CDLogin & """,""password"":""" & CDPwd & """}"
        Return Text.Encoding.UTF8.GetBytes(strJson)
    End Function
    ''' <summary>
    ''' POSTs the credentials to the login endpoint and returns the entire response body, which is
    ''' then used unchanged as the bearer token. Every failure is logged and returns "".
    ''' </summary>
    Private Function getSessionToken() As String
        Dim url As String = ""
        Dim back As String = ""
        Dim tempresult As String = ""
        Dim byteArray() As Byte = getLoginPost()

        Try
            url = strBaseURL & "/api/v1/" & getFunction(VlbFunction.Login)

            Try
                'Request erzeugen
                Dim req As HttpWebRequest = CType(HttpWebRequest.Create(url), HttpWebRequest)
                req.Method = "POST"
                req.ContentLength = byteArray.Length
                ' Login waits at most 5 seconds, while getSearchResult allows 30 seconds per
                ' request.
                req.Timeout = 5000

                Dim datastream As Stream = req.GetRequestStream()
                datastream.Write(byteArray, 0, byteArray.Length)
                datastream.Close()

                Dim response As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)

                ' GetResponse throws a WebException for 4xx and 5xx statuses, so this Else only
                ' handles successful responses other than 200, such as 204.
                If response.StatusCode = HttpStatusCode.OK Then
                    Dim s As Stream = response.GetResponseStream()
                    Dim sr As StreamReader = New StreamReader(s, System.Text.Encoding.UTF8)
                    back = sr.ReadToEnd()
                    sr.Close()
                    s.Close()
                Else
                    ' Fehler
                    writeLog("VLB Login", "Keine", "getSessionToken", "VLB: HTTP Result Empty")
                    back = ""
                End If

            Catch exWeb As WebException
                writeLog("VLB Login", "WebException", "getSessionToken", "VLB: " & exWeb.Message)
                back = ""
            Catch ex As Exception
                writeLog("VLB Login", "Exception", "getSessionToken", "VLB: " & ex.Message)
                back = ""
            End Try

            Return back
        Catch ex As Exception

        End Try
        Return back

    End Function

    ''' <summary>
    ''' Register and Verlag map to "" because getSearchResult adds "index/" or "publisher/" itself.
    ''' Suche, Series and Reihentitel share the "products" endpoint. Each of the nine members has a
    ''' case, so "NIX" is returned only for a number cast to the enum that matches no member.
    ''' </summary>
    Private Function getFunction(ByVal funktion As VlbFunction) As String
        Select Case funktion
            Case VlbFunction.Login
                Return "login"
            Case VlbFunction.Logout
                Return "logout"
            Case VlbFunction.Media
                Return "asset/mmo"
            Case VlbFunction.ProductDetail
                Return "product"
            Case VlbFunction.Suche, VlbFunction.Reihentitel, VlbFunction.Series
                Return "products"
            Case VlbFunction.Register
                Return ""
            Case VlbFunction.Verlag
                Return ""
            Case Else
                Return "NIX"
        End Select
    End Function

    ''' <summary>
    ''' Closing the data source means ending the web session.
    ''' </summary>
    Public Overrides Sub CloseDatabase()
        VLB_WebService_logout()
    End Sub
    ''' <summary>
    ''' Returns True when no session is open or when the server confirms with 200. An exception
    ''' inside the method returns False and leaves the token in place.
    ''' </summary>
    Public Function VLB_WebService_logout(Optional ByVal forceLogout As Boolean = False) As Boolean
        If curSession = "" Then Return True

        Try
            Dim status As HttpStatusCode = doSessionLogOut()
            If status = HttpStatusCode.OK Then
                curSession = ""

                Return True
            Else
                ' The token is dropped even when the server did not confirm, so the next
                ' OpenDatabase starts a fresh session and does not retry this one.
                curSession = ""
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends the token to the logout endpoint with the request's default method (GET) and returns
    ''' the HTTP status. HttpStatusCode.Unused marks that no status was received, and
    ''' VLB_WebService_logout treats that as failure.
    ''' </summary>
    Private Function doSessionLogOut() As System.Net.HttpStatusCode
        Dim url As String = ""
        Dim back As String = ""
        Dim s As Stream

        url = strBaseURL & "/api/v1/" & getFunction(VlbFunction.Logout)

        Try
            'Request erzeugen
            Dim req As HttpWebRequest = CType(HttpWebRequest.Create(url), HttpWebRequest)

            req.Headers.Add(HttpRequestHeader.Authorization, "Bearer " & curSession)
            req.ContentType = "application/json"

            Dim response As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            s = response.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(s, System.Text.Encoding.UTF8)
            ' Only the status is needed. The stream and reader are closed without reading the
            ' body.
            Dim status As HttpStatusCode = response.StatusCode
            sr.Close()
            s.Close()
            Return status

        Catch exweb As WebException
            ' A WebException still carries the HTTP status of the failed response, and that status
            ' is returned instead of an exception. Without a response, as on a timeout, there is
            ' no status.
            If exweb.Response Is Nothing Then Return HttpStatusCode.Unused
            Return CType(exweb.Response, Net.HttpWebResponse).StatusCode
        Catch ex As Exception
            Return HttpStatusCode.Unused

        End Try

    End Function

#End Region
    ' Functions
    Public Overrides Function OpenDatabase() As Boolean
        ' Every search, detail and media call goes through this method, and with a cached token it
        ' returns without any network traffic.
        Return VLB_WebService_Login()
    End Function

    ''' <summary>
    ''' Every request URL is built as this base, then "/api/v1/", then the segment chosen by
    ''' getFunction.
    ''' </summary>
    Private strBaseURL As String = My.Settings.LiBraSBiblio_VLB_BaseUrl

#Region "Search"

    ''' <summary>
    ''' Raw JSON text of the last identifier search. getProductDetails declares locals with the same
    ''' names, so its detail lookups do not overwrite these fields.
    ''' </summary>
    Dim GefundeneTitel As String = ""
    ''' <summary>
    ''' Parsed tree of that search, read by index and key through late binding.
    ''' GefundeneDatenÜbernehmen reads its "content" array.
    ''' </summary>
    Dim GefundeneTitelObject As Object = Nothing
    Dim suchErgebnis As String
    ''' <summary>
    ''' Holds 0 or 1 after a successful parse, because StartISBNSearch turns any count above 1 into
    ''' 0.
    ''' </summary>
    Dim intANzahlgefunden As Integer

    ''' <summary>
    ''' Returns True only for a unique match. If the login fails, the object stays Nothing and the
    ''' result is False, whatever count an earlier search left behind.
    ''' </summary>
    Public Overrides Function StartISBNSearch(ByVal ISBN As String) As Boolean
        ' No result of an earlier search is left for this one.
        GefundeneTitelObject = Nothing
        If OpenDatabase() Then
            Dim wISBN As String = ""

            If Not ISBN Is Nothing AndAlso ISBN <> "" Then
                ' Example: "978-3-16-148410-0" becomes "9783161484100", 13 characters, and is
                ' searched exactly. "3-16-14" becomes "31614", which gets "*" appended and is
                ' searched as a prefix. A Nothing or empty ISBN leaves the term as "(IS=)".
                wISBN = Replace(ISBN, "-", "")
                If Len(wISBN) = 10 Or Len(wISBN) = 13 Then
                    ' Ok
                Else
                    wISBN = wISBN & "*"
                End If
            End If

            Dim searchTerm As String
            ' A page size of 2 is enough to tell one hit from several, and "totalElements" still
            ' reports the full count.
            searchTerm = "page=1&size=2&sort=identifier&direction=asc&search=(IS=" & wISBN & ")"

            Try
                GefundeneTitel = getSearchResult(VlbFunction.Suche, searchTerm)

                Try
                    Dim json_serializer As New JavaScriptSerializer()
                    GefundeneTitelObject = JsonArrays(json_serializer.Deserialize(Of Object)(GefundeneTitel))
                    json_serializer = Nothing

                    intANzahlgefunden = CInt(GefundeneTitelObject("totalElements"))
                    ' Several matches count as none, so an ambiguous identifier never fills the
                    ' article.
                    If intANzahlgefunden > 1 Then intANzahlgefunden = 0
                    intDocumentsFound = CInt(GefundeneTitelObject("totalPages"))
                Catch ex As Exception
                    intANzahlgefunden = 0
                    intDocumentsFound = 0
                End Try

            Catch ex As Exception

            End Try

        End If

        ' True only when the JSON parsed and exactly one title was found.
        If Not GefundeneTitelObject Is Nothing And intANzahlgefunden = 1 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' True when the sum of the two counters equals the hit count, and that case also resets the
    ''' take-over counter. Example: with one hit, intCurDocument 1 and intCounterDatenuebernahme 0
    ''' give 1 = 1.
    ''' </summary>
    Protected Function EndeErgebnisseErreicht() As Boolean
        If intCounterDatenuebernahme + intCurDocument = intANzahlgefunden Then
            intCounterDatenuebernahme = 0
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' With a hit count of 0 this reports the end at once, because intCurDocument (never negative
    ''' here) is not below 0.
    ''' </summary>
    Protected Function EndeSucheErreicht() As Boolean
        If intCurDocument < intANzahlgefunden Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills objCurArtikel in two passes. Identifiers, texts, authors, summary prices, tax keys and
    ''' keywords come from the search entry. Weight, price binding, bundle parts, long text and
    ''' wholesaler numbers come from the full product record. Most steps of the second pass run in
    ''' their own Try, so a missing key skips only that step. MitBild also downloads the front
    ''' cover.
    ''' </summary>
    Friend Overrides Sub GefundeneDatenÜbernehmen(Optional ByVal MitBild As Boolean = False)

        Dim Titel As Object = Nothing
        Dim identifier As String = ""

        Try
            Try
                ' An absent "content" array or an index past its end leaves Titel as Nothing, and
                ' the method then returns without changing the article.
                Titel = GefundeneTitelObject("content")(intCounterDatenuebernahme)
            Catch ex As Exception
            End Try

            Dim i As Integer
            Dim Autoren As Object()

            If Titel Is Nothing Then Exit Sub

            ' Allgemein
            If Not Titel("isbn") Is Nothing Then objCurArtikel.EAN.Value = Replace(Titel("isbn"), "-", "")
            If objCurArtikel.EAN.Value = "" Then
                If Not Titel("identifier") Is Nothing Then objCurArtikel.EAN.Value = Titel("identifier")
            End If
            If Not Titel("mainDescription") Is Nothing Then objCurArtikel.Zusatztext = Titel("mainDescription").ToString
            If Not Titel("productFormId") Is Nothing Then objCurArtikel.Einband = Titel("productFormId").ToString
            If Not Titel("title") Is Nothing Then objCurArtikel.Titel = Titel("title").ToString
            If Not Titel("contributors") Is Nothing Then
                Autoren = Titel("contributors")
                ' Each non-empty contributor overwrites Autor, so the last one in the array is
                ' kept, in the form "lastName, firstName".
                For i = 0 To Autoren.Length - 1
                    If Not Autoren(i) Is Nothing Then objCurArtikel.Autor = Autoren(i)("lastName") & ", " & Autoren(i)("firstName")
                Next i
            End If
            Autoren = Nothing

            If Not Titel("subTitle") Is Nothing Then objCurArtikel.Untertitel = Titel("subTitle").ToString

            Dim Preis_Euro_deutschland As String
            Dim Preis_Euro_Österreich As String
            Dim Preis_CHF As String

            ' The prices stay strings. An absent price defaults to "0", and the literal "fPr" is
            ' removed from any value present.
            If Not Titel("priceEurD") Is Nothing Then Preis_Euro_deutschland = Replace(Titel("priceEurD").ToString, "fPr", "") Else Preis_Euro_deutschland = "0"
            If Not Titel("priceEurA") Is Nothing Then Preis_Euro_Österreich = Replace(Titel("priceEurA").ToString, "fPr", "") Else Preis_Euro_Österreich = "0"
            If Not Titel("priceCHF") Is Nothing Then Preis_CHF = Replace(Titel("priceCHF").ToString, "fPr", "") Else Preis_CHF = "0"

            Dim i_MwSTSchlüssel_Euro_Deutschland As String
            Dim i_MwSTSchlüssel_Euro_Österreich As String
            Dim i_MwSTSchlüssel_CHF As String
            Dim MwstArt_Euro_Deutschland As TypMWSTArt
            Dim MwstArt_Euro_Österreich As TypMWSTArt
            Dim MwstArt_CHF As TypMWSTArt

            ' The same mapping holds for all three tax keys: "1" means Halb, "2" means Voll, and
            ' any other value or a missing key means NichtDefiniert.
            If Not Titel("taxKeyEurA") Is Nothing Then
                i_MwSTSchlüssel_Euro_Österreich = Titel("taxKeyEurA").ToString
                If i_MwSTSchlüssel_Euro_Österreich = "1" Then
                    MwstArt_Euro_Österreich = TypMWSTArt.Halb
                ElseIf i_MwSTSchlüssel_Euro_Österreich = "2" Then
                    MwstArt_Euro_Österreich = TypMWSTArt.Voll
                Else
                    MwstArt_Euro_Österreich = TypMWSTArt.NichtDefiniert
                End If
            Else
                MwstArt_Euro_Österreich = TypMWSTArt.NichtDefiniert
            End If
            If Not Titel("taxKeyChf") Is Nothing Then
                i_MwSTSchlüssel_CHF = Titel("taxKeyChf").ToString
                If i_MwSTSchlüssel_CHF = "1" Then
                    MwstArt_CHF = TypMWSTArt.Halb
                ElseIf i_MwSTSchlüssel_CHF = "2" Then
                    MwstArt_CHF = TypMWSTArt.Voll
                Else
                    MwstArt_CHF = TypMWSTArt.NichtDefiniert
                End If
            Else
                MwstArt_CHF = TypMWSTArt.NichtDefiniert
            End If
            If Not Titel("taxKeyEurD") Is Nothing Then
                i_MwSTSchlüssel_Euro_Deutschland = Titel("taxKeyEurD").ToString
                If i_MwSTSchlüssel_Euro_Deutschland = "1" Then
                    MwstArt_Euro_Deutschland = TypMWSTArt.Halb
                ElseIf i_MwSTSchlüssel_Euro_Deutschland = "2" Then
                    MwstArt_Euro_Deutschland = TypMWSTArt.Voll
                Else
                    MwstArt_Euro_Deutschland = TypMWSTArt.NichtDefiniert
                End If
            Else
                MwstArt_Euro_Deutschland = TypMWSTArt.NichtDefiniert
            End If


            If Not Titel("umbreitNummer") Is Nothing Then
                objCurArtikel.UmbreitNr = Titel("umbreitNummer").ToString
            End If
            If Not Titel("publisher") Is Nothing Then objCurArtikel.Verlag = Titel("publisher").ToString

            If Not Titel("publicationDate") Is Nothing Then objCurArtikel.Erscheinung = Titel("publicationDate").ToString
            If Not Titel("bestellnummer") Is Nothing Then objCurArtikel.BestellNr = Titel("bestellnummer").ToString

            Autoren = Nothing
            ' Schlagworte übernehmen
            objCurArtikel.Schlagworte = New clsBaseCollection
            Autoren = Nothing
            Autoren = Titel("keyWords")

            If Not Autoren Is Nothing Then
                For i = 0 To Autoren.Length - 1
                    If Not Autoren(i) Is Nothing Then objCurArtikel.Schlagworte.Add(Autoren(i))
                Next i
            End If

            ' These two ids are what getMediaURL and getProductDetails send, so they have to be
            ' set before those calls.
            If Not Titel("publisherMvbId") Is Nothing Then objCurArtikel.VLB_VerlagID = Titel("publisherMvbId").ToString ' Interne ID 
            If Not Titel("id") Is Nothing Then objCurArtikel.VLBID = Titel("id").ToString ' Nummer beim Verlag

            identifier = ""
            ' The cover is fetched while Titel still holds the search entry, and any error is
            ' ignored so the take-over goes on.
            If MitBild Then
                Try
                    getMediaURL(objCurArtikel, objCurArtikel.VLBID, objCurArtikel.VLB_VerlagID)
                Catch ex2 As Exception

                End Try

            End If
            If Not Titel("id") Is Nothing Then
                objCurArtikel.VLBID = Titel("id").ToString
                ' From here on Titel is the full product record. If that request fails it is
                ' Nothing, and the blocks below throw inside their own Try and are skipped.
                Titel = getProductDetails(objCurArtikel)
            End If
            Try
                If Not Titel("form") Is Nothing Then
                    If Not Titel("form")("weight") Is Nothing Then
                        objCurArtikel.Gewicht = Titel("form")("weight")
                    End If

                End If

            Catch ex4 As Exception

            End Try


            ' Example of the loop: prices [DE true, AT …] set i to length+1 at the first DE entry
            ' whose value is true, which ends the loop. A DE entry with false does not stop it, so
            ' a later DE entry can still decide.
            Dim Preisbindung As Boolean = False
            Try
                If Not Titel("prices") Is Nothing Then
                    For i = 0 To Titel("prices").length - 1
                        If Not Titel("prices")(i)("country") Is Nothing Then
                            If Titel("prices")(i)("country") = "DE" Then
                                If Not Titel("prices")(i)("fixedRetailPrice") Is Nothing Then
                                    Preisbindung = Titel("prices")(i)("fixedRetailPrice")
                                    If Preisbindung Then
                                        i = Titel("prices").length + 1
                                    End If
                                End If
                            End If
                        End If


                    Next i
                Else
                End If

            Catch ex3 As Exception

            End Try

            ' The "0" default is not empty, so a German price entry is added even when the search
            ' entry had no German price.
            If Not nz(Preis_Euro_deutschland, "").Equals(String.Empty) Then
                objCurArtikel.Preisbindung = Preisbindung
                ' Each currency strips its own label before AddPreis: "EUR" here, "EUR(A)" for
                ' Austria and "SFR" for Switzerland. They are stored under "EUR(D)", "EUR(AU)" and
                ' "SFR".
                objCurArtikel.AddPreis(0, 0, Replace(Preis_Euro_deutschland, "EUR", ""), MwstArt_Euro_Deutschland, "EUR(D)")
                objCurArtikel.VK = Preis_Euro_deutschland
                objCurArtikel.MWST = MwstArt_Euro_Deutschland
            End If

            If Not nz(Preis_Euro_Österreich, "").Equals(String.Empty) Then
                Try

                    objCurArtikel.AddPreis(0, 0, Replace(Preis_Euro_Österreich, "EUR(A)", ""), MwstArt_Euro_Österreich, "EUR(AU)")
                    ' The Austrian price becomes the selling price only when the German one came
                    ' out as 0, and the Swiss price is the last fallback. Example: D "0" and A
                    ' "12.50" give VK 12.50 with the Austrian tax type.
                    If objCurArtikel.VK = 0 Then
                        objCurArtikel.VK = Preis_Euro_Österreich
                        objCurArtikel.MWST = MwstArt_Euro_Österreich
                    End If
                Catch ex As Exception

                End Try
            End If

            If Not nz(Preis_CHF, "").Equals(String.Empty) Then
                Try
                    objCurArtikel.AddPreis(0, 0, Replace(Preis_CHF, "SFR", ""), MwstArt_CHF, "SFR")
                    If objCurArtikel.VK = 0 Then
                        objCurArtikel.VK = Preis_CHF
                        objCurArtikel.MWST = MwstArt_CHF
                    End If
                Catch ex As Exception

                End Try
            End If

            Try
                ' Each containedItems entry becomes one bundle part. Type "DG" is a service with
                ' the default title "Anteil Digital", and any other type is goods with "Anteil
                ' Print". An explicit title replaces that default. Tax rates Z, R and S map to
                ' Ohne, Halb and Voll, and the defaults are Halb and EUR.
                If Not Titel("bundle") Is Nothing AndAlso Titel("bundle") = "true" Then
                    objCurArtikel.isBundleArtikel = True
                    objCurArtikel.ContainedBundleArtikel = New clsBundleCollection
                    Dim x As Integer
                    For x = 0 To Titel("containedItems").length - 1
                        Dim objBund As New clsBundleArtikel
                        If Not Titel("containedItems")(x) Is Nothing Then
                            If Not Titel("containedItems")(x)("type") Is Nothing Then
                                objBund.Einband = Titel("containedItems")(x)("type")
                                Select Case objBund.Einband
                                    Case "DG"
                                        objBund.Leistungsart = BundleLeistungsArt.Dienstleitung
                                        objBund.Titel = "Anteil Digital"
                                    Case Else
                                        objBund.Leistungsart = BundleLeistungsArt.Warenlieferung
                                        objBund.Titel = "Anteil Print"
                                End Select
                            End If
                            If Not Titel("containedItems")(x)("title") Is Nothing Then
                                objBund.Titel = Titel("containedItems")(x)("title")
                            End If
                            If Not Titel("containedItems")(x)("numberOfPieces") Is Nothing Then
                                objBund.Anzahl = Titel("containedItems")(x)("numberOfPieces")
                            End If
                            Dim dblPrice As Double = 0
                            Dim wMWST As TypMWSTArt = TypMWSTArt.Halb
                            Dim wCurrency As String = "EUR"
                            If Not Titel("containedItems")(x)("value") Is Nothing Then
                                dblPrice = Titel("containedItems")(x)("value")
                            End If
                            If Not Titel("containedItems")(x)("taxRate") Is Nothing Then
                                Select Case Titel("containedItems")(x)("taxRate")
                                    Case "Z"
                                        wMWST = TypMWSTArt.Ohne
                                    Case "R"
                                        wMWST = TypMWSTArt.Halb
                                    Case "S"
                                        wMWST = TypMWSTArt.Voll
                                End Select
                            End If
                            If Not Titel("containedItems")(x)("currency") Is Nothing Then
                                wCurrency = Titel("containedItems")(x)("currency")
                            End If

                            objBund.Preise.AddArtikelPreis(New clsArtikelPreis(dblPrice, wCurrency, wMWST))
                            If Not Titel("containedItems")(x)("productIdentifierValue") Is Nothing Then
                                objBund.Artikelnummer = Titel("containedItems")(x)("productIdentifierValue")
                            End If


                            objCurArtikel.ContainedBundleArtikel.Add(objBund)

                        End If

                    Next x

                End If
                ' The parts are re-sorted by price, and the first part's tax type becomes the
                ' article's. With no parts, the index throws and MWST keeps its value.
                If Not objCurArtikel.ContainedBundleArtikel Is Nothing Then
                    objCurArtikel.ContainedBundleArtikel = objCurArtikel.ContainedBundleArtikel.getColSortedByPrice
                    Try
                        objCurArtikel.MWST = objCurArtikel.ContainedBundleArtikel(0).Preise(0).MWSTArt
                    Catch ex3 As Exception

                    End Try
                End If

            Catch ex2 As Exception

            End Try

            Try
                If Not Titel("texts") Is Nothing Then
                    ' Only the first text entry is used, and it replaces the summary's
                    ' "mainDescription".
                    If Not Titel("texts")(0)("value") Is Nothing Then

                        objCurArtikel.Zusatztext = Titel("texts")(0)("value")

                    End If

                End If


            Catch ex As Exception

            End Try

            Try
                ' An order number from source "umb" replaces the UmbreitNr taken from the search
                ' entry, and "kno" sets KNONr. Other sources are ignored, and for a repeated
                ' source the last entry wins.
                If Not Titel("wholesalers") Is Nothing Then
                    For i = 0 To Titel("wholesalers").length - 1
                        If Not Titel("wholesalers")(i)("orderNumber") Is Nothing Then
                            If Not Titel("wholesalers")(i)("recordSource") Is Nothing Then
                                Select Case Titel("wholesalers")(i)("recordSource")
                                    Case "umb"
                                        objCurArtikel.UmbreitNr = Titel("wholesalers")(i)("orderNumber")
                                    Case "kno"
                                        objCurArtikel.KNONr = Titel("wholesalers")(i)("orderNumber")
                                End Select

                            End If
                        End If
                    Next i

                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' The counters move on only when an exception escapes the inner blocks. A pass that
            ' completes leaves them where they were.
            intCounterDatenuebernahme += 1
            intCurDocument += 1
        End Try

    End Sub

    ''' <summary>
    ''' Requests product/{VLBID} and returns its parsed tree. It returns Nothing when the login
    ''' fails or when getSearchResult gives "", which covers every response that is not 200.
    ''' </summary>
    Private Function getProductDetails(ByVal artikel As clsBaseLiBraSArtikel) As Object
        Dim GefundeneTitel As String = ""
        If OpenDatabase() Then
            GefundeneTitel = getSearchResult(VlbFunction.ProductDetail, artikel.VLBID)
            If GefundeneTitel <> "" Then

                Dim json_serializer As New JavaScriptSerializer
                Dim GefundeneTitelObject As Object = JsonArrays(json_serializer.Deserialize(Of Object)(GefundeneTitel))
                json_serializer = Nothing
                Return GefundeneTitelObject
            End If

        End If

        Return Nothing
    End Function

    Public Sub getMediaURL(ByRef artikel As clsBaseLiBraSArtikel, ByVal VLBID As String, ByVal publisherid As String)
        If Not artikel Is Nothing Then
            If OpenDatabase() Then
                Dim response As String
                Dim json_serializer As JavaScriptSerializer
                Dim resultObject As Object

                Try

                    ' The id sent comes from artikel.VLBID, and the file name below is built from
                    ' objCurArtikel's EAN.
                    response = getSearchResult(VlbFunction.Media, artikel.VLBID)

                    json_serializer = New JavaScriptSerializer()
                    resultObject = JsonArrays(json_serializer.Deserialize(Of Object)(response))
                    If Not resultObject Is Nothing Then
                        For i As Integer = 0 To resultObject.length - 1
                            If Not resultObject(i)("type") Is Nothing AndAlso Not resultObject(i)("url") Is Nothing Then
                                Select Case resultObject(i)("type")
                                    Case "FRONTCOVER"
                                        ' Every FRONTCOVER entry targets the same file name, the
                                        ' cover path plus the EAN without dashes plus ".jpg".
                                        ' Other media types are skipped.
                                        DownloadPicture(New Uri(resultObject(i)("url")), getCoverPath() & Replace(objCurArtikel.EAN.Value, "-", "") & ".jpg")
                                End Select
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Mono's JavaScriptSerializer gives JSON arrays as ArrayList, the .NET Framework's as Object(),
    ''' which the reading code expects (Length, assignment to Object()).
    ''' </summary>
    Private Shared Function JsonArrays(ByVal Wert As Object) As Object
        ' Arrays are converted element by element. Dictionaries are changed in place, so nested
        ' arrays at any depth become Object() as well.
        If TypeOf Wert Is ArrayList Then Return CType(Wert, ArrayList).ToArray().Select(AddressOf JsonArrays).ToArray()
        If TypeOf Wert Is Dictionary(Of String, Object) Then
            Dim D = CType(Wert, Dictionary(Of String, Object))
            ' The keys are copied to a list first, because writing to a dictionary while
            ' enumerating its Keys collection throws.
            For Each K In D.Keys.ToList() : D(K) = JsonArrays(D(K)) : Next
        End If
        Return Wert
    End Function

    ''' <summary>
    ''' Reads the publisher record at publisher/{id} into an address. An empty or Nothing id returns
    ''' a blank address without a request.
    ''' </summary>
    Public Function GetPublisherData(ByVal VerlagID As String) As clsBaseLiBraSAdresse
        Dim AdrVerlag As New clsBaseLiBraSAdresse

        If VerlagID Is Nothing OrElse VerlagID = "" Then Return AdrVerlag

        Dim Daten As String = getSearchResult(VlbFunction.Verlag, VerlagID)
        Dim json_serializer As New JavaScriptSerializer()
        Dim AdrVerlagObject As Object = json_serializer.Deserialize(Of Object)(Daten)
        json_serializer = Nothing

        ' Missing keys leave the address fields at their defaults. An error partway stops the
        ' remaining assignments but keeps the ones already made.
        If AdrVerlagObject Is Nothing Then Return New clsBaseLiBraSAdresse

        Try
            If Not AdrVerlagObject("name") Is Nothing Then AdrVerlag.Name1 = AdrVerlagObject("name")
            If Not AdrVerlagObject("cityStreet") Is Nothing Then AdrVerlag.Ort = AdrVerlagObject("cityStreet")
            If Not AdrVerlagObject("zipStreet") Is Nothing Then AdrVerlag.PLZ = AdrVerlagObject("zipStreet")
            If Not AdrVerlagObject("street") Is Nothing Then AdrVerlag.Straße = AdrVerlagObject("street")
            If Not AdrVerlagObject("country") Is Nothing Then AdrVerlag.LKZ = AdrVerlagObject("country")
        Catch ex As Exception

        End Try

        Return AdrVerlag
    End Function

    ''' <summary>
    ''' Sends an authorized request and returns the body only for status 200. Example URLs: Suche
    ''' gives …/api/v1/products?page=1&amp;…, ProductDetail "abc" gives …/api/v1/product/abc, Media
    ''' gives …/api/v1/asset/mmo/abc, Verlag gives …/api/v1/publisher/abc, and Register gives
    ''' …/api/v1/index/abc.
    ''' </summary>
    Private Function getSearchResult(ByVal wfunction As VlbFunction, ByVal wRequest As String) As String
        Dim url As String = ""
        Dim back As String = ""
        Dim s As Stream

        url = strBaseURL & "/api/v1/"
        Select Case wfunction
            Case VlbFunction.Verlag
                url = url & getFunction(wfunction) & "publisher/" & wRequest
            Case VlbFunction.Register
                url = url & getFunction(wfunction) & "index/" & wRequest
            Case VlbFunction.ProductDetail, VlbFunction.Media
                url = url & getFunction(wfunction) & "/" & wRequest
            Case Else

                url = url & getFunction(wfunction) & "?" & wRequest

        End Select

        Dim sr As StreamReader = Nothing

        Try
            Dim req As HttpWebRequest
            Dim res As HttpWebResponse = Nothing

            'Request erzeugen
            req = CType(HttpWebRequest.Create(url), HttpWebRequest)

            req.Headers.Add(HttpRequestHeader.Authorization, "Bearer " & curSession)
            req.ContentType = "application/json"
            req.Timeout = 30000
            ' For a 4xx or 5xx status, the error body is read from the exception's response, but
            ' res stays Nothing, so the result is still "".
            Try

                res = CType(req.GetResponse(), HttpWebResponse)

                s = res.GetResponseStream()
            Catch exWeb As WebException
                Try
                    s = exWeb.Response.GetResponseStream
                Catch ex As Exception
                    s = Nothing
                End Try
            Catch ex As Exception
                s = Nothing
            End Try
            If Not s Is Nothing Then
                sr = New StreamReader(s, System.Text.Encoding.UTF8)
                Dim tempresult As String = sr.ReadToEnd()
                If Not res Is Nothing Then
                    If res.StatusCode = HttpStatusCode.OK Then
                        back = tempresult
                    Else
                        ' Fehler

                    End If
                Else
                    back = ""
                End If
            Else
                back = ""
            End If
            If Not sr Is Nothing Then sr.Close()
            If Not s Is Nothing Then s.Close()
        Catch exweb As WebException
            ' These handlers return a status value in place of JSON text, and callers that parse
            ' the result then fail inside their own Try blocks. 306 is the numeric value of
            ' HttpStatusCode.Unused.
            back = CType(exweb.Response, Net.HttpWebResponse).StatusCode
        Catch ex As Exception
            back = 306
        End Try

        Return back

    End Function

#End Region

#Region "Nicht Nötig"

    ''' <summary>
    ''' Searching leaves nothing open, so ending a search only reports success.
    ''' </summary>
    Public Overrides Function EndISBNSearch(ByVal ISBN As String) As Boolean
        Return True
    End Function

#End Region

    Friend Overrides Sub GetVerlagsdaten(ByVal objAdr As clsLibraSBaseAdresse)
    End Sub

    ''' <summary>
    ''' Returns "" and leaves the ByRef Verlagsname unchanged.
    ''' </summary>
    Public Overrides Function getVerlagsname(ByVal ISBN As String, ByRef Verlagsname As String) As String
        Return ""
    End Function

End Class
