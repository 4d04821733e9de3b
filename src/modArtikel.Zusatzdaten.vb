' Writes an imported article's side data to the database: bundle components into Artikel_Bundle,
' publisher supplier matching or creation in Adressen, keywords, the mapped product group, the
' list of last-imported articles, and supplier purchase rows in [Artikel Einkauf]. Every routine
' works on the shared connection objActiveConnection, and most wrap their statements in Try blocks
' that ignore errors so the import goes on. InsertBundleArtikel first stamps each component with a
' derived ident via InsertBundleIdentNr, then deletes and reinserts the article's bundle rows.
' LieferantenZuweisung tries up to three address lookups in turn and hands the matched row to
' UpdateLieferantAdresse, which fills only empty contact fields and saves them with the same
' select that loaded them.
Partial Public Module modArtikel

    Private Const cLenBarsortiment As Integer = 20

    'UpdateBundleArtikel neu
    Private Function InsertBundleIdentNr(ByRef colBundle As clsBundleCollection, _
                               ByVal artikelident As Long) As Long

        If Not colBundle Is Nothing Then
            For i As Integer = 0 To colBundle.Count - 1
                If Not colBundle(i) Is Nothing Then
                    With colBundle(i)
                        ' The ident is the negated article ident followed by the component index
                        ' padded to two digits, e.g. article 1234 and index 3 give "-1234" & "03"
                        ' = -123403; a null entry is skipped but still uses up its index.
                        .BundleArtikelIdent = CLng((artikelident * -1).ToString & i.ToString.PadLeft(2, "0"c))
                    End With
                End If
            Next i
        End If


    End Function

    ''' <summary>
    ''' With bundle processing on, replaces this article's bundle rows; with it off, empties
    ''' Artikel_Bundle for all articles.
    ''' </summary>
    Private Sub InsertBundleArtikel(ByVal artikel As clsBaseLiBraSArtikel)
        If GlobalVar.BundleVerarbeitungAktiv Then
            ' Only saved articles (positive ident) flagged as bundles and carrying a component
            ' collection are handled.
            If artikel.Artikelident > 0 AndAlso artikel.isBundleArtikel AndAlso Not artikel.ContainedBundleArtikel Is Nothing Then
                Try
                    ' Articles whose BundleBlockieren flag is set keep their existing bundle rows
                    ' untouched.
                    If Not DLookupBool("BundleBlockieren", "Artikel", "Artikelident=" & artikel.Artikelident, False, objActiveConnection) Then
                        With artikel
                            ' Must run before the inserts, because @Internalident is read from
                            ' each component's BundleArtikelIdent.
                            InsertBundleIdentNr(.ContainedBundleArtikel, artikel.Artikelident)
                        End With
                        Dim objCom As New SqlClient.SqlCommand
                        objCom.Connection = objActiveConnection
                        'Delets alle Bundles
                        objCom.CommandType = CommandType.Text
                        ' Deleting first makes a repeated import replace the rows instead of
                        ' duplicating them; a failed delete is ignored and the inserts still run.
                        objCom.CommandText = "DELETE FROM Artikel_Bundle WHERE KopfArtikelident=@Artikelident"
                        objCom.Parameters.Add("@Artikelident", SqlDbType.Int).Value = artikel.Artikelident
                        Try
                            objCom.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                        objCom.CommandText = ""
                        ' The command is reused for the inserts, and @Artikelident is added again
                        ' per row, so the delete's parameter must go.
                        objCom.Parameters.Clear()
                        'INSERT Main
                        objCom.CommandText = "INSERT INTO Artikel_Bundle (KopfArtikelident, EAN, MWST, VK, Anzahl, Bezeichnung, ZollWarennummer, Leistungsart, Internalident) VALUES (@Artikelident, @EAN, " & _
                                             "@MWST, @VK, @Anzahl, @Bezeichnung, @ZollWarennummer, @Leistungsart, @Internalident)"
                        ' One INSERT per non-null component; its parameters are added, executed
                        ' and cleared each time so names are not added twice.
                        For i As Integer = 0 To artikel.ContainedBundleArtikel.Count - 1
                            If Not artikel.ContainedBundleArtikel(i) Is Nothing Then
                                With artikel.ContainedBundleArtikel(i)
                                    objCom.Parameters.Add("@Artikelident", SqlDbType.Int).Value = artikel.Artikelident
                                    ' Hyphens are stripped from the component's Artikelnummer
                                    ' before it is stored as EAN.
                                    objCom.Parameters.Add("@EAN", SqlDbType.NVarChar, cLenBarsortiment).Value = nz(.Artikelnummer, "").Replace("-", "")
                                    ' Only the first price entry supplies VAT type and gross
                                    ' price; if a component has no price, the outer Catch ends the
                                    ' loop and the later components are not inserted.
                                    objCom.Parameters.Add("@MWST", SqlDbType.TinyInt).Value = CInt(.Preise(0).MWSTArt)
                                    objCom.Parameters.Add("@VK", SqlDbType.Float).Value = .Preise(0).VKBrutto
                                    objCom.Parameters.Add("@Anzahl", SqlDbType.Float).Value = .Anzahl
                                    objCom.Parameters.Add("@Bezeichnung", SqlDbType.NVarChar, 200).Value = nz(.Titel, "")
                                    objCom.Parameters.Add("@ZollWarennummer", SqlDbType.NVarChar, 80).Value = nz(.Zolltarifnummer, "")
                                    objCom.Parameters.Add("@Leistungsart", SqlDbType.TinyInt).Value = CInt(.Leistungsart)
                                    objCom.Parameters.Add("@Internalident", SqlDbType.Int).Value = .BundleArtikelIdent
                                    ' A failed row is ignored and the next component is still
                                    ' inserted.
                                    Try
                                        objCom.ExecuteNonQuery()
                                    Catch ex As Exception
                                    End Try
                                    objCom.Parameters.Clear()
                                End With
                            End If
                        Next i
                    End If
                Catch ex As Exception
                End Try
            End If

        Else
            Dim objCom As New SqlClient.SqlCommand
            objCom.Connection = objActiveConnection
            objCom.CommandType = CommandType.Text
            ' Runs whenever bundle processing is off, whatever article is passed, and clears every
            ' article's bundle rows.
            objCom.CommandText = "TRUNCATE TABLE Artikel_Bundle"
            Try
                objCom.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub LieferantenZuweisung(ByVal Artikel As clsBaseLiBraSArtikel)
        Dim sqlSelect As String = ""
        Dim sqlSelect2 As String = ""
        Dim sqlSelect3 As String = ""
        Dim lngLieferantNr As String = ""
        Dim strStammNr As String = ""
        Dim objComLieferantZuweisungen As SqlClient.SqlCommand
        Dim blnErstellt As Boolean = False
        Dim strVerlagsStammNr As String = ""
        Try
            ' The publisher stem is derived from the EAN only when the article has none,
            ' hyphenating the EAN with FormatISBN first if needed.
            If Artikel.VerlagStammNr = "" Then
                If Artikel.EAN.Value.Contains("-") Then
                    strVerlagsStammNr = Get_StammNr(Artikel.EAN.Value)
                Else
                    strVerlagsStammNr = Get_StammNr(FormatISBN(Artikel.EAN.Value))
                End If
            End If
            ' Normalises the stem to start with 978: "-3-12" becomes "978-3-12", "3-12" becomes
            ' "978-3-12", and a value already containing "978-" is kept.
            If Not StringLeer(strVerlagsStammNr) Then
                If InStr(strVerlagsStammNr, "978-") > 0 Then
                    Artikel.VerlagStammNr = strVerlagsStammNr
                ElseIf Left(strVerlagsStammNr, 1) = "-" Then
                    Artikel.VerlagStammNr = "978" & strVerlagsStammNr
                Else
                    Artikel.VerlagStammNr = "978-" & strVerlagsStammNr
                End If

            End If
        Catch ex As Exception

        End Try


        ' Up to three lookups in supplier group 3: an exact traffic number (VerkehrsNr), the
        ' publisher name anywhere in Suchname, and the stem anywhere in VerlagsStammNr.
        Try
            If Not Artikel.VerlagsVKN = "" Then
                sqlSelect = "SELECT * from Adressen WHERE GRUPPE=3 AND VerkehrsNr='" & Replace(Artikel.VerlagsVKN, "'", "''") & "'"
            End If
            If Not Artikel.Verlag = "" Then
                sqlSelect2 = "SELECT * FROM Adressen WHERE Gruppe=3 AND Suchname LIKE '%" & Replace(Artikel.Verlag, "'", "''") & "%'"
            End If
            If Not Artikel.VerlagStammNr = "" Then
                strStammNr = Artikel.VerlagStammNr
                sqlSelect3 = "SELECT * FROM Adressen WHERE Gruppe=3 AND VerlagsStammNr LIKE '%" & Replace(strStammNr, "'", "''") & "%'"
            End If
        Catch ex As Exception

        End Try
        ' Without VKN, publisher name or stem there is nothing to match on.
        If sqlSelect3 = "" And sqlSelect2 = "" And sqlSelect = "" Then Exit Sub
        ' Matching and creation run only when the custom property OnlineSucheLieferantZuweisen is
        ' "1".
        If GlobalVar.GetCustomPropertyDefault("OnlineSucheLieferantZuweisen", "0") = "1" Then
            objComLieferantZuweisungen = New SqlClient.SqlCommand
            objComLieferantZuweisungen.Connection = objActiveConnection
            Try
                objComLieferantZuweisungen.CommandType = CommandType.Text
                If sqlSelect <> "" Then
                    Dim objDS As DataSet = OpenRecordset(sqlSelect, objActiveConnection)
                    ' blnErstellt remembers that any lookup found rows, even several; this alone
                    ' prevents a new supplier from being created later.
                    blnErstellt = objDS.Tables(0).Rows.Count > 0
                    ' Acts only on a unique VKN match with a known stem: the stem is written if
                    ' the stored stem is empty or contains it, then contact data is filled and the
                    ' routine ends. Otherwise the next lookup runs.
                    If objDS.Tables(0).Rows.Count = 1 Then
                        'Nach ISBN
                        If Not strStammNr = "" Then
                            lngLieferantNr = objDS.Tables(0).Rows(0)("AdressID").ToString
                            If objDS.Tables(0).Rows(0)("VerlagsStammNr").ToString = "" Then
                                objComLieferantZuweisungen.CommandText = "UPDATE ADRESSEN SET VerlagsStammNr='" & Replace(strStammNr, "'", "''") & "' WHERE AdressID=" & lngLieferantNr
                                objComLieferantZuweisungen.ExecuteNonQuery()
                                UpdateLieferantAdresse(objDS, Artikel, sqlSelect)
                                Exit Sub
                            Else
                                If objDS.Tables(0).Rows(0)("VerlagsStammNr").ToString.Contains(strStammNr) Then
                                    ' When the stored value contains the stem, it is replaced by
                                    ' the stem itself.
                                    objComLieferantZuweisungen.CommandText = "UPDATE ADRESSEN SET VerlagsStammNr='" & Replace(strStammNr, "'", "''") & "' WHERE AdressID=" & lngLieferantNr
                                    objComLieferantZuweisungen.ExecuteNonQuery()
                                    UpdateLieferantAdresse(objDS, Artikel, sqlSelect)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
                If sqlSelect3 <> "" Then
                    Dim objDS As DataSet = OpenRecordset(sqlSelect3, objActiveConnection)
                    blnErstellt = objDS.Tables(0).Rows.Count > 0 Or blnErstellt
                    ' A unique stem match only fills an empty VerkehrsNr with the article's VKN;
                    ' if VerkehrsNr is already set, the name lookup still runs.
                    If objDS.Tables(0).Rows.Count = 1 Then
                        If Not Artikel.VerlagsVKN = "" Then
                            'Nach VKN
                            If Not Artikel.VerlagsVKN = "" Then
                                lngLieferantNr = objDS.Tables(0).Rows(0)("AdressID").ToString()
                                If objDS.Tables(0).Rows(0)("VerkehrsNr").ToString = "" Then
                                    objComLieferantZuweisungen.CommandText = "UPDATE ADRESSEN SET VerkehrsNr='" & Replace(Artikel.VerlagsVKN, "'", "''") & "' WHERE AdressID=" & lngLieferantNr
                                    objComLieferantZuweisungen.ExecuteNonQuery()
                                    UpdateLieferantAdresse(objDS, Artikel, sqlSelect3)
                                    blnErstellt = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
                'Nach ISBN und VKN
                If sqlSelect2 <> "" Then
                    Dim objDS As DataSet = OpenRecordset(sqlSelect2, objActiveConnection)
                    blnErstellt = objDS.Tables(0).Rows.Count > 0 Or blnErstellt
                    ' A unique name match with a stem or VKN fills an empty VerkehrsNr and applies
                    ' the same stem rule as the VKN step. Contact data is then filled and the
                    ' routine ends, even when no field changed.
                    If objDS.Tables(0).Rows.Count = 1 Then
                        If Not strStammNr = "" Or Not Artikel.VerlagsVKN = "" Then
                            lngLieferantNr = objDS.Tables(0).Rows(0)("AdressID").ToString()
                            If Not Artikel.VerlagsVKN = "" Then
                                If objDS.Tables(0).Rows(0)("VerkehrsNr").ToString = "" Then
                                    objComLieferantZuweisungen.CommandText = "UPDATE ADRESSEN SET VerkehrsNr='" & Replace(Artikel.VerlagsVKN, "'", "''") & "' WHERE AdressID=" & lngLieferantNr
                                    objComLieferantZuweisungen.ExecuteNonQuery()
                                End If
                            End If
                            If Not strStammNr = "" Then
                                If objDS.Tables(0).Rows(0)("VerlagsStammNr").ToString() = "" Then
                                    objComLieferantZuweisungen.CommandText = "UPDATE ADRESSEN SET VerlagsStammNr='" & Replace(strStammNr, "'", "''") & "' WHERE AdressID=" & lngLieferantNr
                                    objComLieferantZuweisungen.ExecuteNonQuery()
                                Else
                                    If objDS.Tables(0).Rows(0)("VerlagsStammNr").ToString.Contains(strStammNr) Then
                                        objComLieferantZuweisungen.CommandText = "UPDATE ADRESSEN SET VerlagsStammNr='" & Replace(strStammNr, "'", "''") & "' WHERE AdressID=" & lngLieferantNr
                                        objComLieferantZuweisungen.ExecuteNonQuery()
                                    End If
                                End If
                            End If
                            UpdateLieferantAdresse(objDS, Artikel, sqlSelect2)
                            Exit Sub
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                '4. Keine vorhanden, dann neuen Lieferante anlegen
                If Not blnErstellt Then
                    ' A new supplier is created only when no lookup returned any row and both
                    ' publisher name and VKN are known.
                    If Not Artikel.Verlag = "" And Not Artikel.VerlagsVKN = "" Then
                        ' A number not above zero means no free supplier number was found, so
                        ' nothing is inserted.
                        Dim lngNewAdrNr As Long = Adr_FreieNummerSuchen(AdrGruppe_Lieferant)
                        If lngNewAdrNr > 0 Then
                            Try
                                objComLieferantZuweisungen.CommandText = "INSERT INTO ADRESSEN (Gruppe, Nummer, Suchname, VerkehrsNr) Values(3, " & lngNewAdrNr & ", '" & Replace(Artikel.Verlag, "'", "''") & "', '" & Replace(Artikel.VerlagsVKN, "'", "''") & "')"
                                objComLieferantZuweisungen.ExecuteNonQuery()
                                ' The new row is read back by group and number so its contact
                                ' fields can be filled and saved with this same select.
                                Dim objDS As DataSet = OpenRecordset("SELECT * FROM Adressen WHERE Gruppe=3 AND Nummer=" & lngNewAdrNr, objActiveConnection)
                                If objDS.Tables(0).Rows.Count = 1 Then
                                    UpdateLieferantAdresse(objDS, Artikel, "SELECT * FROM Adressen WHERE Gruppe=3 AND Nummer=" & lngNewAdrNr)
                                End If
                            Catch ex As Exception
                            End Try

                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Works on the first row only, and writes an article value only where the stored column is
    ''' DBNull. Existing values, including empty strings, are never overwritten, and the row is
    ''' saved only if a field changed.
    ''' </summary>
    Private Sub UpdateLieferantAdresse(ByVal objDataSet As DataSet, ByVal artikel As clsBaseLiBraSArtikel, ByVal strSelect As String)
        Dim blnUpdates As Boolean = False
        If Not artikel.VerlagTelefon = "" Then
            If IsDBNull(objDataSet.Tables(0).Rows(0)("Telefon")) Then objDataSet.Tables(0).Rows(0)("Telefon") = artikel.VerlagTelefon : blnUpdates = True
        End If
        If Not artikel.VerlagFax = "" Then
            If IsDBNull(objDataSet.Tables(0).Rows(0)("Fax")) Then objDataSet.Tables(0).Rows(0)("Fax") = artikel.VerlagFax : blnUpdates = True
        End If
        If Not artikel.VerlagStrasse = "" Then
            If IsDBNull(objDataSet.Tables(0).Rows(0)("Strasse")) Then objDataSet.Tables(0).Rows(0)("Strasse") = artikel.VerlagStrasse : blnUpdates = True
        End If
        If Not artikel.VerlagPLZ = "" Then
            If IsDBNull(objDataSet.Tables(0).Rows(0)("PLZ")) Then objDataSet.Tables(0).Rows(0)("PLZ") = artikel.VerlagPLZ : blnUpdates = True
        End If

        If Not artikel.VerlagOrt = "" Then
            If IsDBNull(objDataSet.Tables(0).Rows(0)("Ort")) Then objDataSet.Tables(0).Rows(0)("Ort") = artikel.VerlagOrt : blnUpdates = True
        End If
        If Not artikel.VerlagEmail = "" Then
            If IsDBNull(objDataSet.Tables(0).Rows(0)("eMail")) Then objDataSet.Tables(0).Rows(0)("eMail") = artikel.VerlagEmail : blnUpdates = True
        End If

        ' strSelect must be the select that produced objDataSet, so the changed row is written
        ' back to the same address.
        If blnUpdates Then UpdateRecordset(strSelect, objDataSet, objActiveConnection)
    End Sub

    ''' <summary>
    ''' Inserts each keyword not yet stored for the ident passed in, not artikel.Artikelident. The
    ''' per-keyword Try lets one failure skip only that keyword.
    ''' </summary>
    Private Sub insertSchlagworte(ByVal lngArtikelident As Integer, ByVal artikel As clsBaseLiBraSArtikel)
        Dim objComSchlagW As New SqlClient.SqlCommand
        Dim objDS As DataSet
        Dim strSQL As String


        objComSchlagW.Connection = objActiveConnection

        'Auswahlliste
        For i As Integer = 0 To artikel.Schlagworte.Count - 1
            Try
                objComSchlagW.CommandType = CommandType.Text
                ' Apostrophes become backticks in both the check and the insert, so a keyword like
                ' O'Neil is stored and found again as O`Neil.
                strSQL = "SELECT * FROM Artikel_Schlagworte WHERE Artikelident=" & lngArtikelident & " AND Schlagwort = '" & Replace(artikel.Schlagworte(i).ToString, "'", "`") & "'"
                objDS = OpenRecordset(strSQL, objActiveConnection)
                If objDS.Tables(0).Rows.Count = 0 Then
                    objComSchlagW.CommandText = "INSERT INTO Artikel_Schlagworte (Artikelident, Schlagwort) VALUES(" & lngArtikelident & ", '" & Replace(artikel.Schlagworte(i).ToString, "'", "`") & "')"
                    objComSchlagW.ExecuteNonQuery()
                End If
            Catch ex As Exception
            End Try
        Next i
    End Sub

    Public Function GetWarengruppeLautSystematik(ByVal WarGrVonKNO As String) As String
        Dim objComDefaultWarengruppe As New SqlClient.SqlCommand
        Dim objDs As DataSet
        Dim objRow As DataRow = Nothing
        objComDefaultWarengruppe.Connection = objActiveConnection

        GetWarengruppeLautSystematik = ""
        '4.2 Warengruppen (Siehe Systematik Lisabel vs Buchhandel)
        '=> entweder Defaut Warengruppe oder aus Tabelle WarGrZuordnung_Libras_KNO lesen
        If GlobalVar.KNO_Libri_WarenGruppen_3stellig_zugeordnet Then
            'KNO = 3stellig -> Zuordnung prüfen
            objDs = OpenRecordset("SELECT * FROM WarGrZuordnung_Libras_KNO WHERE WarGr_KNO='" & Replace(WarGrVonKNO, "'", "''") & "'", objActiveConnection)
            If objDs.Tables(0).Rows.Count > 0 Then
                objRow = objDs.Tables(0).Rows(0)
            End If

            ' With three-digit mapping on, the starting value is the configured default group or
            ' the incoming group; a mapping row then overrides it.
            If GlobalVar.GetDefaultWarenGruppeVerwenden Then
                'Zeile A
                GetWarengruppeLautSystematik = GlobalVar.GetDefaultWarenGruppe
            Else
                GetWarengruppeLautSystematik = WarGrVonKNO
            End If
            ' A mapping row wins, and Nz falls back to the incoming group when WarGr_LiBraS is
            ' null. E.g. a row mapping "123" to "45" returns "45".
            If objDs.Tables(0).Rows.Count > 0 Then
                'Zeile B
                GetWarengruppeLautSystematik = EZString.Nz(objRow("WarGr_LiBraS"), WarGrVonKNO)
            End If
        Else
            'KNO = n-Stellig
            If Not GlobalVar.Eigen_WarenGruppen Then
                'KNO übernehmen
                GetWarengruppeLautSystematik = WarGrVonKNO
            End If
        End If

        If StringLeer(GetWarengruppeLautSystematik) Then GetWarengruppeLautSystematik = GlobalVar.GetDefaultWarenGruppe
    End Function
    ''' <summary>
    ''' Records an imported article under ProgID in both temporary result tables; an empty ProgID
    ''' records nothing.
    ''' </summary>
    Public Sub AddToLetztImportierte(ByRef ProgID As String, ByVal ArtikelIdent As Integer)
        Dim NextLfdNr As Integer
        Dim objComInsert As New SqlClient.SqlCommand()
        Dim objDs As DataSet
        If Not ProgID = "" Then
            '=> Speichern zum Anzeigen
            objDs = OpenRecordset("SELECT MAX(LfdNr) as MNr FROM TMP_Artikel_LetztImportierte_verarbeiten WHERE ProgID='" & Replace(ProgID, "'", "''") & "'", objActiveConnection)
            ' MAX over no matching rows returns one row holding NULL, which ToString turns into
            ' "", so numbering then starts at 1. Otherwise, e.g. a maximum of 7 gives 8.
            If objDs.Tables(0).Rows.Count = 0 Then
                NextLfdNr = 1
            ElseIf objDs.Tables(0).Rows(0)("MNr").ToString = "" Then
                NextLfdNr = 1
            Else
                NextLfdNr = objDs.Tables(0).Rows(0)("MNr") + 1
            End If
            objDs = Nothing
            ' LieferantNr is always stored as 0 here.
            objComInsert.CommandText = "INSERT INTO TMP_Artikel_LetztImportierte_verarbeiten(ProgID,LfdNr,Artikelident,LieferantNr) VALUES('" & Replace(ProgID, "'", "''") & "'," & NextLfdNr & "," & ArtikelIdent & ",0)"
            objComInsert.Connection = objActiveConnection
            objComInsert.ExecuteNonQuery()
            objComInsert.CommandText = "INSERT INTO TMP_Artikel_SucheErgebnis(ProgID,Artikelident) VALUES('" & Replace(ProgID, "'", "''") & "'," & ArtikelIdent & ")"
            objComInsert.Connection = objActiveConnection
            objComInsert.ExecuteNonQuery()

        End If
    End Sub
    ''' <summary>
    ''' Ensures a purchase row exists for article and supplier, then updates it with every non-empty
    ''' value the article carries.
    ''' </summary>
    Public Sub LieferantEintragen(ByVal ArtikelIdent As Integer, ByVal LieferantNr As Integer, ByVal Artikel As clsBaseLiBraSArtikel, Optional ByVal IstHauptlieferant As Boolean = False)


        Dim blnFirstTime As Boolean
        Dim blnNew As Boolean
        Dim blnHauptLieferant As Boolean
        Dim objCom_Lieferant As New SqlClient.SqlCommand
        Dim objDs As DataSet
        Dim objDRow As DataRow
        Dim strSQL As String

        ' A supplier number held by the article overrides the one passed in; if both are 0,
        ' nothing is written.
        If Not Artikel.LibrasLieferantNr = 0 Then LieferantNr = CInt(Artikel.LibrasLieferantNr)
        If Not LieferantNr = 0 Then

            objDs = OpenRecordset("SELECT * FROM [Artikel Einkauf] WHERE Hauptlieferant<>0 AND Artikelident=" & ArtikelIdent, objActiveConnection)
            If objDs.Tables(0).Rows.Count <= 0 Then
                blnFirstTime = True
            Else
                blnFirstTime = False
            End If
            objDs = OpenRecordset("SELECT * FROM [Artikel Einkauf] WHERE LieferantNr=" & LieferantNr & " AND Artikelident=" & ArtikelIdent, objActiveConnection)

            objCom_Lieferant.Connection = objActiveConnection
            objCom_Lieferant.CommandType = CommandType.Text
            ' A missing row is inserted bare, holding only the two keys; the UPDATE below then
            ' fills it.
            If objDs.Tables(0).Rows.Count = 0 Then
                blnNew = True
                objCom_Lieferant.CommandText = "INSERT INTO [Artikel Einkauf](Artikelident,LieferantNr) VALUES(" & ArtikelIdent & "," & LieferantNr & ")"
                objCom_Lieferant.ExecuteNonQuery()

                blnHauptLieferant = IstHauptlieferant
            Else
                objDRow = objDs.Tables(0).Rows(0)
                ' An existing main-supplier flag is kept. This routine only ever sets
                ' Hauptlieferant to 1 and never clears it.
                blnHauptLieferant = IstHauptlieferant Or objDRow("Hauptlieferant")
            End If

            strSQL = "UPDATE [Artikel Einkauf] SET "
            If Not StringLeer(Artikel.TitelNr) Then
                ' Spaces are removed from TitelNr on the article object itself, and at most 50
                ' characters are stored.
                Artikel.TitelNr = Replace(Artikel.TitelNr, " ", "")
                strSQL = strSQL & "TitelNr='" & Replace(Left(Artikel.TitelNr, 50), "'", "''") & "',"
            End If
            If Not StringLeer(Artikel.Meldeschlüssel) Then
                strSQL = strSQL & "Meldeschlüssel='" & Replace(Artikel.Meldeschlüssel, "'", "''") & "',"
            End If
            If Not StringLeer(Artikel.BestellNr) Then
                strSQL = strSQL & "BestellNr='" & Replace(Artikel.BestellNr, "'", "''") & "',"
            End If
            If Not Artikel.Rabatt = 0.0 Then
                ' Rabatt is text-converted with its decimal comma replaced, e.g. 12,5 becomes 12.5
                ' for SQL.
                strSQL = strSQL & "Rabatt=" & Artikel.Rabatt.ToString.Replace(",", ".") & ","
            End If
            ' LetzterEintrag is always set, so the SET list is never empty when the last comma is
            ' cut off.
            strSQL = strSQL & "LetzterEintrag=GetDate(),"
            If Artikel.EKNetto > 0 Then
                ' EKNetto is passed through SetNachkomma with 2 before being turned into text, and
                ' any comma becomes a point.
                strSQL = strSQL & "EK=" & Replace(Str(SetNachkomma(Artikel.EKNetto, 2)), ",", ".") & ","
            End If
            ' Hauptlieferant is written for a supplier entered or kept as main supplier, also when
            ' the article has no main supplier yet.
            If blnHauptLieferant Then
                strSQL = strSQL & "Hauptlieferant=1,"
            End If
            ' Left(..., Len - 1) removes the trailing comma left by the last SET assignment.
            objCom_Lieferant.CommandText = Left(strSQL, Len(strSQL) - 1) & " WHERE Artikelident=" & ArtikelIdent & " AND LieferantNr=" & LieferantNr
            objCom_Lieferant.ExecuteNonQuery()
        End If
    End Sub

End Module
