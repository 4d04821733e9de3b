Imports System.Windows.Forms

''' <summary>
''' Holds a text value that may be plain or RTF, plus a 1-based collection of the parts it was built
''' from. Setting Value resets the parts; AppendString adds to them.
''' </summary>
Public Class EZString
#Region " Klassenprivate"
    Friend strW As String   'Alias, weil es schon Property Value gibt
    ''' <summary>
    ''' Z and z are not in this set, so a final Z is not bumped to the next code point. It falls
    ''' through to the digit-suffix branch instead. A final "/" becomes "0".
    ''' </summary>
    Private Const SetOfChar = "ABCDEFGHIJKLMNOPQRSTUVWXYabcdefghijklmnopqrstuvwxy-/$&"

#End Region
#Region " Klassenelemente"
    Private strWert As String
    Private objColTeilstrings As Collection
#End Region
#Region " Eigenschaften"
    Public Property Value() As String
        Get
            Return strWert
        End Get
        Set(ByVal Value As String)
            ' Every assignment collapses the parts to this one value, or to no parts when it is
            ' empty.
            strWert = Value
            objColTeilstrings = New Collection
            If Value <> "" Then objColTeilstrings.Add(Value)
        End Set
    End Property
#End Region

    Public Function AnzahlPatternFound(ByVal SearchFor As String) As Integer
        Return AnzahlPatternFound(SearchFor, 1)
    End Function

    ''' <summary>
    ''' StartPos is 1-based. The search resumes after each match, so matches never overlap: "aaaa"
    ''' searching "aa" counts 2.
    ''' </summary>
    Public Function AnzahlPatternFound(ByVal SearchFor As String, ByVal StartPos As Integer) As Integer
        Dim i As Integer

        i = InStr(StartPos, strWert, SearchFor)

        ' When nothing is found the function falls through and returns the Integer default 0.
        If i > 0 Then
            Return 1 + AnzahlPatternFound(SearchFor, i + Len(SearchFor))
        End If
    End Function

    Public Function StringLeer() As Boolean
        'true, wenn der string leer oder nicht vorhanden ist (0 characters hat)
        If IsRTFText() Then
            ' For RTF only the visible text counts, so formatting without any characters is empty.
            Return Trim(GetASCIIText()) = ""
        Else
            Return Trim(strWert) = ""
        End If
    End Function

    ''' <summary>
    ''' The current value is not changed. Repeated trailing copies are all removed: "abc--" with "-"
    ''' gives "abc", and "---" gives "".
    ''' </summary>
    Public Function CharClearAfter(ByVal strClear As String) As String
        'z.Beisp.: CharClearAfter("ch am ende weg-") loescht am ende "ch am ende weg-"
        Dim i, intShort As Integer

        intShort = Len(strClear)

        If Len(strWert) > intShort Then
            i = Len(strWert) - intShort + 1
            Do While i > 0 And Mid(strWert, i, intShort) = strClear
                i = i - Len(strClear)
                ' This exit is required because And evaluates both sides, and Mid rejects a start
                ' position below 1.
                If i <= 0 Then Exit Do
            Loop
            Return Left(strWert, i + intShort - 1)
        ElseIf strWert = strClear Then
            Return ""
        Else
            Return strWert
        End If

    End Function

    Public Shared Function Nz(ByVal st As Object, Optional ByVal DefaultWert As String = "") As String
        Try
            ' A value that CStr cannot convert also yields DefaultWert, through the Catch.
            If IsDBNull(st) Then
                Return DefaultWert
            Else : Return CStr(st)
            End If
        Catch e As Exception
            Return DefaultWert
        End Try
    End Function

    Public Function AlphaIncString(ByVal Nr As String, ByVal MaxLength As Integer) As String
        'Erhoeht einen String
        'Wenn der Suffix ein rein numerischer Wert ist wird eine Zahl inkrementiert
        'sonst eine Buchstabe, nach dem Z wird A genommen und nach dem A kommt das Z
        'Nr = AlphaIncString("Bla1", 20): bla2
        'Nr = AlphaIncString("Bla-1", 20): Bla-2
        'kommen nur numerische Werte vor

        '(nur nummerische Anteile inkr 999#-->1000!, die sich aber ueberlaufen erweitern, 005->0041000
        'ABC in Überlauf, Ziffern in Überlauf
        Dim S1, SDestEnd, Test As String, i, Le As Integer

        'Der Suffix verarbeiten (letzte Ziffern und auffuellen)
        S1 = Trim(Nr)
        ' The carry ends at the empty prefix, so "99" with MaxLength 2 wraps round to "00".
        If S1 = "" Then Return ""
        SDestEnd = ""
        'Zahlen keinen Ueberlauf auslosen lassen

        If IsNumeric(S1) Then
            'Ist der Suffix ein reiner numerischer wert?
            If InStr(1, S1, ".", vbTextCompare) = 0 And InStr(1, S1, ",", vbTextCompare) = 0 Then
                'Wenn ja, diesen rein Numerischen Wert inkrementieren...
                S1 = CStr(CLng(S1) + 1)
                For Le = 1 To Len(Nr)
                    SDestEnd = SDestEnd & 0
                Next
                S1 = Format(S1, SDestEnd)
                'es kommen nur nummerische Chars vor
            Else
                i = 0
                Do
                    i = i + 1
                    Test = Right(S1, i)
                Loop While (IsNumeric(Test) = True) And (i <= Len(S1))
                If i > 1 Then
                    'Das ist eine Zahl als Ganzes, der String muss mit der Suffixstelle verknuepft werden
                    Test = CStr(CDbl(Right(S1, i - 1)) + 1)
                    For Le = 1 To (i - 1)
                        SDestEnd = SDestEnd & 0
                    Next
                    Test = Format(Test, SDestEnd)
                    S1 = Left(S1, Len(S1) - i + 1) & Test
                End If
            End If
        ElseIf InStr(1, SetOfChar, Right(S1, 1), vbTextCompare) <> 0 Then
            'Zahlen keinen Ueberlauf auslosen lassen - diesen String durch die alphabetischen characters erweitern
            S1 = Left(S1, Len(S1) - 1) & Chr(Asc(Right(S1, 1)) + 1)
        Else
            '2 Arten von suffixwerten: Buchstabe oder Zahl
            'zuerst auf Nummerischen wert Checken, wenn ok, dann inkrementieren

            'Ist der Suffix ein Char oder ein nummerischer wert?

            'Wenn Buchstabe, dann inkrementieren
            ' Only digits belong to the suffix, so the dash in "Bla-1" stays in front of it.
            i = 0
            Do
                i = i + 1
                Test = Right(S1, i)
            Loop While (IsNumeric(Test) = True) And IsNumeric(Left(Test, 1)) And (i <= Len(S1))

            If i > 1 Then
                'Das ist eine Zahl als Ganzes, der String muss mit der Suffixstelle verknuepft werden - nummer kann auf Null beginnen und Laufzeitfehler verursachen
                Test = CStr(CDbl(Right(S1, i - 1)) + 1)
                For Le = 1 To (i - 1)
                    SDestEnd = SDestEnd & 0
                Next
                Test = Format(Test, SDestEnd)
                S1 = Left(S1, Len(S1) - i + 1) & Test
            End If
        End If

        ' On overflow the prefix without its last character is incremented within one less
        ' position, and "0" is appended. AlphaIncString("A9", 2) builds "A10", which is too long,
        ' so it gives "B0".
        If Len(S1) > MaxLength Then Return AlphaIncString(Left(Nr, Len(Nr) - 1), MaxLength - 1) & "0"

        ' A final character that neither the set nor the digit branch can raise leaves S1
        ' unchanged. It is carried the same way: "AZ" gives "B0".
        If S1 = Nr Then
            'Es wurde exakt der selbe string zurueckgegeben > NullString!
            Return AlphaIncString(Left(Nr, Len(Nr) - 1), MaxLength - 1) & "0"
        Else : Return S1
        End If
    End Function

    Public Function AnzahlTeilStrings() As Short
        Return objColTeilstrings.Count
    End Function

    Public Sub AppendString(ByVal strA As EZString, Optional ByVal OnlyAppendIfCurIsNotEmpty As Boolean = False)
        'if the given EZstring contains more than one "subparts", allthough append it seperately, because of the re-creation of the subparts collection
        If strA.AnzahlTeilStrings > 1 Then
            Dim intI As Short

            For intI = 1 To strA.AnzahlTeilStrings
                AppendString(strA.GetTeilString(intI), OnlyAppendIfCurIsNotEmpty)
            Next
        Else
            AppendString(strA.ToString, OnlyAppendIfCurIsNotEmpty)
        End If
    End Sub

    Public Sub AppendString(ByVal strA As String, Optional ByVal OnlyAppendIfCurIsNotEmpty As Boolean = False)
        Dim rtbCurrent As RichTextBox
        Dim rtbToAdd As RichTextBox
        Dim strTmp As EZString

        strTmp = New EZString(strA)

        If (OnlyAppendIfCurIsNotEmpty = False) Or (Value <> "") Then

            ' If either side is RTF, both go through RichTextBox and the stored value becomes RTF,
            ' even if the current value was plain.
            If IsRTFText() Or strTmp.IsRTFText Then
                rtbCurrent = New RichTextBox
                rtbToAdd = New RichTextBox
                If IsRTFText() Then rtbCurrent.Rtf = strWert Else rtbCurrent.Text = strWert
                If strTmp.IsRTFText Then rtbToAdd.Rtf = strTmp.GetRTFText Else rtbToAdd.Text = strTmp.GetASCIIText
                ' The caret is placed at the end and the whole other text is pasted as RTF, so
                ' both keep their formatting.
                rtbCurrent.SelectionStart = rtbCurrent.TextLength
                rtbCurrent.SelectionLength = 0
                rtbToAdd.SelectionStart = 0
                rtbToAdd.SelectionLength = rtbToAdd.TextLength
                rtbCurrent.SelectedRtf = rtbToAdd.SelectedRtf
                strWert = rtbCurrent.Rtf
                rtbCurrent.Dispose()
                rtbToAdd.Dispose()
                rtbCurrent = Nothing
                rtbToAdd = Nothing

                'when a string has been added, it forms a new "subpart"
                If strA <> "" Then objColTeilstrings.Add(strA)
            Else
                If strA <> "" Then
                    strWert += strA
                    'da ich annehme, dass der String erstellt ist
                    If objColTeilstrings.Count > 0 Then objColTeilstrings.Remove(objColTeilstrings.Count)
                    objColTeilstrings.Add(strWert)
                End If
            End If
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return strWert
    End Function

    ''' <summary>
    ''' The index is 1-based. Any index the collection rejects gives "".
    ''' </summary>
    Public Function GetTeilString(ByVal intI As Short) As String
        Try
            Return objColTeilstrings.Item(intI)
        Catch e As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The stored value is never converted; a plain value is only translated for the return.
    ''' </summary>
    Public Function GetRTFText() As String
        'This text will be interpreted as ascii text if the still contains a rtf text, otherwise, the ASCii->RTF translation is being done
        If IsRTFText() Then
            'using the microsoft-highlevel functions to convert the formated text to rtf
            Return strWert
        Else
            Dim rtbT As New RichTextBox

            rtbT.Text = strWert
            GetRTFText = rtbT.Rtf
            rtbT.Dispose()
            'Beim übersetzen geht auch die bisher definierte Ebene verloren!
        End If

    End Function

    Public Function GetASCIIText() As String
        'return string without modifying the internal value - but "translating" it to a ASCII text, if the internal value is RTF formated

        If IsRTFText() Then
            Dim rtbT As New RichTextBox
            rtbT.Rtf = strWert
            GetASCIIText = rtbT.Text
            rtbT.Dispose()

            rtbT = Nothing
        Else
            GetASCIIText = strWert
        End If
    End Function

    ''' <summary>
    ''' Nesting is counted when the delimiters differ: "a(b(c)d)e" with "(" and ")" gives "b(c)d".
    ''' Without a matching close the result is "".
    ''' </summary>
    Public Function CutBetweenChar(ByVal S As String, ByVal ChLinks As String, ByVal ChRechts As String) As String
        'gibt zwischen den Chars "ChLinks" und "ChRechts" den Inhalt zurueck
        Dim i, j, anzStart As Integer

        i = InStr(S, ChLinks)
        If i = 0 Then
            CutBetweenChar = ""
            Exit Function
        End If

        anzStart = 1
        Dim LenChLi As Integer = Len(ChLinks)
        Dim LenChRe As Integer = Len(ChRechts)
        For j = i + 1 To Len(S)
            If ChLinks = ChRechts Then
                If (Mid(S, j, LenChLi) = ChLinks) Then Exit For
            Else
                If (Mid(S, j, LenChLi) = ChLinks) Then
                    anzStart = anzStart + 1
                ElseIf Mid(S, j, LenChRe) = ChRechts Then
                    anzStart = anzStart - 1
                End If
                If (anzStart = 0) Then Exit For
            End If
        Next j

        ' When the delimiters are equal and no second one exists, j ends at Len(S) + 1 and
        ' everything after the opener is returned.
        If anzStart = 0 Or ChLinks = ChRechts Then
            CutBetweenChar = Mid(S, i + Len(ChLinks), j - i - Len(ChLinks))
        Else
            CutBetweenChar = ""
        End If

    End Function

    Public Function CutBeforeChar(ByVal S As String, ByVal ch As String, Optional ByVal StartFrom As String = "l") As String
        'Gibt den Teil vor Ch zurueck - wenn nicht vorhanden, dann den ganzen String.
        Dim Anf As Long
        Dim strN, strW As String

        ' With "r" the text after the last ch is returned: "a.b.c" with "." gives "c". If ch is
        ' missing, the whole string is returned.
        If StartFrom = "r" Then
            strW = ReverseString(S)
            strN = CutBeforeChar(strW, ReverseString(ch), "l")
            S = ReverseString(strW)
            CutBeforeChar = ReverseString(strN)
        Else
            Anf = InStr(S, ch)
            If Anf = 0 Then
                CutBeforeChar = S
                S = ""
            Else
                CutBeforeChar = Mid(S, 1, Anf - 1)
                S = Mid(S, Anf + Len(ch), Len(S))
            End If
        End If
    End Function

    Public Function ReverseString(ByVal st As String) As String
        Dim S1 As String = "", l As Long

        'Umkehren der Groesse nach, sodass in S1 der Text spiegelverkehrt steht
        For l = 1 To Len(st)
            S1 = Mid(st, CInt(l), 1) & S1
        Next

        Return S1
    End Function

    Public Function ReplaceStrings(ByVal strFind As String, ByVal strReplace As String, Optional ByVal StartPos As Integer = 1) As String
        'Replaces strings in lokal string

        ' Replace returns the text from StartPos on, so the part before it is put back in front.
        Value = Left(Value, StartPos - 1) & Replace(Value, strFind, strReplace, StartPos)

        Return Value
    End Function

    Public Function IsRTFText() As Boolean
        Dim intI As Short

        For intI = 1 To objColTeilstrings.Count
            ' One RTF part is enough to make the whole value count as RTF.
            If Left(objColTeilstrings(intI), 5) = "{\rtf" Then Return True
        Next

        Return Left(strWert, 5) = "{\rtf"
    End Function

    Public Function IsXMLText() As Boolean
        Dim intI As Integer

        For intI = 1 To objColTeilstrings.Count
            If UCase(Left(objColTeilstrings(intI), 5)) = "<?XML" Then Return True
        Next

        Return UCase(Left(strWert, 5)) = "<?XML"
    End Function
    ''' <summary>
    ''' This writes strWert directly, so the parts collection keeps its previous contents.
    ''' </summary>
    Public Sub LoadFile(ByVal strFileName As String)
        'set the strWert to the content of given file
        strWert = UtilStrings.FileToString(strFileName)
    End Sub

#Region " Konstruktoren"

    ''' <summary>
    ''' Only the text is copied. The source's parts collapse into a single part.
    ''' </summary>
    Public Sub New(ByVal strW As EZString)
        objColTeilstrings = New Collection
        Value = strW.ToString
    End Sub

    ''' <summary>
    ''' strWert stays Nothing. VB string comparisons treat that as "", but ToString returns Nothing.
    ''' </summary>
    Public Sub New()
        objColTeilstrings = New Collection
        strW = ""
    End Sub

    Public Sub New(ByVal strH As String)
        objColTeilstrings = New Collection
        strW = strH
        Value = strH
    End Sub
#End Region
End Class
