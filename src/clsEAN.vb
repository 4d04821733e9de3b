Option Explicit On

''' <summary>
''' The overloads without a number argument check the inherited Me.Value.
''' </summary>
Public Class clsEAN
    Inherits EZString
    ''' <summary>
    ''' Hyphens are removed first. Only a 13-character input can return True; every other length
    ''' returns False. Example 9783463402116: odd positions 9+8+4+3+0+1=25, even positions
    ''' (7+3+6+4+2+1)*3=69, total 94, and 10-4=6 matches the last digit.
    ''' </summary>
    Public Function EAN_Ok(ByVal NR As String, ByRef SollCheck As String) As Boolean
        Dim lngQS_UPC, lngQS_ANDERE, lngQS As Integer
        Dim i As Byte
        Dim strZiff As String
        Dim blnSuccess As Boolean
        blnSuccess = False
        ' Spaces inside the number are not removed, so they fail the digit test below.
        NR = Trim(Replace(NR, "-", ""))
        If Trim(NR) <> "" Then
            If Len(NR) = 8 Then
                'Gemäß den Vorschlägen der European Article Numbering Asociation (EAN) ist
                'die EAN durch Berechnung einer Quersumme zu überprüfen.
                'Dabei wird die Prüfziffer aus den führenden Stellen der EAN ermittelt.
                'Im Beispiel oben führt die Prüfziffer 0 zu folgender Berechnung:
                'Es wird zunächst eine Quersumme mit "Wichtung" für 5-stellige UPC-codes gebildet.
                'Dazu wird die Ean mit auf-und absteigenden Wichtungsfaktoren multipliziert.
                'Es beginnt mit einer Wichtung 3, dann abwechselnd 1 und 3 usw.
                'Die Faktoren sind mit der Stellenzahl in der Nummer zu multiplizieren.
                'Diese Produkte werden wie bei der UPC addiert
                '(also 3*3+0*1+3*3+3*1+9*3+8*1+3*3=74) Im Beispiel ist das Ergebnis 74
                'Nun wird eine weitere Quersumme mit den Werten 1 und 3 abwechselnd
                'für die verbleibenden fünf Stellen  gebildet, genauso wie bei der ISBN
                'Im Beispiel ist das Ergebnis ebenfalls 74
                'Abschließend werden die beiden Quersummen addiert (148) und mit dem Wert
                'der nächsten Zehnerzahl verglichen (150).Die nötige Ergänzung ist die gesuchte Prüfziffer die 150-148=2 und damit 2
                '       0 6        3 3 3 9 8 3
                '         3              4
                ' 148 -   4 8    Sollprüfziffer: 2
                For i = 1 To 7
                    strZiff = Mid(NR, i, 1)
                    If strZiff >= "0" And strZiff <= "9" Then
                        If i Mod 2 = 0 Then
                            lngQS_UPC = lngQS_UPC + Val(strZiff)
                        Else
                            lngQS_ANDERE = lngQS_ANDERE + Val(strZiff)
                        End If
                    Else
                        ' Leaves before EAN_Ok is assigned, so the result is False and SollCheck
                        ' is left unchanged.
                        Exit Function
                    End If
                Next
                lngQS = 10 - ((lngQS_ANDERE * 3) + (lngQS_UPC)) Mod 10
            Else
                ' Only positions 1 to 12 are read. For this reason GetEAN can pass "978" plus a
                ' 10-digit ISBN whose last digit is still the old ISBN check digit and receive the
                ' correct EAN check digit.
                If Len(NR) = 13 Then
                    For i = 1 To 12
                        strZiff = Mid(NR, i, 1)
                        If strZiff >= "0" And strZiff <= "9" Then
                            If i Mod 2 = 1 Then
                                lngQS_UPC = lngQS_UPC + Val(Mid(NR, i, 1))
                            Else
                                lngQS_ANDERE = lngQS_ANDERE + Val(Mid(NR, i, 1))
                            End If
                        Else
                            Exit Function
                        End If
                    Next
                End If
            End If

            ' Mod binds tighter than subtraction, so this is 10 - (sum Mod 10), giving 1 to 10,
            ' and 10 is mapped to 0 on the next line.
            lngQS = 10 - ((lngQS_ANDERE * 3) + (lngQS_UPC)) Mod 10
            If lngQS = 10 Then lngQS = 0
            If Len(NR) = 13 And CStr(lngQS) = Right(NR, 1) Then
                blnSuccess = True
            Else
                blnSuccess = False
                ' Chr(Asc("0") + n) turns 0 to 9 into the matching digit character.
                SollCheck = Chr(Asc("0") + lngQS)
            End If
        End If
        EAN_Ok = blnSuccess
    End Function
    Public Function EAN_Ok(ByRef SollPrüfziffer As String) As Boolean
        EAN_Ok = EAN_Ok(Me.Value, SollPrüfziffer)
    End Function
    ''' <summary>
    ''' A blank number counts as valid. A 10-character number needs nine numeric characters and a
    ''' check digit of 0-9 or an uppercase "X" for 10. A 13-character number is checked as an EAN.
    ''' Any other length returns False and leaves sollPrüfziffer unchanged.
    ''' </summary>
    Public Function ISBN_Ok(ByVal NR As String, ByRef sollPrüfziffer As String) As Boolean
        'prüft die ISBN nach dem Modul11-Algorithmus.
        ' Beispiel: Prüfe die ISBN 3463-40211-4.
        ' Zuerst die Ziffern 1 - 9 von links nach rechts mit den Gewichten 1-9 multiplizieren
        ' und die Produkte aufaddieren:
        ' 3 4 6 3 4 0 2 1 1
        ' 1 2 3 4 5 6 7 8 9
        '-----------------------------
        ' 3 + 8 + 18 + 12 + 20 + 0 + 14 + 8 + 9 = 92.
        ' 92 Modulo 11 ist 4 und Prüfziffer entspricht. Gleichung anders interpretiert:
        ' Prüfziffer ist Modulo11-Ergebnis, so dass Gesamtsumme (inklusiv Prüfziffer)
        ' ohne Rest durch 11 teilbar ist. In der Norm ist die alternative Lösung enthalten,
        ' die Posten mit 10..2 zu multiplizieren und im Nenner 11 abzuziehen.
        ' Der Algorithmus lautet also einfach: Summe aller Posten aufaddieren ( dabei Prüfziffer
        ' als Zehnerziffer betrachten) und die Summe als Ganzes muß ohne Rest durch 11 teilbar sein.
        Dim blnSuccess As Boolean
        Dim lngPrüfZiff As Integer
        Dim lngSumme As Long
        Dim hyphen_NR As String
        blnSuccess = False
        If Trim(NR) = "" Then
            blnSuccess = True
        Else
            hyphen_NR = NR
            hyphen_NR = Replace(hyphen_NR, "-", "")
            If Len(hyphen_NR) = 10 Then
                If IsNumeric(Mid(hyphen_NR, 1, 9)) Then
                    lngSumme = 0
                    For lngPrüfZiff = 1 To 9
                        'hier das hyphen_NR mit demIsbn10 prüfen.
                        lngSumme = lngSumme + (lngPrüfZiff * Val(Mid(hyphen_NR, lngPrüfZiff, 1)))
                    Next
                    If Mid(hyphen_NR, 10, 1) = "X" Then
                        lngPrüfZiff = 10
                    Else
                        lngPrüfZiff = Val(Mid(hyphen_NR, 10, 1))
                    End If
                    If lngSumme Mod 11 <> lngPrüfZiff Then
                        If lngSumme Mod 11 = 10 Then
                            sollPrüfziffer = "X"
                        Else
                            sollPrüfziffer = Chr(Asc("0") + (lngSumme Mod 11))
                        End If
                    Else
                        blnSuccess = True
                    End If
                Else
                    blnSuccess = False
                End If
            ElseIf Len(hyphen_NR) = 13 Then
                blnSuccess = EAN_Ok(hyphen_NR, sollPrüfziffer)
            End If
        End If
        ISBN_Ok = blnSuccess
    End Function
    Public Function ISBN_Ok(Optional ByRef SollPrüfziffer As String = "") As Boolean
        ISBN_Ok = ISBN_Ok(Me.Value, SollPrüfziffer)
    End Function
    ''' <summary>
    ''' An empty number returns False. True requires Modulo_11_Algorithm to succeed and the last
    ''' character without hyphens to equal the check it returns.
    ''' </summary>
    Public Function ISSN_Ok(ByVal NR As String, ByRef sollPrüfziffer As String) As Boolean
        Dim erg As Boolean, ExtNR As String
        Dim Check As String
        Check = ""
        If NR <> "" Then
            If Modulo_11_Algorithm(NR, 8, 8, Check) Then
                ExtNR = NR
                ExtNR = Replace(ExtNR, "-", "")
                If Right(ExtNR, 1) = Check Then
                    erg = True
                Else
                    erg = False
                    If sollPrüfziffer IsNot Nothing Then
                        sollPrüfziffer = Check
                    End If
                End If
            End If
        End If
        ISSN_Ok = erg

    End Function
    Public Function ISSN_Ok(ByRef SollPrüfziffer As String) As Boolean
        ISSN_Ok = ISSN_Ok(Me.Value, SollPrüfziffer)
    End Function
    Public Function Make_ISSN_Format() As String
        Make_ISSN_Format = Make_ISSN_Format(Me.Value, "")
    End Function
    ''' <summary>
    ''' An 8-character number becomes "NNNN-NNNN" in upper case, so a lowercase x becomes X. From a
    ''' 13-character number, characters 4 to 13 are taken and the last one is replaced by the
    ''' ISBN-10 check digit if it does not match. Example: "9783463402116" gives "3463402116", the
    ''' weighted sum 92 Mod 11 is 4, so the result is "3463402114". Other lengths are returned
    ''' unchanged.
    ''' </summary>
    Public Function Make_ISSN_Format(ByVal NR As String, Optional ByVal result As String = "") As String
        Dim ExtNr As String, Ergebnis As String
        Dim sollPrüfziffer As String
        sollPrüfziffer = ""
        Ergebnis = ""
        ExtNr = NR
        ExtNr = Replace(ExtNr, "-", "")
        If Len(ExtNr) = 8 Then
            result = StrConv(Left(ExtNr, 4) & "-" & Right(ExtNr, 4), vbUpperCase)
            Ergebnis = result
        ElseIf Len(ExtNr) = 13 Then
            ' Umwandeln in ISSN
            ExtNr = Mid(ExtNr, 4, 10)
            ' Prüfziffer testen
            If Not ISBN_Ok(ExtNr, sollPrüfziffer) Then
                'Prüfziffer korrigieren
                ExtNr = Left(ExtNr, 9) & sollPrüfziffer
            End If
            Make_ISBN_Format(ExtNr)
            Ergebnis = Replace(ExtNr, "-", "")
        Else
            Ergebnis = NR
        End If
        Make_ISSN_Format = Ergebnis
    End Function
    Public Function Make_ISBN_Format(ByVal NR As String) As String
        ' Kriterien: Kein;  keine Buchstaben, Kein - am Anfang.
        Dim pos As Integer
        Dim SQL_Strg As EZString = New EZString
        Dim DS As DataSet = New DataSet
        Dim DR As DataRow
        Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim DA As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
        Dim Ex As Exception
        Dim Ean_ISBN As EZString = New EZString
        Dim strVerlagsNr As String

        ' For an EAN_Nummer the number is returned only without its hyphens.
        If WhichKey(NR, False) = EAN_Nummer Then
            Make_ISBN_Format = Replace(NR, "-", "")
        Else
            SQL_Strg.Value = NR

            ' An already hyphenated ISBN-10 with its last hyphen at position 12 is returned as
            ' given. Example "3-463-40211-4": the first hyphen is at 2, the part up to the second
            ' hyphen without hyphens is "3463", and it is registered with a group length of 1.
            If SQL_Strg.AnzahlPatternFound("-") = 3 And Mid(SQL_Strg.Value, 12, 1) = "-" Then
                pos = InStr(SQL_Strg.Value, "-")
                VerlagsNummerEintragen(Replace(Mid(SQL_Strg.Value, 1, InStr(pos + 1, SQL_Strg.Value, "-")), "-", ""), pos - 1)
                Make_ISBN_Format = NR
            ElseIf SQL_Strg.AnzahlPatternFound("-") = 4 And Mid(NR, 16, 1) = "-" Then
                SQL_Strg.Value = Mid(SQL_Strg.Value, 5, 20)
                SQL_Strg.Value = Make_ISBN_Format(SQL_Strg.Value)
                Make_ISBN_Format = Left(NR, 4) & SQL_Strg.Value
            Else
                SQL_Strg.Value = Replace(SQL_Strg.Value, "-", "")
                'Klären ob eine ISBN-13 vorliegt
                If Len(SQL_Strg.Value) > 10 Then
                    SQL_Strg.Value = Mid(SQL_Strg.Value, Len(SQL_Strg.Value) - 9, 10)
                End If
                If Len(NR) >= 10 Then
                    SQL_Strg.Value = Replace(NR, "-", "")
                    'Gemäß der ISBN-Konvention wird ermittelt,
                    'bis zu welcher Suchtiefe von Gruppe, Verlags-
                    'nummer und Bandnummer vorhanden ist.
                    Dim Works_done As Boolean = False, onlyFirsTime As Boolean
                    ' The ten digits of the ISBN follow the 978/979 prefix of an ISBN-13 at offset 3.
                    Dim o As Integer = Len(SQL_Strg.Value) - 10
                    ' The longest publisher number that VerlagsNummerEintragen keeps has 8 digits.
                    pos = 8
                    objCommand.Connection = objActiveConnection
                    objCommand.CommandType = CommandType.Text
                    If Len(SQL_Strg.Value) = 10 Then
                        onlyFirsTime = False
                    Else
                        onlyFirsTime = True
                    End If
                    ' Each pass without a matching table row lowers the prefix length pos by one.
                    ' Below 3 the fixed split is used.
                    Do Until Works_done
                        If onlyFirsTime Then
                            strVerlagsNr = Mid(SQL_Strg.Value, 4, pos)
                        Else
                            strVerlagsNr = Mid(SQL_Strg.Value, o + 1, pos)
                        End If
                        objCommand.CommandText = "SELECT * FROM VerlagsNummern WHERE VerlagsNr = @VerlagsNr"
                        objCommand.Parameters.Clear()
                        objCommand.Parameters.AddWithValue("@VerlagsNr", strVerlagsNr)

                        DA.SelectCommand = objCommand
                        Try
                            DA.Fill(DS)
                        Catch Ex
                            ' A failed query ends the search, and the number is returned as given.
                            Works_done = True
                        End Try
                        If DS.Tables.Count > 0 Then
                            If DS.Tables(0).Rows.Count = 0 Then
                                'keine Info, Suche hier abbrechen
                                pos -= 1
                                If pos < 3 Then
                                    If GlobalVar.ISBN_mitStrichen Then
                                        ' Fixed fallback split 3-1-3-5-1, or 1-3-5-1 for an
                                        ' ISBN-10, used when no publisher-number row matched.
                                        Return Left(SQL_Strg.Value, o) & If(o > 0, "-", "") & Mid(SQL_Strg.Value, o + 1, 1) & "-" & Mid(SQL_Strg.Value, o + 2, 3) & "-" & Mid(SQL_Strg.Value, o + 5, 5) & "-" & Mid(SQL_Strg.Value, o + 10, 1)
                                    Else
                                        Return SQL_Strg.ReplaceStrings("-", "", 1)
                                    End If
                                End If
                            Else
                                'Info gefunden, Suche hier abbrechen
                                DR = DS.Tables(0).Rows(0)
                                If GlobalVar.ISBN_mitStrichen Then
                                    ' Splits by the table row. With LandKZLänge 1 and VerlagsNr
                                    ' "3463" (length 4), "9783463402116" becomes
                                    ' "978-3-463-40211-6": group 1 digit, publisher 4-1=3 digits,
                                    ' title 9-4=5 digits, then the check digit. An ISBN-10 has
                                    ' no "978-" in front.
                                    NR = Left(SQL_Strg.Value, o) & If(o > 0, "-", "") & Mid(SQL_Strg.Value, o + 1, DR("LandKZLänge")) & "-" & Mid(SQL_Strg.Value, DR("LandKZLänge") + o + 1, (Len(DR("VerlagsNr")) - DR("LandKZLänge"))) & "-" & Mid(SQL_Strg.Value, Len(DR("VerlagsNr")) + o + 1, 9 - Len(DR("VerlagsNr"))) & "-" & Mid(SQL_Strg.Value, Len(SQL_Strg.Value), 1)
                                Else
                                    NR = SQL_Strg.ReplaceStrings("-", "", 1)
                                End If
                                Make_ISBN_Format = NR
                                Works_done = True
                            End If
                        End If
                        If Not Works_done Then
                            onlyFirsTime = False
                        Else
                            Exit Do
                        End If
                    Loop
                    DS = Nothing
                    DA = Nothing
                End If
                Make_ISBN_Format = NR
            End If
        End If
    End Function
    Public Function IsISBN() As Boolean
        Dim PZ As String = ""
        Return ISBN_Ok(Me.Value, PZ)
    End Function
    Public Function IsEAN() As Boolean
        Dim PZ As String = ""
        Return EAN_Ok(Me.Value, PZ)
    End Function
    ''' <summary>
    ''' And evaluates both calls. For a 13-digit value ISBN_Ok hands over to EAN_Ok, so the same
    ''' check runs twice.
    ''' </summary>
    Public Function IsEANmitISBN() As Boolean
        Return IsEAN() And IsISBN()
    End Function

    ''' <summary>
    ''' A valid EAN-13 is returned exactly as stored, hyphens included. Otherwise "978" is put in
    ''' front of the number without hyphens and character 13 is replaced by the computed EAN check
    ''' digit.
    ''' </summary>
    Public Function GetEAN() As String
        Dim PZ As String = ""
        Dim NewNr As String
        Dim CharPrüfZiff As String = ""

        If EAN_Ok(Me.Value, CharPrüfZiff) Then
            Return Me.Value
        Else
            NewNr = "978" & Replace(Me.Value, "-", "")
            If Not EAN_Ok(NewNr, PZ) Then NewNr = Left(NewNr, 12) & PZ
            Return NewNr
        End If
    End Function
    ''' <summary>
    ''' For an EAN-13, characters 4 to 13 are taken and the last one is replaced by the ISBN-10
    ''' check digit: "9783463402116" gives "346340211" &amp; "4". A value that already passes
    ''' ISBN_Ok, including a blank one, is returned unchanged. Anything else gives "".
    ''' </summary>
    Public Function GetISBN() As String
        Dim PZ As String = ""
        Dim CharPrüfZiff As String = ""
        Dim extractNr As String
        If EAN_Ok(Me.Value, CharPrüfZiff) Then
            extractNr = Mid(Replace(Me.Value, "-", ""), 4, 10)
            If Not ISBN_Ok(extractNr, PZ) Then extractNr = Left(extractNr, 9) & PZ
            Return extractNr
        ElseIf ISBN_Ok(Me.Value, CharPrüfZiff) Then
            Return Me.Value
        Else
            Return ""
        End If
    End Function
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal S As String)
        MyBase.New(S)
    End Sub
End Class
