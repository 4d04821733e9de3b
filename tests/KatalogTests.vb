Imports Xunit

' Each catalogue class writes the title's article through SearchISBN, and a wrong
' password gives no hit.
<Collection("Shop")>
Public Class KatalogTests
    Private ReadOnly S As Stellvertreter

    Public Sub New(ByVal S As Stellvertreter)
        Me.S = S
    End Sub

    ''' <summary>Runs a search the way clsCDBib does and returns the article row's fields.</summary>
    Private Function Suchen(ByVal Api As clsBaseLiBraSArtikelImport, ByVal ISBN As String) As Boolean
        ' Meldungen is created on this thread, so its timer closes any message box that the search
        ' opens here. Disposing it stops the timer.
        Using Con As New SqlClient.SqlConnection(S.ConString), M As New Meldungen
            Con.Open()
            ' InitProgram prepares the library's globals on the open connection. ProgID and
            ' LieferantNr are then set before OpenDatabase, in the order clsCDBib uses.
            InitProgram(Con)
            Api.ProgID = "KATALOG"
            Api.LieferantNr = 80001
            Api.OpenDatabase()
            ' The result is whether the catalogue gave a hit. The database is closed before the
            ' connection's Using block ends.
            Dim Treffer = Api.SearchISBN(ISBN, False, False, True)
            Api.CloseDatabase()
            Return Treffer
        End Using
    End Function

    Private Sub ArtikelPruefen(ByVal EAN As String, ByVal Titel As String, ByVal Autor As String, ByVal Verlag As String, ByVal VK As Double, ByVal MWST As Integer)
        ' Reads each field with its own query, keyed by the EAN stored in the ISBN column. VK is
        ' compared to two decimal places.
        Assert.Equal(Titel, CStr(S.Wert("SELECT Bezeichnung FROM Artikel WHERE ISBN = '" & EAN & "'")))
        Assert.Equal(Autor, CStr(S.Wert("SELECT Autor FROM Artikel WHERE ISBN = '" & EAN & "'")))
        Assert.Equal(Verlag, CStr(S.Wert("SELECT Verlag FROM Artikel WHERE ISBN = '" & EAN & "'")))
        Assert.Equal(VK, CDbl(S.Wert("SELECT VK FROM Artikel WHERE ISBN = '" & EAN & "'")), 2)
        Assert.Equal(MWST, CInt(S.Wert("SELECT MWST FROM Artikel WHERE ISBN = '" & EAN & "'")))
    End Sub

    <Fact>
    Public Sub KNV()
        ' KNV needs the Verkehrsnummer besides login and password. The same search with a wrong
        ' password must return False.
        Dim Api As New clsKNVAPI With {.WebLogin = "buchladen", .WebPwd = "knv-geheim", .Verkehrsnummer = "12345"}
        Assert.True(Suchen(Api, "9783980123419"))
        ArtikelPruefen("9783980123419", "Die Kunst des Brotbackens", "Meier, Lisa", "Ofenbuch Verlag", 24.9, 2)
        Assert.False(Suchen(New clsKNVAPI With {.WebLogin = "buchladen", .WebPwd = "falsch", .Verkehrsnummer = "12345"}, "9783980123419"))
    End Sub

    <Fact>
    Public Sub Libri()
        Assert.True(Suchen(New clsLibriApi With {.WebLogin = "buchladen", .WebPwd = "libri-geheim"}, "9783980123426"))
        ArtikelPruefen("9783980123426", "Sternenhimmel für Kinder", "Sommer, Jan", "Mondlicht Verlag", 14, 2)
        Dim Api As New clsLibriApi With {.WebLogin = "buchladen", .WebPwd = "falsch"}
        ' The failed login leaves state in the object; the next search on it must still log in and
        ' hit.
        Assert.False(Suchen(Api, "9783980123426"))
        ' The same object logs in with the next account, as clsCDBib does for its next account row.
        Api.WebPwd = "libri-geheim"
        Assert.True(Suchen(Api, "9783980123426"))
    End Sub

    <Fact>
    Public Sub KoeLibri()
        Assert.True(Suchen(New clsLIBRIKOEAPI With {.WebLogin = "koenemann", .WebPwd = "koe-geheim"}, "9783980123419"))
        ArtikelPruefen("9783980123419", "Die Kunst des Brotbackens", "Meier, Lisa", "Ofenbuch Verlag", 24.9, 2)
        ' Besides the article, this search stores a second EAN from the catalogue, 9783980123990,
        ' as exactly one Artikel_EAN row.
        Assert.Equal(1, CInt(S.Wert("SELECT COUNT(*) FROM Artikel_EAN WHERE EAN = '9783980123990'")))
        Dim Api As New clsLIBRIKOEAPI With {.WebLogin = "koenemann", .WebPwd = "falsch"}
        Assert.False(Suchen(Api, "9783980123419"))
        Api.WebPwd = "koe-geheim"
        Assert.True(Suchen(Api, "9783980123419"))
    End Sub

    <Fact>
    Public Sub VLB()
        ' VLB logs in with CDLogin and CDPwd instead of WebLogin and WebPwd.
        Assert.True(Suchen(New clsVLBAPI With {.CDLogin = "buchladen@example.org", .CDPwd = "vlb-geheim"}, "9783980123433"))
        ArtikelPruefen("9783980123433", "Gartenjahr kompakt", "Grün, Eva", "Ofenbuch Verlag", 29.99, 2)
        ' The VLB title arrives as a bundle. Two Artikel_Bundle rows point to the article of this
        ' ISBN as their head.
        Assert.Equal(2, CInt(S.Wert("SELECT COUNT(*) FROM Artikel_Bundle B INNER JOIN Artikel A ON A.Artikelident = B.KopfArtikelident WHERE A.ISBN = '9783980123433'")))
        Assert.False(Suchen(New clsVLBAPI With {.CDLogin = "buchladen@example.org", .CDPwd = "falsch"}, "9783980123433"))
    End Sub

    <Fact>
    Public Sub Umbreit()
        Assert.True(Suchen(New clsUmbreitAPI With {.WebLogin = "buchladen", .WebPwd = "umbreit-geheim"}, "9783980123440"))
        ArtikelPruefen("9783980123440", "Vergriffene Wege", "Alt, Otto", "Mondlicht Verlag", 9.95, 2)
        Assert.False(Suchen(New clsUmbreitAPI With {.WebLogin = "buchladen", .WebPwd = "falsch"}, "9783980123440"))
        ' An unreachable service gives no hit.
        Dim Einstellungen = CType(GetType(clsCDBib).Assembly.GetType("LiBraSBiblio.My.MySettings").GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
        Einstellungen("LiBraSBiblio_Umbreit_BaseUrl") = "http://127.0.0.1:9/umbreit/"
        Try
            Assert.False(Suchen(New clsUmbreitAPI With {.WebLogin = "buchladen", .WebPwd = "umbreit-geheim"}, "9783980123440"))
        Finally
            Einstellungen("LiBraSBiblio_Umbreit_BaseUrl") = S.Basis & "/umbreit/"
        End Try
    End Sub
End Class
