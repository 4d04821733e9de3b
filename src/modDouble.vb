Public Module modDouble
    '  Function GetXth_Number:
    '   --------------------
    ' Diese Funktion liefert die x-te Zahl  eines Strings  St, der sowohl aus
    ' Zahlen als auch aus Buchstaben bestehen darf.
    ' Rückgabe als Double
    '
    ' Eingabeparameter
    ' ----------------
    '   St       : Eingabestring
    ' xNumber    : Lfd. Nummer der zu liefernden Zahl, 1 = erste Zahl
    '
    ' Ausgabeparameter
    ' ----------------
    ' GetXth_Number : x-te Zahl, Rückgabe als Double. 0 wird -> Fehler geliefert
    Public Function GetXth_Number(ByVal St As String, ByVal xNumber As Integer) As Double
        ' Example: for "ab12,5cd34", xNumber 1 gives 12.5 and xNumber 2 gives 34.
        Dim NumStart As Integer, NumEnd As Integer, NumNum As Integer
        Dim NumStr As String

        GetXth_Number = 0
        NumStr = St
        NumEnd = 0
        For NumNum = 1 To xNumber
            NumStart = NumEnd + 1
            'Start der Zahlenfolge suchen
TestStart:
            ' Both searches run up to the last character, so "ab5" gives 5.
            If NumStart <= Len(NumStr) Then
                If Mid(NumStr, NumStart, 1) > "9" Then
                    NumStart = NumStart + 1
                    GoTo TestStart
                End If
                If Mid(NumStr, NumStart, 1) < "0" Then
                    NumStart = NumStart + 1
                    GoTo TestStart
                End If
            End If
            'Ende der Zahlenfolge suchen
            If NumStart <= Len(NumStr) Then
                NumEnd = NumStart
TestEnd:
                If NumEnd <= Len(NumStr) Then
                    If InStr("1234567890,.", Mid(NumStr, NumEnd, 1)) > 0 Then
                        NumEnd = NumEnd + 1
                        GoTo TestEnd
                    End If
                End If
            End If
        Next NumNum
        'Zahl in den Rückgabewert konvertieren
        If NumStart < NumEnd Then
            ' Val reads only a point as the decimal separator and stops at the non-digit that
            ' NumEnd points to. For example, "1.234,5" becomes "1.234.5" and gives 1.234.
            GetXth_Number = Val(Replace(Mid(NumStr, NumStart, NumEnd - NumStart + 1), ",", ".")) 'oder jemand bleibt bei , als Tausenderzeichen
        End If
    End Function




    '   Function MAXIMUM()
    '      gibt für zwei übergebene Werte den größeren zurück
    Public Function Maximum(ByVal W1 As Object, ByVal W2 As Object) As Object
        If W1 >= W2 Then
            Return W1
        Else
            Return W2
        End If
    End Function

    '   Function MINIMUM()
    '      gibt für zwei übergebene Werte den kleineren zurück
    Public Function Minimum(ByVal W1 As Object, ByVal W2 As Object) As Object
        If W1 <= W2 Then
            Return W1
        Else
            Return W2
        End If
    End Function

    '  Function SetNachkomma:
    '   ------------------
    ' diese Funktion dient einzig der Überlistung des blödsinnigen DEZIMAL Datentyps in Access.
    '  Wenn  Sie  mehrere  Double-Werte addieren, erhalten Sie einen Fehler bei der Ungenauig-
    '     keit  von  Double  in   Visual  Basic.  Darauf   kommt  es  Ihnen  aber  wahr-
    '    scheinlich gar nicht an, da Sie wohl die Ungenauigkeit von Double-Variablen
    '   beim Rechnen für praktischer halten ;-)
    Public Function SetNachkomma(ByVal d As Double, ByVal N As Integer) As Double
        Dim D1 As Double, C As Integer, Q As Double, H As Double
        Dim s As String, erg As String

        D1 = d
        ' This relies on a comma as the culture's decimal separator. For example, 1.234 with
        ' N=2 becomes 1.239, is cut to "1,23" and gives 1.23.
        If N > 0 Then
            If D1 < 0 Then
                D1 = D1 - 5 * 10 ^ (0 - (N + 1)) ' ins naechste 0 runden
            Else
                D1 = D1 + 5 * 10 ^ (0 - (N + 1))
            End If
            s = Format(D1, "0.0##############")
            erg = Left(s, InStr(s, ",") + N)
            D1 = erg
            SetNachkomma = D1
        Else
            D1 = d
            ' With N <= 0 this rounds to whole tens or hundreds. For example, 1234 with N=-2
            ' gives 1200. C is an Integer, so a result outside Integer range throws an
            ' OverflowException.
            H = 10 ^ N
            Q = 0.5
            If D1 < 0 Then
                C = Int(D1 * H - Q) / H
            Else
                C = Int(D1 * H + Q) / H
            End If
            SetNachkomma = C
        End If

    End Function


End Module
