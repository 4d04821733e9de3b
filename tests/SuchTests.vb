Imports System.IO
Imports Xunit

' The searches, price check, covers, supplier assignment and address record through clsCDBib
' as the host joins it, on both stand-ins (ProgID EXAMPLE has one account row per catalogue).
<Collection("Shop")>
Public Class SuchTests
    Private ReadOnly S As Stellvertreter

    Public Sub New(ByVal S As Stellvertreter)
        Me.S = S
    End Sub

    ''' <summary>
    ''' Each test gets a fresh clsCDBib for EXAMPLE, which saves covers to the fixture's temporary
    ''' folder.
    ''' </summary>
    Private Function Bib() As clsCDBib
        Dim B = S.Neu("EXAMPLE")
        B.SetPicturePath(S.CoverPfad)
        Return B
    End Function

    ''' <summary>
    ''' Counts exact ISBN matches, so that a repeated search shows whether it added a second row.
    ''' </summary>
    Private Function Anzahl(ByVal ISBN As String) As Integer
        Return CInt(S.Wert("SELECT COUNT(*) FROM Artikel WHERE ISBN = '" & ISBN & "'"))
    End Function

    <Fact>
    Public Sub SucheFragtKatalogeInReihenfolgeBisZumTreffer()
        ' Emptying the table first makes the count below see only the row that this search adds.
        S.Ausfuehren("DELETE FROM TMP_Artikel_LetztImportierte_verarbeiten")
        Dim B = Bib()
        ' The hyphenated input is stored under the plain EAN. KNV is asked first and hits, so
        ' Libri and VLB are never asked.
        Assert.Equal("", B.SEARCH_ISBN("978-3-98012341-9"))
        Assert.Equal({"1", "1", "0", "0"}, {B.KNVAnfrage, B.KNVTreffer, B.LibriAnfrage, B.VLBAnfrage})
        Dim Id = CInt(S.Wert("SELECT Artikelident FROM Artikel WHERE ISBN = '9783980123419'"))
        Assert.Equal(Id, CInt(S.Wert("SELECT Artikelident FROM TMP_Artikel_SucheErgebnis WHERE ProgID = 'EXAMPLE'")))
        Assert.Equal(1, CInt(S.Wert("SELECT COUNT(*) FROM TMP_Artikel_LetztImportierte_verarbeiten WHERE ProgID = 'EXAMPLE' AND Artikelident = " & Id)))
        ' Setting SortID 9 on the BiblioTyp 3 rows changes the order in which the accounts are
        ' tried; the counters then show Libri asked and hitting. Finally puts SortID 1 back for
        ' the other tests.
        S.Ausfuehren("UPDATE Artikel_Externe_Biblio SET SortID = 9 WHERE BiblioTyp = 3")
        Try
            B.SEARCH_ISBN("9783980123419")
            Assert.Equal({"1", "1", "1"}, {B.KNVAnfrage, B.LibriAnfrage, B.LibriTreffer})
        Finally
            S.Ausfuehren("UPDATE Artikel_Externe_Biblio SET SortID = 1 WHERE BiblioTyp = 3")
        End Try
        ' Both searches found the same title, which still has a single row; the existing article
        ' was updated, not added again.
        Assert.Equal(1, Anzahl("9783980123419"))
        ' Only the cover: no article is written.
        S.Ausfuehren("DELETE FROM Artikel WHERE ISBN = '9783980123440'")
        B.SEARCH_ISBN("9783980123440", True, True, True)
        Assert.Equal(0, Anzahl("9783980123440"))
        Assert.True(File.Exists(S.CoverPfad & "9783980123440.jpg"))
    End Sub

    <Fact>
    Public Sub EinzelsuchenSchreibenArtikelUndCover()
        Dim B = Bib()
        ' CallByName calls each catalogue's own search with the ISBN and two True flags. Each call
        ' must return True, put its article as the EXAMPLE result, and save the cover named after
        ' the ISBN.
        For Each Aufruf In {"KNV_Search_ISBN 9783980123419", "Libri_Search_ISBN 9783980123426", "KOE_LIBRI_Search_ISBN 9783980123426", "VLB_Search_ISBN 9783980123433", "Umbreit_Search_ISBN 9783980123440"}
            Dim Teile = Aufruf.Split(" "c)
            ' The cover is deleted first, so that its presence afterwards proves this call wrote
            ' it.
            File.Delete(S.CoverPfad & Teile(1) & ".jpg")
            Assert.True(CBool(CallByName(B, Teile(0), CallType.Method, Teile(1), True, True)))
            Assert.Equal(S.Wert("SELECT Artikelident FROM Artikel WHERE ISBN = '" & Teile(1) & "'"), S.Wert("SELECT Artikelident FROM TMP_Artikel_SucheErgebnis WHERE ProgID = 'EXAMPLE'"))
            Assert.True(File.Exists(S.CoverPfad & Teile(1) & ".jpg"), Aufruf)
        Next
        ' Libri and KOE_LIBRI both searched 9783980123426, and it still has one row.
        Assert.Equal(1, Anzahl("9783980123426"))
        ' KNV has no such title, so the search returns False.
        Assert.False(B.KNV_Search_ISBN("9783161484100"))
    End Sub

    <Fact>
    Public Sub CoverVomVLBUndAusBase64()
        Dim B = Bib()
        File.Delete(S.CoverPfad & "9783980123426.jpg")
        ' A hyphenated ISBN saves the cover under its digits only. An ISBN the VLB does not know
        ' returns False and leaves no file.
        Assert.True(B.DownloadPicture_VLB("978-3-98012342-6"))
        Assert.True(File.Exists(S.CoverPfad & "9783980123426.jpg"))
        Assert.False(B.DownloadPicture_VLB("9783161484100"))
        Assert.False(File.Exists(S.CoverPfad & "9783161484100.jpg"))
        Dim Bild = Convert.ToBase64String(File.ReadAllBytes(S.CoverPfad & "9783980123426.jpg"))
        ' Decodes the Base64 text into the given folder under the given name plus .jpg, and
        ' returns that path.
        Assert.Equal(S.CoverPfad & "B64.jpg", clsCDBib.Base64ToImage_Libri(Bild, S.CoverPfad, "B64"))
    End Sub

    <Fact>
    Public Sub VerlagsnameOhneArtikel()
        S.Ausfuehren("DELETE FROM Artikel WHERE ISBN = '9783980123440'")
        ' The publisher name comes from the catalogue; the count below shows that no article row
        ' is created.
        Assert.Equal("Mondlicht Verlag", Bib().getVerlagsname("9783980123440"))
        Assert.Equal(0, Anzahl("9783980123440"))
    End Sub

    <Fact>
    Public Sub VerlagsgruppeNachISBNPraefix()
        ' The Vorgaben switch turns on grouping by ISBN prefix. The title of 978-3-98012341-9
        ' starts with 978-3-98012, so its Verlag becomes the group name. The Finally block removes
        ' both settings again.
        S.Ausfuehren("INSERT INTO Vorgaben (Feldname, Wert) VALUES ('VerlagsZusammenschlussVerwenden', '1')")
        S.Ausfuehren("INSERT INTO Artikel_Verlagszuweisung (ISBNPräfix, Bezeichnung) VALUES ('978-3-98012', 'Ofen & Mond Gruppe')")
        S.Ausfuehren("INSERT INTO Artikel_Verlagszuweisung (ISBNPräfix, Bezeichnung) VALUES (NULL, 'leer')")
        Try
            Dim B = Bib()
            B.SEARCH_ISBN("9783980123419")
            B.SEARCH_ISBN("9780140422955")
        Finally
            S.Ausfuehren("DELETE FROM Vorgaben WHERE Feldname = 'VerlagsZusammenschlussVerwenden'")
            S.Ausfuehren("DELETE FROM Artikel_Verlagszuweisung")
        End Try
        Assert.Equal("Ofen & Mond Gruppe", CStr(S.Wert("SELECT Verlag FROM Artikel WHERE ISBN = '9783980123419'")))
        ' A prefix row without a prefix is skipped: the title keeps its own publisher.
        Assert.Equal("Mondlicht Verlag", CStr(S.Wert("SELECT Verlag FROM Artikel WHERE ISBN = '9780140422955'")))
    End Sub

    <Fact>
    Public Sub EigeneNummerGesperrterArtikelUndISBNGliederung()
        ' The shop's own article number equals the EAN, the ISBN is stored hyphenated by its
        ' publisher number, and the catalogue's supplier becomes the main supplier.
        S.Ausfuehren("DELETE FROM Artikel WHERE ISBN = '9780140422955'")
        ' The article exists only under EigeneArtikelNummer, equal to the EAN, and has no ISBN.
        ' The search must fill this row instead of inserting a new one.
        S.Ausfuehren("INSERT INTO Artikel (Artikelnummer, Artikelart, Bezeichnung, EigeneArtikelNummer, VK, MWST) VALUES ('E0000001', 1, 'Meeresgedichte', '9780140422955', 5, 1)")
        ' Setting '0' keeps the hyphens. VerlagsNr 014 with LandKZLänge 1 splits into country 0
        ' and publisher 14, which gives 978-0-14-042295-5.
        S.Ausfuehren("INSERT INTO Vorgaben (Feldname, Wert) VALUES ('Artikel_ISBNOhneStricheSpeichern', '0')")
        S.Ausfuehren("INSERT INTO VerlagsNummern (VerlagsNr, LandKZLänge) VALUES ('014', 1)")
        Try
            Bib().SEARCH_ISBN("9780140422955")
            Dim Id = CInt(S.Wert("SELECT Artikelident FROM Artikel WHERE Artikelnummer = 'E0000001'"))
            Assert.Equal("978-0-14-042295-5", CStr(S.Wert("SELECT ISBN_Text FROM Artikel WHERE Artikelident = " & Id)))
            Assert.Equal(1, CInt(S.Wert("SELECT COUNT(*) FROM [Artikel Einkauf] WHERE Artikelident = " & Id & " AND Hauptlieferant <> 0")))
            ' A blocked article keeps its data.
            S.Ausfuehren("UPDATE Artikel SET VK = 1, Artikel_blockieren = 1 WHERE Artikelident = " & Id)
            Bib().SEARCH_ISBN("9780140422955")
            Assert.Equal(1.0, CDbl(S.Wert("SELECT VK FROM Artikel WHERE Artikelident = " & Id)), 2)
        Finally
            S.Ausfuehren("DELETE FROM Vorgaben WHERE Feldname = 'Artikel_ISBNOhneStricheSpeichern'")
            S.Ausfuehren("DELETE FROM VerlagsNummern WHERE VerlagsNr = '014'")
            S.Ausfuehren("DELETE FROM Artikel WHERE Artikelnummer = 'E0000001'")
        End Try
    End Sub

    <Fact>
    Public Sub StapelNachQuelleUndNachISBN()
        ' Four stack rows, one of them empty. The first run leaves three rows, and its counters
        ' show each catalogue asked three times.
        For Each ISBN In {"9783980123419", "9783980123426", "9783161484100", ""}
            S.Ausfuehren("INSERT INTO Artikel_ISBN_Stapel (ISBN) VALUES ('" & ISBN & "')")
        Next
        Dim B = Bib()
        B.search_isbn_stapel(False, False)
        Assert.Equal({"3", "2", "3", "0", "3", "3"}, {B.KNVAnfrage, B.KNVTreffer, B.LibriAnfrage, B.LibriTreffer, B.VLBAnfrage, B.UmbreitAnfrage})
        Assert.Equal(3, CInt(S.Wert("SELECT COUNT(*) FROM Artikel_ISBN_Stapel")))
        B = Bib()
        ' With the second argument True, only the one title KNV missed goes on to Libri, VLB,
        ' Umbreit and KOE. Those are asked once each, and the stack ends empty.
        B.search_isbn_stapel(False, True)
        Assert.Equal({"3", "2", "1", "1", "1", "1"}, {B.KNVAnfrage, B.KNVTreffer, B.LibriAnfrage, B.VLBAnfrage, B.UmbreitAnfrage, B.KoeAnfrage})
        Assert.Equal(0, CInt(S.Wert("SELECT COUNT(*) FROM Artikel_ISBN_Stapel")))
        ' No progress window is left open after either run.
        Assert.DoesNotContain(System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)(), Function(f) TypeOf f Is frmProzessbar)
    End Sub

    <Fact>
    Public Sub PreisRegeln()
        Dim B = Bib()
        B.VLB_Search_ISBN("9783980123426")
        Dim Id = CInt(S.Wert("SELECT Artikelident FROM Artikel WHERE ISBN = '9783980123426'"))
        S.Ausfuehren("UPDATE Artikel SET VK = 1 WHERE Artikelident = " & Id)
        ' Takes the VK from VLB again, which is 14 for this title.
        B.VLB_Check_ArtikelVK(Id, "9783980123426")
        Assert.Equal(14.0, CDbl(S.Wert("SELECT VK FROM Artikel WHERE Artikelident = " & Id)), 2)
        ' The surcharge VKImportProzZuschlag is a fraction added to the catalogue's price.
        S.Ausfuehren("UPDATE Artikel_KNV_Biblio SET VKImportProzZuschlag = 0.1")
        Try
            B.KNV_Search_ISBN("9783980123426")
        Finally
            S.Ausfuehren("UPDATE Artikel_KNV_Biblio SET VKImportProzZuschlag = 0")
        End Try
        ' The catalogue price 14 with the surcharge 0.1 gives 14 * 1.1 = 15.4.
        Assert.Equal(15.4, CDbl(S.Wert("SELECT VK FROM Artikel WHERE Artikelident = " & Id)), 2)
    End Sub

    <Fact>
    Public Sub LieferantWirdZugewiesen()
        Using Con As New SqlClient.SqlConnection(S.ConString)
            Con.Open()
            ' With OnlineSucheLieferantZuweisen on, the Libri search fills the publisher's address
            ' row in group 3 with VerkehrsNr, phone and town. The Finally block switches it off
            ' again.
            Call New clsVorgaben(Con).SetCustomProperty("OnlineSucheLieferantZuweisen", "1")
            Try
                Assert.True(Bib().Libri_Search_ISBN("9783980123433"))
            Finally
                Call New clsVorgaben(Con).SetCustomProperty("OnlineSucheLieferantZuweisen", "0")
            End Try
        End Using
        Assert.Equal("10123", CStr(S.Wert("SELECT VerkehrsNr FROM Adressen WHERE Gruppe = 3 AND Suchname = 'Ofenbuch Verlag'")))
        Assert.Equal("0711 123456", CStr(S.Wert("SELECT Telefon FROM Adressen WHERE Gruppe = 3 AND Suchname = 'Ofenbuch Verlag'")))
        Assert.Equal("Stuttgart", CStr(S.Wert("SELECT Ort FROM Adressen WHERE Gruppe = 3 AND Suchname = 'Ofenbuch Verlag'")))
    End Sub

    <Fact>
    Public Sub AdresseLesenSchreibenAnlegen()
        ' Meldungen catches any message box; the empty list at the end proves that none opened.
        ' InitProgram has to run before the address class is used.
        Using Con As New SqlClient.SqlConnection(S.ConString), M As New Meldungen
            Con.Open()
            InitProgram(Con)
            Dim A As New clsLibraSBaseAdresse
            Assert.True(A.LoadFromDatabase(3, 80000, ""))
            Assert.Equal("Libri GmbH", A.Name1)
            A.Telefon = "0611 1234"
            A.VerlagsStammNr = "978-0-99"
            A.SaveToDatabase()
            Dim N As New clsLibraSBaseAdresse
            ' A failed load still keeps group 3 and number 90001, so SaveToDatabase inserts the
            ' new address under them.
            Assert.False(N.LoadFromDatabase(3, 90001, ""))
            N.SuchName = "NEUVERLAG"
            N.Name1 = "Neuverlag"
            N.SaveToDatabase()
            Assert.Equal(New String() {}, M.Texte.ToArray())
        End Using
        Assert.Equal("0611 1234", CStr(S.Wert("SELECT Telefon FROM Adressen WHERE Gruppe = 3 AND Nummer = 80000")))
        Assert.Equal("978-0-99", CStr(S.Wert("SELECT VerlagsStammNr FROM Adressen WHERE Gruppe = 3 AND Nummer = 80000")))
        Assert.Equal("Neuverlag", CStr(S.Wert("SELECT Name1 FROM Adressen WHERE Gruppe = 3 AND Nummer = 90001")))
    End Sub
End Class
