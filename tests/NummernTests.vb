Imports Xunit

' Number check and format through clsEAN, FormatISBN and WhichKey. In the "Shop"
' collection, because the format test empties the shared objActiveConnection.
<Collection("Shop")>
Public Class NummernTests

    <Fact>
    Public Sub PruefziffernWerdenGeprueft()
        Dim EAN As New clsEAN
        Dim Soll As String = ""
        Assert.True(EAN.ISBN_Ok("3-16-148410-X", Soll))
        Assert.False(EAN.ISBN_Ok("3-16-148410-5", Soll))
        Assert.True(EAN.EAN_Ok("9783161484100", Soll))
        Assert.False(EAN.EAN_Ok("9783161484107", Soll))
        Assert.True(EAN.ISSN_Ok("0317-8471", Soll))
        Dim Leer As String = ""
        Assert.False(EAN.ISSN_Ok("0317-8472", Leer))
        ' After the failed check the argument holds the correct check digit. With weights 8 to 2,
        ' 0317847 sums to 120, 120 mod 11 = 10, and 11 - 10 = 1.
        Assert.Equal("1", Leer)
        Assert.True(modString.EAN_Ok("96385074", Soll))
        Assert.Equal(ISSN_Nummer, WhichKey("03178471"))
        ' With a wrong check digit the same eight characters are no longer an ISSN, and WhichKey
        ' falls back to a matchcode search.
        Assert.Equal(Matchcode_Suche, WhichKey("03178472"))
        ' Converting from ISBN-10 drops the old check digit X and puts 978 in front. The EAN check
        ' digit is then computed anew as 0. Hyphens in the input make no difference.
        Assert.Equal("9783161484100", New clsEAN("316148410X").GetEAN())
        Assert.Equal("9783161484100", New clsEAN("3-16-148410-X").GetEAN())
        Assert.Equal("316148410X", New clsEAN("9783161484100").GetISBN())
        Assert.Equal(ISBN_Nummer, WhichKey("316148410X"))
        Assert.Equal(EAN_mit_ISBN_Nummer, WhichKey("9783161484100"))
    End Sub

    <Fact>
    Public Sub ISBNWirdNachGruppenGegliedert()
        Assert.Equal("3-16-148410-X", FormatISBN("316148410X"))
        Assert.Equal("978-3-16-148410-0", FormatISBN("9783161484100"))
        ' The group lengths vary with the number: one digit for the country, then a two-digit or
        ' four-digit publisher part.
        Assert.Equal("3-7632-4125-3", FormatISBN("3763241253"))
        Assert.Equal("0-306-40615-2", FormatISBN("0306406152"))
    End Sub

    <Fact>
    Public Sub ISBNFormatOhneDatenbankEndet()
        ' Empties the shared connection. The task with a ten-second wait turns a hang into a
        ' failure, and without a database the number comes back unchanged.
        ReleaseGlobals()
        Dim Format = Threading.Tasks.Task.Run(Function() New clsEAN().Make_ISBN_Format("9783980123419"))
        Assert.True(Format.Wait(10000))
        Assert.Equal("9783980123419", Format.Result)
    End Sub
End Class
