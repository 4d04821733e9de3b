''' <summary>
''' Wraps a Visual Basic Collection of clsBaseLiBraSArtikel objects created in the constructor; Add
''' stores an item with or without a string key, where a repeated key throws, and Item reads by the
''' Collection's one-based index.
''' </summary>
Public Class clsArtikelImportResultCollection

    Private objDaten As Collection
    Public Function Count() As Integer
        Count = objDaten.Count
    End Function

    Public Function Item(ByVal Index As Integer) As clsBaseLiBraSArtikel
        Item = objDaten.Item(Index)
    End Function
    Public Sub Add(ByRef objA As clsBaseLiBraSArtikel)
        objDaten.Add(objA)
    End Sub
    Public Sub Add(ByRef objA As clsBaseLiBraSArtikel, ByVal Key As String)

        objDaten.Add(objA, Key)
    End Sub
    Public Sub New()
        MyBase.New()
        objDaten = New Collection
    End Sub
End Class
