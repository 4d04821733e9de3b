' Helpers for ONIX-style book data: pulling tagged values out of raw text, decoding HTML entities,
' removing tags, folding accents, reshaping dates, checking ISBN-10 and EAN check digits, and
' saving a cover image from a URL. The module holds no fields, so calls share no state and need no
' set-up order. The number helpers build on each other: ISBN_Ok hands 13-character numbers to
' EAN_Ok, EAN_to_ISBN uses ISBN_Ok to get a check digit, and Get_StammNr chains EAN_to_ISBN and
' CutBeforeChar. Both entity decoders finish with nz, so they never return Nothing.
Imports System.Text.RegularExpressions
Imports System.Net

Partial Public Module modString

    ''' <summary>
    ''' Counts non-overlapping matches of regexStr, which is a regex pattern and not a literal, so
    ''' characters such as "." must be escaped: CountStrings("a.b.c", "\.") gives 2. The Regex is
    ''' built anew on every call.
    ''' </summary>
    Public Function CountStrings(str As String, regexStr As String) As Integer
        Dim r As New Regex(regexStr)
        Return r.Matches(str).Count
    End Function

    ''' <summary>
    ''' Returns the text between the first FindStr and the next EndString after it, using 1-based
    ''' InStr and Mid. Example: "&lt;b&gt;Title&lt;/b&gt;" with FindStr "&lt;b&gt;" gives StartPos
    ''' 1+3=4 and EndPos 9, so Laenge is 5 and the result is "Title". A missing FindStr or
    ''' EndString, an empty value, or an exception all give DefaultValue.
    ''' </summary>
    Public Function ParseOnix(OnixStr As String, FindStr As String, Optional EndString As String = "<", Optional DefaultValue As String = "") As String
        Dim Wert As String
        Dim Laenge As Integer, StartPos As Integer, EndPos As Integer
        Dim Ergebnis As String = ""

        Try
            Wert = ""
            StartPos = InStr(OnixStr, FindStr)
            If StartPos > 0 Then
                StartPos = StartPos + Len(FindStr)
                EndPos = InStr(StartPos, OnixStr, EndString)
                If EndPos > 0 Then
                    Laenge = EndPos - StartPos
                    Wert = Mid(OnixStr, StartPos, Laenge)
                End If
            End If
            Ergebnis = Wert
            If Ergebnis = "" Then Ergebnis = DefaultValue
        Catch ex As Exception
            Ergebnis = DefaultValue
        End Try
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Like ParseOnix, but it also shortens the caller's string through ByRef, returns the value
    ''' trimmed, and defaults to "0" when FindStr is absent. Any exception yields "" and not
    ''' DefaultValue. If FindStr is found but EndString is not, the result is "", while a cut is
    ''' still made with Laenge 0.
    ''' </summary>
    Public Function ParseOnix_Cut(ByRef OnixStr As String, FindStr As String, Optional EndString As String = "<", Optional DefaultValue As String = "0") As String
        Dim Wert As String
        Dim Laenge As Integer, StartPos As Integer, CutStart As Integer, EndPos As Integer, CutLaenge As Integer
        Dim Ergebnis As String = ""

        Wert = ""
        Try
            StartPos = InStr(OnixStr, FindStr)
            If StartPos > 0 Then
                StartPos = StartPos + Len(FindStr)
                EndPos = InStr(StartPos, OnixStr, EndString)
                If EndPos > 0 Then
                    Laenge = EndPos - StartPos
                    ' Substring is 0-based, so the 1-based StartPos is shifted down by one to
                    ' select the same characters Mid would.
                    Wert = OnixStr.Substring(StartPos - 1, Laenge)
                End If
                CutStart = StartPos - Len(FindStr)
                CutLaenge = Laenge + Len(EndString) + Len(FindStr) - 1
                ' Remove takes a 0-based index, and CutStart is the 1-based position of the match,
                ' so the span is counted from that index. It covers CutLaenge characters.
                OnixStr = OnixStr.Remove(CutStart, CutLaenge)
            Else
                Wert = DefaultValue
            End If
            Ergebnis = Trim(Wert)
        Catch ex As Exception
            Ergebnis = ""
        End Try
        Return Ergebnis
    End Function

    ''' <summary>
    ''' A value of "0" marks a missing EAN and is blanked. Any exception inside, for example from an
    ''' EAN member that is Nothing, is ignored and the article is left as it was.
    ''' </summary>
    Public Sub checkEAN(ByRef artikel As clsBaseLiBraSArtikel)
        If artikel Is Nothing Then Exit Sub
        Try
            If artikel.EAN.Value = "0" Then
                artikel.EAN.Value = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Two passes narrow the text. The first takes everything after "CBILD" up to
    ''' "&lt;/annotation&gt;", and the second takes what lies between the annodata tags inside that.
    ''' The text is returned as found, not decoded, and is "" if either marker is missing.
    ''' </summary>
    Public Function getBase64String(ByVal annotation As String) As String
        Dim ergebnis As String = ""
        Dim str As String = annotation

        str = ParseOnix(str, "CBILD", "</annotation>", "")
        ergebnis = ParseOnix(str, "<annodata>", "</annodata>", "")
        Return ergebnis
    End Function

    ''' <summary>
    ''' destFile is a full file path. DownloadPicture_VLB builds it from the cover path and the
    ''' ISBN.
    ''' Errors are swallowed, so a missing destFile is the only sign of failure. An empty download
    ''' is deleted so that no zero-byte file is left at destFile.
    ''' </summary>
    Public Sub DownloadPicture(ByVal URI As System.Uri, ByVal destFile As String)
        Dim WC As New WebClient
        Try
            WC.DownloadFile(URI, destFile)
            ' The whole file is read only to test its length. Deleting an empty file means callers
            ' can treat "file exists" as "download succeeded".
            Dim Bts As Byte() = System.IO.File.ReadAllBytes(destFile)
            If Bts.Length = 0 Then System.IO.File.Delete(destFile)
        Catch ex As Exception
            '--- wenn die Datei nicht geladen werden kann, dann eben nicht
        End Try
        ' Dispose sits after the Try block, so it runs both after success and after a swallowed
        ' failure.
        WC.Dispose()
    End Sub

    ''' <summary>
    ''' Removes line-break and paragraph tags, then turns entities into characters. A numeric entity
    ''' &amp;#N; from 192 to 255 becomes the character with code N, while 160 to 191 are dropped by
    ''' the loop. &amp;quot; is deleted rather than turned into a quote mark, and "&amp;#13;"
    ''' becomes a space so words on separate lines stay apart.
    ''' </summary>
    Public Function UmlauteErsetzen(str As String) As String
        str = Replace(str, "<BR>", "")
        str = Replace(str, "<br>", "")
        str = Replace(str, "<br />", "")
        str = Replace(str, "<p>", "")
        str = Replace(str, "&#13;", " ")
        str = Replace(str, "&#10;", "")

        str = Replace(str, "&#228;", "ä")
        str = Replace(str, "&#196;", "Ä")
        str = Replace(str, "&#246;", "ö")
        str = Replace(str, "&#214;", "Ö")
        str = Replace(str, "&#252;", "ü")
        str = Replace(str, "&#220;", "Ü")
        str = Replace(str, "&#223;", "ß")
        str = Replace(str, "&amp;", "&")
        str = Replace(str, "&apos;", "'")
        str = Replace(str, "&lt;", "<")
        str = Replace(str, "&gt;", ">")
        str = Replace(str, "&quot;", "")
        ' Each entity from &#160; to &#191; is removed outright and not converted.
        For n = 160 To 191
            str = Replace(str, "&#" & n.ToString & ";", "")
        Next

        str = Replace(str, "&#192;", "À")
        str = Replace(str, "&#193;", "Á")
        str = Replace(str, "&#194;", "Â")
        str = Replace(str, "&#195;", "Ã")
        str = Replace(str, "&#196;", "Ä")
        str = Replace(str, "&#197;", "Å")
        str = Replace(str, "&#198;", "Æ")
        str = Replace(str, "&#199;", "Ç")
        str = Replace(str, "&#200;", "È")
        str = Replace(str, "&#201;", "É")
        'obere Reihe II"; 
        str = Replace(str, "&#202;", "Ê")
        str = Replace(str, "&#203;", "Ë")
        str = Replace(str, "&#204;", "Ì")
        str = Replace(str, "&#205;", "Í")
        str = Replace(str, "&#206;", "Î")
        str = Replace(str, "&#207;", "Ï")
        str = Replace(str, "&#208;", "Ð")
        str = Replace(str, "&#209;", "Ñ")
        'obere Reihe III"; 
        str = Replace(str, "&#210;", "Ò")
        str = Replace(str, "&#211;", "Ó")
        str = Replace(str, "&#212;", "Ô")
        str = Replace(str, "&#213;", "Õ")
        str = Replace(str, "&#214;", "Ö")
        str = Replace(str, "&#216;", "Ø")
        str = Replace(str, "&#217;", "Ù")
        str = Replace(str, "&#218;", "Ú")
        'obere Reihe IV
        str = Replace(str, "&#219;", "Û")
        str = Replace(str, "&#220;", "Ü")
        str = Replace(str, "&#221;", "Ý")
        str = Replace(str, "&#222;", "Þ")
        str = Replace(str, "&#223;", "ß")
        str = Replace(str, "&#224;", "à")
        str = Replace(str, "&#225;", "á")
        str = Replace(str, "&#226;", "â")
        'untere Reihe I
        str = Replace(str, "&#227;", "ã")
        str = Replace(str, "&#228;", "ä")
        str = Replace(str, "&#229;", "å")
        str = Replace(str, "&#230;", "æ")
        str = Replace(str, "&#231;", "ç")
        str = Replace(str, "&#232;", "è")
        str = Replace(str, "&#233;", "é")
        str = Replace(str, "&#234;", "ê")
        'untere Reihe II
        str = Replace(str, "&#235;", "ë")
        str = Replace(str, "&#236;", "ì")
        str = Replace(str, "&#237;", "í")
        str = Replace(str, "&#238;", "î")
        str = Replace(str, "&#239;", "ï")
        str = Replace(str, "&#240;", "ð")
        str = Replace(str, "&#241;", "ñ")
        str = Replace(str, "&#242;", "ò")
        'untere Reihe III
        str = Replace(str, "&#243;", "ó")
        str = Replace(str, "&#244;", "ô")
        str = Replace(str, "&#245;", "õ")
        str = Replace(str, "&#246;", "ö")
        str = Replace(str, "&#248;", "ø")
        str = Replace(str, "&#249;", "ù")
        str = Replace(str, "&#250;", "ú")
        str = Replace(str, "&#251;", "û")
        'untere Reihe IV
        str = Replace(str, "&#252;", "ü")
        str = Replace(str, "&#253;", "ý")
        str = Replace(str, "&#254;", "þ")
        str = Replace(str, "&#255;", "ÿ")

        ' Replace gives Nothing for an empty input, and nz turns that back into "".
        Return nz(str, "")
    End Function

    ''' <summary>
    ''' The lazy pattern "&lt;.*?&gt;" ends each match at the first "&gt;", so
    ''' "a&lt;b&gt;c&lt;/b&gt;" becomes "ac". "." does not match a newline, so a tag split across
    ''' lines stays in place.
    ''' </summary>
    Public Function ReplaceHTMLTAGS(str As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(str, "<.*?>", "")
    End Function

    ''' <summary>
    ''' Same conversion as UmlauteErsetzen, except that lowercase "&lt;br&gt;" is not removed here.
    ''' Only "&lt;BR&gt;" and "&lt;br /&gt;" are stripped.
    ''' </summary>
    Public Function UmlauteErsetzenErweitert(str As String) As String
        str = Replace(str, "<BR>", "")
        str = Replace(str, "<br />", "")
        str = Replace(str, "<p>", "")
        str = Replace(str, "&#13;", " ")
        str = Replace(str, "&#10;", "")
        str = Replace(str, "&#228;", "ä")
        str = Replace(str, "&#196;", "Ä")
        str = Replace(str, "&#246;", "ö")
        str = Replace(str, "&#214;", "Ö")
        str = Replace(str, "&#252;", "ü")
        str = Replace(str, "&#220;", "Ü")
        str = Replace(str, "&#223;", "ß")
        str = Replace(str, "&amp;", "&")
        str = Replace(str, "&apos;", "'")
        str = Replace(str, "&lt;", "<")
        str = Replace(str, "&gt;", ">")
        str = Replace(str, "&quot;", "")
        For n = 160 To 191
            str = Replace(str, "&#" & n.ToString & ";", "")
        Next

        str = Replace(str, "&#192;", "À")
        str = Replace(str, "&#193;", "Á")
        str = Replace(str, "&#194;", "Â")
        str = Replace(str, "&#195;", "Ã")
        str = Replace(str, "&#196;", "Ä")
        str = Replace(str, "&#197;", "Å")
        str = Replace(str, "&#198;", "Æ")
        str = Replace(str, "&#199;", "Ç")
        str = Replace(str, "&#200;", "È")
        str = Replace(str, "&#201;", "É")
        'obere Reihe II"; 
        str = Replace(str, "&#202;", "Ê")
        str = Replace(str, "&#203;", "Ë")
        str = Replace(str, "&#204;", "Ì")
        str = Replace(str, "&#205;", "Í")
        str = Replace(str, "&#206;", "Î")
        str = Replace(str, "&#207;", "Ï")
        str = Replace(str, "&#208;", "Ð")
        str = Replace(str, "&#209;", "Ñ")
        'obere Reihe III"; 
        str = Replace(str, "&#210;", "Ò")
        str = Replace(str, "&#211;", "Ó")
        str = Replace(str, "&#212;", "Ô")
        str = Replace(str, "&#213;", "Õ")
        str = Replace(str, "&#214;", "Ö")
        str = Replace(str, "&#216;", "Ø")
        str = Replace(str, "&#217;", "Ù")
        str = Replace(str, "&#218;", "Ú")
        'obere Reihe IV
        str = Replace(str, "&#219;", "Û")
        str = Replace(str, "&#220;", "Ü")
        str = Replace(str, "&#221;", "Ý")
        str = Replace(str, "&#222;", "Þ")
        str = Replace(str, "&#223;", "ß")
        str = Replace(str, "&#224;", "à")
        str = Replace(str, "&#225;", "á")
        str = Replace(str, "&#226;", "â")
        'untere Reihe I
        str = Replace(str, "&#227;", "ã")
        str = Replace(str, "&#228;", "ä")
        str = Replace(str, "&#229;", "å")
        str = Replace(str, "&#230;", "æ")
        str = Replace(str, "&#231;", "ç")
        str = Replace(str, "&#232;", "è")
        str = Replace(str, "&#233;", "é")
        str = Replace(str, "&#234;", "ê")
        'untere Reihe II
        str = Replace(str, "&#235;", "ë")
        str = Replace(str, "&#236;", "ì")
        str = Replace(str, "&#237;", "í")
        str = Replace(str, "&#238;", "î")
        str = Replace(str, "&#239;", "ï")
        str = Replace(str, "&#240;", "ð")
        str = Replace(str, "&#241;", "ñ")
        str = Replace(str, "&#242;", "ò")
        'untere Reihe III
        str = Replace(str, "&#243;", "ó")
        str = Replace(str, "&#244;", "ô")
        str = Replace(str, "&#245;", "õ")
        str = Replace(str, "&#246;", "ö")
        str = Replace(str, "&#248;", "ø")
        str = Replace(str, "&#249;", "ù")
        str = Replace(str, "&#250;", "ú")
        str = Replace(str, "&#251;", "û")
        'untere Reihe IV
        str = Replace(str, "&#252;", "ü")
        str = Replace(str, "&#253;", "ý")
        str = Replace(str, "&#254;", "þ")
        str = Replace(str, "&#255;", "ÿ")

        Return nz(str, "")
    End Function

    ''' <summary>
    ''' Percent-encodes the German umlauts and ß as single Latin-1 bytes, for example ä as %E4, not
    ''' as UTF-8 pairs. All other characters, spaces included, pass through unchanged.
    ''' </summary>
    Public Function UmlauteErsetzenURL(str As String) As String
        str = Replace(str, "ä", "%E4")
        str = Replace(str, "Ä", "%C4")
        str = Replace(str, "ö", "%F6")
        str = Replace(str, "Ö", "%D6")
        str = Replace(str, "ü", "%FC")
        str = Replace(str, "Ü", "%DC")
        str = Replace(str, "ß", "%DF")
        Return str
    End Function

    ''' <summary>
    ''' Removes tags with the same lazy pattern as ReplaceHTMLTAGS, so both give identical output
    ''' for the same input.
    ''' </summary>
    Public Function RemoveHTML(ByVal Text As String) As String
        Dim Result As String = ""
        Result = System.Text.RegularExpressions.Regex.Replace(Text, "<.*?>", "")
        Return Result
    End Function

    ''' <summary>
    ''' Gives DefaultString for Nothing or "" and returns any other string unchanged, whitespace
    ''' included.
    ''' </summary>
    Public Function nz(str As String, Optional ByVal DefaultString As String = "") As String

        If str Is Nothing OrElse IsDBNull(str) OrElse str.Equals(String.Empty) Then
            Return DefaultString
        Else
            Return str
        End If
    End Function

    ''' <summary>
    ''' Tells UmbreitMakeDate whether to return only the year or the whole date.
    ''' </summary>
    Enum DatumArt
        Year = 0
        Datum = 1
    End Enum

    ''' <summary>
    ''' "", "0" and Nothing (which equals "" in VB) give "". Dotted input is split on "." and, in
    ''' Year mode, the first 4-character part found is returned. For three parts the check order is
    ''' middle, last, first, so "12.03.2020" gives "2020". In Datum mode dotted input comes back
    ''' unchanged.
    ''' </summary>
    Public Function UmbreitMakeDate(str As String, Optional art As DatumArt = DatumArt.Datum) As String
        If str = "" Or str = "0" Then
            Return ""
        ElseIf str.Contains(".") Then
            Dim DatumArray() As String = str.Split(".")
            Select Case art
                Case DatumArt.Year
                    If DatumArray.Length = 2 Then
                        If DatumArray(1).Length = 4 Then
                            Return DatumArray(1)
                        ElseIf DatumArray(0).Length = 4 Then
                            Return DatumArray(0)
                        Else
                            Return str
                        End If
                    ElseIf DatumArray.Length = 3 Then
                        If DatumArray(1).Length = 4 Then
                            Return DatumArray(1)
                        ElseIf DatumArray(2).Length = 4 Then
                            Return DatumArray(2)
                        ElseIf DatumArray(0).Length = 4 Then
                            Return DatumArray(0)
                        Else
                            Return str
                        End If
                    Else
                        Return str
                    End If
                Case DatumArt.Datum
                    Return str
                Case Else
                    Return str
            End Select
        Else
            Select Case art
                Case DatumArt.Year
                    Try
                        Dim jahr As String = Mid(str, 1, 4)
                        Return jahr
                    Catch ex As Exception
                        Return str
                    End Try
                Case DatumArt.Datum
                    Try
                        ' Reads undotted input as yyyyMMdd: "20200315" becomes "2020-03-15". Mid
                        ' returns "" past the end, so "2020" becomes "2020--".
                        Dim jahr As String = Mid(str, 1, 4) + "-" + Mid(str, 5, 2) + "-" + Mid(str, 7)
                        Return jahr
                    Catch ex As Exception
                        Return str
                    End Try
                Case Else
                    Return str
            End Select
        End If
    End Function

    ''' <summary>
    ''' Builds the result by putting each character in front of the ones already taken, so "abc"
    ''' gives "cba". Nothing or "" gives "".
    ''' </summary>
    Public Function ReverseString(st As String) As String
        Dim REVstr As String
        Dim n As Long

        REVstr = ""
        For n = 1 To Len(st)
            REVstr = Mid(st, n, 1) & REVstr
        Next

        Return REVstr
    End Function

    ''' <summary>
    ''' Splits S at ch. The part before ch is returned and, through ByRef, S keeps the part after
    ''' it. If ch is missing, all of S is returned and S becomes "". Example: S "978-3-12" returns
    ''' "978" and leaves S as "3-12".
    ''' </summary>
    Public Function CutBeforeChar(ByRef S As String, ch As String, Optional StartFrom As String = "l") As String
        Dim P As Long
        Dim Txt1 As String, Txt2 As String


        ' "r" splits at the last ch instead. The recursive call cuts the reversed text, and
        ' reversing both pieces back gives the following: S "a-b-c" returns "c" and leaves S as
        ' "a-b".
        If StartFrom = "r" Then
            'rechts nach links
            Txt2 = ReverseString(S)
            Txt1 = CutBeforeChar(Txt2, ReverseString(ch))
            S = ReverseString(Txt2)

            CutBeforeChar = ReverseString(Txt1)
        Else
            P = InStr(S, ch)
            If P = 0 Then
                CutBeforeChar = S
                S = ""
            Else
                CutBeforeChar = Mid$(S, 1, P - 1)
                S = Mid$(S, P + Len(ch), Len(S))
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a 13-digit EAN into a 10-character ISBN in place. The 9 characters from position 4 are
    ''' kept, a placeholder "0" is added, and ISBN_Ok supplies the true check digit. Example:
    ''' "9783161484100" gives "3161484100". The weighted sum is 131, and 131 mod 11 is 10, so NR
    ''' becomes "316148410X". Hyphens are stripped only for the length test, and positions are read
    ''' from NR as passed. A 10-digit input is left alone.
    ''' </summary>
    Public Sub EAN_to_ISBN(ByRef NR As String)
        Dim SollPruef As String = ""
        Dim Temp As String = ""
        Temp = NR
        Temp = Replace(Temp, "-", "")
        If Len(Temp) = 13 Then
            '--- EAN 13 in ISBN 10 wandeln
            NR = Mid(NR, 4, 1) + Mid(NR, 5, 8) + "0"
            If Not ISBN_Ok(NR, SollPruef) Then
                NR = Mid(NR, 1, 9) + SollPruef
            End If
        Else
            If Len(Temp) = 10 Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blank input counts as valid. For 10 characters after removing hyphens, digit k of the first
    ''' nine is multiplied by k, and the sum mod 11 must equal the tenth character, with "X"
    ''' standing for 10. sollPrüfziffer is only set when the digits fail. 13 characters are checked
    ''' by EAN_Ok, and any other length gives False.
    ''' </summary>
    Public Function ISBN_Ok(ByRef NR As String, ByRef sollPrüfziffer As String) As Boolean
        Dim Wichtung As Integer, Prüfziffer As Integer, IstPru As Long
        Dim Temp As String

        ISBN_Ok = False
        If Trim(NR) = "" Then
            ISBN_Ok = True
            Exit Function
        End If

        Temp = NR
        Temp = Replace(Temp, "-", "")
        If Len(Temp) = 10 Then
            If IsNumeric(Mid(Temp, 1, 9)) Then
                IstPru = 0
                '--- Prüfsumme berechnen
                For Wichtung = 1 To 9
                    IstPru = IstPru + Wichtung * Val(Mid(Temp, Wichtung, 1))
                Next

                '--- IstPru mod 11
                If Mid(Temp, 10, 1) = "X" Then
                    Prüfziffer = 10
                Else
                    Prüfziffer = Val(Mid(Temp, 10, 1))
                End If

                If (IstPru Mod 11) = Prüfziffer Then
                    ISBN_Ok = True
                Else
                    If (IstPru Mod 11) = 10 Then
                        sollPrüfziffer = "X"

                    Else
                        ' Mod binds tighter than +, so this is Chr(48 + remainder), the digit
                        ' character "0" to "9".
                        sollPrüfziffer = Chr(48 + IstPru Mod 11)
                    End If
                End If
            Else
                'NR ist nicht numerisch
                ISBN_Ok = False
            End If
        ElseIf Len(Temp) = 13 Then ' EAN_Ok
            ISBN_Ok = EAN_Ok(Temp, sollPrüfziffer)
        End If
    End Function


    ''' <summary>
    ''' Hyphens are removed from a local copy, because NR is passed ByVal. EAN-13 weights odd
    ''' positions 1 and even positions 3, EAN-8 the reverse. The check digit is 10 minus the
    ''' weighted sum mod 10, with 10 becoming 0. Example: "9783161484100" has odd sum 28 and even
    ''' sum 24, so 72+28=100 and the digit is 0, which matches. A non-digit exits with False and
    ''' leaves SollCheck unset.
    ''' </summary>
    Public Function EAN_Ok(NR As String, ByRef SollCheck As String) As Boolean
        Dim GEE As Integer, Check As Integer
        Dim PruefZiffer As Integer
        Dim i As Byte
        Dim Ziffer As String

        EAN_Ok = False

        NR = Trim(Replace(NR, "-", ""))
        If Trim(NR) <> "" Then

            If Len(NR) = 8 Then
                For i = 1 To 7
                    Ziffer = Mid(NR, i, 1)
                    If Ziffer >= "0" And Ziffer <= "9" Then
                        If i Mod 2 = 0 Then
                            GEE += Val(Ziffer)
                        Else
                            Check += Val(Ziffer)
                        End If
                    Else
                        Exit Function
                    End If
                Next
                PruefZiffer = 10 - ((Check * 3) + GEE) Mod 10

            ElseIf Len(NR) = 13 Then
                For i = 1 To 12
                    Ziffer = Mid(NR, i, 1)
                    If Ziffer >= "0" And Ziffer <= "9" Then
                        If i Mod 2 = 1 Then
                            GEE += Val(Mid(NR, i, 1))
                        Else
                            Check += Val(Mid(NR, i, 1))
                        End If
                    Else
                        Exit Function
                    End If
                Next
            End If
            PruefZiffer = 10 - ((Check * 3) + GEE) Mod 10
            If PruefZiffer = 10 Then PruefZiffer = 0

            If (Len(NR) = 13 Or Len(NR) = 8) And PruefZiffer = Val(Right(NR, 1)) Then
                EAN_Ok = True
            Else
                EAN_Ok = False
                SollCheck = Chr(48 + PruefZiffer)
            End If
        End If
    End Function


    ''' <summary>
    ''' Returns the first two hyphen groups of an ISBN followed by "-": "3-16-148410-X" gives
    ''' "3-16-". Categories from WhichKey other than EAN_mit_ISBN_Nummer and ISBN_Nummer give "". A
    ''' number with no hyphens, such as the output of EAN_to_ISBN, comes back whole followed by
    ''' "--".
    ''' </summary>
    Public Function Get_StammNr(Nummer As String) As String
        Dim S As String
        Dim Temp As String
        Dim StammNr As String, Rest As String

        Dim kategorie As Integer = modArtikel.WhichKey(Nummer, False)

        S = Nummer
        If kategorie = EAN_mit_ISBN_Nummer Then
            EAN_to_ISBN(S)
        ElseIf kategorie <> ISBN_Nummer Then
            Get_StammNr = ""
            Exit Function
        End If

        Temp = CutBeforeChar(S, "-")

        StammNr = Temp + "-"

        Rest = CutBeforeChar(S, "-")

        Get_StammNr = StammNr & Rest & "-"
    End Function

    ''' <summary>
    ''' Inclusive range test using VB string comparison, so "B" lies between "A" and "C", and so do
    ''' both bounds.
    ''' </summary>
    Public Function StringBetween(Von As String, VergleichString As String, Bis As String) As Boolean
        StringBetween = Von <= VergleichString And VergleichString <= Bis
    End Function

    ''' <summary>
    ''' Replaces accented Latin letters with their plain base letter for name matching. Ä, Ö, Ü, ä,
    ''' ö, ü, ß, Þ, þ and ð are left as they are. Without an As clause the function returns Object
    ''' holding the string.
    ''' </summary>
    Public Function UmlauteErsetzenAutor(str As String)
        str = Replace(str, "À", "A")
        str = Replace(str, "Á", "A")
        str = Replace(str, "Â", "A")
        str = Replace(str, "Ã", "A")
        str = Replace(str, "Å", "A")
        str = Replace(str, "Æ", "A")
        str = Replace(str, "Ç", "C")
        str = Replace(str, "È", "E")
        str = Replace(str, "É", "E")
        str = Replace(str, "Ê", "E")
        str = Replace(str, "Ë", "E")
        str = Replace(str, "Ì", "I")
        str = Replace(str, "Í", "I")
        str = Replace(str, "Î", "I")
        str = Replace(str, "Ï", "I")
        str = Replace(str, "Ð", "D")
        str = Replace(str, "Ñ", "N")
        str = Replace(str, "Ò", "O")
        str = Replace(str, "Ó", "O")
        str = Replace(str, "Ô", "O")
        str = Replace(str, "Õ", "O")
        str = Replace(str, "Ø", "O")
        str = Replace(str, "Ù", "U")
        str = Replace(str, "Ú", "U")
        str = Replace(str, "Û", "U")
        str = Replace(str, "Ý", "Y")
        str = Replace(str, "à", "a")
        str = Replace(str, "á", "a")
        str = Replace(str, "â", "a")
        str = Replace(str, "ã", "a")
        str = Replace(str, "å", "a")
        str = Replace(str, "æ", "a")
        str = Replace(str, "ç", "c")
        str = Replace(str, "è", "e")
        str = Replace(str, "é", "e")
        str = Replace(str, "ê", "e")
        str = Replace(str, "ë", "e")
        str = Replace(str, "ì", "i")
        str = Replace(str, "í", "i")
        str = Replace(str, "î", "i")
        str = Replace(str, "ï", "i")
        str = Replace(str, "ñ", "n")
        str = Replace(str, "ò", "o")
        str = Replace(str, "ó", "o")
        str = Replace(str, "ô", "o")
        str = Replace(str, "õ", "o")
        str = Replace(str, "ø", "o")
        str = Replace(str, "ù", "u")
        str = Replace(str, "ú", "u")
        str = Replace(str, "û", "u")
        str = Replace(str, "ý", "y")
        str = Replace(str, "ÿ", "y")
        Return str
    End Function

End Module
