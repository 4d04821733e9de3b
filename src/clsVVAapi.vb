''' <summary>
''' Wraps one article number in a single einzelTitel at position 1, sends it as a one-element array
''' to the LieferbarkeitsService auftrag call, and test runs this with a fixed ISBN.
''' </summary>
Public Class clsVVAapi

    Private Function startOLA(ByVal ISBN As String) As String
        Dim lS As New LiBraSBiblio.vva_ola.LieferbarkeitsService
        Dim lList As New List(Of vva_ola.einzelTitel)
        Dim eT As New vva_ola.einzelTitel
        eT.artikelnummer = ISBN
        eT.positionsnummer = 1

        lList.Add(eT)

        ' auftrag takes an array, so the list is converted before the request is sent.
        Dim olaResponse = lS.auftrag(lList.ToArray)

    End Function

    Public Function test()
        startOLA("9783551555557")


    End Function


End Class
