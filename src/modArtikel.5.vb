Partial Public Module modArtikel

#Region "Formatierung ISBN"
    Public Function FormatISBN(S As String) As String
        Try
            If nz(S, "") = "" Then
                Return ""
            End If
            S = Replace(S, "-", "")
            Dim aKey As Long
            aKey = WhichKey(S, False)

            If aKey = 4 Then
                Dim [aS] As String
                ' Recursively formats up to 13 characters after the three-character prefix.
                [aS] = FormatISBN(Mid(S, 4, Warengruppe))
                ' An unchanged remainder means no grouping happened, so the hyphen-free input is
                ' returned with no prefix hyphen.
                If [aS] <> Mid(S, 4, Warengruppe) Then
                    Return Left(S, 3) & "-" & [aS] ' Teil mit dem -
                Else
                    Return S
                End If
            Else
                Dim [aS] As String
                [aS] = S
                [aS] = FormatISBN_GO([aS])
                Return [aS]
            End If
        Catch ex As Exception
            Return S
        End Try
    End Function

    Private Function FormatISBNAdvanced(ISBN As String, format As String) As String
        Dim formatedNummer As String = ISBN
        For i As Integer = 0 To format.Length - 1
            If format(i) = "-" Then
                ' Earlier inserts shift later characters, keeping positions aligned with the
                ' pattern: "12345" with "12-345" gives "12-345".
                formatedNummer = formatedNummer.Insert(i, format(i))
            End If
        Next
        Return formatedNummer
    End Function

#End Region

End Module
