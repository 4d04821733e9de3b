' Looks up ISBNs in up to five configured catalogue sources and writes what they return into
' TMP_Artikel_SucheErgebnis, scoped by ProgID, while a tray info form shows per-source request and
' hit counters. Before any search, a caller sets ProgID and a connection through SetConnection,
' SetConnectString or SetSQLConnection; without a connection, objCon is Nothing and the first
' search call throws. SEARCH_ISBN reads the source order from Artikel_Externe_Biblio and, by
' BiblioTyp, calls one of the five *_Search_ISBN methods. Each of those reads its own supplier
' table, configures an API object per row, runs SearchISBN, and then links result rows to existing
' Artikel rows. search_isbn_stapel runs the same sources over every ISBN in Artikel_ISBN_Stapel.
' All paths share objCon, the module-level objActiveConnection, objVorgaben, GlobalVar and the
' string counter properties, and every change to those properties is pushed to the form.
Imports System.Data.SqlClient
Imports Vierbit.Basis

''' <summary>
''' The attribute registers the public members with COM under the three ids below, so COM clients
''' create instances through them; each new instance also builds its own info form in the
''' constructor.
''' </summary>
<ComClass(clsCDBib.ClassId, clsCDBib.InterfaceId, clsCDBib.EventsId)> _
Public Class clsCDBib

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.

    Public Const ClassId As String = "1ea05b87-b0ad-4d1f-ae4a-019ee2a5970e"
    Public Const InterfaceId As String = "6c602df9-c038-40af-8636-55cc631695aa"
    Public Const EventsId As String = "e9f75a8e-6bd4-41bd-8d7c-95547a3d4f4b"
#End Region

    'Zugriff auf das InfoForm
    Private objInfoForm As frmMain
    'ProzessBar
    Private objProzessBar As frmProzessbar
    ''' <summary>
    ''' Single connection used by every search. The per-source methods open it only when it is
    ''' closed and close it only if they opened it. SEARCH_ISBN closes it on every exit.
    ''' VLB_Check_ArtikelVK and search_isbn_stapel call Open without checking, so they need it
    ''' closed on entry.
    ''' </summary>
    Private objCon As SqlClient.SqlConnection
    ''' <summary>
    ''' Built from objCon on the first search and then kept, so a later SetConnection does not
    ''' replace it.
    ''' </summary>
    Private objVorgaben As clsVorgaben

    ''' <summary>
    ''' Backing value for ProgID; it scopes the temp result rows and the supplier-table queries.
    ''' </summary>
    Private strProgID As String
    ''' <summary>
    ''' Sets KoeistLibri to True; SetConnection and SetConnectString call this, SetSQLConnection
    ''' does not.
    ''' </summary>
    Private Sub initKOELIWert()
        KoeistLibri = True
    End Sub

    ''' <summary>
    ''' Every query that touches TMP_Artikel_SucheErgebnis or a per-source supplier table inlines
    ''' this value after doubling single quotes, so a value such as A'B becomes 'A''B' in the SQL
    ''' text.
    ''' </summary>
    Public Property ProgID() As String
        Get
            ProgID = strProgID
        End Get
        Set(ByVal value As String)
            strProgID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True unconditionally; no connection or form state is checked.
    ''' </summary>
    Public Function Aktiv() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Hides the tray icon before Application.Exit ends the message loops, so the icon is taken
    ''' down while the form still exists.
    ''' </summary>
    Public Sub Quit()
        objInfoForm.NotifyIcon1.Visible = False
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The ISBN without hyphens forms both the query value and the file name. For example,
    ''' "978-3-16-148410-0" is saved as 9783161484100.jpg in the cover path. Returns whether that
    ''' file is there afterwards.
    ''' </summary>
    Public Function DownloadPicture_VLB(ByVal ISBN) As Boolean
        ' The hyphen-free ISBN is built the same way three times, for the URL query, the save
        ' target and the existence check, so all three must change together. Because the result is
        ' only File.Exists, a file left by an earlier download also gives True. The cover path is
        ' concatenated directly with the file name, so it needs a trailing separator.
        DownloadPicture(New Uri(My.Settings.LiBraSBiblio_VLB_CoverUrl & "?ISBN=" & Replace(ISBN, "-", "") & "&Size=M"), getCoverPath() & Replace(ISBN, "-", "") & ".jpg")
        Return System.IO.File.Exists(getCoverPath() & Replace(ISBN, "-", "") & ".jpg")
    End Function
    ''' <summary>
    ''' Trusted = True selects integrated security and ignores User and Pwd; otherwise the user and
    ''' password are written into the string. For example, ("srv", "db", "u", "p", False) gives a
    ''' SQL-login string for catalog db on srv.
    ''' </summary>
    Public Sub SetConnection(ByVal ServerName As String, ByVal Datenbank As String, ByVal User As String, ByVal Pwd As String, ByVal Trusted As Boolean)
        Dim CBStr As New SqlConnectionStringBuilder

        CBStr.DataSource = ServerName
        CBStr.InitialCatalog = Datenbank
        If Trusted = True Then
            CBStr.IntegratedSecurity = True
        Else
            CBStr.IntegratedSecurity = False
            CBStr.UserID = User
            CBStr.Password = Pwd
        End If


        ' Creating a SqlConnection only parses the string and does not contact the server, so a
        ' wrong server or login shows up later, at the first Open inside a search. If construction
        ' throws, the message is shown and objCon keeps its previous value.
        Try
            objCon = New SqlConnection(CBStr.ConnectionString)
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
        ' Runs whether or not the connection object could be created.
        initKOELIWert()
    End Sub
    ''' <summary>
    ''' Pass-through to SetCoverPath; DownloadPicture_VLB appends file names directly to this path,
    ''' so it should end with a separator.
    ''' </summary>
    Public Sub SetPicturePath(ByVal Path As String)
        SetCoverPath(Path)
    End Sub
    Public Function getPicturePath() As String
        getPicturePath = getCoverPath()
    End Function
    ''' <summary>
    ''' Takes a Boolean, but getWarengruppenSystemKNV returns the setting as a String.
    ''' </summary>
    Public Sub SetWarengruppenSystemKNV(ByVal neu As Boolean)
        SetWarengruppe_Neu(neu)
    End Sub
    Public Function getWarengruppenSystemKNV() As String
        getWarengruppenSystemKNV = getWarengruppe_NeuAlt()
    End Function
    ''' <summary>
    ''' SqlConnectionStringBuilder rejects unknown keywords with an ArgumentException. Here that
    ''' exception is not caught and reaches the caller, unlike in SetConnection.
    ''' </summary>
    Public Sub SetConnectString(ByVal ConString As String)
        Dim bld As New SqlConnectionStringBuilder(ConString)
        objCon = New SqlClient.SqlConnection(bld.ConnectionString)
        initKOELIWert()
    End Sub
    ''' <summary>
    ''' Adopts the caller's connection object as-is, so this class and the caller then open and
    ''' close the same instance. Does not call initKOELIWert.
    ''' </summary>
    Public Sub SetSQLConnection(ByVal con As SqlConnection)
        objCon = con
    End Sub
    ''' <summary>
    ''' Walks the VLB supplier rows for this ProgID in SortID order and stops at the first row whose
    ''' CheckArtikelVK_ISBN returns True. One clsVLBAPI instance is reused, and each row overwrites
    ''' its settings.
    ''' </summary>
    Public Sub VLB_Check_ArtikelVK(ByVal Artikelident As Integer, ByVal ISBN As String)
        Dim Command As New SqlCommand
        Dim i As Integer

        ' Throws if objCon is already open, because there is no state check here; that exception
        ' occurs before the Try and goes to the caller.
        objCon.Open()
        ' Every entry point assigns this shared module variable, so it always refers to the
        ' connection this instance last used.
        objActiveConnection = objCon
        Try
            Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_VLB_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
            Dim objlief As DataRow
            Dim objVLB As clsVLBAPI = New clsVLBAPI

            objVLB.ProgID = ProgID

            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)

                objVLB.ProgID = ProgID
                objVLB.LieferantNr = CInt(objlief.Item("Lieferantnr"))
                objVLB.CDDB = objlief.Item("CDDB").ToString
                objVLB.CDLogin = objlief.Item("login").ToString
                objVLB.CDPwd = objlief.Item("Pwd").ToString
                objVLB.CDPfad = objlief.Item("PfadZuCD").ToString

                objVLB.OpenDatabase()
                ' The database is closed before Exit For, because leaving the loop skips the
                ' CloseDatabase at the end of the body.
                If objVLB.CheckArtikelVK_ISBN(Artikelident, ISBN) = True Then
                    objVLB.CloseDatabase()
                    Exit For
                End If
                objVLB.CloseDatabase()
            Next

        Catch ex As Exception
            ' Errors from the lookup are only shown; the connection is still closed below.
            MsgBox(ex.Message)
        End Try
        objCon.Close()
    End Sub
    ''' <summary>
    ''' Has no declared return type and returns "" on every path; results come back only through
    ''' TMP_Artikel_SucheErgebnis, Verlagsname and the counters. Sources are tried in
    ''' Artikel_Externe_Biblio SortID order until one reports a hit. For example, with rows (SortID
    ''' 1, BiblioTyp 3) and (SortID 2, BiblioTyp 4), a KNV hit means VLB is never queried.
    ''' </summary>
    Public Function SEARCH_ISBN(ByVal ISBN As String, Optional ByVal letztImportierteEintragen As Boolean = True, Optional MitBild As Boolean = False, Optional ByVal NurBildDownloaden As Boolean = False, Optional ByVal NurVerlagsnameAbrufen As Boolean = False)
        Dim i As Integer

        Dim objTreffer As New Collection
        Dim cmdDelTable As New SqlCommand

        ' Stores the flag in shared state, so per-source methods called directly later run with
        ' whatever value the last SEARCH_ISBN set.
        NurBildDownload = NurBildDownloaden

        ' Opens only if closed, but both exits below close unconditionally, so a caller's open
        ' connection is closed on return.
        If objCon.State = ConnectionState.Closed Then
            objCon.Open()
        End If
        objActiveConnection = objCon
        ' The clear runs before the length check, so even a rejected ISBN empties this ProgID's
        ' results.
        cmdDelTable.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        cmdDelTable.CommandType = CommandType.Text
        cmdDelTable.Connection = objCon
        cmdDelTable.ExecuteNonQuery()

        ' Trimming and hyphen removal happen before the length test. For example, " 3-16-148410-X
        ' " becomes "316148410X" (10 characters) and is searched, while "123-45" becomes "12345"
        ' (5 characters) and returns "" at once.
        ISBN = Replace(Trim(ISBN), "-", "")

        If Len(ISBN) < 9 Then
            objCon.Close()
            Return ""
        End If

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ISBN = Replace(ISBN, "-", "")

        ' Unlike the supplier tables, this source list is not filtered by ProgID, so every ProgID
        ' shares the same source order.
        Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_Externe_Biblio ORDER BY SortID", objCon)
        Dim objlief As DataRow

        For i = 0 To dtLief.Tables(0).Rows.Count - 1
            objlief = dtLief.Tables(0).Rows(i)

            ' BiblioTyp 1 to 5 select KOE_LIBRI, Libri, KNV, VLB and Umbreit; any other value is
            ' skipped without notice.
            Select Case objlief.Item("BiblioTyp")
                Case 1
                    ' Each per-source method deletes this ProgID's temp rows again on entry, so
                    ' after the loop the table holds only the output of the last source called.
                    If (KOE_LIBRI_Search_ISBN(ISBN, letztImportierteEintragen, MitBild, NurVerlagsnameAbrufen) = True) Then
                        ' Assigning 1000 ends the For loop after this source; Next raises i to
                        ' 1001, which is past the last index as long as there are at most 1001
                        ' source rows.
                        i = 1000
                        ' The counters are strings, so the getter's text is converted for the
                        ' numeric addition and the sum is stored back as text. For example, "3" +
                        ' 1 gives 4, and the setter stores "4" and refreshes the form label.
                        KoeTreffer = KoeTreffer + 1
                    End If
                Case 2
                    If (Libri_Search_ISBN(ISBN, letztImportierteEintragen, MitBild, NurVerlagsnameAbrufen) = True) Then
                        i = 1000
                        LibriTreffer = LibriTreffer + 1
                    End If
                Case 3
                    If (KNV_Search_ISBN(ISBN, letztImportierteEintragen, MitBild, NurVerlagsnameAbrufen) = True) Then
                        i = 1000
                        KNVTreffer = KNVTreffer + 1
                    End If
                Case 4
                    If VLB_Search_ISBN(ISBN, letztImportierteEintragen, MitBild, NurVerlagsnameAbrufen) = True Then
                        i = 1000
                        VLBTreffer = VLBTreffer + 1
                    End If
                Case 5
                    If (Umbreit_Search_ISBN(ISBN, letztImportierteEintragen, MitBild, NurVerlagsnameAbrufen) = True) Then
                        i = 1000
                        UmbreitTreffer = UmbreitTreffer + 1
                    End If
            End Select
        Next i
        SEARCH_ISBN = ""
        ' Closes whether or not the connection was open when the call began.
        objCon.Close()
        Return ""
    End Function
    ''' <summary>
    ''' Declared As Object, so the Boolean result comes back boxed. Unlike the other sources, the
    ''' hits of all VLB supplier rows are ORed, so the result is True if any row found the ISBN.
    ''' </summary>
    Public Function VLB_Search_ISBN(ByVal ISBN As String, Optional ByVal letztImportierteEintragen As Boolean = True, Optional MitBild As Boolean = False, Optional ByVal nurVerlagsnameAbrufen As Boolean = False) As Object
        Dim NeuCon As Boolean = False
        Dim SearchRes As Boolean
        Dim i As Integer
        Dim Command As New SqlCommand

        SearchRes = False

        ' NeuCon records whether this call opened the connection. The connection is closed only
        ' then, so a call from SEARCH_ISBN, which opened it already, leaves it open for the
        ' caller.
        If objCon.State = ConnectionState.Closed Then
            NeuCon = True
            objCon.Open()
        End If
        objActiveConnection = objCon

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ' Counts one request per call, including name-only calls and calls that find nothing.
        VLBAnfrage = VLBAnfrage + 1
        Try
            ' Inside the Try, so a failure here or in the loop is only shown; the Artikelident
            ' update after the Try still runs.
            Command.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
            Command.CommandType = CommandType.Text
            Command.Connection = objCon
            Command.ExecuteNonQuery()

            Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_VLB_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
            Dim objlief As DataRow

            Dim objVLB As clsVLBAPI = New clsVLBAPI

            objVLB.ProgID = ProgID

            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)

                Try
                    ' Any value that CDbl cannot convert falls back to a surcharge of 0 through
                    ' the Catch, so one bad cell does not stop the row.
                    objVLB.VKAufschlag = CDbl(Nz(objlief.Item("VKImportProzZuschlag"), "0"))
                Catch ex As Exception
                    objVLB.VKAufschlag = 0
                End Try

                objVLB.LieferantNr = CInt(objlief.Item("Lieferantnr"))
                objVLB.CDDB = objlief.Item("CDDB").ToString
                objVLB.CDLogin = objlief.Item("login").ToString
                objVLB.CDPwd = objlief.Item("Pwd").ToString
                objVLB.CDPfad = objlief.Item("PfadZuCD").ToString

                objVLB.OpenDatabase()
                ' In name-only mode the method returns with the answer of the first supplier row,
                ' after closing that row's database and a connection it opened itself. The
                ' Artikelident update below is not reached on this path.
                If nurVerlagsnameAbrufen = True Then
                    Dim retVerlag As String = ""
                    retVerlag = objVLB.getVerlagsname(ISBN, retVerlag)
                    objVLB.CloseDatabase()
                    If NeuCon = True Then objCon.Close()
                    If retVerlag <> "" Then
                        Verlagsname = retVerlag
                        Return True
                    Else
                        Verlagsname = ""
                        Return False
                    End If
                End If

                ' Or, rather than OrElse, evaluates both sides, so SearchISBN still runs for every
                ' remaining row after a hit.
                SearchRes = SearchRes Or objVLB.SearchISBN(ISBN, letztImportierteEintragen, MitBild, True)
                objVLB.CloseDatabase()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' For result rows still at Artikelident 0, copies the id of the Artikel row whose ISBN
        ' equals the result's EAN. This runs outside the Try, so a database error here reaches the
        ' caller.
        Command.CommandText = "UPDATE TMP_Artikel_SucheErgebnis SET " & "TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident FROM TMP_Artikel_SucheErgebnis" & " INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN" & " WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        Command.Connection = objCon
        Command.ExecuteNonQuery()


        If NeuCon = True Then objCon.Close()


        VLB_Search_ISBN = SearchRes

    End Function

    ''' <summary>
    ''' Searches every KNV supplier row in SortID order. SearchRes is overwritten on each row, so
    ''' the return value is the last row's result, not whether any row hit.
    ''' </summary>
    Public Function KNV_Search_ISBN(ByVal ISBN As String, Optional ByVal LetztImportierteEintragen As Boolean = True, Optional MitBild As Boolean = False, Optional ByVal nurVerlagsnameAbrufen As Boolean = False) As Boolean
        Dim NeuCon As Boolean = False
        Dim SearchRes As Boolean
        Dim i As Integer
        Dim Command As New SqlCommand
        SearchRes = False

        If objCon.State = ConnectionState.Closed Then
            NeuCon = True
            objCon.Open()
        End If
        objActiveConnection = objCon

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ' Counts one request per call, before any lookup is made.
        KNVAnfrage = KNVAnfrage + 1
        Try
            Command.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
            Command.CommandType = CommandType.Text
            Command.Connection = objCon
            Command.ExecuteNonQuery()

            Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_KNV_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
            Dim objlief As DataRow

            Dim objKNV As clsKNVAPI = New clsKNVAPI

            objKNV.ProgID = ProgID

            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)

                Try
                    objKNV.VKAufschlag = CDbl(Nz(objlief.Item("VKImportProzZuschlag"), "0"))
                Catch ex As Exception
                    objKNV.VKAufschlag = 0
                End Try

                objKNV.LieferantNr = CInt(objlief.Item("Lieferantnr"))
                objKNV.CDDB = objlief.Item("CDDB").ToString
                objKNV.Verkehrsnummer = objlief.Item("vkn").ToString
                objKNV.WebLogin = objlief.Item("login").ToString
                objKNV.WebPwd = objlief.Item("pwd").ToString

                objKNV.OpenDatabase()
                ' As in VLB_Search_ISBN, name-only mode answers from the first supplier row alone
                ' and returns before the Artikelident update.
                If nurVerlagsnameAbrufen = True Then
                    Dim retVerlag As String = ""
                    retVerlag = objKNV.getVerlagsname(ISBN, retVerlag)
                    objKNV.CloseDatabase()
                    If NeuCon = True Then objCon.Close()
                    If retVerlag <> "" Then
                        Verlagsname = retVerlag
                        Return True
                    Else
                        Verlagsname = ""
                        Return False
                    End If
                End If
                SearchRes = objKNV.SearchISBN(ISBN, LetztImportierteEintragen, MitBild, True)
                objKNV.CloseDatabase()
            Next
        Catch ex As Exception
            ' Only errors whose message contains "Login failed" are reported. Other exceptions are
            ' dropped silently, and the method goes on to the Artikelident update with the
            ' SearchRes reached so far.
            If ex.Message.Contains("Login failed") Then
                MsgBox("Sie haben falsche Zugangsdaten für KNV eingetragen. Suche wird fehlerbedingt beendet")
            End If
        End Try
        Command.CommandText = "UPDATE TMP_Artikel_SucheErgebnis SET " & "TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident FROM TMP_Artikel_SucheErgebnis" & " INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN" & " WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        Command.Connection = objCon
        Command.ExecuteNonQuery()

        If NeuCon = True Then objCon.Close()

        KNV_Search_ISBN = SearchRes

    End Function

    ''' <summary>
    ''' Follows the KNV pattern: every supplier row is searched, the last row's result is returned,
    ''' and only login failures are reported.
    ''' </summary>
    Public Function Umbreit_Search_ISBN(ByVal ISBN As String, Optional ByVal LetztImportierteEintragen As Boolean = True, Optional MitBild As Boolean = False, Optional ByVal nurVerlagsnameAbrufen As Boolean = False) As Boolean
        Dim SearchRes As Boolean
        Dim i As Integer
        Dim Command As New SqlCommand
        Dim NeuCon As Boolean = False
        SearchRes = False

        If objCon.State = ConnectionState.Closed Then
            NeuCon = True
            objCon.Open()
        End If
        objActiveConnection = objCon

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ' Counts one request per call, whatever the outcome.
        UmbreitAnfrage = UmbreitAnfrage + 1
        Try
            Command.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
            Command.CommandType = CommandType.Text
            Command.Connection = objCon
            Command.ExecuteNonQuery()

            Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_Umbreit_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
            Dim objlief As DataRow
            Dim objUmbreit As clsUmbreitAPI = New clsUmbreitAPI

            objUmbreit.ProgID = ProgID

            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)


                objUmbreit.LieferantNr = CInt(objlief.Item("Lieferantnr"))
                objUmbreit.CDDB = objlief.Item("CDDB").ToString
                objUmbreit.WebLogin = objlief.Item("login").ToString
                objUmbreit.WebPwd = objlief.Item("pwd").ToString

                objUmbreit.OpenDatabase()
                If nurVerlagsnameAbrufen = True Then
                    Dim retVerlag As String = ""
                    objUmbreit.getVerlagsname(ISBN, retVerlag)
                    objUmbreit.CloseDatabase()
                    If NeuCon = True Then objCon.Close()
                    If retVerlag <> "" Then
                        Verlagsname = retVerlag
                        Return True
                    Else
                        Verlagsname = ""
                        Return False
                    End If
                End If
                SearchRes = objUmbreit.SearchISBN(ISBN, LetztImportierteEintragen, MitBild, True)
                objUmbreit.CloseDatabase()
            Next
        Catch ex As Exception
            If ex.Message.Contains("Login failed") Then
                MsgBox("Sie haben falsche Zugangsdaten für Umbreit eingetragen. Suche wird fehlerbedingt beendet")
            End If
        End Try
        Command.CommandText = "UPDATE TMP_Artikel_SucheErgebnis SET " & "TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident FROM TMP_Artikel_SucheErgebnis" & " INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN" & " WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        Command.Connection = objCon
        Command.ExecuteNonQuery()

        If NeuCon = True Then objCon.Close()

        Umbreit_Search_ISBN = SearchRes

    End Function
    ''' <summary>
    ''' A row whose OpenDatabase returns False is skipped for both the search and name-only mode,
    ''' but CloseDatabase is still called for it. If no row opens, the method returns False and
    ''' leaves Verlagsname unchanged.
    ''' </summary>
    Public Function Libri_Search_ISBN(ByVal ISBN As String, Optional ByVal letztImportierteEintragen As Boolean = True, Optional MitBild As Boolean = False, Optional ByVal nurVerlagsnameAbrufen As Boolean = False) As Boolean
        Dim SearchRes As Boolean
        Dim NeuCon As Boolean = False
        Dim i As Integer
        Dim Command As New SqlCommand

        If objCon.State = ConnectionState.Closed Then
            NeuCon = True
            objCon.Open()
        End If
        objActiveConnection = objCon

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ' Counts one request per call, even when no supplier row opens.
        LibriAnfrage = LibriAnfrage + 1
        Try
            Command.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
            Command.CommandType = CommandType.Text
            Command.Connection = objCon
            Command.ExecuteNonQuery()

            Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_Libri_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
            Dim objlief As DataRow
            Dim objLibri As clsLibriApi = New clsLibriApi

            objLibri.ProgID = ProgID

            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)

                Try
                    objLibri.VKAufschlag = CDbl(Nz(objlief.Item("VKImportProzZuschlag"), "0"))
                Catch ex As Exception
                    objLibri.VKAufschlag = 0
                End Try

                objLibri.LieferantNr = CInt(objlief.Item("Lieferantnr"))
                ' This API object takes the CDDB column through WebDB, not a CDDB property.
                objLibri.WebDB = objlief.Item("CDDB").ToString
                objLibri.WebLogin = objlief.Item("login").ToString
                objLibri.WebPwd = objlief.Item("Pwd").ToString

                If objLibri.OpenDatabase = True Then
                    If nurVerlagsnameAbrufen = True Then
                        Dim retVerlag As String = ""
                        retVerlag = objLibri.getVerlagsname(ISBN, retVerlag)
                        objLibri.CloseDatabase()
                        If NeuCon = True Then objCon.Close()
                        If retVerlag <> "" Then
                            Verlagsname = retVerlag
                            Return True
                        Else
                            Verlagsname = ""
                            Return False
                        End If
                    End If
                    ' SearchRes is overwritten per opened row, so the last opened row decides the
                    ' return value.
                    SearchRes = objLibri.SearchISBN(ISBN, letztImportierteEintragen, MitBild, True)
                End If
                objLibri.CloseDatabase()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Command.CommandText = "UPDATE TMP_Artikel_SucheErgebnis SET " & "TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident FROM TMP_Artikel_SucheErgebnis" & " INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN" & " WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        Command.Connection = objCon
        Command.ExecuteNonQuery()


        If NeuCon = True Then objCon.Close()

        Libri_Search_ISBN = SearchRes

    End Function

    ''' <summary>
    ''' The second argument has a different name here, but it is passed to SearchISBN in the same
    ''' position as in the other sources.
    ''' </summary>
    Public Function KOE_LIBRI_Search_ISBN(ByVal ISBN As String, Optional ByVal letztImportierteVerarbeiten As Boolean = True, Optional MitBild As Boolean = False, Optional ByVal nurVerlagsnameAbrufen As Boolean = False) As Boolean
        Dim NeuCon As Boolean = False
        Dim SearchRes As Boolean
        Dim i As Integer
        Dim Command As New SqlCommand


        If objCon.State = ConnectionState.Closed Then
            NeuCon = True
            objCon.Open()
        End If
        objActiveConnection = objCon

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ' Counts one request per call, whatever the outcome.
        KoeAnfrage = KoeAnfrage + 1
        Try
            Command.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
            Command.CommandType = CommandType.Text
            Command.Connection = objCon
            Command.ExecuteNonQuery()

            Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_KOE_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
            Dim objlief As DataRow
            Dim objKOE As New clsLIBRIKOEAPI

            objKOE.ProgID = ProgID

            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)

                Try
                    objKOE.VKAufschlag = CDbl(Nz(objlief.Item("VKImportProzZuschlag"), "0"))
                Catch ex As Exception
                    objKOE.VKAufschlag = 0
                End Try

                objKOE.LieferantNr = CInt(objlief.Item("Lieferantnr"))
                objKOE.CDDB = objlief.Item("CDDB").ToString
                objKOE.WebLogin = objlief.Item("login").ToString
                objKOE.WebPwd = objlief.Item("Pwd").ToString

                objKOE.OpenDatabase()
                If nurVerlagsnameAbrufen = True Then
                    Dim retVerlag As String = ""
                    retVerlag = objKOE.getVerlagsname(ISBN, retVerlag)
                    objKOE.CloseDatabase()
                    If NeuCon = True Then objCon.Close()
                    If retVerlag <> "" Then
                        Verlagsname = retVerlag
                        Return True
                    Else
                        Verlagsname = ""
                        Return False
                    End If
                End If

                ' The last row's result overwrites earlier ones, as in the KNV and Umbreit
                ' methods.
                SearchRes = objKOE.SearchISBN(ISBN, letztImportierteVerarbeiten, MitBild, True)
                objKOE.CloseDatabase()
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Command.CommandText = "UPDATE TMP_Artikel_SucheErgebnis SET " & "TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident FROM TMP_Artikel_SucheErgebnis" & " INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN" & " WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        Command.Connection = objCon
        Command.ExecuteNonQuery()

        If NeuCon = True Then objCon.Close()
        KOE_LIBRI_Search_ISBN = SearchRes
    End Function

    ''' <summary>
    ''' Uses a fresh clsKNVAPI with the credentials passed in and returns StartQuickOla's string
    ''' unchanged; it does not use objCon, ProgID or the counters.
    ''' </summary>
    Public Function KNV_Ola(ByVal VKN As String, ByVal Benutzer As String, ByVal PassWort As String, ByVal ISBN As String, ByVal Menge As Integer, ByVal Art As String, Optional ByVal AbholerName As String = "", Optional ByVal UnterVerkehrsNr As String = "", Optional ByVal Bestellzeichen As String = "", Optional ByVal Abteilung As String = "") As String
        Dim objKNV As New clsKNVAPI
        KNV_Ola = objKNV.StartQuickOla(VKN, Benutzer, PassWort, ISBN, Menge, Art, AbholerName, UnterVerkehrsNr, Bestellzeichen, Abteilung)
    End Function

    ''' <summary>
    ''' Returns "" unconditionally.
    ''' </summary>
    Public Function Libri_OLA() As String
        Return ""
    End Function
    ''' <summary>
    ''' Builds one configured API object per supplier row, for all sources in Artikel_Externe_Biblio
    ''' order, and collects them in objADO. It then runs them over the distinct ISBNs in
    ''' Artikel_ISBN_Stapel. objD stores each ISBN found under the key "K" plus the ISBN, so later
    ''' sources can skip it.
    ''' </summary>
    Public Sub search_isbn_stapel(Optional MitBild As Boolean = False, Optional ByVal ArtikelUpdate As Boolean = False)
        Dim i, a As Integer
        Dim objADO As New Collection
        Dim objD As New Collection

        Dim Command As New SqlCommand

        ' No state check: objCon must be closed on entry, or Open throws.
        objCon.Open()
        objActiveConnection = objCon

        If IsNothing(objVorgaben) Then objVorgaben = New clsVorgaben(objCon)
        If IsNothing(GlobalVar) Then GlobalVar = New System_GlobaleVariablen(objCon)

        ' Clears this ProgID's temp rows once, before the whole batch.
        Command.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
        Command.CommandType = CommandType.Text
        Command.Connection = objCon
        Command.ExecuteNonQuery()
        Command = Nothing

        Dim dtLief As DataSet = OpenRecordset("SELECT * FROM Artikel_Externe_Biblio ORDER BY SortID", objCon)
        Dim objlief As DataRow

        ' Only collects and configures API objects; no search runs until the batch is read below.
        For i = 0 To dtLief.Tables(0).Rows.Count - 1
            objlief = dtLief.Tables(0).Rows(i)


            Select Case objlief.Item("BiblioTyp")
                Case 1
                    Dim dtDet As DataSet = OpenRecordset("SELECT * FROM Artikel_KOE_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
                    Dim objDetlief As DataRow

                    For a = 0 To dtDet.Tables(0).Rows.Count - 1
                        objDetlief = dtDet.Tables(0).Rows(a)

                        ' A new object for each supplier row keeps each row's settings separate,
                        ' unlike the single-ISBN methods, which reuse one instance.
                        Dim objKoe As New clsLIBRIKOEAPI

                        Try
                            objKoe.VKAufschlag = CDbl(Nz(objDetlief.Item("VKImportProzZuschlag"), "0"))
                        Catch ex As Exception
                            objKoe.VKAufschlag = 0
                        End Try
                        objKoe.ProgID = ProgID
                        objKoe.LieferantNr = CInt(objDetlief.Item("Lieferantnr"))
                        objKoe.WebDB = objDetlief.Item("CDDB").ToString
                        objKoe.WebLogin = objDetlief.Item("login").ToString
                        objKoe.WebPwd = objDetlief.Item("Pwd").ToString
                        ' Collection indexes start at 1, which is why the loops below run z from 1
                        ' to Count.
                        objADO.Add(objKoe)
                    Next

                Case 2
                    Dim dtDet As DataSet = OpenRecordset("SELECT * FROM Artikel_Libri_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
                    Dim objDetlief As DataRow

                    For a = 0 To dtDet.Tables(0).Rows.Count - 1
                        objDetlief = dtDet.Tables(0).Rows(a)

                        Dim objLibri As New clsLibriApi

                        Try
                            objLibri.VKAufschlag = CDbl(Nz(objDetlief.Item("VKImportProzZuschlag"), "0"))
                        Catch ex As Exception
                            objLibri.VKAufschlag = 0

                        End Try

                        objLibri.ProgID = ProgID
                        objLibri.LieferantNr = CInt(objDetlief.Item("Lieferantnr"))
                        objLibri.WebDB = objDetlief.Item("CDDB").ToString
                        objLibri.WebLogin = objDetlief.Item("login").ToString
                        objLibri.WebPwd = objDetlief.Item("Pwd").ToString

                        objADO.Add(objLibri)
                    Next
                Case 3
                    Dim dtDet As DataSet = OpenRecordset("SELECT * FROM Artikel_KNV_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
                    Dim objDetlief As DataRow

                    For a = 0 To dtDet.Tables(0).Rows.Count - 1
                        objDetlief = dtDet.Tables(0).Rows(a)

                        Dim objKNV As New clsKNVAPI

                        Try
                            objKNV.VKAufschlag = CDbl(Nz(objDetlief.Item("VKImportProzZuschlag"), "0"))
                        Catch ex As Exception
                            objKNV.VKAufschlag = 0

                        End Try

                        objKNV.ProgID = ProgID
                        objKNV.LieferantNr = CInt(objDetlief.Item("Lieferantnr"))
                        objKNV.CDDB = objDetlief.Item("CDDB").ToString
                        objKNV.Verkehrsnummer = objDetlief.Item("vkn").ToString
                        objKNV.WebLogin = objDetlief.Item("login").ToString
                        objKNV.WebPwd = objDetlief.Item("pwd").ToString

                        objADO.Add(objKNV)
                    Next
                Case 4
                    Dim dtDet As DataSet = OpenRecordset("SELECT * FROM Artikel_VLB_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
                    Dim objDetlief As DataRow

                    For a = 0 To dtDet.Tables(0).Rows.Count - 1
                        objDetlief = dtDet.Tables(0).Rows(a)

                        Dim objVLB As New clsVLBAPI
                        objVLB.ProgID = ProgID
                        Try
                            objVLB.VKAufschlag = CDbl(Nz(objDetlief.Item("VKImportProzZuschlag"), "0"))
                        Catch ex As Exception
                            objVLB.VKAufschlag = 0

                        End Try

                        objVLB.LieferantNr = CInt(objDetlief.Item("Lieferantnr"))
                        objVLB.CDDB = objDetlief.Item("CDDB").ToString
                        objVLB.CDLogin = objDetlief.Item("login").ToString
                        objVLB.CDPwd = objDetlief.Item("Pwd").ToString
                        objVLB.CDPfad = objDetlief.Item("PfadZuCD").ToString
                        objADO.Add(objVLB)
                    Next
                Case 5
                    Dim dtDet As DataSet = OpenRecordset("SELECT * FROM Artikel_Umbreit_Biblio WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", objCon)
                    Dim objDetlief As DataRow

                    For a = 0 To dtDet.Tables(0).Rows.Count - 1
                        objDetlief = dtDet.Tables(0).Rows(a)

                        Dim objUmbreit As New clsUmbreitAPI
                        Try
                            objUmbreit.VKAufschlag = CDbl(Nz(objDetlief.Item("VKImportProzZuschlag"), "0"))
                        Catch ex As Exception
                            objUmbreit.VKAufschlag = 0
                        End Try

                        objUmbreit.ProgID = ProgID
                        objUmbreit.LieferantNr = CInt(objDetlief.Item("Lieferantnr"))
                        objUmbreit.WebDB = objDetlief.Item("CDDB").ToString
                        objUmbreit.WebLogin = objDetlief.Item("login").ToString
                        objUmbreit.WebPwd = objDetlief.Item("Pwd").ToString

                        objADO.Add(objUmbreit)
                    Next

            End Select
        Next

        objProzessBar = New frmProzessbar

        ' An empty argument deletes the rows with a NULL or empty ISBN first, so they are left out
        ' of the progress count and of the search.
        deleteISBNFromStapel("")

        ' GROUP BY yields each ISBN once, so duplicate batch rows are searched once; the list is
        ' processed in descending ISBN order.
        dtLief = OpenRecordset("SELECT ISBN FROM Artikel_ISBN_Stapel GROUP BY ISBN ORDER BY ISBN DESC", objCon)
        objProzessBar.Show()
        objProzessBar.ProzBarStart(dtLief.Tables(0).Rows.Count)

        ' Update mode goes ISBN by ISBN through the sources in order, stops at the first hit, and
        ' then removes the ISBN from the batch whether or not it was found.
        If ArtikelUpdate = True Then
            For i = 0 To dtLief.Tables(0).Rows.Count - 1
                objlief = dtLief.Tables(0).Rows(i)
                If objlief.Item("ISBN").ToString <> "" Then


                    For z As Integer = 1 To objADO.Count
                        ' The Collection returns Object, so OpenDatabase is bound late at run
                        ' time; a source whose OpenDatabase returns False is passed over for this
                        ' ISBN.
                        If objADO.Item(z).OpenDatabase = True Then
                            ' Counting depends on these full type names under LiBraSBiblio;
                            ' renaming a class or its namespace makes it fall through every Case
                            ' below, so nothing is counted.
                            Dim strTMP As String = objADO.Item(z).GetType.ToString

                            objProzessBar.ProzBarInit(i, objlief.Item("isbn").ToString)


                            Select Case strTMP
                                Case "LiBraSBiblio.clsKNVAPI"
                                    KNVAnfrage += 1
                                Case "LiBraSBiblio.clskönemannApi"
                                    KoeAnfrage += 1
                                Case "LiBraSBiblio.clsLIBRIKOEAPI"
                                    KoeAnfrage += 1
                                Case "LiBraSBiblio.clsLibriApi"
                                    LibriAnfrage += 1
                                Case "LiBraSBiblio.clsVLBAPI"
                                    VLBAnfrage += 1
                                Case "LiBraSBiblio.clsUmbreitAPI"
                                    UmbreitAnfrage += 1

                            End Select

                            ' In this mode the second argument to SearchISBN is False and the
                            ' fourth is True; the other mode below passes True and False.
                            If CType(objADO.Item(z), clsBaseLiBraSArtikelImport).SearchISBN(objlief.Item("ISBN").ToString, False, MitBild, True) Then
                                ' Setting z to 100 ends the source loop after this hit, as long as
                                ' there are at most 100 sources; Next raises z to 101.
                                z = 100
                                ' Each ISBN is added at most once, because the source loop stops
                                ' at the first hit and the batch list is grouped, so the key never
                                ' repeats.
                                objD.Add(objlief.Item("ISBN").ToString, "K" & objlief.Item("ISBN").ToString)

                                Select Case strTMP
                                    Case "LiBraSBiblio.clsKNVAPI"
                                        KNVTreffer += 1
                                    Case "LiBraSBiblio.clsLIBRIKOEAPI"
                                        KoeTreffer += 1
                                    Case "LiBraSBiblio.clskönemannApi"
                                        KoeTreffer += 1
                                    Case "LiBraSBiblio.clsLibriApi"
                                        LibriTreffer += 1
                                    Case "LiBraSBiblio.clsVLBAPI"
                                        VLBTreffer += 1
                                    Case "LiBraSBiblio.clsUmbreitAPI"
                                        UmbreitTreffer += 1
                                End Select

                            End If
                        End If
                    Next
                End If
                ' Removes every batch row with this ISBN, found or not, so an interrupted run
                ' resumes with the ISBNs not yet processed.
                deleteISBNFromStapel(objlief.Item("ISBN").ToString)
            Next
        Else
            ' The other mode loops over sources first and then over ISBNs, opening each source
            ' once. Nothing is deleted from the batch here, so re-reading it for each source
            ' returns the same list.
            For z As Integer = 1 To objADO.Count
                If objADO.Item(z).OpenDatabase = True Then
                    dtLief = OpenRecordset("SELECT ISBN FROM Artikel_ISBN_Stapel GROUP BY ISBN ORDER BY ISBN DESC", objCon)
                    For i = 0 To dtLief.Tables(0).Rows.Count - 1
                        objlief = dtLief.Tables(0).Rows(i)
                        Dim strTmp As String = objADO.Item(z).GetType.ToString

                        ' Requests are counted for every ISBN and source, including ISBNs skipped
                        ' below because an earlier source already found them.
                        objProzessBar.ProzBarInit(i, objlief.Item("isbn").ToString)
                        Select Case strTmp
                            Case "LiBraSBiblio.clsKNVAPI"
                                KNVAnfrage += 1
                            Case "LiBraSBiblio.clskönemannApi"
                                KoeAnfrage += 1
                            Case "LiBraSBiblio.clsLIBRIKOEAPI"
                                KoeAnfrage += 1
                            Case "LiBraSBiblio.clsLibriApi"
                                LibriAnfrage += 1
                            Case "LiBraSBiblio.clsVLBAPI"
                                VLBAnfrage += 1
                            Case "LiBraSBiblio.clsUmbreitAPI"
                                UmbreitAnfrage += 1
                        End Select

                        Try
                            ' Looking up a missing key throws, and the search runs only in that
                            ' Catch. For example, with sources A and B and ISBNs X and Y, if A
                            ' finds X, B's lookup of "KX" succeeds and B searches only Y.
                            strTmp = objD.Item("K" & objlief.Item("ISBN").ToString)
                        Catch ex As Exception
                            If CType(objADO.Item(z), clsBaseLiBraSArtikelImport).SearchISBN(objlief.Item("ISBN").ToString, True, MitBild, False) Then
                                objD.Add(objlief.Item("ISBN").ToString, "K" & objlief.Item("ISBN").ToString)
                                ' strTmp is reused, so it is set back to the type name before the
                                ' hit is counted.
                                strTmp = objADO.Item(z).GetType.ToString

                                Select Case strTmp
                                    Case "LiBraSBiblio.clsKNVAPI"
                                        KNVTreffer += 1
                                    Case "LiBraSBiblio.clsLIBRIKOEAPI"
                                        KoeTreffer += 1
                                    Case "LiBraSBiblio.clskönemannApi"
                                        KoeTreffer += 1
                                    Case "LiBraSBiblio.clsLibriApi"
                                        LibriTreffer += 1
                                    Case "LiBraSBiblio.clsVLBAPI"
                                        VLBTreffer += 1
                                    Case "LiBraSBiblio.clsUmbreitAPI"
                                        UmbreitTreffer += 1
                                End Select
                            End If
                        End Try
                    Next i

                    ' Bound late like OpenDatabase; each source is closed after it has run over
                    ' the whole batch.
                    objADO.Item(z).closeDatabase()
                End If
            Next
        End If

        objProzessBar.ProzBarEnde()
        ' Closes the connection whichever mode ran; the batch rows remain in this mode.
        objCon.Close()
    End Sub

    ''' <summary>
    ''' An empty ISBN deletes the NULL or empty batch rows; any other value deletes all rows with
    ''' that ISBN through a parameter. Failures are logged through writeLog and are not raised to
    ''' the caller.
    ''' </summary>
    Private Sub deleteISBNFromStapel(ByVal ISBN As String)
        Try
            Dim cmdDeleteRow As SqlCommand = objCon.CreateCommand

            If ISBN = "" Then
                cmdDeleteRow.CommandText = "DELETE FROM Artikel_ISBN_Stapel WHERE ISBN IS NULL OR ISBN = ''"
            Else
                cmdDeleteRow.CommandText = "DELETE FROM Artikel_ISBN_Stapel WHERE ISBN = @ISBN"
                cmdDeleteRow.Parameters.AddWithValue("@ISBN", ISBN)
            End If
            cmdDeleteRow.ExecuteNonQuery()
            cmdDeleteRow = Nothing
        Catch ex As Exception
            Call writeLog("Fehler beim Löschen aus dem Stapel", ex.GetType.ToString, "DeleteFromISBNStapel", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs SEARCH_ISBN in name-only mode, which also clears this ProgID's result rows and counts a
    ''' hit for the catalogue that finds a name. An ISBN shorter than 9 characters gives "".
    ''' </summary>
    Public Function getVerlagsname(ByVal ISBN As String) As String
        ' Cleared first, so a search that finds no name, or an ISBN rejected for length, returns
        ' "" rather than a name left from an earlier call.
        Verlagsname = ""
        SEARCH_ISBN(ISBN, False, False, False, True)
        getVerlagsname = Verlagsname

    End Function
    ''' <summary>
    ''' Each instance creates its own info form, sets all ten counter labels to "0" to match the
    ''' initial field values, and minimizes the form.
    ''' </summary>
    Public Sub New()
        objInfoForm = New frmMain
        objInfoForm.intAnteilKNV.Text = "0"
        objInfoForm.intAnteilVLB.Text = "0"
        objInfoForm.intAnteilKOE.Text = "0"
        objInfoForm.intAnteilLibri.Text = "0"
        objInfoForm.intAnteilUmbreit.Text = "0"
        objInfoForm.intTrefferKNV.Text = "0"
        objInfoForm.intTrefferVLB.Text = "0"
        objInfoForm.intTrefferKOE.Text = "0"
        objInfoForm.intTrefferLibri.Text = "0"
        objInfoForm.intTrefferUmbreit.Text = "0"

        objInfoForm.Minimize()

    End Sub

    ''' <summary>
    ''' Shared, so it uses no instance state. Invalid Base64 makes FromBase64String throw before the
    ''' Try, and that exception reaches the caller.
    ''' </summary>
    Public Shared Function Base64ToImage_Libri(ByVal base64String As String, ByVal Speicherpfad As String, ByVal ISBN As String) As String

        ' Convert Base64 String to byte array 
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)

        ' Create a new memorystream and pass the byte array 
        Dim ms As New System.IO.MemoryStream(imageBytes, 0, imageBytes.Length)

        Dim ImgPath As String
        ' Write to memorystream 
        Try
            ' The ISBN is used as given, with no hyphen removal, and Speicherpfad needs its own
            ' trailing separator.
            ImgPath = Speicherpfad & ISBN & ".jpg"
            ms.Write(imageBytes, 0, imageBytes.Length)
            ' Convert to image and save as jpg 
            Dim image As System.Drawing.Image = System.Drawing.Image.FromStream(ms, True)
            ' Saves as JPEG whatever format the decoded bytes had.
            image.Save(ImgPath, System.Drawing.Imaging.ImageFormat.Jpeg)
            image.Dispose()

        Catch ex As Exception
            ' A failure while decoding or saving the image returns "" instead of a path.
            Return ""
        End Try
        'Return the Path
        If System.IO.File.Exists(ImgPath) Then
            Return ImgPath
        Else
            Return ""
        End If

    End Function

#Region "Properties"
    ''' <summary>
    ''' Counters are kept as text starting at "0". The properties below mirror every read and write
    ''' to the matching label on the info form.
    ''' </summary>
    Private strVLBAnfrage As String = "0"
    Private strVLBTreffer As String = "0"
    Private strUmbreitAnfrage As String = "0"
    Private strUmbreitTreffer As String = "0"
    Private strKoeAnfrage As String = "0"
    Private strKoeTreffer As String = "0"
    Private strKNVAnfrage As String = "0"
    Private strKNVTreffer As String = "0"
    Private strLibriAnfrage As String = "0"
    Private strLibriTreffer As String = "0"

    Private CoverString As String = ""
    Private CoverPath As String = ""
    ''' <summary>
    ''' Set to True only by initKOELIWert.
    ''' </summary>
    Private KoeistLibri As Boolean = False
    ''' <summary>
    ''' Written by the name-only branches of the per-source methods and read by getVerlagsname.
    ''' </summary>
    Private Verlagsname As String = ""

    ''' <summary>
    ''' The getter writes to the label as a side effect. In VB, a string equals Nothing when it is
    ''' empty as well, so both Nothing and "" read back as "0". An increment reads through this
    ''' getter and writes through the setter, so "5" becomes "6" on the label.
    ''' </summary>
    Public Property VLBAnfrage() As String
        Get
            strVLBAnfrage = IIf(strVLBAnfrage = Nothing, "0", strVLBAnfrage)
            VLBAnfrage = strVLBAnfrage
            objInfoForm.intAnteilVLB.Text = strVLBAnfrage
        End Get
        Set(ByVal value As String)
            strVLBAnfrage = value
            objInfoForm.intAnteilVLB.Text = strVLBAnfrage
            objInfoForm.Update()
        End Set
    End Property

    Public Property VLBTreffer() As String
        Get
            strVLBTreffer = IIf(strVLBTreffer = Nothing, "0", strVLBTreffer)
            VLBTreffer = strVLBTreffer
            objInfoForm.intTrefferVLB.Text = strVLBTreffer
        End Get
        Set(ByVal value As String)
            strVLBTreffer = value
            objInfoForm.intTrefferVLB.Text = strVLBTreffer
            objInfoForm.Update()
            ' Only this setter pumps the message queue, which repaints the form and also handles
            ' any input waiting at that moment, in the middle of a search.
            Application.DoEvents()
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the VLB counters, without DoEvents in the setter.
    ''' </summary>
    Public Property UmbreitTreffer() As String
        Get
            strUmbreitTreffer = IIf(strUmbreitTreffer = Nothing, "0", strUmbreitTreffer)
            UmbreitTreffer = strUmbreitTreffer
            objInfoForm.intTrefferUmbreit.Text = strUmbreitTreffer
        End Get
        Set(ByVal value As String)
            strUmbreitTreffer = value
            objInfoForm.intTrefferUmbreit.Text = strUmbreitTreffer
            objInfoForm.Update()
        End Set
    End Property

    Public Property UmbreitAnfrage() As String
        Get
            strUmbreitAnfrage = IIf(strUmbreitAnfrage = Nothing, "0", strUmbreitAnfrage)
            UmbreitAnfrage = strUmbreitAnfrage
            objInfoForm.intAnteilUmbreit.Text = strUmbreitAnfrage
        End Get
        Set(ByVal value As String)
            strUmbreitAnfrage = value
            objInfoForm.intAnteilUmbreit.Text = strUmbreitAnfrage
            objInfoForm.Update()
        End Set
    End Property

    ''' <summary>
    ''' Bumped both by KOE_LIBRI_Search_ISBN and by batch runs of either Koe-named API type.
    ''' </summary>
    Public Property KoeAnfrage() As String
        Get
            strKoeAnfrage = IIf(strKoeAnfrage = Nothing, "0", strKoeAnfrage)
            KoeAnfrage = strKoeAnfrage
            objInfoForm.intAnteilKOE.Text = strKoeAnfrage
        End Get
        Set(ByVal value As String)
            strKoeAnfrage = value
            objInfoForm.intAnteilKOE.Text = strKoeAnfrage
            objInfoForm.Update()
        End Set
    End Property

    ''' <summary>
    ''' In batch runs, both Koe-named API types add to this one hit counter.
    ''' </summary>
    Public Property KoeTreffer() As String
        Get
            strKoeTreffer = IIf(strKoeTreffer = Nothing, "0", strKoeTreffer)
            KoeTreffer = strKoeTreffer
            objInfoForm.intTrefferKOE.Text = strKoeTreffer
        End Get
        Set(ByVal value As String)
            strKoeTreffer = value
            objInfoForm.intTrefferKOE.Text = strKoeTreffer
            objInfoForm.Update()
        End Set
    End Property

    ''' <summary>
    ''' Bumped once per KNV_Search_ISBN call and once per ISBN and source in batch runs.
    ''' </summary>
    Public Property KNVAnfrage() As String
        Get
            strKNVAnfrage = IIf(strKNVAnfrage = Nothing, "0", strKNVAnfrage)
            KNVAnfrage = strKNVAnfrage
            objInfoForm.intAnteilKNV.Text = strKNVAnfrage
        End Get
        Set(ByVal value As String)
            strKNVAnfrage = value
            objInfoForm.intAnteilKNV.Text = strKNVAnfrage
            objInfoForm.Update()
        End Set
    End Property

    Public Property KNVTreffer() As String
        Get
            strKNVTreffer = IIf(strKNVTreffer = Nothing, "0", strKNVTreffer)
            KNVTreffer = strKNVTreffer
            objInfoForm.intTrefferKNV.Text = strKNVTreffer
        End Get
        Set(ByVal value As String)
            strKNVTreffer = value
            objInfoForm.intTrefferKNV.Text = strKNVTreffer
            objInfoForm.Update()
        End Set
    End Property
    ''' <summary>
    ''' Bumped even when no Libri supplier row opens.
    ''' </summary>
    Public Property LibriAnfrage() As String
        Get
            strLibriAnfrage = IIf(strLibriAnfrage = Nothing, "0", strLibriAnfrage)
            LibriAnfrage = strLibriAnfrage
            objInfoForm.intAnteilLibri.Text = strLibriAnfrage
        End Get
        Set(ByVal value As String)
            strLibriAnfrage = value
            objInfoForm.intAnteilLibri.Text = strLibriAnfrage
            objInfoForm.Update()
        End Set
    End Property

    ''' <summary>
    ''' Bumped by SEARCH_ISBN and batch runs, not by a direct Libri_Search_ISBN call.
    ''' </summary>
    Public Property LibriTreffer() As String
        Get
            strLibriTreffer = IIf(strLibriTreffer = Nothing, "0", strLibriTreffer)
            LibriTreffer = strLibriTreffer
            objInfoForm.intTrefferLibri.Text = strLibriTreffer
        End Get
        Set(ByVal value As String)
            strLibriTreffer = value
            objInfoForm.intTrefferLibri.Text = strLibriTreffer
            objInfoForm.Update()
        End Set
    End Property
    ''' <summary>
    ''' Returns the Windows Forms Application.ProductVersion value.
    ''' </summary>
    Public Function getVersion() As String
        getVersion = Application.ProductVersion
    End Function
    ''' <summary>
    ''' Hides the tray icon as Quit does, but leaves the application running.
    ''' </summary>
    Public Sub disableNotifyIcon()
        Me.objInfoForm.NotifyIcon1.Visible = False
    End Sub
#End Region
End Class
