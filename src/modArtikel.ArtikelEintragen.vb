' Creates or updates one article record from a supplied article object, then links it to its
' suppliers. The shared connection objActiveConnection carries every step. First it looks for an
' existing article: by EAN and any additional ISBNs through ArtikelSucheSQL, then by the
' supplier's title number, and, when there is no EAN, by a matchcode prefix whose detail fields
' all match. If nothing is found, a stored procedure creates an empty article. A single UPDATE is
' then built column by column, honouring the article's block flags. Supplier links, keywords,
' bundles and the recent-imports list follow.
Imports Belletra.Basis
Imports System.Web.Services
Imports System.ServiceModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports LiBraSWS.BusinessLogic
Imports Belletra.Printing
Imports LiBraSBibliothek

Partial Public Module modArtikel
    ''' <summary>
    ''' Every exception, including a missing article row, is caught at the end, logged and shown as
    ''' a push notification, so callers get no error back. The found or created ident is left in
    ''' Artikel.Artikelident.
    ''' </summary>
    Public Sub ArtikelEintragen(ByRef ProgID As String, ByRef KönemannKunde As Boolean, ByVal LieferantNr As Integer, ByRef Artikel As clsBaseLiBraSArtikel, ByRef CurIdent As Integer, Optional ByRef LetztImportiertEintragen As Boolean = True)
        Dim BlockArtikel As Boolean
        Dim BlockVK As Boolean
        Dim BlockWG As Boolean
        Dim BlockMatchcode As Boolean
        Dim AllesdiffZuvorigerTitel As String = ""
        Dim AnzahlGefunden As Long = 0

        Dim objCommand As New SqlCommand
        Dim Where As String
        Dim RstV As DataSet
        Dim RstA As DataRow
        Dim GefundenOK As Boolean
        Dim SQL As String

        Dim Artikelnummer As String
        Dim Setter As String
        Dim Leerartikel As Boolean = False
        Dim VK_blockieren As Boolean
        Dim autorenNeuEintragen As Boolean
        Dim Artikelvorhanden As Boolean
        Dim GefundenEintragenOKUpdateNichtErlaubt As Boolean
        Dim Matchcode_Setzen As Boolean
        Dim ISBN_Problem As Boolean = False
        Dim WarengruppeGeliefertLeer As Boolean

        Try

            ' In image-download-only mode nothing is read or written, and CurIdent keeps the
            ' caller's value.
            If NurBildDownload Then Exit Sub

            objCommand.Connection = objActiveConnection
            CurIdent = 0
            Dim gefundenAusRst As Integer = 0

            Dim ISBN As String = Artikel.EAN.Value

            ' A valid ISBN is rewritten into its formatted form before any search, so lookups and
            ' the ISBN_Text column use the same format.
            If Artikel.EAN.ISBN_Ok("") Then
                Artikel.EAN.Value = Artikel.EAN.Make_ISBN_Format(Artikel.EAN.GetEAN)
                ISBN = Artikel.EAN.Value
            End If
            Dim VerlagsName As String
            Dim wGruppe As String
            ' These truncated copies are written later into WarengruppeGeliefert and
            ' VerlagGeliefert, which only happens while those columns are still empty.
            wGruppe = Left(Artikel.Warengruppe, 10)
            VerlagsName = Left(Artikel.Verlag, 50)
            Dim LoginTitelNr As String

            GefundenEintragenOKUpdateNichtErlaubt = False
            autorenNeuEintragen = False
            If Not (Artikel.EAN.StringLeer) Then

                ' Searches by the main EAN first. If that fails, the loop tries WeitereISBN(1) to
                ' WeitereISBN(AnzahlWeitereISBN) in order and stops at the first hit.
                GefundenOK = ArtikelSucheSQL(ProgID, Artikel.EAN.Value, gefundenAusRst, True, 0, False, False, False, BlockArtikel, BlockVK, BlockWG, BlockMatchcode, False, False)

                If Not GefundenOK And Artikel.AnzahlWeitereISBN > 0 Then
                    For anz As Int16 = 1 To Artikel.AnzahlWeitereISBN

                        GefundenOK = ArtikelSucheSQL(ProgID, Artikel.WeitereISBN(anz), gefundenAusRst, True, 0, False, False, False, BlockArtikel, BlockVK, BlockWG, BlockMatchcode, False, False)
                        If GefundenOK Then Exit For
                    Next
                End If

                If Not GefundenOK Then
                    ' TitelNr is swapped temporarily for the lookup and restored afterwards. Later
                    ' numbers win only if TitelNr is already non-empty. Example: KNONr="K1",
                    ' LibriNr="L1", UmbreitNr="" gives "L1". With TitelNr="" and only LibriNr set,
                    ' TitelNr stays "" and the lookup is skipped.
                    LoginTitelNr = Artikel.TitelNr
                    If Not Artikel.KNONr = "" Then
                        Artikel.TitelNr = Artikel.KNONr
                    End If
                    If Not Artikel.LibriNr = "" And Not Artikel.TitelNr = "" Then
                        Artikel.TitelNr = Artikel.LibriNr
                    End If
                    If Not Artikel.UmbreitNr = "" And Not Artikel.TitelNr = "" Then
                        Artikel.TitelNr = Artikel.UmbreitNr
                    End If

                    If Not Trim(Artikel.TitelNr) = "" Then

                        ' The title number is only unique per supplier, so the query joins the
                        ' purchase table and filters on LieferantNr. Single quotes are doubled to
                        ' keep the literal intact.
                        RstV = OpenRecordset("SELECT Artikel.* FROM [Artikel Einkauf] INNER JOIN Artikel ON [Artikel Einkauf].Artikelident=Artikel.Artikelident WHERE LieferantNr=" & LieferantNr & " AND TitelNr='" & Replace(Artikel.TitelNr, "'", "''") & "'", objActiveConnection)

                        If RstV.Tables(0).Rows.Count > 0 Then
                            Artikelvorhanden = True
                            RstA = RstV.Tables(0).Rows(0)

                            gefundenAusRst = RstA.Item("Artikelident")
                            ' Older databases lack the block columns. Reading them throws there,
                            ' and all flags then default to unblocked.
                            Try

                                BlockArtikel = RstA.Item("Artikel_blockieren")
                                BlockVK = RstA.Item("VK_blockieren")
                                BlockWG = RstA.Item("Warengruppe_blockieren")
                                BlockMatchcode = RstA.Item("Matchcode_blockieren")
                            Catch ex As Exception
                                '6.2.0013 oder früher
                                BlockArtikel = False
                                BlockVK = False
                                BlockWG = False
                                BlockMatchcode = False
                                ISBN_Problem = True
                            End Try
                            'Das ist der Fall, wenn über die Bestellschnittstelle eingetragene Artikel jetzt von Libri oder KNO einmal aktualisiert bestellt werden
                        End If
                        RstA = Nothing
                        GefundenEintragenOKUpdateNichtErlaubt = True
                    End If
                    Artikel.TitelNr = LoginTitelNr
                End If
            Else
                Artikelvorhanden = False

                ' Same title-number precedence and lookup as in the EAN branch, used here because
                ' there is no EAN to search by.
                LoginTitelNr = Artikel.TitelNr
                If Not Artikel.KNONr = "" Then
                    Artikel.TitelNr = Artikel.KNONr
                End If
                If Not Artikel.LibriNr = "" And Not Artikel.TitelNr = "" Then
                    Artikel.TitelNr = Artikel.LibriNr
                End If
                If Not Artikel.UmbreitNr = "" And Not Artikel.TitelNr = "" Then
                    Artikel.TitelNr = Artikel.UmbreitNr
                End If

                If Not Trim(Artikel.TitelNr) = "" Then

                    RstV = OpenRecordset("SELECT Artikel.* FROM [Artikel Einkauf] INNER JOIN Artikel ON [Artikel Einkauf].Artikelident=Artikel.Artikelident WHERE LieferantNr=" & LieferantNr & " AND TitelNr='" & Replace(Artikel.TitelNr, "'", "''") & "'", objActiveConnection)

                    If RstV.Tables(0).Rows.Count > 0 Then
                        Artikelvorhanden = True
                        RstA = RstV.Tables(0).Rows(0)

                        gefundenAusRst = RstA.Item("Artikelident")
                        Try

                            BlockArtikel = RstA.Item("Artikel_blockieren")
                            BlockVK = RstA.Item("VK_blockieren")
                            BlockWG = RstA.Item("Warengruppe_blockieren")
                            BlockMatchcode = RstA.Item("Matchcode_blockieren")
                        Catch ex As Exception
                            '6.2.0013 oder früher
                            BlockArtikel = False
                            BlockVK = False
                            BlockWG = False
                            BlockMatchcode = False
                            ISBN_Problem = True
                        End Try
                        'Das ist der Fall, wenn über die Bestellschnittstelle eingetragene Artikel jetzt von Libri oder KNO einmal aktualisiert bestellt werden
                    End If
                    RstA = Nothing
                    GefundenEintragenOKUpdateNichtErlaubt = True

                End If
                Artikel.TitelNr = LoginTitelNr

                ' Only reached without an EAN and without a title-number hit. A matchcode prefix
                ' can find an article that was entered under another title number.
                If Not Artikelvorhanden And Not Artikel.Matchcode = "" Then
                    'Kann hier wegen einer anderen TitelNr erkannt werden
                    ' Matchcode wird hier weder für die Suche noch für irgendetwas anderes manipuliert.
                    RstV = OpenRecordset("SELECT * FROM Artikel WHERE Matchcode LIKE '" & Artikel.Matchcode.Replace("'", "''") & "%'", objActiveConnection)

                    If RstV.Tables(0).Rows.Count > 0 Then
                        RstA = RstV.Tables(0).Rows(0)
                        ' Only the first LIKE row is checked. It counts as the same article only
                        ' if every field matches exactly, using the same truncation lengths the
                        ' UPDATE below applies when writing them.
                        If RstA.Item("Bezeichnung").ToString = Artikel.Titel And RstA.Item("Autor").ToString = Mid(Artikel.Autor, 1, cLenAutor) And RstA.Item("Verlag").ToString = Mid(Artikel.Verlag, 1, 50) And RstA.Item("BandNr").ToString = Artikel.BandNr And RstA.Item("MWST") = Artikel.MWST And RstA.Item("ErschJahr").ToString = Mid(Artikel.Erscheinung, 1, cLenErschJahr) And RstA.Item("Auflage").ToString = Mid(Artikel.Auflage, 1, 50) And RstA.Item("Einband").ToString = Mid(Artikel.Einband, 1, 5) Then
                            gefundenAusRst = CInt(RstA.Item("ArtikelIdent"))
                        End If
                    End If
                    RstA = Nothing
                End If
            End If

            ' No match: the stored procedure creates an empty article and returns its
            ' Artikelnummer. Leerartikel marks this record as new, so fields that are only
            ' initialised on creation get set further down.
            If gefundenAusRst = 0 Then
                Where = "Artikel01"
                Leerartikel = True
                objCommand.CommandText = "Artikel_NeuenArtikelErzeugen"
                objCommand.CommandType = CommandType.StoredProcedure

                Artikelnummer = CStr(objCommand.ExecuteScalar)

                SQL = "SELECT * FROM Artikel WHERE Artikelnummer='" & Artikelnummer & "'"
            Else
                SQL = "SELECT * FROM Artikel WHERE Artikelident=" & gefundenAusRst
            End If

            RstV = OpenRecordset(SQL, objActiveConnection)

            ' If the query returns no row, Rows(0) throws and the outer Catch logs the failure.
            RstA = RstV.Tables(0).Rows(0)
            Artikel.Artikelident = RstA.Item("Artikelident")

            ' These flags are reread from the row actually being updated and override the values
            ' from the search. BlockArtikel is not reread, so it keeps the value from the search.
            Try
                BlockMatchcode = RstA.Item("Matchcode_blockieren")
            Catch ex As Exception
                BlockMatchcode = False
            End Try
            Try
                BlockWG = RstA.Item("Warengruppe_Blockieren")
            Catch ex As Exception
                BlockWG = False
            End Try
            Try
                VK_blockieren = RstA.Item("VK_Blockieren")
            Catch ex As Exception
                VK_blockieren = False
            End Try

            ' A blocked article gets no field update at all, but supplier links and the
            ' recent-imports entry below are still written.
            If Not BlockArtikel Then
                ' Clearing parameters restarts SqlWert's numbering at @p0. Artikelart, ISBN and
                ' ISBN_Text are always written, and the ISBN column stores the value without
                ' hyphens.
                objCommand.Parameters.Clear()
                Setter = "UPDATE Artikel SET Artikelart=1,ISBN=" & SqlWert(objCommand, Replace(Artikel.EAN.Value, "-", "")) & ",ISBN_Text=" & SqlWert(objCommand, Artikel.EAN.Value) & ","
                Try
                    ' Combining with False means a successful read always yields False. Only a
                    ' missing column, which throws, sets ISBN_Problem True, so this line works as
                    ' a probe for the block columns.
                    ISBN_Problem = RstA.Item("matchcode_Blockieren") And False
                Catch

                    ISBN_Problem = True
                End Try


                ' The title is only filled when the stored one is empty or a global matchcode
                ' rebuild is on. It is never filled when the matchcode is blocked or the block
                ' columns are missing.
                If UtilStrings.StringLeer(RstA.Item("Bezeichnung").ToString) Or GlobalVar.Artikel_MatchcodeNeuAufbauen() Then
                    If Not ISBN_Problem And Not BlockMatchcode Then
                        Setter &= "Bezeichnung=" & SqlWert(objCommand, Artikel.Titel) & ","
                    End If
                End If

                ' autorenNeuEintragen stays False in this method, so here only an empty subtitle
                ' or the global rebuild setting opens the update.
                If UtilStrings.StringLeer(RstA.Item("Untertitel").ToString) Or autorenNeuEintragen Or GlobalVar.Artikel_MatchcodeNeuAufbauen() Then
                    If Not ISBN_Problem And Not BlockMatchcode Then
                        Setter &= "Untertitel=" & SqlWert(objCommand, Artikel.Untertitel) & ","
                    End If
                End If

                If Not (UtilStrings.StringLeer(Artikel.Autor)) Or GlobalVar.Artikel_MatchcodeNeuAufbauen() Then
                    If Not UtilStrings.StringLeer(Artikel.Autor) Then

                        ' Writes only a non-empty author. The phrase "Herausgegeben von" is
                        ' removed before truncating to cLenAutor.
                        Setter = Setter & "Autor=" & SqlWert(objCommand, Left(Artikel.Autor.Replace("Herausgegeben von", ""), cLenAutor)) & ","
                    End If
                End If

                ' Verlag holds the name mapped by GetVerlagsBezeichnung from the EAN and raw name.
                ' Verlag_org, where that column exists, keeps the supplied raw name.
                Setter = Setter & "Verlag=" & SqlWert(objCommand, Left(GetVerlagsBezeichnung(Artikel.EAN.Value, Left(Artikel.Verlag, 50)), 50)) & ","
                If UtilStrings.DoesFieldExist("Artikel", "Verlag_org") Then
                    Setter = Setter & "Verlag_org=" & SqlWert(objCommand, Left(Artikel.Verlag, 50)) & ","
                End If




                If Not (UtilStrings.StringLeer(Trim(Artikel.BandNr))) Then
                    Setter = Setter & "Bandnr=" & SqlWert(objCommand, Left(Artikel.BandNr, cLenBandNr)) & ","
                End If



                If Not ((UtilStrings.StringLeer(Artikel.Barsortiment))) Then
                    Setter = Setter & "Barsortiment=" & SqlWert(objCommand, Left(Artikel.Barsortiment, cLenBarsortiment)) & ","
                End If

                ' VK is written only when not blocked.
                If (RstA.Item("VK") > 0) And Not VK_blockieren Then
                    If RstA.Item("VK") <> Artikel.VK Then
                    End If
                End If

                If Not VK_blockieren Then

                    ' The price comes from VKBerechnen. Str always uses a period as decimal
                    ' separator, so the result stays a valid SQL numeric literal.
                    Setter = Setter & "VK=" & Replace(Str(Artikel.VKBerechnen(objActiveConnection)), ",", ".") & ","
                    'Bei Änderung Text in MdlLibri anpassen
                    If Not (Artikel.MWST = 1) And Not (Artikel.MWST = 2) Then
                        ' Tax codes other than 1 or 2 are stored as 1. Example: MWST=0 writes
                        ' MWST=1.
                        Setter = Setter & "MWST=1,"
                    Else
                        Setter = Setter & "MWST=" & CStr(Artikel.MWST) & ","
                    End If

                Else
                    'Neuen Artikel blockiert eintragen
                    Setter = Setter & "VK=ISNULL(VK,0),"
                End If
                If Not (UtilStrings.StringLeer(Artikel.Erscheinung)) Then
                    Setter = Setter & "Erschjahr=" & SqlWert(objCommand, Left(Artikel.Erscheinung, cLenErschJahr)) & ","
                End If

                If Not (UtilStrings.StringLeer(Artikel.PreisInfo)) Then
                    Setter = Setter & "Preisinfo=" & SqlWert(objCommand, Left(Artikel.PreisInfo, 50)) & ","
                End If


                If Not (UtilStrings.StringLeer(Artikel.Auflage)) Then
                    Setter = Setter & "Auflage=" & SqlWert(objCommand, Left(Artikel.Auflage, 50)) & ","
                End If
                If Not (UtilStrings.StringLeer(Artikel.Einband)) Then
                    Setter = Setter & "Einband=" & SqlWert(objCommand, Left(Artikel.Einband, 5)) & ","
                End If

                ' Str and the comma replacement keep the weight a plain numeric literal.
                If Not (UtilStrings.StringLeer(Artikel.Gewicht)) Then
                    Setter = Setter & "Gewicht=" & Replace(Str(Artikel.Gewicht), ",", ".") & ","
                End If

                ' Val turns a non-numeric Preisbindung into 0.
                Setter = Setter & "Preisbindung=" & Val(Artikel.Preisbindung) & ","
                ' Stock limits, discount eligibility and the fixed initial last-purchase and
                ' last-sale date strings are only set on a newly created article, so existing data
                ' is not reset.
                If Leerartikel Then
                    Setter = Setter & "[Min Bestand]=" & Replace(Str(Artikel.MinBestand), ",", ".") & ","
                    Setter = Setter & "[Max Bestand]=" & Replace(Str(Artikel.MaxBestand), ",", ".") & ","
                    Setter = Setter & "SkontoFähig=" & Val(Artikel.SkontoFähig) & ","
                    Setter = Setter & "LetztEKDatum= " & "'01.01.1900',"
                    Setter = Setter & "LetztVKDatum= " & "'01.01.1900',"
                End If
                Setter = Setter & "VerpackEinh=" & Replace(Str(Artikel.VerpackMenge), ",", ".") & ","

                If Not (UtilStrings.StringLeer(Artikel.VerpackEinheit)) Then
                    Setter = Setter & "EinheitText=" & SqlWert(objCommand, Left(Artikel.VerpackEinheit, 10)) & ","
                End If


                ' Matchcodes starting with "Inventur:", "Inv." or "Bestellung", or exactly
                ' "$Filialbestellung$", are replaced by the supplied one regardless of the other
                ' settings. Otherwise it is replaced only when a global rebuild is on or the
                ' stored matchcode is empty.
                If Left(EZString.Nz(RstA.Item("Matchcode"), ""), 9) = "Inventur:" Then
                    Matchcode_Setzen = True
                ElseIf EZString.Nz(RstA.Item("Matchcode"), "") = "$Filialbestellung$" Then
                    Matchcode_Setzen = True
                ElseIf Left(EZString.Nz(RstA.Item("Matchcode"), ""), 4) = "Inv." Then
                    Matchcode_Setzen = True
                ElseIf Left(EZString.Nz(RstA.Item("Matchcode"), ""), 10) = "Bestellung" Then
                    Matchcode_Setzen = True
                Else
                    Try
                        If ISBN_Problem Then
                            If GlobalVar.Artikel_MatchcodeNeuAufbauen Then
                                Matchcode_Setzen = True
                            Else
                                Matchcode_Setzen = UtilStrings.StringLeer(RstA.Item("Matchcode").ToString) OrElse autorenNeuEintragen
                            End If
                        Else
                            Matchcode_Setzen = GlobalVar.Artikel_MatchcodeNeuAufbauen And Not ISBN_Problem
                            If Matchcode_Setzen Then
                                Matchcode_Setzen = True
                            Else
                                Matchcode_Setzen = UtilStrings.StringLeer(RstA.Item("Matchcode").ToString) OrElse autorenNeuEintragen
                            End If
                        End If
                    Catch
                        If GlobalVar.Artikel_MatchcodeNeuAufbauen Then
                            Matchcode_Setzen = True
                        Else
                            Matchcode_Setzen = UtilStrings.StringLeer(RstA.Item("Matchcode").ToString) OrElse autorenNeuEintragen
                        End If
                    End Try

                End If


                If Matchcode_Setzen And Not BlockMatchcode Then
                    ' The matchcode is inserted as a literal with its single quotes removed, not
                    ' as a parameter, and is cut to 50 characters.
                    Setter = Setter & "Matchcode='" & Left(Replace(Artikel.Matchcode, "'", ""), 50) & "',"
                End If


                If Not (UtilStrings.StringLeer(Artikel.Reihe)) Then
                    Setter = Setter & "Reihe=" & SqlWert(objCommand, Left(Artikel.Reihe, 50)) & ","
                End If


                ' When the group is not blocked, or the block columns are missing, a new article
                ' or a setup without its own groups gets the group mapped by
                ' GetWarengruppeLautSystematik. Otherwise only empty Warengruppe or WarGrIndex
                ' columns are filled.
                If ISBN_Problem OrElse RstA.Item("Warengruppe_Blockieren") = False Then
                    '21.12.11 statt Not RstA.item("Warengruppe_Blockieren") deshalb
                    If Leerartikel Or Not GlobalVar.Eigen_WarenGruppen Then
                        If Not GlobalVar.Eigen_WarenGruppen Then
                            Setter = Setter & "Warengruppe=" & SqlWert(objCommand, Left(GetWarengruppeLautSystematik(Artikel.Warengruppe), 6)) & ","
                        End If

                        If Not UtilStrings.StringLeer(Artikel.WarGrIndex) Then
                            Setter = Setter & "WarGrIndex=" & SqlWert(objCommand, Left((Artikel.WarGrIndex), 1)) & ","
                        End If
                    Else
                        If UtilStrings.StringLeer(EZString.Nz(RstA.Item("Warengruppe"), "")) And Not UtilStrings.StringLeer(Artikel.Warengruppe) Then
                            Setter = Setter & "Warengruppe=" & SqlWert(objCommand, Left(GetWarengruppeLautSystematik(Artikel.Warengruppe), 6)) & ","
                        End If

                        If UtilStrings.StringLeer(EZString.Nz(RstA.Item("WarGrIndex"), "")) Then
                            If Not UtilStrings.StringLeer(Artikel.WarGrIndex) Then
                                Setter = Setter & "WarGrIndex=" & SqlWert(objCommand, Left(GetWarengruppeLautSystematik(Artikel.WarGrIndex), 1)) & ","
                            End If
                        End If
                    End If
                Else
                    'Wenn Warengruppe blockiert ist, trotzdem den ReihnIndex asuf den Mittelwert setzen
                    If Not ISBN_Problem Then
                        If Not UtilStrings.StringLeer(Artikel.WarGrIndex) Then
                            If Leerartikel Or Not GlobalVar.Eigen_WarenGruppen Then
                                Setter = Setter & "WarGrIndex=" & SqlWert(objCommand, Left((Artikel.WarGrIndex), 1)) & ","

                            Else
                                Setter = Setter & "WarGrIndex=" & SqlWert(objCommand, Left(GetWarengruppeLautSystematik(Artikel.WarGrIndex), 1)) & ","
                            End If
                        End If
                    End If
                End If

                Try
                    ' Nz returns "alteDB" for NULL, so this is True when WarengruppeGeliefert is
                    ' still NULL. A missing column gives False, and the delivered values are then
                    ' skipped.
                    WarengruppeGeliefertLeer = EZString.Nz(RstA.Item("warengruppegeliefert"), "alteDB") = "alteDB"
                Catch ex As Exception
                    WarengruppeGeliefertLeer = False
                End Try

                ' The first delivered group and publisher are recorded only once, while the column
                ' is still NULL. The group is skipped if it is blocked.
                If Not ISBN_Problem And WarengruppeGeliefertLeer Then
                    'Neu und behelfsweise Warengruppe und Warengruppenbuchstabe nicht blatt, wenn schon Wert vorhanden ist
                    If Not RstA.Item("Warengruppe_blockieren") Then
                        Setter = Setter & "WarengruppeGeliefert=" & SqlWert(objCommand, wGruppe) & ","
                    End If
                    Setter = Setter & "VerlagGeliefert=" & SqlWert(objCommand, VerlagsName) & ","
                End If


                ' Only a newly created article has LastUpdate stamped here.
                If Leerartikel Then Setter = Setter & "LastUpdate=GetDate(),"

                objCommand.CommandType = CommandType.Text
                ' Every fragment ends with a comma, so the last character is cut before the WHERE.
                ' At least Artikelart, ISBN, ISBN_Text, Verlag and Preisbindung are always
                ' present, so the SET list is never empty.
                objCommand.CommandText = Left(Setter, Len(Setter) - 1) & " WHERE Artikelident=" & Artikel.Artikelident
                RstA = Nothing

                objCommand.ExecuteNonQuery()

                ' Keywords and bundle links need the article ident and are skipped while it is 0.
                If Not Artikel.Artikelident = 0 Then
                    If Artikel.Schlagworte IsNot Nothing AndAlso Artikel.Schlagworte.Count > 0 Then
                        insertSchlagworte(Artikel.Artikelident, Artikel)
                    End If

                    InsertBundleArtikel(Artikel)
                End If

                ' Other prices are saved only when VK is not blocked and prices are not calculated
                ' by the VK_kalkulieren setting.
                If Not VK_blockieren Then
                    If GlobalVar.VK_kalkulieren Then
                        'nichts tun

                    Else
                        Artikel.SonstPreisSpeichern(objActiveConnection)
                    End If
                End If

                Artikel.WeitereISBNSpeichern(objActiveConnection)
            End If
            Where = ""

            ' Callers that pass False keep this article out of the recent-imports list.
            If LetztImportiertEintragen Then
                AddToLetztImportierte(ProgID, Artikel.Artikelident)
            End If


            ' Each supplier number is placed into TitelNr in turn so LieferantEintragen stores the
            ' matching order number, and the original TitelNr is restored afterwards.
            LoginTitelNr = Artikel.TitelNr
            If Not Artikel.KNONr = "" Then
                Artikel.TitelNr = Artikel.KNONr
                LieferantEintragen(Artikel.Artikelident, GlobalVar.KNO_AdressNr, Artikel, False)
            End If
            If Not Artikel.LibriNr = "" Then
                Artikel.TitelNr = Artikel.LibriNr
                LieferantEintragen(Artikel.Artikelident, GlobalVar.Libri_AdressNr, Artikel, False)

            End If
            If Not (Artikel.KOENr = "") Then
                Artikel.TitelNr = Artikel.KOENr
                LieferantEintragen(Artikel.Artikelident, GlobalVar.KOE_AdressNr, Artikel, False)


            ElseIf (KönemannKunde) Then
                If Not (Artikel.EAN.Value = "") Then
                    'Nix direkte KöNr, aber als Kunde mit KönemannKunde=True
                    Artikel.TitelNr = Artikel.EAN.Value
                    LieferantEintragen(Artikel.Artikelident, GlobalVar.KOE_AdressNr, Artikel, True)


                End If
            End If
            ' TitelNr is restored before the explicit supplier is linked, so LieferantNr gets the
            ' caller's own title number.
            Artikel.TitelNr = LoginTitelNr
            If LieferantNr <> 0 Then
                LieferantEintragen(Artikel.Artikelident, LieferantNr, Artikel, False)

                Artikel.TitelNr = LoginTitelNr
            End If

            ' A failed supplier assignment is only logged and does not count as a failure of the
            ' whole entry.
            Try
                LieferantenZuweisung(Artikel)
            Catch ex As Exception
                writeLog("Fehler beim Zuweisen des Lieferanten", "Exception", "ArtikelEintragen", ex.Message)
            End Try

        Catch ex As Exception
            ' The notification call has its own Try, so a failing push is logged instead of
            ' escaping the method.
            Try
                writeLog("Fehler beim Eintragen des Artikels in die Datenbank (ISBN: " & Artikel.EAN.Value & ")", "Exception", "ArtikelEintragen", ex.Message)
                Belletra.Basis.clsPushNotification.showPushInfo("Fehler beim Eintragen des Artikels in die Datenbank (ISBN: " & Artikel.EAN.Value & ")", 120)
            Catch exex As Exception
                writeLog("Fehler beim erstellen der PushInfo", "Exception", "PushInfo", exex.Message)
            End Try
        End Try

    End Sub

    Private Function SqlWert(ByVal cmd As SqlCommand, ByVal wert As String) As String
        Dim name As String = "@p" & cmd.Parameters.Count
        cmd.Parameters.AddWithValue(name, If(wert, ""))
        Return name
    End Function

End Module
