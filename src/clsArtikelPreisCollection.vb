''' <summary>
''' Stores article prices in an array that AddArtikelPreis grows by one slot through ReDim Preserve,
''' which keeps insertion order under zero-based indices. Count stays 0 until the first add. For a
''' missing array or an index at or past the end, Item returns a new price of 0 in "€" instead of
''' throwing. Any exception raised during an add is caught and ignored.
''' </summary>
<Serializable()> Public Class clsArtikelPreisCollection
    Private objCol() As clsArtikelPreis
    ReadOnly Property Count() As Integer
        Get
            If objCol Is Nothing Then
                Return 0
            Else
                Return objCol.Length
            End If
        End Get

    End Property
    Default ReadOnly Property Item(ByVal I As Integer) As clsArtikelPreis
        Get
            If objCol Is Nothing Then
                Return New clsArtikelPreis(0, "€")
            End If
            If objCol.Length > 0 And objCol.Length > I Then
                Return objCol(I)
            Else
                Return New clsArtikelPreis(0, "€")
            End If
        End Get

    End Property
   Public Sub AddArtikelPreis(ByVal P As clsArtikelPreis)
        Try
            If objCol Is Nothing Then
                ReDim objCol(0)
            Else
                ReDim Preserve objCol(objCol.Length)
            End If
            objCol(objCol.Length - 1) = P
        Catch ex As Exception

        End Try
   End Sub

End Class
