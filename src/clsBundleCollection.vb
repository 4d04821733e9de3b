''' <summary>
''' Keeps clsBundleArtikel items in an array that grows by one slot per Add, starting from one empty
''' slot that the first Add fills. toArray hands out that same array, and getColSortedByPrice builds
''' a new collection ordered by price. clearCollection drops the array, and the next Count or Add
''' recreates the empty slot.
''' </summary>
Public Class clsBundleCollection
    Private objCol() As clsBundleArtikel

    Public ReadOnly Property Count() As Integer
        Get
            ' Rebuilding the slot here means a fresh or cleared collection reports a Count of 1.
            If objCol Is Nothing Then
                ReDim objCol(0)
            End If

            Return objCol.Length
        End Get
    End Property

    Default Public ReadOnly Property item(ByVal I As Integer) As clsBundleArtikel
        Get
            If objCol Is Nothing Then
                Return Nothing
            ElseIf objCol.Length > 0 And objCol.Length > I Then
                Return objCol(I)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Sub Add(ByVal bundle As clsBundleArtikel)
        Try
            If objCol Is Nothing Then
                ReDim objCol(0)
            ElseIf (objCol.Length = 1) And (objCol(0) Is Nothing) Then
                ReDim objCol(0)
            Else
                ReDim Preserve objCol(objCol.Length)
            End If

            objCol(objCol.Length - 1) = bundle
        Catch e As Exception
        End Try
    End Sub

    Public Sub New()
        ReDim objCol(0)
    End Sub
    Public Function toArray() As clsBundleArtikel()
        If objCol Is Nothing Then Return Nothing
        Return objCol
    End Function

    Public Sub clearCollection()
        objCol = Nothing
    End Sub

    Public Function getColSortedByPrice() As clsBundleCollection
        Try
            Dim listSorted As List(Of clsBundleArtikel) = (From bundle As clsBundleArtikel In Me.toArray()
                                 Order By bundle.Preise(0).VKBrutto Descending
                                 Select bundle).ToList()
            Dim returnCollection As New clsBundleCollection()
            If listSorted.Count > 0 Then
                For i As Integer = 0 To listSorted.Count - 1
                    returnCollection.Add(listSorted(i))
                Next
            End If
            Return returnCollection
        Catch ex As Exception
            ' Any failure, such as the Nothing slot of an empty collection, returns this
            ' collection unsorted.
            Return Me
        End Try
    End Function
End Class
