Imports System.Data.SqlClient
Imports Xunit

' The connection, the settings in Vorgaben and the short-ISBN path of SEARCH_ISBN, on the
' SQL Server stand-in.
<Collection("Shop")>
Public Class DatenbankTests
    Private ReadOnly S As Stellvertreter

    Public Sub New(ByVal S As Stellvertreter)
        Me.S = S
    End Sub

    <Fact>
    Public Sub VerbindungWirdFuerSpaetereAufrufeGenutzt()
        ' Splits the fixture's connection string so that SetConnection gets server, catalogue,
        ' user and password one by one, while SetConnectString below gets the whole string.
        Dim B As New SqlConnectionStringBuilder(S.ConString)
        ' There is one row per ProgID. The count at the end reaches zero only if both searches,
        ' one under each way of connecting, reached the database and cleared their own ProgID's
        ' rows.
        S.Ausfuehren("INSERT INTO TMP_Artikel_SucheErgebnis (ProgID, Artikelident) VALUES ('VERB1', 1)")
        S.Ausfuehren("INSERT INTO TMP_Artikel_SucheErgebnis (ProgID, Artikelident) VALUES ('VERB2', 1)")
        Dim Bib As New clsCDBib
        Bib.SetConnection(B.DataSource, B.InitialCatalog, B.UserID, B.Password, False)
        Bib.ProgID = "VERB1"
        Assert.Equal("", Bib.SEARCH_ISBN("12345"))
        Bib.SetConnectString(S.ConString)
        Bib.ProgID = "VERB2"
        Bib.SEARCH_ISBN("12345")
        Assert.Equal(0, CInt(S.Wert("SELECT COUNT(*) FROM TMP_Artikel_SucheErgebnis WHERE ProgID IN ('VERB1', 'VERB2')")))
        ' An unknown keyword in the connection string is expected to come out of SetConnectString
        ' as an ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Bib.SetConnectString(S.ConString & ";Unbekannt=1"))
    End Sub

    <Fact>
    Public Sub KurzeISBNLoeschtErgebnisseOhneSuche()
        S.Ausfuehren("INSERT INTO TMP_Artikel_SucheErgebnis (ProgID, Artikelident) VALUES ('KURZ', 7)")
        Dim Bib = S.Neu("KURZ")
        ' "3-16-14" is too short to be an ISBN. The call returns an empty string and deletes the
        ' KURZ row, and KNVAnfrage stays "0", so no catalogue was asked.
        Assert.Equal("", Bib.SEARCH_ISBN("3-16-14"))
        Assert.Equal(0, CInt(S.Wert("SELECT COUNT(*) FROM TMP_Artikel_SucheErgebnis WHERE ProgID = 'KURZ'")))
        Assert.Equal("0", Bib.KNVAnfrage)
    End Sub

    <Fact>
    Public Sub VorgabenWerdenGelesenUndGeschrieben()
        Using Con As New SqlConnection(S.ConString)
            Con.Open()
            Dim V As New clsVorgaben(Con)
            V.SetCustomProperty("TestWert", "abc")
            Assert.Equal("abc", V.GetCustomProperty("TestWert"))
            V.SetCustomProperty("TestWert", "xyz")
            ' The second argument comes back only when the field is missing, as the next line
            ' shows; an existing value wins.
            Assert.Equal("xyz", V.GetCustomProperty("TestWert", "leer"))
            Assert.Equal("leer", V.GetCustomProperty("GibtEsNicht", "leer"))
            ' Unlike GetCustomProperty, this also writes the default into Vorgaben, and the query
            ' below reads it back.
            Assert.Equal("5", V.GetCustomPropertyDefault("NeuMitDefault", "5"))
            Assert.Equal("5", CStr(S.Wert("SELECT Wert FROM Vorgaben WHERE Feldname = 'NeuMitDefault'")))
            V.SetCustomProperty("KNOAdressNr", "81234")
            ' Reads through the same connection, so KNO_AdressNr returns the KNOAdressNr value
            ' written just above.
            Dim G As New System_GlobaleVariablen(Con)
            Assert.Equal(81234L, G.KNO_AdressNr())
            Assert.Equal(80000L, G.Libri_AdressNr())
        End Using
    End Sub
End Class
