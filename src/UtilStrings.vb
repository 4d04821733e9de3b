''' <summary>
''' Provides shared string helpers: making names safe for the file system, reading a whole file into
''' a string, splitting text into words at separator characters, taking the part after a semicolon,
''' writing an object to XML and probing whether a column exists. GetNextWord relies on Satzzeichen
''' to decide where words start and end. DoesFieldExist queries through the shared
''' objActiveConnection, which the search procedures set.
''' </summary>
Module UtilStrings

    ''' <summary>
    ''' Characters are matched by position with the replacement string. The doubled quote counts as
    ''' one character, so nine characters map to underscores.
    ''' </summary>
    Private Const ForbiddenDirChars As String = "\/:*?""<>|"
    Private Const ReplaceForbiddenDirChars As String = "__________"

    Public Function MakeValidFileName(ByVal strFilename As String) As String
        MakeValidFileName = MakeValidDirName(strFilename)
    End Function

    ''' <summary>
    ''' File names and directory names are cleaned by the same rules, for example "a/b:c" becomes
    ''' "a_b_c".
    ''' </summary>
    Public Function MakeValidDirName(ByVal strDir As String) As String

        Dim strTemp As String
        Dim intChar As Integer

        strTemp = strDir

        For intChar = 1 To Len(ForbiddenDirChars)
            strTemp = Replace(strTemp, _
                                Mid$(ForbiddenDirChars, intChar, 1), _
                                     Mid$(ReplaceForbiddenDirChars, intChar, 1))
        Next

        MakeValidDirName = strTemp
    End Function

    Public Function FileToString(ByVal strFileName As String) As String
        Try
            Dim objFileStream As New System.IO.FileStream(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim objStreamReader As New System.IO.StreamReader(objFileStream)
            Dim strText As String

            strText = objStreamReader.ReadToEnd

            objStreamReader.Close()
            objFileStream.Close()

            Return strText

        Catch ex As Exception
            ' Any failure, such as a missing file, returns the same result as an empty file.
            Return ""
        End Try
    End Function

    Public Function StringLeer(ByVal st As String) As Boolean
        ' Trim removes only spaces, so a string of spaces counts as empty while one containing a
        ' tab does not.
        Return (Trim(st) = "")
    End Function

    Public Function GetNextWord(ByVal AZeile As String) As String
        Dim AStart As Integer
        Dim AText As String
        Dim NextW As Integer


        AText = Trim(AZeile)
        If Len(AText) > 0 Then
            AStart = 1
            NextW = 1

            ' Leading separators are skipped, but this scan stops at the last character. The
            ' second loop then runs to the next separator or past the end. For example, " ,Haus
            ' Baum" trims to ",Haus Baum", AStart becomes 2, NextW stops at 6, and the result is
            ' "Haus".
            While Satzzeichen(Mid(AText, AStart, 1)) And AStart < Len(AText)
                AStart = AStart + 1
            End While
            NextW = AStart
            ' VB And does not short-circuit, so Mid is also evaluated one position past the end.
            ' There it returns an empty string, which Satzzeichen reports as not a separator, and
            ' the length check then ends the loop.
            While Not Satzzeichen(Mid(AText, NextW, 1)) And NextW <= Len(AText)
                NextW = NextW + 1
            End While
            GetNextWord = Mid(AText, AStart, NextW - AStart)
        Else
            GetNextWord = ""
        End If

    End Function

    Public Function Satzzeichen(ByVal ch As String) As Boolean
        Dim Ascii As Integer

        Satzzeichen = False
        On Error GoTo L0
        ' Asc raises an error on an empty string, which jumps to L0 and returns False.
        Ascii = Asc(ch)
        If Not Satzzeichen Then
            ' Every code counts as a separator except digits (48-57) and letters (65-90, 97-122).
            ' The German umlauts and ß are then exempted, so they count as word characters.
            Satzzeichen = Ascii < 48 Or ((Ascii >= 58) And (Ascii <= 64)) Or ((Ascii >= 91) And (Ascii <= 96)) _
                Or Ascii >= 123
            Satzzeichen = Satzzeichen And InStr("äöüÄÖÜß", ch) = 0
        End If
        On Error GoTo 0
        Exit Function

L0:
        Satzzeichen = False
        On Error GoTo 0
        Exit Function

    End Function

    Public Function getPropertyName(ByVal str As String) As String

        Dim strTemp As String = ""
        Dim i As Integer

        ' A Nothing argument throws here, because Equals is called on it.
        If (str.Equals(String.Empty)) Then
            Return strTemp
        End If

        strTemp = str

        ' Each semicolon followed by text replaces the result with the rest of the string minus
        ' its semicolons, so the last such segment wins. "a;b;c" gives "c", "a;b;" gives "b", and
        ' text without semicolons is returned unchanged.
        For i = 1 To Len(str)
            If (Mid$(str, i, 1).ToString().Equals(";")) Then
                If (Mid$(str, (i + 1)) <> String.Empty) Then
                    strTemp = Replace(Mid$(str, (i + 1)), ";", "")
                End If
            End If

        Next

        Return strTemp

    End Function

    Public Sub XMLSerialize(ByVal Obj As Object, ByVal aType As Type, ByVal FileName As String)
        Dim aSerializer As New System.Xml.Serialization.XmlSerializer(aType)

        ' FileMode.Create overwrites an existing file. The Finally closes the stream even if
        ' Serialize throws, and the exception still reaches the caller.
        Dim aStream As New System.IO.FileStream(FileName, System.IO.FileMode.Create)

        Try
            aSerializer.Serialize(aStream, Obj)
        Finally
            aStream.Close()
        End Try

    End Sub

    Public Function DoesFieldExist(ByVal tblName As String, ByVal fldName As String) As Boolean
        Try
            Dim rsTest As DataSet

            ' Returns True when OpenRecordset returns a DataSet with at least one table,
            ' regardless of row count. A query that throws or returns Nothing gives False, and the
            ' GoTo skips the final False assignment.
            rsTest = OpenRecordset("SELECT TOP 1 " & fldName & " FROM " & tblName, objActiveConnection)

            If rsTest Is Nothing Then
                DoesFieldExist = False
                GoTo ExitHere
            End If

            If rsTest.Tables.Count > 0 Then
                DoesFieldExist = True
                GoTo ExitHere
            End If

            DoesFieldExist = False

        Catch ex As Exception
            DoesFieldExist = False
        End Try

ExitHere:

    End Function

End Module
