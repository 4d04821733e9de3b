' Resolves which publisher name to use for an ISBN. When publisher merging is enabled, the
' hyphen-free ISBN is checked against stored prefixes, and the first match returns that row's
' merged name. Otherwise the given name is returned, after it is added to a history table if not
' yet there.
Imports LiBraSBiblio.Basis
Imports System.Data.SqlClient
Partial Public Module modArtikel
    ''' <summary>
    ''' Prüft, ob die ISBN zu einem bestimmten Verlag gehört, und gibt ggf. einen Verlagszusammenschluss stattdessen zurück
    ''' </summary>
    Public Function GetVerlagsBezeichnung(ISBN As String, VerlagsBezeichnung As String) As String
        Dim W_VerlagsPräfix As String
        Dim dr As DataRow
        If GlobalVar.VerlagsZusammenschlussVerwenden Then
            ' The descending sort means an extended prefix such as "978-3-12" is tried before
            ' "978-3-1", so the more specific entry wins.
            Dim rs As DataSet = OpenRecordset("SELECT * FROM Artikel_Verlagszuweisung ORDER BY Artikel_Verlagszuweisung.ISBNPräfix DESC", objActiveConnection)
            If rs.Tables(0).Rows.Count > 0 Then
                For Each dr In rs.Tables(0).Rows
                    If Not StringLeer(EZString.Nz(dr("ISBNPräfix"), "")) Then
                        'Trenner entfernen
                        W_VerlagsPräfix = Replace(CStr(dr("ISBNPräfix")), "-", "")
                        ISBN = ISBN.Replace("-", "")
                        ' Left returns the whole ISBN when the prefix is longer, so a prefix
                        ' longer than the ISBN never matches.
                        If W_VerlagsPräfix = Left(ISBN, Len(W_VerlagsPräfix)) Then
                            Return CStr(dr("Bezeichnung"))
                        End If
                    End If
                Next
            End If
            rs = Nothing
            dr = Nothing
        End If
        ' This runs only when no prefix matched, so a merged name is never recorded in the
        ' history.
        HistoryVerlagErgänzen(VerlagsBezeichnung)
        Return VerlagsBezeichnung
    End Function
    Private Sub HistoryVerlagErgänzen(Verlagsname As String)
        Dim rs As DataSet
        Try
            If Not StringLeer(Verlagsname) Then
                rs = OpenRecordset("SELECT VerlagBez FROM Artikel_HistoryVerlage WHERE VerlagBez='" & Verlagsname.Replace("'", "''") & "'", objActiveConnection)
                ' The name is inserted only when no row already has it.
                If rs.Tables(0).Rows.Count = 0 Then
                    Dim objInserter As SqlCommand = New SqlCommand
                    objInserter = objActiveConnection.CreateCommand()
                    objInserter.CommandText = "INSERT INTO Artikel_HistoryVerlage (VerlagBez) Values(@VerlagBez)"
                    objInserter.Parameters.AddWithValue("@VerlagBez", Verlagsname)
                    objInserter.ExecuteNonQuery()
                    objInserter = Nothing
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller still gets its name.
            writeLog("Fehler beim Schreiben der VerlagsHistory", ex.GetType.ToString, "HistoryVerlagErgänzen", ex.Message)
        End Try
        rs = Nothing
    End Sub
End Module
