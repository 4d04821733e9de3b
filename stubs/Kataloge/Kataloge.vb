' Stand-in for the catalogue web services LiBraSBiblio calls: KNV (WCF WSCall), Libri (ASMX XkatCall,
' also for the Könemann rows), VLB (REST/JSON), Umbreit (HTTP GET), VVA (ASMX auftrag) and the cover
' images. It answers on 127.0.0.1 from one data file (Katalog.xml: accounts and titles) and the cover
' image beside it. The SOAP bodies are read and written with the library's own proxy types.
' Start: mono Kataloge.exe <port> <Katalog.xml>
' Addresses: /knv, /libri, /vva, /vlb (+ /api/v1/...), /umbreit/ (+ getpageex), /vlbcover, /cover/<EAN>.jpg
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports LiBraSBiblio.KNVWebserviceV2
Imports LiBraSBiblio.Libri

''' <summary>
''' Serves catalogue requests over HTTP on the loopback address, answering from an XML data file of
''' accounts and titles that Main loads before the listener starts. Each accepted request goes to a
''' thread-pool work item running Beantworten, which dispatches on the lower-cased path to one
''' handler per service: SOAP handlers parse the body with SoapBody and wrap their answer with
''' SoapHuelle, the JSON and plain-text handlers build strings, and any exception becomes a 500
''' response carrying its message. Login handlers check credentials against the Konto elements and
''' issue a GUID session id that later calls must present. The session dictionary is shared by all
''' worker threads, so every access goes through the Sperre lock. Order calls change a title's
''' Bestand attribute under the same lock, so those changes are kept in memory only while the
''' process runs.
''' </summary>
Module Program
    Private Daten As XElement
    Private CoverDatei As String
    Private ReadOnly Sitzungen As New Dictionary(Of String, String)
    Private ReadOnly Sperre As New Object
    Private Const KnvNs As String = "http://ws.pcbis.de/"
    Private Const LibriNs As String = "http://hahnkamp.de/webservice/wsdl"

    Sub Main(ByVal args() As String)
        Daten = XElement.Load(args(1))
        CoverDatei = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(args(1))), "Cover.jpg")
        Dim L As New HttpListener
        L.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        L.Start()
        Console.WriteLine("Catalogue stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim Ctx = L.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Beantworten(Ctx))
        Loop
    End Sub

    Private Sub Beantworten(ByVal Ctx As HttpListenerContext)
        Dim Pfad = Ctx.Request.Url.AbsolutePath.ToLower()
        Dim Status = 200, Typ = "text/xml; charset=utf-8"
        Dim Antwort() As Byte
        Try
            Dim Basis = "http://" & Ctx.Request.Url.Authority
            If Pfad = "/knv" Then
                Antwort = Knv(Ctx.Request.InputStream, Basis)
            ElseIf Pfad = "/libri" Then
                Antwort = Libri(Ctx.Request.InputStream)
            ElseIf Pfad = "/vva" Then
                Antwort = Vva(Ctx.Request.InputStream)
            ElseIf Pfad.StartsWith("/vlb/api/v1/") Then
                Typ = "application/json; charset=utf-8"
                Dim Text = Vlb(Pfad.Substring(12), Ctx.Request, Basis, Status)
                Antwort = Encoding.UTF8.GetBytes(Text)
            ElseIf Pfad = "/umbreit/getpageex" Then
                Typ = "text/plain"
                Antwort = Encoding.GetEncoding(28591).GetBytes(Umbreit(Ctx.Request.QueryString, Basis))
            ElseIf Pfad.StartsWith("/cover/") OrElse Pfad = "/vlbcover" Then
                Dim Nummer = If(Pfad = "/vlbcover", Ctx.Request.QueryString("ISBN"), Path.GetFileNameWithoutExtension(Pfad))
                Typ = "image/jpeg"
                If Finden(Nummer) Is Nothing Then
                    Status = 404 : Antwort = {}
                Else
                    ' Every title that is found gets the same bytes from the one Cover.jpg beside
                    ' the data file, whereas a real catalogue serves each title's own cover image.
                    Antwort = File.ReadAllBytes(CoverDatei)
                End If
            Else
                Status = 404 : Antwort = {}
            End If
        Catch ex As Exception
            Console.WriteLine(ex)
            Status = 500 : Antwort = Encoding.UTF8.GetBytes(ex.Message)
        End Try
        Ctx.Response.StatusCode = Status
        Ctx.Response.ContentType = Typ
        Ctx.Response.ContentLength64 = Antwort.Length
        Ctx.Response.OutputStream.Write(Antwort, 0, Antwort.Length)
        Ctx.Response.Close()
    End Sub

#Region "Daten"
    Private Function Finden(ByVal Nummer As String) As XElement
        If String.IsNullOrEmpty(Nummer) Then Return Nothing
        Nummer = Nummer.Replace("-", "")
        Return Daten.Elements("Titel").FirstOrDefault(Function(t) t.@ISBN = Nummer OrElse t.@EAN = Nummer)
    End Function

    Private Function Konto(ByVal Dienst As String, ByVal Pruefen As Func(Of XElement, Boolean)) As Boolean
        Return Daten.Elements("Konto").Any(Function(k) k.@Dienst = Dienst AndAlso Pruefen(k))
    End Function

    Private Function NeueSitzung(ByVal Dienst As String) As String
        Dim Id = Guid.NewGuid().ToString("N")
        SyncLock Sperre
            Sitzungen(Id) = Dienst
        End SyncLock
        Return Id
    End Function

    Private Function SitzungGilt(ByVal Id As String, ByVal Dienst As String) As Boolean
        SyncLock Sperre
            Return Id IsNot Nothing AndAlso Sitzungen.ContainsKey(Id) AndAlso Sitzungen(Id) = Dienst
        End SyncLock
    End Function

    Private Sub SitzungEnde(ByVal Id As String)
        SyncLock Sperre
            If Id IsNot Nothing Then Sitzungen.Remove(Id)
        End SyncLock
    End Sub

    Private Function Preis(ByVal t As XElement, ByVal Feld As String) As Double
        Return Double.Parse(t.Attribute(Feld).Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The bundle parts: EAN|title|count|VAT key|EUR (D)|EUR (A)|CHF|PHY or DIG.</summary>
    Private Function Bundle(ByVal t As XElement) As List(Of String())
        Return t.@Bundle.Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(b) b.Split("|"c)).ToList()
    End Function

    Private Function Esc(ByVal s As String) As String
        Return System.Security.SecurityElement.Escape(s)
    End Function
#End Region

#Region "SOAP"
    Private Function SoapBody(ByVal Strom As Stream) As XElement
        Dim Doc = XDocument.Load(Strom)
        Return Doc.Root.Elements().First(Function(e) e.Name.LocalName = "Body").Elements().First()
    End Function

    Private Function SoapHuelle(ByVal Schreiben As Action(Of XmlWriter)) As Byte()
        Dim M As New MemoryStream
        Using W = XmlWriter.Create(M, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            W.WriteStartElement("s", "Envelope", "http://schemas.xmlsoap.org/soap/envelope/")
            W.WriteStartElement("s", "Body", "http://schemas.xmlsoap.org/soap/envelope/")
            Schreiben(W)
            W.WriteEndElement() : W.WriteEndElement()
        End Using
        Return M.ToArray()
    End Function

    ''' <summary>The serializer WCF uses for a wrapped message contract with XmlSerializerFormat.</summary>
    Private Function Nachricht(ByVal T As Type, ByVal Wrapper As String) As XmlSerializer
        Dim Mitglieder = Rumpffelder(T).Select(Function(f) New XmlReflectionMember With {.MemberName = f.Name, .MemberType = f.FieldType, .XmlAttributes = New XmlAttributes(f)}).ToArray()
        Dim Abbildung = New XmlReflectionImporter().ImportMembersMapping(Wrapper, KnvNs, Mitglieder, True)
        Return XmlSerializer.FromMappings({Abbildung})(0)
    End Function

    ''' <summary>The body members of a message contract in their order.</summary>
    Private Function Rumpffelder(ByVal T As Type) As List(Of Reflection.FieldInfo)
        Return T.GetFields().Where(Function(f) f.GetCustomAttributes(GetType(MessageBodyMemberAttribute), False).Any()).
            OrderBy(Function(f) CType(f.GetCustomAttributes(GetType(MessageBodyMemberAttribute), False)(0), MessageBodyMemberAttribute).Order).ToList()
    End Function
#End Region

#Region "KNV"
    Private Function Knv(ByVal Strom As Stream, ByVal Basis As String) As Byte()
        Dim Felder = Rumpffelder(GetType(WSCallRequest))
        Dim Werte = CType(Nachricht(GetType(WSCallRequest), "wscallParam").Deserialize(SoapBody(Strom).CreateReader()), Object())
        Dim Req As New WSCallRequest
        For i = 0 To Felder.Count - 1 : Felder(i).SetValue(Req, Werte(i)) : Next

        Dim Res As New WSCallResponse With {.SessionID = ""}
        Dim Sitzung As String = Req.SessionID
        If Req.LoginInfo IsNot Nothing AndAlso String.IsNullOrEmpty(Sitzung) Then
            Dim LI = Req.LoginInfo
            If Not Konto("KNV", Function(k) k.@Benutzer = LI.Benutzer AndAlso k.@Passwort = LI.Passwort AndAlso k.@VKN = LI.VKN) Then
                Res.FehlerMeldung = New FehlerMeldungType With {.Fehlernummer = 1}
                Return KnvAntwort(Res)
            End If
            Sitzung = NeueSitzung("KNV")
        ElseIf Not SitzungGilt(Sitzung, "KNV") Then
            Res.FehlerMeldung = New FehlerMeldungType With {.Fehlernummer = 2}
            Return KnvAntwort(Res)
        End If

        If Req.Suchen IsNot Nothing Then
            Dim Wert = Req.Suchen.Suche(0).SimpleTerm.Suchwert
            Dim Feld = Req.Suchen.Suche(0).SimpleTerm.Suchfeld
            Dim Treffer = Daten.Elements("Titel").Where(Function(t) If(Feld = "ISBN", t.@ISBN, t.@EAN).StartsWith(Wert)).ToList()
            Res.Suchergebnis = New QueryResponseType With {.TrefferGesamt = CULng(Treffer.Count), .TrefferGesamtSpecified = True}
            If Req.Lesen IsNot Nothing AndAlso Treffer.Count > 0 Then
                Dim Neu = Req.Lesen.NeueWarengruppen = "YES"
                Res.Daten = New ReadResponseType With {.Datensaetze = Treffer.Select(Function(t) New DataRecord With {
                    .ArtikelDaten = KnvSatz(t, Neu),
                    .MultimediaDaten = {"<mmRecord><mmTyp>HBILD</mmTyp><mmVariante>zoom</mmVariante><mmUrl>" & Basis & "/cover/" & t.@EAN & ".jpg</mmUrl></mmRecord>"}}).ToArray()}
            End If
        End If

        If Req.OLA IsNot Nothing Then
            Dim Zeilen As New List(Of OLAResponseRecordType)
            For Each Item In Req.OLA.OLAItem
                Dim t = Finden(If(Item.Bestellnummer.EAN, Item.Bestellnummer.ISBN))
                Dim Zeile As New OLAResponseRecordType With {.Meldenummer = 1}
                If t IsNot Nothing Then
                    SyncLock Sperre
                        ' A cancellation puts the quantity back first, an order takes what it gets.
                        Dim Bestand = CInt(t.@Bestand) + If(Req.OLA.Art = "Bestellstorno", CInt(Item.Menge), 0)
                        Zeile.Lieferbaremenge = CInt(Math.Min(CLng(Item.Menge), Bestand))
                        Zeile.Meldenummer = If(Bestand > 0, 0, CInt(t.@Meldenummer))
                        t.@Bestand = CStr(Bestand - If(Req.OLA.Art = "Bestellung", Zeile.Lieferbaremenge, 0))
                    End SyncLock
                End If
                Zeilen.Add(Zeile)
                Console.WriteLine("OLA " & Req.OLA.Art & " " & If(Item.Bestellnummer.EAN, Item.Bestellnummer.ISBN) & " VKN " & Req.LoginInfo.VKN & ": " & Zeile.Lieferbaremenge & ";" & Zeile.Meldenummer)
            Next
            Res.OLAResponse = New OLAResponseType With {.Art = Req.OLA.Art, .OLAResponseRecord = Zeilen.ToArray()}
        End If

        If Req.Logout = "Yes" Then
            SitzungEnde(Sitzung)
            Res.LogoutAusgefuehrt = "Yes"
        Else
            Res.SessionID = Sitzung
        End If
        Return KnvAntwort(Res)
    End Function

    Private Function KnvAntwort(ByVal Res As WSCallResponse) As Byte()
        Dim Werte = Rumpffelder(GetType(WSCallResponse)).Select(Function(f) f.GetValue(Res)).ToArray()
        Return SoapHuelle(Sub(w) Nachricht(GetType(WSCallResponse), "wscallResponse").Serialize(w, Werte))
    End Function

    ''' <summary>A title in KNV's tagged record form (element with its field ID).</summary>
    Private Function KnvSatz(ByVal t As XElement, ByVal NeueWarengruppen As Boolean) As String
        Dim S As New StringBuilder
        Dim Feld = Sub(Name As String, Id As String, Wert As String) S.Append("<" & Name & " ID=""" & Id & """>" & Esc(Wert) & "</" & Name & ">")
        Feld("Titel", "08", t.@Titel) : Feld("Utitel", "10", t.@Untertitel) : Feld("EAN", "95", t.@EAN)
        Feld("Verlag", "17", t.@Verlag) : Feld("VlgVknr", "43", t.@VerlagVKN) : Feld("Einband", "20", t.@Einband)
        Feld("PreisEurD", "A6", t.@PreisD) : Feld("PreisEurA", "A7", t.@PreisA) : Feld("Mwstknz", "33", t.@MwSt)
        Feld("FPrKnz", "34", "0") : Feld("Mnr", "26", t.@Meldenummer) : Feld("Gewicht", "27", t.@Gewicht)
        Dim E = t.@Erscheinung
        Feld("Erschtermin", "A3", E.Substring(6, 2) & "." & E.Substring(4, 2) & "." & E.Substring(0, 4))
        Feld("Titelnr", "B2", t.@KNVNr) : Feld("WG", "98", If(NeueWarengruppen, t.@WGNeu, t.@WGAlt))
        Feld("Text1", "61", t.@Beschreibung) : Feld("IndexAutor", "51", t.@Autor)
        For Each W In t.@Schlagworte.Split(";"c) : Feld("IndexSchlagw", "53", W) : Next
        Feld("Abb", "13", t.@Auflage)
        Dim Teile = Bundle(t)
        If Teile.Count > 0 Then
            Feld("BundleKennzeichen", "FB", "M")
            For i = 0 To Teile.Count - 1
                Dim b = Teile(i)
                Feld("BundleElementRang", "FC", CStr(i + 1)) : Feld("BundleElementIDTyp", "FD", "1") : Feld("BundleElementIDValue", "FE", b(0))
                Feld("BundleElementAnzahl", "FF", b(2)) : Feld("BundleElementTitel", "FG", b(1)) : Feld("BundleElementWarennummer", "FH", "49019900")
                Feld("BundleElementLeistungsart", "FI", If(b(7) = "DIG", "1", "0")) : Feld("BundleElementPreisCHFBrutto", "FJ", b(6))
                Feld("BundleElementPreisEurABrutto", "FK", b(5)) : Feld("BundleElementPreisEurDBrutto", "FL", b(4)) : Feld("BundleElementMwstknz", "FM", b(3))
            Next
        End If
        Return S.ToString()
    End Function
#End Region

#Region "Libri"
    Private Function Libri(ByVal Strom As Stream) As Byte()
        Dim Req = CType(New XmlSerializer(GetType(XkatCallParam), New XmlRootAttribute("XkatCallParam") With {.Namespace = LibriNs}).Deserialize(SoapBody(Strom).CreateReader()), XkatCallParam)
        Dim Res As New XkatCallResponse With {.SoapVersion = Req.SoapVersion, .SoapSession = ""}
        If Not String.IsNullOrEmpty(Req.SoapLogin) Then
            If Konto("Libri", Function(k) k.@Benutzer = Req.SoapLogin AndAlso Md5(k.@Passwort) = Req.SoapPwd) Then
                Res.SoapSession = NeueSitzung("Libri")
            Else
                Res.SoapErr = 1 : Res.SoapErrSpecified = True : Res.SoapErrMsg = "Anmeldung fehlgeschlagen"
            End If
        ElseIf Req.SoapLogout Then
            SitzungEnde(Req.SoapSession)
        ElseIf Not SitzungGilt(Req.SoapSession, "Libri") Then
            Res.SoapErr = 2 : Res.SoapErrSpecified = True : Res.SoapErrMsg = "Keine gültige Sitzung"
        ElseIf Req.Qry IsNot Nothing Then
            Res.SoapSession = Req.SoapSession
            Dim Nummer = Text.RegularExpressions.Regex.Match(Req.Qry.Statement, "NR:([^)]*)").Groups(1).Value
            Dim t = Finden(Nummer)
            Dim D As New XkatDocumentData With {.Count = If(t Is Nothing, 0, 1), .CountSpecified = True}
            If t IsNot Nothing Then
                D.Onix = LibriOnix(t)
                D.Titel = {New XkatDocumentTitel With {
                    .Info = New XkatInfo With {.Einb = t.@Einband, .PluC = "EUR", .Plu = CInt(Math.Round(Preis(t, "PreisD") * 100)), .PluSpecified = True, .Vlg = t.@Verlag, .Wgr = t.@WGNeu},
                    .Hersteller = "<vl01>02</vl01><vl02>" & t.@VerlagVKN & "</vl02><vl07>" & Esc(t.@VerlagStrasse) & "</vl07><vl09>" & t.@VerlagPLZ & "</vl09><vl10>" & Esc(t.@VerlagOrt) &
                                  "</vl10><vl13>" & t.@VerlagTelefon & "</vl13><vl14>" & t.@VerlagFax & "</vl14><vl15>" & t.@VerlagEmail & "</vl15>",
                    .Annotationen = "<annotation><annotyp>CBILD</annotyp><annodata>" & Convert.ToBase64String(File.ReadAllBytes(CoverDatei)) & "</annodata></annotation>"}}
            End If
            Res.Data = {D}
        End If
        Dim Serializer As New XmlSerializer(GetType(XkatCallResponse), New XmlRootAttribute("XkatCallResponse") With {.Namespace = LibriNs})
        Return SoapHuelle(Sub(w) Serializer.Serialize(w, Res))
    End Function

    Private Function Md5(ByVal Text As String) As String
        Using H = System.Security.Cryptography.MD5.Create()
            Return String.Concat(H.ComputeHash(Encoding.UTF8.GetBytes(Text)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    Private Function LibriOnix(ByVal t As XElement) As String
        Dim S As New StringBuilder
        S.Append("<product><productidentifier><b221>03</b221><b244>" & t.@EAN & "</b244></productidentifier>")
        If t.@WeitereEAN <> "" Then S.Append("<productidentifier><b221>03</b221><b244>" & t.@WeitereEAN & "</b244></productidentifier>")
        S.Append("<productidentifier><b221>02</b221><b244>" & t.@LibriNr & "</b244></productidentifier>")
        S.Append("<title><b202>01</b202><b203>" & Esc(t.@Titel) & "</b203><b029>" & Esc(t.@Untertitel) & "</b029></title>")
        S.Append("<contributor><b034>1</b034><b035>A01</b035><b340>1</b340><b037>" & Esc(t.@Autor) & "</b037></contributor>")
        S.Append("<b057>" & t.@Auflage & "</b057><b003>" & t.@Erscheinung.Substring(0, 6) & "</b003><b362>" & t.@Erscheinung & "</b362>")
        S.Append("<measure><c093>08</c093><c094>" & t.@Gewicht & "</c094><c095>gr</c095></measure>")
        S.Append("<price><j148>02</j148><j151>" & t.@PreisD & "</j151></price>")
        S.Append("<mwst><mw01>DE</mw01><mw02>A" & t.@MwSt & "</mw02></mwst>")
        S.Append("<staffel><rs05>3000</rs05></staffel><ms02>" & If(CInt(t.@Bestand) > 0, "LF", "VG") & "</ms02>")
        Dim Teile = Bundle(t)
        If Teile.Count > 0 Then
            S.Append("<productclassification><b274>07</b274><b275>BUNDLE</b275></productclassification><bundledefinition>")
            For i = 0 To Teile.Count - 1
                Dim b = Teile(i)
                S.Append("<bundleposition><bp01>" & (i + 1) & "</bp01><bp02>" & b(0) & "</bp02><bp03>" & Esc(b(1)) & "</bp03><bp04>" & b(2) & "</bp04><bp05>A" & b(3) &
                         "</bp05><bp07>EUR</bp07><bp08>" & b(4) & "</bp08><bp09>0</bp09><bp10>49019900</bp10><bp11>" & t.@Einband & "</bp11><bp12>" & b(7) & "</bp12></bundleposition>")
            Next
            S.Append("</bundledefinition>")
        End If
        Return S.Append("</product>").ToString()
    End Function
#End Region

#Region "VVA"
    Private Function Vva(ByVal Strom As Stream) As Byte()
        Dim Auftrag = SoapBody(Strom)
        Return SoapHuelle(Sub(w)
                              w.WriteStartElement("auftragResponse", "http://ola")
                              w.WriteStartElement("einzelTitelResponse", "http://ola")
                              For Each E In Auftrag.Elements().Where(Function(x) x.Name.LocalName = "einzelTitel")
                                  Dim Nummer = E.Elements().First(Function(x) x.Name.LocalName = "artikelnummer").Value
                                  Dim t = Finden(Nummer)
                                  Console.WriteLine("VVA auftrag " & Nummer & ": " & If(t Is Nothing, "unbekannt", t.@Bestand))
                                  w.WriteStartElement("retTitel", "http://ola")
                                  w.WriteElementString("positionsnummer", "http://ola", E.Elements().First(Function(x) x.Name.LocalName = "positionsnummer").Value)
                                  w.WriteElementString("artikelnummer", "http://ola", Nummer)
                                  w.WriteElementString("artikelbezeichnung", "http://ola", If(t Is Nothing, "", t.@Titel))
                                  w.WriteElementString("verlagsname", "http://ola", If(t Is Nothing, "", t.@Verlag))
                                  w.WriteElementString("meldetext", "http://ola", If(t Is Nothing, "unbekannt", If(CInt(t.@Bestand) > 0, "lieferbar", "nicht lieferbar")))
                                  w.WriteEndElement()
                              Next
                              w.WriteEndElement() : w.WriteEndElement()
                          End Sub)
    End Function
#End Region

#Region "VLB"
    Private Function Vlb(ByVal Funktion As String, ByVal Req As HttpListenerRequest, ByVal Basis As String, ByRef Status As Integer) As String
        Dim Json As New JavaScriptSerializer
        If Funktion = "login" Then
            Dim Anmeldung = CType(Json.DeserializeObject(New StreamReader(Req.InputStream).ReadToEnd()), Dictionary(Of String, Object))
            If Konto("VLB", Function(k) k.@Benutzer = CStr(Anmeldung("username")) AndAlso k.@Passwort = CStr(Anmeldung("password"))) Then Return NeueSitzung("VLB")
            Status = 401 : Return "{""error"":""unauthorized""}"
        End If
        Dim Token = If(Req.Headers("Authorization"), "").Replace("Bearer ", "")
        If Not SitzungGilt(Token, "VLB") Then
            Status = 401 : Return "{""error"":""unauthorized""}"
        End If
        If Funktion = "logout" Then
            SitzungEnde(Token) : Return ""
        End If
        If Funktion = "products" Then
            Dim Such = Text.RegularExpressions.Regex.Match(Req.QueryString("search"), "IS=([^)*]*)").Groups(1).Value
            Dim Treffer = Daten.Elements("Titel").Where(Function(t) t.@EAN.StartsWith(Such) OrElse t.@ISBN.StartsWith(Such)).ToList()
            Return Json.Serialize(New Dictionary(Of String, Object) From {{"totalElements", Treffer.Count}, {"totalPages", If(Treffer.Count > 0, 1, 0)},
                                  {"content", Treffer.Select(AddressOf VlbTreffer).ToArray()}})
        End If
        Dim Teile = Funktion.Split("/"c)
        Dim Titel = Daten.Elements("Titel").FirstOrDefault(Function(t) "v" & t.@EAN = Teile.Last())
        If Titel Is Nothing Then
            Status = 404 : Return "{}"
        End If
        If Funktion.StartsWith("asset/mmo/") Then
            Return Json.Serialize({New Dictionary(Of String, Object) From {{"type", "FRONTCOVER"}, {"url", Basis & "/cover/" & Titel.@EAN & ".jpg"}}})
        End If
        Dim Bundleteile = Bundle(Titel)
        Return Json.Serialize(New Dictionary(Of String, Object) From {
            {"form", New Dictionary(Of String, Object) From {{"weight", CInt(Titel.@Gewicht)}}},
            {"prices", {New Dictionary(Of String, Object) From {{"country", "DE"}, {"fixedRetailPrice", True}}}},
            {"bundle", If(Bundleteile.Count > 0, "true", "false")},
            {"containedItems", Bundleteile.Select(Function(b) New Dictionary(Of String, Object) From {
                {"type", If(b(7) = "DIG", "DG", "BC")}, {"title", b(1)}, {"numberOfPieces", CInt(b(2))}, {"value", Double.Parse(b(4), Globalization.CultureInfo.InvariantCulture)},
                {"taxRate", If(b(3) = "2", "S", "R")}, {"currency", "EUR"}, {"productIdentifierValue", b(0)}}).ToArray()},
            {"texts", {New Dictionary(Of String, Object) From {{"value", Titel.@Beschreibung}}}},
            {"wholesalers", {New Dictionary(Of String, Object) From {{"recordSource", "umb"}, {"orderNumber", Titel.@UmbreitNr}},
                             New Dictionary(Of String, Object) From {{"recordSource", "kno"}, {"orderNumber", Titel.@KNVNr}}}}})
    End Function

    Private Function VlbTreffer(ByVal t As XElement) As Dictionary(Of String, Object)
        Dim Name = t.@Autor.Split(","c)
        Dim E = t.@Erscheinung
        Return New Dictionary(Of String, Object) From {
            {"id", "v" & t.@EAN}, {"isbn", t.@EAN}, {"identifier", t.@EAN}, {"mainDescription", t.@Beschreibung}, {"productFormId", t.@Einband},
            {"title", t.@Titel}, {"subTitle", t.@Untertitel},
            {"contributors", {New Dictionary(Of String, Object) From {{"lastName", Name(0).Trim()}, {"firstName", Name.Last().Trim()}}}},
            {"priceEurD", Preis(t, "PreisD")}, {"priceEurA", Preis(t, "PreisA")}, {"priceCHF", Preis(t, "PreisCHF")},
            {"taxKeyEurD", t.@MwSt}, {"taxKeyEurA", t.@MwSt}, {"taxKeyChf", t.@MwSt}, {"umbreitNummer", t.@UmbreitNr}, {"publisher", t.@Verlag},
            {"publicationDate", E.Substring(6, 2) & "." & E.Substring(4, 2) & "." & E.Substring(0, 4)}, {"bestellnummer", t.@KNVNr},
            {"keyWords", t.@Schlagworte.Split(";"c)}, {"publisherMvbId", "mvb" & t.@VerlagVKN}}
    End Function
#End Region

#Region "Umbreit"
    ''' <summary>"Suchergebnis: n|" and, on a single hit, the title's |-separated record.</summary>
    Private Function Umbreit(ByVal Q As Specialized.NameValueCollection, ByVal Basis As String) As String
        If Not Konto("Umbreit", Function(k) k.@Benutzer = Q("anmeldename") AndAlso k.@Passwort = Q("passwort")) Then Return "Fehler: Anmeldung fehlgeschlagen"
        Dim Nummer = If(Q("Such_isbn"), "")
        Dim Treffer = Daten.Elements("Titel").Where(Function(t) Nummer <> "" AndAlso (t.@EAN = Nummer OrElse t.@ISBN = Nummer)).ToList()
        Dim S As New StringBuilder("Suchergebnis: " & Treffer.Count & "|")
        For Each t In Treffer
            Dim F(99) As String
            For i = 0 To F.Length - 1 : F(i) = "" : Next
            Dim Teile = Bundle(t)
            F(5) = t.@UmbreitNr : F(8) = t.@Autor : F(9) = t.@Titel : F(10) = t.@Untertitel : F(15) = t.@Schlagworte : F(16) = t.@Auflage
            F(18) = t.@Gewicht : F(23) = t.@PreisD : F(25) = t.@Einband : F(27) = If(Teile.Count > 0, "6", t.@MwSt)
            F(31) = Basis & "/cover/" & t.@EAN & ".jpg" : F(33) = t.@Verlag : F(36) = t.@WGNeu.Substring(0, 1) : F(37) = t.@WGNeu.Substring(1)
            F(39) = t.@LibriNr : F(40) = t.@KNVNr : F(41) = t.@Beschreibung : F(61) = "30.00" : F(67) = t.@EAN : F(76) = t.@Erscheinung
            F(97) = String.Join("^", Teile.Select(Function(b) String.Join("°", b(3), b(1), CLng(Double.Parse(b(4), Globalization.CultureInfo.InvariantCulture) * 10000), b(0), b(7), t.@Einband)))
            S.Append(vbCr & String.Join("|", F))
        Next
        ' Umbreit answers in ASCII with the bundle separator ° as its Latin-1 byte and the other
        ' characters as numeric entities.
        Return String.Concat(S.ToString().Select(Function(c) If(AscW(c) < 128 OrElse c = "°"c, CStr(c), "&#" & AscW(c) & ";")))
    End Function
#End Region
End Module
