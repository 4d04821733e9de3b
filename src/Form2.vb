''' <summary>
''' Handles Button1's click by giving a clsCDBib object a program id and a database connection, then
''' sending one request for an ISBN through its KNV_Ola method.
''' </summary>
Public Class Form2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim objTest As New clsCDBib
        Dim objApi As New clsKNVAPI
        objTest.ProgID = "110224133007"
        objTest.SetConnection("dbhost.example\LIBRAS", "librasFilialmodulTest", "sa", "<password>", False)
        objTest.KNV_Ola("26235", "26235", "<password>", "9780140422955", 1, "Anfrage", "", "", "", "")

    End Sub
End Class
