' Keeps strings in an array that the constructor creates with one empty slot, so Count reports 1
' before any Add. Item returns "" for an index past the end, and toArray returns the internal
' array itself.
Imports Belletra.Basis
Imports System.Text.RegularExpressions
<Serializable()> Public Class clsBaseCollection
    Private objCol() As String
    ReadOnly Property Count() As Integer
        Get
            If objCol Is Nothing Then
                ReDim objCol(0)
            End If
            Return objCol.Length
        End Get

    End Property
    Default ReadOnly Property Item(ByVal I As Integer) As String
        Get
            If objCol Is Nothing Then
                Return ""
            End If
            If objCol.Length > 0 And objCol.Length > I Then
                Return objCol(I)
            Else
                Return ""
            End If
        End Get
    End Property
    Public Sub Add(ByVal str As String)
        Try
            If objCol Is Nothing Then
                ReDim objCol(0)
            ElseIf objCol.Length = 1 And objCol(0) Is Nothing Then
                ReDim objCol(0)
            Else
                ReDim Preserve objCol(objCol.Length)
            End If
            ' The lazy pattern strips each tag-like span separately: "<b>Tee</b>" is stored as
            ' "Tee".
            objCol(objCol.Length - 1) = Regex.Replace(str, "<.*?>", "")
        Catch ex As Exception

        End Try
    End Sub
    Public Sub New()
        MyBase.New()
        ReDim objCol(0)
    End Sub
    Public Function toArray() As String()
        If objCol Is Nothing Then
            Return Nothing
        End If
        Return objCol
    End Function
End Class
