''' <summary>
''' Registers and runs SQL CLR stored procedures inside SQL Server, and all of them work over the
''' in-process context connection. GetStoredProcs holds the procedure definitions as collections of
''' name, object type and declaration, and RegisterArtikelFunc and UnregisterArtikelFunc turn those
''' entries into CREATE and DROP statements. The two SEARCH procedures read the sources set up for a
''' ProgID from Artikel_VLB_Biblio and open each one through clsVLBAPI in SortID order to search
''' ISBNs. They then link rows in TMP_Artikel_SucheErgebnis to existing articles by matching EAN
''' against Artikel.ISBN. Before doing any work they set the shared objActiveConnection and
''' GlobalVar, so code called later uses this connection and freshly loaded settings.
''' </summary>
Public Class ArtikelProcedures

#Region "TEMP-Tabellen"

    ''' <summary>
    ''' Each entry is a collection built by ArrayToCollection and read 1-based by the callers. Item
    ''' 1 is the object name, item 2 the object type keyword and item 3 the text that follows
    ''' CREATE. Registering and unregistering both loop over this list, so an entry added here is
    ''' picked up by both.
    ''' </summary>
    Public Shared Function GetStoredProcs() As Collection
        Dim res As New Collection
        With res

            .Add(ArrayToCollection("Artikel_Wareneingang", _
                                   "PROCEDURE", _
                                   "Artikel_Wareneingang @ProgID varchar(20), @ELSID int AS EXTERNAL NAME Artikelfunc.LiBraSBiblio.Artikel_Wareneingang"))

        End With

        Return res

    End Function

    <Microsoft.SqlServer.Server.SqlProcedure()> _
        Public Shared Sub RegisterArtikelFunc()

        Dim objConn As New SqlClient.SqlConnection
        Dim objCmd As New SqlClient.SqlCommand
        Dim strCmd As String = ""
        Dim objList As Collection
        Dim objItmList As Object
        Dim i As Short

        objConn.ConnectionString = "context connection=true"
        objConn.Open()

        objCmd.CommandType = CommandType.Text
        objCmd.Connection = objConn

        objList = GetStoredProcs()

        ' Each entry runs in its own Try, so an error on one entry (such as the object already
        ' existing) is swallowed and the remaining entries are still created. The caller is not
        ' told which entries failed.
        For i = 1 To objList.Count
            Try
                objItmList = objList.Item(i)

                objCmd.CommandText = "CREATE " & objItmList.item(2) & " " & objItmList.item(3)
                objCmd.ExecuteNonQuery()

                objItmList = Nothing
            Catch e As Exception

            End Try

        Next


    End Sub

    ''' <summary>
    ''' Mirrors the registration by issuing DROP &lt;type&gt; &lt;name&gt;, for example DROP
    ''' PROCEDURE Artikel_Wareneingang. Errors are ignored per entry, so dropping an object that
    ''' does not exist does not stop the loop.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub UnregisterArtikelFunc()

        Dim objConn As New SqlClient.SqlConnection
        Dim objCmd As New SqlClient.SqlCommand
        Dim objList As Collection
        Dim lngCnt As Integer

        objConn.ConnectionString = "context connection=true"
        objConn.Open()

        objCmd.Connection = objConn
        objCmd.CommandType = CommandType.Text

        objList = GetStoredProcs()

        For lngCnt = 1 To objList.Count
            Try
                objCmd.CommandText = "DROP " & objList.Item(lngCnt).Item(2) & " " & objList.Item(lngCnt).Item(1)
                objCmd.ExecuteNonQuery()

            Catch e As Exception

            End Try
        Next

    End Sub

#End Region

