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

            If aKey = EAN_mit_ISBN_Nummer Then
                Dim [aS] As String
                ' Recursively formats up to 13 characters after the three-character prefix.
                [aS] = FormatISBN(Mid(S, 4, 13))
                ' An unchanged remainder means no grouping happened, so the hyphen-free input is
                ' returned with no prefix hyphen.
                If [aS] <> Mid(S, 4, 13) Then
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

    ''' <summary>
    ''' Hyphenates an ISBN-10 by registration group, publisher, title and check digit through
    ''' FormatISBNAdvanced, e.g. "316148410X" gives "3-16-148410-X". The publisher ranges are
    ''' those of the groups 0 to 3, each an upper bound of the seven digits after the group with
    ''' the publisher length up to it. Any other input is returned unchanged.
    ''' </summary>
    Private Function FormatISBN_GO(S As String) As String
        Dim Bereiche() As String = {"1999999,2;6999999,3;8499999,4;8999999,5;9499999,6;9999999,7",
                                    "0999999,2;3999999,3;5499999,4;8697999,5;9989999,6;9999999,7",
                                    "1999999,2;3499999,3;3999999,5;6999999,3;8399999,4;8999999,5;9499999,6;9999999,7",
                                    "0299999,2;0339999,3;0369999,4;0399999,5;1999999,2;6999999,3;8499999,4;8999999,5;9499999,6;9539999,7;9699999,5;9849999,7;9999999,5"}
        If Len(S) <> 10 OrElse Not IsNumeric(Left(S, 9)) OrElse Val(Left(S, 1)) > 3 Then Return S
        For Each Bereich As String In Split(Bereiche(CInt(Left(S, 1))), ";")
            If CLng(Mid(S, 2, 7)) <= CLng(Split(Bereich, ",")(0)) Then
                Dim Verlag As Integer = CInt(Split(Bereich, ",")(1))
                Return FormatISBNAdvanced(S, "0-" & New String("0"c, Verlag) & "-" & New String("0"c, 8 - Verlag) & "-0")
            End If
        Next
        Return S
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
