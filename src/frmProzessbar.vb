''' <summary>
''' Progress window of search_isbn_stapel: the bar counts the queued ISBNs, the label names the
''' one being searched.
''' </summary>
Public Class frmProzessbar

    Public Sub ProzBarStart(ByVal Anzahl As Integer)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Anzahl
        ProgressBar1.Value = 0
        Me.Update()
    End Sub

    ''' <summary>
    ''' Pos is the row index of the ISBN, so the bar stands at Pos + 1 while it is searched.
    ''' </summary>
    Public Sub ProzBarInit(ByVal Pos As Integer, ByVal ISBN As String)
        ProgressBar1.Value = Pos + 1
        lblISBN.Text = ISBN & " (" & (Pos + 1) & "/" & ProgressBar1.Maximum & ")"
        Me.Update()
    End Sub

    Public Sub ProzBarEnde()
        Me.Close()
    End Sub
End Class