#Region "Suche Direkt"

    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub Artikel_Wareneingang(ByVal ProgID As String, _
                                               ByVal ELSID As Integer)

        Dim objConn As New SqlClient.SqlConnection
        Dim rsTmp As DataSet
        Dim rowTmp As DataRow

        objConn.ConnectionString = "context connection=true"
        objConn.Open()

        ' Single quotes in ProgID are doubled so the value stays a single string literal: O'X
        ' becomes 'O''X'. ELSID is an Integer, so it is concatenated without quotes.
        rsTmp = OpenRecordset("SELECT * FROM TMPArtikelWareneingang " & _
                               "WHERE ProgID='" & Replace(ProgID, "'", "''") & "' " & _
                               "AND ELSID=" & ELSID, objConn)

        For Each rowTmp In rsTmp.Tables(0).Rows

        Next

    End Sub

    ''' <summary>
    ''' Searches every ISBN in Artikel_ISBN_Stapel in each source set up for ProgID. Unlike
    ''' SEARCH_ISBN_DIRECT_VLB, it does not delete earlier TMP_Artikel_SucheErgebnis rows for this
    ''' ProgID first, so results from repeated calls accumulate.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SEARCH_ISBN_STAPEL_DIRECT_VLB(ByVal ProgID As String)
        Dim i As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim connSql As New SqlClient.SqlConnection
        Dim rowArt, rowISBN As DataRow
        Dim rsTmp, rsISBN As DataSet
        Dim vlbAPI As clsVLBAPI

        connSql.ConnectionString = "context connection=true"
        connSql.Open()
        ' objActiveConnection and GlobalVar are shared state. They are set before any search, so
        ' helpers such as DoesFieldExist query through this context connection, and GlobalVar
        ' holds settings freshly loaded by its constructor.
        objActiveConnection = connSql

        Dim objVorgaben = New clsVorgaben(connSql)
        GlobalVar = New System_GlobaleVariablen(connSql)

        Try
            ' ORDER BY SortID fixes the order in which sources are searched. If ProgID has no
            ' rows, the loop does nothing and only the final UPDATE runs.
            rsTmp = OpenRecordset("SELECT * FROM Artikel_VLB_Biblio " & _
                                  "WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", connSql)

            vlbAPI = New clsVLBAPI
            vlbAPI.ProgID = ProgID

            For i = 0 To rsTmp.Tables(0).Rows.Count - 1

                ' One clsVLBAPI instance is reused. Each row overwrites its supplier and
                ' connection fields before OpenDatabase, and CloseDatabase runs before the next
                ' row. A DBNull LieferantNr makes CInt throw, which ends the whole loop through
                ' the Catch.
                rowArt = rsTmp.Tables(0).Rows(i)
                'Parameter setzen
                vlbAPI.LieferantNr = CInt(rowArt("LieferantNr"))
                vlbAPI.CDDB = rowArt("CDDB").ToString
                vlbAPI.CDLogin = rowArt("login").ToString
                vlbAPI.CDPwd = rowArt("Pwd").ToString
                vlbAPI.CDPfad = rowArt("PfadZuCD").ToString

                'Redb öffnen
                vlbAPI.OpenDatabase()

                'Alle ISBN einlesen und bearbeiten
                rsISBN = OpenRecordset("SELECT * FROM Artikel_ISBN_Stapel", connSql)

                ' Artikel_ISBN_Stapel is read without a ProgID filter, so every row in it is
                ' searched in each source.
                For Each rowISBN In rsISBN.Tables(0).Rows
                    vlbAPI.SearchISBN(rowISBN("ISBN").ToString, True, False, True)
                Next
                'Redb. schliessen
                vlbAPI.CloseDatabase()
            Next

        Catch e As Exception
            ' Any exception ends the search over all remaining sources. vlbAPI is still Nothing if
            ' the failure happened before it was created, for example while reading
            ' Artikel_VLB_Biblio.
            If vlbAPI IsNot Nothing Then vlbAPI.CloseDatabase()
        End Try

        'in Matchcodeliste wurde die Nummer der Ergebnisliste eingetragen -> Aktualisieren
        'mit der eigenen Artikelident aktualisieren

        cmd.CommandText = "UPDATE TMP_Artikel_SucheErgebnis " & _
                        "SET TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident " & _
                        "FROM TMP_Artikel_SucheErgebnis " & _
                        "INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN " & _
                        "WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 " & _
                        "AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"

        ' The UPDATE is outside the Try, so it also runs when the search failed. Result rows of
        ' this ProgID that still have Artikelident 0 receive the ident of the article whose ISBN
        ' equals their EAN, and rows with no match stay at 0.
        cmd.Connection = connSql
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Follows the same flow as the batch search but for a single ISBN. It first deletes this
    ''' ProgID's rows from TMP_Artikel_SucheErgebnis, so the result list afterwards holds only this
    ''' search.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SEARCH_ISBN_DIRECT_VLB(ByVal ProgID As String, _
                                            ByVal ISBN As String)
        Dim i As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim connSql As New SqlClient.SqlConnection
        Dim rowArt As DataRow
        Dim rsTmp As DataSet
        Dim vlbAPI As clsVLBAPI

        connSql.ConnectionString = "context connection=true"
        connSql.Open()
        objActiveConnection = connSql

        Dim objVorgaben = New clsVorgaben(connSql)
        GlobalVar = New System_GlobaleVariablen(connSql)

        Try
            cmd.CommandText = "DELETE FROM TMP_Artikel_SucheErgebnis " & _
                        "WHERE TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"
            cmd.CommandType = CommandType.Text
            cmd.Connection = connSql
            cmd.ExecuteNonQuery()

            rsTmp = OpenRecordset("SELECT * FROM Artikel_VLB_Biblio " & _
                                  "WHERE ProgID='" & Replace(ProgID, "'", "''") & "' ORDER BY SortID", connSql)

            vlbAPI = New clsVLBAPI
            vlbAPI.ProgID = ProgID

            For i = 0 To rsTmp.Tables(0).Rows.Count - 1

                rowArt = rsTmp.Tables(0).Rows(i)
                'Parameter setzen
                vlbAPI.LieferantNr = CInt(rowArt("LieferantNr"))
                vlbAPI.CDDB = rowArt("CDDB").ToString
                vlbAPI.CDLogin = rowArt("login").ToString
                vlbAPI.CDPwd = rowArt("Pwd").ToString
                vlbAPI.CDPfad = rowArt("PfadZuCD").ToString

                'Redb öffnen
                vlbAPI.OpenDatabase()

                ' The same ISBN is searched in every source, in SortID order, with a separate open
                ' and close for each source.
                vlbAPI.SearchISBN(ISBN, True, False, True)

                'Redb. schliessen
                vlbAPI.CloseDatabase()
            Next

        Catch e As Exception
            If vlbAPI IsNot Nothing Then vlbAPI.CloseDatabase()
        End Try

        'in Matchcodeliste wurde die Nummer der Ergebnisliste eingetragen -> Aktualisieren
        'mit der eigenen Artikelident aktualisieren

        cmd.CommandText = "UPDATE TMP_Artikel_SucheErgebnis " & _
                        "SET TMP_Artikel_SucheErgebnis.Artikelident=Artikel.artikelident " & _
                        "FROM TMP_Artikel_SucheErgebnis " & _
                        "INNER JOIN Artikel ON TMP_Artikel_SucheErgebnis.EAN = Artikel.ISBN " & _
                        "WHERE TMP_Artikel_SucheErgebnis.Artikelident=0 " & _
                        "AND TMP_Artikel_SucheErgebnis.ProgID='" & Replace(ProgID, "'", "''") & "'"

        cmd.Connection = connSql
        cmd.ExecuteNonQuery()

    End Sub

    Private Shared Function ValidateCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

#End Region

End Class
