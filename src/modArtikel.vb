' Classifies article search keys and looks articles up through ADO.NET against the database
' reached by objActiveConnection. WhichKey assigns a key-kind constant from a key's leading
' character, length and the clsEAN checks. ArtikelSucheSQL uses that constant, or one given by the
' caller, to pick a table and column, runs the query through OpenRecordset and hands back the
' article ident and blocking flags through ByRef parameters. Modulo_11_Algorithm, Nummerisch and
' NurInterneArtNrZeichen are character and checksum helpers, and VerlagsNummerEintragen and
' UpdateRecordset write back to the database. InitListSuchApis must run before RegisterSuchApi,
' because the collection starts out as Nothing.
Imports Vb = Microsoft.VisualBasic ' Zugriff auf VB-Funktionen über Vb.

Partial Public Module modArtikel

#Region "Steuerkonstanten für Suchverarbeitung"
    ''' <summary>
    ''' Key kinds returned by WhichKey and accepted by ArtikelSucheSQL through AKeyArt. WhichKey
    ''' never yields Unbekannt, Bestell_Nummer, Titel_Nummer, Eigene_Artikel_Nummer or Warengruppe,
    ''' so those kinds reach the search only when a caller passes them.
    ''' </summary>
    Public Const Unbekannt As Integer = 0
    Public Const ISBN_Nummer As Integer = 1
    Public Const EAN_Nummer As Integer = 2
    Public Const Artikel_Nummer As Integer = 3
    Public Const EAN_mit_ISBN_Nummer As Integer = 4
    Public Const Bestell_Nummer As Integer = 5
    Public Const Titel_Nummer As Integer = 6
    Public Const Reservierung_Nummer As Integer = 7
    Public Const Matchcode_Suche As Integer = 8
    Public Const Eigene_Artikel_Nummer As Integer = 9
    Public Const Serien_Nummer As Integer = 10
    Public Const ISSN_Nummer As Integer = 11
    Public Const EAN_mit_ISSN_Nummer As Integer = 12
    Public Const Warengruppe As Integer = 13
    Public Const LagerReservierung_Nummer As Integer = 14
    Public Const ArtikelNrSuffix As String = "A"
    Public Const ReservierungSuffix As String = "R"
    Public Const SerienNrSuffix As String = "S"
    Public Const SofortAnfrageSuffix As String = "X"
    Public Const LagerReservierungSuffix As String = "L"
#End Region

    Public NurBildDownload As Boolean = False

    Private Const cLenAutor = 60
    Private Const cLenErschJahr = 30
    Private Const cLenVerlag = 50
    Private Const cLenBandNr = 25
    Private Const cLenPreisinfo = 50
    Private Const cLenAuflage = 50
    Private Const cLenEinband = 5
    Private Const cLenEinheitText = 10
    Private Const cLenMatchcode = 50
    Private Const cLenReihe = 50
    Private Const cLenWarengruppe = 6
    Private Const cLenWarGrIndex = 1
    Private Const cLenTitelNr = 50

    Private intLastLfdImportNr As Integer = 0

    ''' <summary>
    ''' Fills a new DataSet from any SQL text, and the caller reads the result as Tables(0). The
    ''' data adapter opens a closed connection for the fill and closes it again afterwards. SQL
    ''' errors are passed on to the caller.
    ''' </summary>
    Public Function OpenRecordset(
        ByVal SelectCommand As String,
        ByVal objCon As SqlClient.SqlConnection) As DataSet

        ' Datenbefehlsobjekt erzeugen.
        Dim dbCommand As New SqlClient.SqlCommand
        Dim DSContext As New DataSet
        Dim daContext As New Data.SqlClient.SqlDataAdapter

        dbCommand.Connection = objCon
        dbCommand.CommandType = CommandType.Text
        dbCommand.CommandText = SelectCommand

        daContext.SelectCommand = dbCommand
        daContext.Fill(DSContext)
        Return DSContext

    End Function

    ''' <summary>
    ''' The SELECT must name one table and return its primary key, or the command builder cannot
    ''' produce the UPDATE. Errors are caught here and not passed on; the result is True only when
    ''' the update ran.
    ''' </summary>
    Public Function UpdateRecordset(
            ByVal strSELECT As String,
            ByVal DS As DataSet,
            ByVal objCon As SqlClient.SqlConnection) As Boolean

        Dim daContext As New SqlClient.SqlDataAdapter
        Dim BefehlsBuilder As SqlClient.SqlCommandBuilder
        Dim Befehl As New SqlClient.SqlCommand

        BefehlsBuilder = New SqlClient.SqlCommandBuilder(daContext)

        Try
            Befehl.Connection = objCon
            Befehl.CommandType = CommandType.Text
            Befehl.CommandText = strSELECT
            daContext.SelectCommand = Befehl
            ' GetUpdateCommand derives the UPDATE from the SELECT assigned just above, so these
            ' steps must keep this order. Update then sends the changed rows of DS.
            daContext.UpdateCommand = BefehlsBuilder.GetUpdateCommand
            daContext.Update(DS)
            UpdateRecordset = True
        Catch ex As Exception
        End Try

    End Function

    Private objColRegisteredSuchApi As Collection
    ''' <summary>
    ''' Creates an empty registry. Calling it again drops every API registered before.
    ''' </summary>
    Public Sub InitListSuchApis()
        objColRegisteredSuchApi = New Collection
    End Sub

    ''' <summary>
    ''' InitListSuchApis must have run first, or the collection is Nothing and Add throws.
    ''' </summary>
    Public Sub RegisterSuchApi(ByVal objAPI As Object)
        objColRegisteredSuchApi.Add(objAPI)

    End Sub

    ''' <summary>
    ''' Copies the arguments in order into a one-based VB Collection, so Werte(0) becomes item 1.
    ''' With no arguments UBound is -1 and the collection stays empty.
    ''' </summary>
    Public Function ArrayToCollection(ByVal ParamArray Werte() As Object) As Collection
        Dim objCol As New Collection
        Dim I As Int16

        For I = 0 To Vb.UBound(Werte)
            objCol.Add(Werte(I))
        Next I
        Return objCol
    End Function

    ''' <summary>
    ''' The If chain is checked from top to bottom, so the internal prefix tests win over the
    ''' length-based tests. Anything left unmatched, an empty key included, stays Matchcode_Suche.
    ''' Hyphens are stripped for most tests, but the article and stock-reservation tests count the
    ''' original NR, so a hyphen there fails both the length and the character checks.
    ''' </summary>
    Public Function WhichKey(ByVal NR As String, Optional ByVal SerienNrVerarbeitung As Boolean = False) As Integer
        Dim EAN As New clsEAN
        Dim NR_Temp As String       ' Temporärer Speicher
        Dim NR_String As String
        Dim IsISBN As Boolean

        WhichKey = Matchcode_Suche
        If NR <> vbNullString Then
            NR_Temp = NR    ' Temporärer Speicher
            NR_String = NR
            NR_Temp = Replace(NR_Temp, "-", "")
            EAN.Value = NR_Temp
            ' Serial numbers are recognised only when the caller sets SerienNrVerarbeitung: S plus
            ' 6 or 7 more characters, all digits or letters. Without the flag such a key falls
            ' through, for example to the 8-character EAN and ISSN tests.
            If Vb.Left(NR_Temp, 1) = SerienNrSuffix And Vb.Len(NR_Temp) <= 8 And Vb.Len(NR_Temp) > 6 And NurInterneArtNrZeichen(NR_Temp) And (SerienNrVerarbeitung = True) Then
                ' Seriennummer
                WhichKey = Serien_Nummer
            ElseIf Vb.Mid(NR_Temp, 1, 1) = ArtikelNrSuffix And Vb.Len(NR) = 8 And NurInterneArtNrZeichen(NR_String) Then   ' Mit Artikelnummer suchen
                WhichKey = Artikel_Nummer
            ElseIf Vb.Mid(NR_Temp, 1, 1) = LagerReservierungSuffix And Vb.Len(NR) = 8 And NurInterneArtNrZeichen(NR_String) Then    ' Mit Artikelnummer (Lagerreser.) suchen
                WhichKey = LagerReservierung_Nummer

            ElseIf Vb.Mid(NR_Temp, 1, 1) = ReservierungSuffix And Vb.Len(NR_Temp) = 12 And Vb.Val(Vb.Mid(NR_Temp, 2, 12)) > 0 Then  ' Mit Reservierungsnummer suchen
                WhichKey = Reservierung_Nummer
            ElseIf Vb.Len(NR_Temp) = 10 Then            ' ISBN
                IsISBN = EAN.ISBN_Ok(NR_String)
                If IsISBN Then WhichKey = ISBN_Nummer
            Else
                If Vb.Len(NR_Temp) = 8 Or Vb.Len(NR_Temp) = 13 Then
                    ' Thirteen-character keys starting 978 or 979 are taken as EAN with ISBN, and
                    ' those starting 419 or 977 as EAN with ISSN, before any checksum test. Other
                    ' 8- or 13-character keys must pass EAN_Ok, and an 8-character key that fails
                    ' it may still be an ISSN.
                    If Vb.Mid(NR_Temp, 1, 3) = "978" And Vb.Len(NR_Temp) = 13 Then
                        WhichKey = EAN_mit_ISBN_Nummer
                    ElseIf Vb.Mid(NR_Temp, 1, 3) = "979" And Vb.Len(NR_Temp) = 13 Then
                        WhichKey = EAN_mit_ISBN_Nummer
                    ElseIf Vb.Mid(NR_Temp, 1, 3) = "419" And Vb.Len(NR_Temp) = 13 Then
                        WhichKey = EAN_mit_ISSN_Nummer
                    ElseIf Vb.Mid(NR_Temp, 1, 3) = "977" And Vb.Len(NR_Temp) = 13 Then
                        WhichKey = EAN_mit_ISSN_Nummer
                    ElseIf EAN.EAN_Ok(NR_String) Then
                        WhichKey = EAN_Nummer
                    ElseIf Vb.Len(NR_Temp) = 8 Then
                        If EAN.ISSN_Ok(NR_String) Then
                            WhichKey = ISSN_Nummer
                        End If
                    End If
                Else
                    ' Keys of any other length are classified only by a hyphen at position 1 or 2
                    ' (ISBN) or by a 978 or 979 start (EAN). For example, 97812 gives EAN_Nummer.
                    ' Both tests look at NR with its hyphens still in.
                    If InStr(NR, "-") = 1 Or InStr(NR, "-") = 2 Then
                        WhichKey = ISBN_Nummer
                    ElseIf Vb.Left(NR, 3) = "978" Or Vb.Left(NR, 3) = "979" Then
                        WhichKey = EAN_Nummer
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' True when every character of St is in the digit-and-letter list. An empty string passes
    ''' because the loop never runs.
    ''' </summary>
    Private Function NurInterneArtNrZeichen(ByVal St As String) As Boolean
        Dim I As Integer
        Dim intMax As Integer

        intMax = Vb.Len(St)
        I = 1
        While I <= intMax
            If InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", Vb.Mid(St, I, 1)) > 0 Then
                I += 1
            Else

                Return False
            End If
        End While
        Return True
    End Function

    ''' <summary>
    ''' Computes a modulo 11 check digit over the first StrLen-1 characters, with weights falling by
    ''' one per position from StartGewicht. Returns False and leaves CalcPrüfziffer untouched when
    ''' the hyphen-free length differs from StrLen or those characters are not all digits. The last
    ''' character itself is never compared.
    ''' </summary>
    Public Function Modulo_11_Algorithm(ByVal NR As String, ByVal StrLen As Integer, ByVal StartGewicht As Integer, ByRef CalcPrüfziffer As String) As Boolean
        Dim NrStr As String
        Dim I, summe As Integer
        Modulo_11_Algorithm = False     ' Vorbelegung
        NrStr = NR
        NrStr = Replace(NrStr, "-", "")
        If Vb.Len(NrStr) = StrLen Then
            If Nummerisch(Vb.Mid(NrStr, 1, StrLen - 1)) Then
                summe = 0
                ' With StrLen 10 and StartGewicht 10 the weights run from 10 down to 2. For
                ' 306406152 the sum is 30+0+48+28+0+30+4+15+4 = 159.
                For I = 1 To StrLen - 1
                    summe = summe + (StartGewicht + 1 - I) * CInt(Vb.Val(Vb.Mid(NrStr, I, 1)))
                Next I
                If summe Mod 11 <> 0 Then
                    ' Turns the sum into the distance to the next multiple of 11: 159 gives
                    ' 15*11-159 = 6, so the digit is 6. A sum already divisible by 11 is left as
                    ' it is and yields 0, and a distance of 10 is written as X.
                    summe = ((1 + summe \ 11) * 11 - summe)
                End If
                If summe Mod 11 = 10 Then
                    CalcPrüfziffer = "X"
                Else
                    CalcPrüfziffer = Vb.Chr(48 + (summe Mod 11))
                End If
                Modulo_11_Algorithm = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Digits-only test after trimming outer spaces. An empty or all-space string returns True, and
    ''' a sign or a decimal point returns False.
    ''' </summary>
    Public Function Nummerisch(ByVal S As String) As Boolean
        Dim I As Integer
        Dim SNeu As String
        SNeu = Vb.Trim(S)
        For I = 1 To Vb.Len(SNeu)
            If Vb.Mid(SNeu, I, 1) < "0" Or Vb.Mid(SNeu, I, 1) > "9" Then Return False
        Next I
        Return True
    End Function

    ''' <summary>
    ''' Stores a publisher number of at most 8 characters after trimming, together with its
    ''' country-code length; empty or longer input does nothing. Any exception from the INSERT leads
    ''' to an UPDATE of LandKZLänge for that number, and an error there reaches the caller.
    ''' ExecuteNonQuery needs objActiveConnection to be open.
    ''' </summary>
    Public Sub VerlagsNummerEintragen(ByVal NR As String, Optional ByVal LandKZLänge As Integer = 1)
        Dim DBBefehl As New SqlClient.SqlCommand

        If NR <> vbNullString Then
            NR = Vb.Trim(NR)
            If Vb.Len(NR) <= 8 Then
                DBBefehl.Connection = objActiveConnection
                ' The parameter is added once and serves both the INSERT and the fallback UPDATE.
                ' LandKZLänge is an Integer, so it is joined into the text as a number.
                DBBefehl.Parameters.AddWithValue("@VerlagsNr", NR)
                Try
                    DBBefehl.CommandType = CommandType.Text
                    DBBefehl.CommandText = "INSERT INTO VerlagsNummern(VerlagsNr,LandKZLänge) VALUES(@VerlagsNr," & LandKZLänge & ")"
                    DBBefehl.ExecuteNonQuery()
                Catch ex As Exception
                    ' möglicherweise Verlagsnummer bereits vorhanden
                    ' LandkennzeichenLänge ersetzen
                    DBBefehl.CommandType = CommandType.Text
                    DBBefehl.CommandText = "UPDATE VerlagsNummern SET LandKZLänge=" & LandKZLänge & " WHERE VerlagsNr=@VerlagsNr"
                    DBBefehl.ExecuteNonQuery()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True with ResultIdent and the four blocking flags taken from the found row; on False
    ''' the flags keep their incoming values. The key kind comes from AKeyArt when it is positive,
    ''' otherwise from WhichKey. That kind picks the query and the Tabelle label, and the follow-up
    ''' LIKE search also uses Tabelle as the column name. A first hit is accepted outright only for
    ''' unique kinds; otherwise the follow-up search must return exactly one row.
    ''' </summary>
    Public Function ArtikelSucheSQL(ByVal ProgID As String, ByVal SuchKey As String, ByRef ResultIdent As Long, _
                                    ByVal ISBNEindeutig As Boolean, _
                                    Optional ByRef AKeyArt As Integer = 0, _
                                    Optional ByVal AuchAufReservierungPrüfen As Boolean = False, _
                                    Optional ByVal NurAboArtikelAnzeigen As Boolean = False, _
                                    Optional ByVal ReservierungenPrüfen As Boolean = False, _
                                    Optional ByRef ArtikelIstBlockiert As Boolean = False, _
                                    Optional ByRef VKIstBlockiert As Boolean = False, _
                                    Optional ByRef WarengruppeIstBlockiert As Boolean = False, _
                                    Optional ByRef MatchcodeIstBlockiert As Boolean = False, _
                                    Optional ByVal EigeneArtikelNrIgnorieren As Boolean = False, _
                                    Optional ByVal DeaktiveAusschließen As Boolean = True) _
                                            As Boolean


        Dim ArtikelNotFound As Boolean
        Dim PrimarySearch As Boolean
        Dim S_OK As Boolean
        Dim oCmd As SqlClient.SqlCommand
        Dim DSContext As DataSet
        Dim BefehlsText As String
        Dim SQLBefehl As String
        Dim Tabelle As String = ""
        Dim strKeyTemp As String
        Dim drA As DataRow = Nothing
        Dim AKey As Integer
        Dim ISBN As String
        Dim AndCondition As String
        Dim RF_AndCondition As String

        oCmd = New SqlClient.SqlCommand
        Dim objEAN As New clsEAN

        BefehlsText = ""
        ISBN = ""

        ' Both prefixes end in AND, so they sit in front of the first WHERE condition. The first
        ' qualifies SArtikel_Suche and the second the Artikel table.
        If DeaktiveAusschließen = True Then
            AndCondition = "SArtikel_Suche.Artikel_deaktiv=0 AND "
            RF_AndCondition = "Artikel.Artikel_deaktiv=0 AND "
        Else
            AndCondition = ""
            RF_AndCondition = ""
        End If

        ArtikelSucheSQL = False
        strKeyTemp = SuchKey
        objEAN.Value = SuchKey
        If AKeyArt > 0 Then
            ' Der richtigen Schlüßel für die Tabelle "Artikel" ist bekannt.
            ' Er wurde an diese Routine übergeben.
            AKey = AKeyArt
        Else
            ' Der Aufrufer dieser Methode weiss nicht um den richtigen 
            ' Primärschlüßel und gibt diesen daher nicht an.
            ' Daher wird der Schlüßel hier bestimmt
            S_OK = False
            ' A 12-character numeric key sets S_OK. Later queries then also compare ISBN with the
            ' key prefixed by 0, which is its 13-character form.
            If Vb.Len(SuchKey) = 12 Then
                If IsNumeric(SuchKey) Then
                    S_OK = True
                End If
            End If
            ' A 16-character key is classified with its hyphens removed, while SuchKey itself
            ' keeps them.
            If Vb.Len(SuchKey) = 16 Then
                Dim Key_STemp As String
                Key_STemp = SuchKey
                Key_STemp = Replace(Key_STemp, "-", "")
                If Vb.Len(SuchKey) = 16 And Vb.Mid(SuchKey, 15, 1) = "/" Then
                    AKey = EAN_Nummer
                End If
                AKey = WhichKey(Key_STemp)
            Else
                ' For a 13-character key the hyphen-free form is tried first. If that is an ISBN,
                ' e.g. 3-12-345678-9, the stripped form becomes the search key. Otherwise the
                ' original is classified again, and an EAN with ISSN is replaced by what GetEAN
                ' returns from a fresh clsEAN.
                If Vb.Len(SuchKey) = 13 Then
                    Dim Key_STemp As String
                    Key_STemp = SuchKey
                    Key_STemp = Replace(Key_STemp, "-", "")
                    AKey = WhichKey(Key_STemp)
                    If AKey <> ISBN_Nummer Then
                        AKey = WhichKey(SuchKey)
                        If AKey = EAN_mit_ISSN_Nummer Then
                            objEAN = New clsEAN
                            objEAN.Value = SuchKey
                            SuchKey = objEAN.GetEAN
                        End If
                    Else
                        SuchKey = Key_STemp
                    End If
                Else
                    AKey = WhichKey(SuchKey)
                End If
            End If
        End If
        ' WhichKey never returns Bestell_Nummer, and here it is called without
        ' SerienNrVerarbeitung. These two branches are therefore entered only through AKeyArt.
        If AKey = Bestell_Nummer Then

            ' Single quotes are doubled in every value joined into the SQL text, so a quote in the
            ' key stays inside the string literal.
            BefehlsText = "SELECT Artikel.* FROM Artikel INNER JOIN [Artikel Einkauf] ON Artikel.Artikelident=[Artikel Einkauf].Artikelident WHERE " & RF_AndCondition & " [Artikel Einkauf].TitelNr='" & Replace(SuchKey, "'", "''") & "' "

        ElseIf AKey = Serien_Nummer Then
            Tabelle = "Seriennummer"
            BefehlsText = "SELECT Artikel.* FROM Artikel_SerienNr INNER JOIN Artikel ON Artikel_SerienNr.Artikelident=Artikel.Artikelident WHERE " & RF_AndCondition & " Artikel_SerienNr.ArtikelKey='" & Replace(SuchKey, "'", "''") & "'"
        Else

            Select Case AKey
                ' Every code kind searches SArtikel_Suche by EAN, matching either SuchKey or the
                ' converted form held in ISBN. An EAN with ISBN and a plain EAN add the ISBN form,
                ' an ISBN adds the EAN form, and both values are compared without hyphens.
                Case ISBN_Nummer, EAN_Nummer, EAN_mit_ISBN_Nummer, ISSN_Nummer, EAN_mit_ISSN_Nummer
                    Tabelle = "ISBN"
                    Select Case AKey
                        Case EAN_mit_ISBN_Nummer
                            ISBN = objEAN.GetISBN
                        Case ISSN_Nummer
                            ISBN = SuchKey
                        Case EAN_mit_ISSN_Nummer
                            SuchKey = objEAN.Make_ISSN_Format
                        Case ISBN_Nummer
                            ISBN = objEAN.GetEAN
                        Case EAN_Nummer
                            ISBN = objEAN.GetISBN
                    End Select
                    SuchKey = Replace(SuchKey, "-", "")
                    ISBN = Replace(ISBN, "-", "")
                    BefehlsText = "SELECT * FROM SArtikel_Suche WHERE " & AndCondition & " (EAN='" & Replace(SuchKey, "'", "''") & "' OR EAN='" & Replace(ISBN, "'", "''") & "')"


                Case Artikel_Nummer
                    Tabelle = "Artikelnummer"
                    If S_OK Then
                        BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " Artikelnummer='" & Replace(SuchKey, "'", "''") & "' OR ISBN='0" & Replace(SuchKey, "'", "''") & "'"
                    Else
                        BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " Artikelnummer='" & Replace(SuchKey, "'", "''") & "'"
                    End If

                Case Matchcode_Suche
                    ' Before a matchcode search the key is tried as an own article number through
                    ' a recursive call, unless own numbers are ignored or the key holds a quote. A
                    ' hit ends the search, with ResultIdent already set by that call.
                    If EigeneArtikelNrIgnorieren OrElse InStr(SuchKey, "'") > 0 OrElse ArtikelSucheSQL(ProgID, SuchKey, ResultIdent, ISBNEindeutig, Eigene_Artikel_Nummer, DeaktiveAusschließen:=DeaktiveAusschließen) = False Then
                        Tabelle = "Matchcode"
                        If S_OK Then
                            BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " Matchcode Like '0" & Replace(SuchKey, "'", "''") & "%' OR ISBN='" & Replace(SuchKey, "'", "''") & "' OR ISBN='0" & Replace(SuchKey, "'", "''") & "'"
                        Else
                            BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " Matchcode Like '" & Replace(SuchKey, "'", "''") & "%'"
                        End If
                    Else
                        Return True
                    End If
                Case Warengruppe : Tabelle = "Warengruppe"
                    BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " Warengruppe='" & Replace(SuchKey, "'", "''") & "'"

                Case Eigene_Artikel_Nummer
                    Tabelle = "EigeneArtikelNummer"
                    If S_OK Then
                        BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " EigeneArtikelNummer='" & Replace(SuchKey, "'", "''") & "' OR ISBN='0" & Replace(SuchKey, "'", "''") & "'"
                    Else
                        BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " EigeneArtikelNummer='" & Replace(SuchKey, "'", "''") & "'"
                    End If
                ' Remaining kinds, such as reservation numbers from WhichKey, are looked up as an
                ' exact own article number using the full key.
                Case Else
                    Tabelle = "EigeneArtikelNummer"
                    BefehlsText = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " EigeneArtikelNummer='" & Replace(SuchKey, "'", "''") & "'"

            End Select

            ' Only the first returned row is kept in drA. How many rows came back matters only in
            ' the follow-up search below.
            DSContext = OpenRecordset(BefehlsText, objActiveConnection)
            If DSContext.Tables(0).Rows.Count > 0 Then
                drA = DSContext.Tables(0).Rows(0)
                ArtikelNotFound = False
            Else
                ArtikelNotFound = True
            End If

            ' When the global EigeneArtikelNrAnzeigen is set and nothing was found, the key is
            ' tried once more as an exact own article number in SArtikel_Suche. A hit relabels
            ' Tabelle so that it counts as unique. Product-group searches skip this step.
            If AKey <> Warengruppe Then
                If GlobalVar.EigeneArtikelNrAnzeigen = True And AKey <> Eigene_Artikel_Nummer Then
                    If ArtikelNotFound = True And Vb.Len(SuchKey) > 0 Then
                        BefehlsText = "SELECT * FROM SArtikel_Suche WHERE " & AndCondition & " EigeneArtikelNummer='" & Replace(SuchKey, "'", "''") & "'"
                        DSContext = OpenRecordset(BefehlsText, objActiveConnection)
                        If DSContext.Tables(0).Rows.Count > 0 Then
                            drA = DSContext.Tables(0).Rows(0)
                            Tabelle = "EigeneArtikelNummer"
                            ArtikelNotFound = False
                        End If
                    End If
                End If
            Else
                Tabelle = "Warengruppe"
            End If
        End If

        ' PrimarySearch decides whether the first row is accepted as the unique result. ISBN-type
        ' hits are accepted only when the caller passes ISBNEindeutig, article, own and serial
        ' numbers always, and matchcode and product-group hits never.
        If Tabelle = "ISBN" Then
            PrimarySearch = ISBNEindeutig
        ElseIf Tabelle = "Artikelnummer" Then
            PrimarySearch = True
        ElseIf Tabelle = "PrimaryKey" Then
            PrimarySearch = True
        ElseIf Tabelle = "EigeneArtikelNummer" Then
            PrimarySearch = True
        ElseIf Tabelle = "Seriennummer" Then
            PrimarySearch = True
        Else
            PrimarySearch = False
        End If

        If ArtikelNotFound = True Or PrimarySearch = False Then
            If Tabelle = "ISBN" Then
                ' For ISBN-type searches, an ident the caller has already set is kept and counts
                ' as success.
                If ResultIdent <> 0 Then
                    ' Artikel ist bereits identifiziert
                    Return True
                End If
            End If
            ' The follow-up uses Tabelle as the column in a prefix LIKE, e.g. Matchcode like
            ' 'abc%'. A numeric matchcode key also matches ISBN with and without a leading 0, and
            ' ISBN-type searches repeat the exact EAN query.
            If Vb.Len(Tabelle) > 0 And Vb.Len(SuchKey) > 0 Then
                If IsNumeric(SuchKey) And Tabelle = "Matchcode" Then
                    ' SQL angleichen, auch wenn ISBN eingetragen wurde
                    SQLBefehl = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " (" & Tabelle & " like '" & Replace(SuchKey, "'", "''") & "%' OR ISBN='" & SuchKey & "' OR ISBN='0" & SuchKey & "')"
                ElseIf Tabelle = "ISBN" Then
                    SQLBefehl = "SELECT * FROM SArtikel_Suche WHERE " & AndCondition & " (EAN = '" & Replace(SuchKey, "'", "''") & "' OR EAN='" & Replace(ISBN, "'", "''") & "')"

                Else

                    SQLBefehl = "SELECT * FROM Artikel WHERE " & RF_AndCondition & " (" & Tabelle & " like '" & Replace(SuchKey, "'", "''") & "%')"
                End If
                DSContext = OpenRecordset(SQLBefehl, objActiveConnection)
                ' ResultIdent is cleared before the check, so zero matches and several matches
                ' both end with ResultIdent 0 and a False result.
                ResultIdent = 0

                If DSContext.Tables(0).Rows.Count > 0 Then
                    If DSContext.Tables(0).Rows.Count = 1 Then

                        drA = DSContext.Tables(0).Rows(0)
                        ResultIdent = drA("ArtikelIdent")
                        ArtikelIstBlockiert = drA("Artikel_blockieren")
                        VKIstBlockiert = drA("VK_blockieren")
                        WarengruppeIstBlockiert = drA("Warengruppe_Blockieren")
                        MatchcodeIstBlockiert = drA("Matchcode_blockieren")
                        Return True
                    End If
                End If
            End If
        Else
            ArtikelSucheSQL = True
            ResultIdent = drA("ArtikelIdent")
            ' WhichKey runs on the key as it was passed in, before any rewriting above. For an EAN
            ' with ISSN, characters 9 to 12 are read as a price: 0450 gives Val("04.50") = 4.5,
            ' and the article's VK is updated when it differs. Val accepts only a period as the
            ' decimal separator, which is why the parts are joined with one.
            If WhichKey(strKeyTemp) = EAN_mit_ISSN_Nummer Then
                ' Fehler korrigieren
                On Error Resume Next
                If drA("VK") <> Vb.Val(Vb.Mid(strKeyTemp, 9, 2) & "." & Vb.Mid(strKeyTemp, 11, 2)) Then
                    oCmd.CommandType = CommandType.Text
                    oCmd.Connection = objActiveConnection
                    oCmd.CommandText = "UPDATE Artikel SET VK=@VK" _
                                        & " WHERE Artikelident=" & ResultIdent
                    oCmd.Parameters.AddWithValue("@VK", Vb.Val(Vb.Mid(strKeyTemp, 9, 2) & "." & Vb.Mid(strKeyTemp, 11, 2)))
                    oCmd.ExecuteNonQuery()
                End If
            End If
            ArtikelIstBlockiert = drA("Artikel_blockieren")
            VKIstBlockiert = drA("VK_blockieren")
            WarengruppeIstBlockiert = drA("Warengruppe_Blockieren")
            MatchcodeIstBlockiert = drA("Matchcode_blockieren")
            drA = Nothing

        End If

    End Function
End Module
