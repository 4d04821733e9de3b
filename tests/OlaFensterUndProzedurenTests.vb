Imports System.Windows.Forms
Imports Xunit

' KNV and VVA availability requests, the info window, Form2 and the CLR procedures.
<Collection("Shop")>
Public Class OlaFensterUndProzedurenTests
    Private ReadOnly S As Stellvertreter

    Public Sub New(ByVal S As Stellvertreter)
        Me.S = S
    End Sub

    <Fact>
    Public Sub KnvOlaAnfrageBestellungStorno()
        Dim B = S.Neu("OLA")
        ' The calls must stay in this order, because each answer depends on the ones before. After
        ' the order for 5 answers " 3; 0", the same request answers " 0; 0".
        Assert.Equal(" 2; 0", B.KNV_Ola("12345", "buchladen", "knv-geheim", "9783980123426", 2, "Anfrage"))
        Assert.Equal(" 0;-", B.KNV_Ola("12345", "buchladen", "knv-geheim", "3980123448", 1, "Anfrage"))
        Assert.Equal(" 3; 0", B.KNV_Ola("12345", "buchladen", "knv-geheim", "9783980123426", 5, "Bestellung"))
        Assert.Equal(" 0; 0", B.KNV_Ola("12345", "buchladen", "knv-geheim", "9783980123426", 1, "Anfrage"))
        Assert.Equal(" 3; 0", B.KNV_Ola("12345", "buchladen", "knv-geheim", "9783980123426", 3, "Storno"))
        Assert.True(S.Gemeldet("OLA Bestellstorno 9783980123426 VKN 12345: 3;0"))
        ' A failed login gives an empty string instead of an answer.
        Assert.Equal("", B.KNV_Ola("12345", "buchladen", "falsch", "9783980123426", 1, "Anfrage"))
    End Sub

    <Fact>
    Public Sub InfoFensterZeigtZaehlerUndEndet()
        Dim B = S.Neu("EXAMPLE")
        ' objInfoForm and its NotifyIcon1 are private and are read by reflection. The window and
        ' the tray icon are already visible right after Neu.
        Dim Fenster = CType(GetType(clsCDBib).GetField("objInfoForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(B), Form)
        Dim Symbol = CType(Fenster.GetType().GetProperty("NotifyIcon1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Fenster), NotifyIcon)
        Assert.True(Fenster.Visible)
        Assert.True(Symbol.Visible)
        B.SEARCH_ISBN("9783980123419")
        ' One search that KNV answers moves the KNV request and hit counters to 1 in the window;
        ' Libri's stays at 0, since it was not asked.
        Assert.Equal("1", Fenster.Controls("intAnteilKNV").Text)
        Assert.Equal("1", Fenster.Controls("intTrefferKNV").Text)
        Assert.Equal("0", Fenster.Controls("intAnteilLibri").Text)
        Assert.Equal(Application.ProductVersion, B.getVersion())
        B.disableNotifyIcon()
        Assert.False(Symbol.Visible)
    End Sub

    <Fact>
    Public Sub QuitBeendetDieNachrichtenschleife()
        ' Declared outside the thread, so that the test thread can check the icon after Join.
        Dim Symbol As NotifyIcon = Nothing
        ' Quit must end Application.Run, so the window runs its own message loop on an STA thread.
        ' The timer calls Quit from inside that loop after 200 ms.
        Dim T As New Threading.Thread(Sub()
                                          Dim B = S.Neu("QUIT")
                                          Dim Fenster = GetType(clsCDBib).GetField("objInfoForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(B)
                                          Symbol = CType(Fenster.GetType().GetProperty("NotifyIcon1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Fenster), NotifyIcon)
                                          Dim Uhr As New Timer With {.Interval = 200, .Enabled = True}
                                          AddHandler Uhr.Tick, Sub() B.Quit()
                                          Application.Run(CType(Fenster, Form))
                                      End Sub)
        T.SetApartmentState(Threading.ApartmentState.STA)
        T.Start()
        ' If Quit did not end the loop, the thread would still be running when the 20-second wait
        ' ran out.
        Assert.True(T.Join(20000))
        Assert.False(Symbol.Visible)
    End Sub

    <Fact>
    Public Sub Form2FragtKnvNachSeinerISBN()
        Using F As New Form2
            F.Show()
            CType(F.Controls("Button1"), Button).PerformClick()
        End Using
        Assert.True(S.Gemeldet("OLA Abfrage 9780140422955 VKN 26235: 1;0"))
    End Sub

    <Fact>
    Public Sub VvaAuftragWirdGelesen()
        Call New clsVVAapi().test()
        Assert.True(S.Gemeldet("VVA auftrag 9783551555557: unbekannt"))
    End Sub

    <Fact>
    Public Sub ClrProzedurenFindenIhreTeile()
        ' In the second entry, item 2 holds the object kind, item 3 the full definition and item 1
        ' the name. From these both statements are built.
        Dim Eintrag = ArtikelProcedures.GetStoredProcs().Item(1)
        Assert.Equal("CREATE PROCEDURE Artikel_Wareneingang @ProgID varchar(20), @ELSID int AS EXTERNAL NAME Artikelfunc.LiBraSBiblio.Artikel_Wareneingang", "CREATE " & Eintrag.Item(2) & " " & Eintrag.Item(3))
        Assert.Equal("DROP PROCEDURE Artikel_Wareneingang", "DROP " & Eintrag.Item(2) & " " & Eintrag.Item(1))
    End Sub
End Class
