' Part of the SQL Server stand-in: runs T-SQL on a SQLite file. It translates only what the library
' and its schema send: TOP, UPDATE t SET t.c=... FROM t INNER JOIN ..., GetDate(), ISNULL, CONCAT,
' INSERT without INTO, TRUNCATE TABLE, EXECUTE name args, CREATE PROCEDURE (kept in a table and run
' with its parameters), SCOPE_IDENTITY() and the SQL Server column types of CREATE TABLE. Names and
' text compare without regard to case, as with SQL Server's default collation.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' Opens the SQLite file and creates the procedure table only when the file did not exist before.
''' On such a new file it runs each setup script batch by batch and fails on the first error.
''' Ausfuehren holds one lock for a whole batch, splits it into statements and turns each into an
''' Ergebnis, stopping at the first failure. EXEC looks up the stored body and runs it again through
''' Ausfuehren, with the arguments bound by position. The FmtOnly and Browse flags of the calling
''' Sitzung decide whether rows are kept and whether key columns are marked.
''' </summary>
Public Class Datenbank
    Private ReadOnly Con As SqliteConnection
    Private ReadOnly Sperre As New Object

    Public Sub New(ByVal Datei As String, ByVal Skripte() As String)
        SqliteFunction.RegisterFunction(GetType(FnGetDate))
        SqliteFunction.RegisterFunction(GetType(FnConcat))
        Dim Neu = Not File.Exists(Datei)
        Con = New SqliteConnection("Data Source=" & Datei)
        Con.Open()
        If Not Neu Then Return
        Roh("CREATE TABLE __Prozeduren (Name TEXT COLLATE NOCASE PRIMARY KEY, Parameter TEXT, Rumpf TEXT)")
        For Each Skript In Skripte
            For Each Batch In Regex.Split(File.ReadAllText(Skript), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                For Each E In Ausfuehren(Batch, Nothing, Nothing)
                    If E.Fehler IsNot Nothing Then Throw New InvalidDataException(Skript & ": " & E.Fehler)
                Next
            Next
        Next
    End Sub

    Private Sub Roh(ByVal Sql As String)
        Using Cmd As New SqliteCommand(Sql, Con)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs a batch; a statement that fails ends it with an error result.</summary>
    Public Function Ausfuehren(ByVal Batch As String, ByVal P As Dictionary(Of String, Object), ByVal S As Sitzung) As List(Of Ergebnis)
        Dim Liste As New List(Of Ergebnis)
        SyncLock Sperre
            Dim Anweisungen As List(Of String)
            If Regex.IsMatch(Batch, "^\s*CREATE\s+PROC", RegexOptions.IgnoreCase) Then
                Anweisungen = New List(Of String) From {Batch}
            Else
                Anweisungen = Zerlegen(Batch)
            End If
            For Each A In Anweisungen
                Try
                    Dim E = Anweisung(A.Trim(), P, S, Liste)
                    If E IsNot Nothing Then Liste.Add(E)
                Catch ex As Exception
                    Console.Error.WriteLine("Error: " & ex.Message & " in: " & A)
                    Liste.Add(New Ergebnis With {.Fehler = ex.Message})
                    ' Any error here drops the rest of the batch, unlike SQL Server, where many
                    ' errors end only the failing statement.
                    Exit For
                End Try
            Next
        End SyncLock
        Return Liste
    End Function

    ''' <summary>Splits at semicolons outside quotes and brackets.</summary>
    Private Shared Function Zerlegen(ByVal Batch As String) As List(Of String)
        Dim Liste As New List(Of String)
        Dim Start = 0, InText = False, InName = False
        For i = 0 To Batch.Length - 1
            Dim c = Batch(i)
            If c = "'"c AndAlso Not InName Then
                InText = Not InText
            ElseIf c = "["c AndAlso Not InText Then
                InName = True
            ElseIf c = "]"c AndAlso Not InText Then
                InName = False
            ElseIf c = ";"c AndAlso Not InText AndAlso Not InName Then
                Liste.Add(Batch.Substring(Start, i - Start)) : Start = i + 1
            End If
        Next
        Liste.Add(Batch.Substring(Start))
        ' SqlClient appends "SET FMTONLY OFF" to a key-information query without a semicolon.
        Return Liste.SelectMany(Function(x) Regex.Split(x, "\s+(?=SET\s+(?:FMTONLY|NO_BROWSETABLE)\s+O)", RegexOptions.IgnoreCase)).Where(Function(x) x.Trim() <> "").ToList()
    End Function

    Private Function Anweisung(ByVal A As String, ByVal P As Dictionary(Of String, Object), ByVal S As Sitzung, ByVal Liste As List(Of Ergebnis)) As Ergebnis
        Dim M As Match
        M = Regex.Match(A, "^SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)", RegexOptions.IgnoreCase)
        If M.Success Then
            If S IsNot Nothing AndAlso M.Groups(1).Value.ToUpper() = "FMTONLY" Then S.FmtOnly = (M.Groups(2).Value.ToUpper() = "ON")
            If S IsNot Nothing AndAlso M.Groups(1).Value.ToUpper() = "NO_BROWSETABLE" Then S.Browse = (M.Groups(2).Value.ToUpper() = "ON")
            Return New Ergebnis
        End If
        ' Every other SET option is accepted and ignored, where SQL Server would apply it.
        If Regex.IsMatch(A, "^SET\s", RegexOptions.IgnoreCase) Then Return New Ergebnis
        M = Regex.Match(A, "^CREATE\s+PROC(?:EDURE)?\s+(\[[^\]]+\]|[\w.]+)\s*(.*?)\s+AS\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If M.Success Then
            Using Cmd As New SqliteCommand("INSERT OR REPLACE INTO __Prozeduren (Name, Parameter, Rumpf) VALUES (@n, @p, @r)", Con)
                Cmd.Parameters.AddWithValue("@n", M.Groups(1).Value.Trim("["c, "]"c))
                Cmd.Parameters.AddWithValue("@p", M.Groups(2).Value)
                Cmd.Parameters.AddWithValue("@r", M.Groups(3).Value)
                Cmd.ExecuteNonQuery()
            End Using
            Return New Ergebnis
        End If
        M = Regex.Match(A, "^EXEC(?:UTE)?\s+(\[[^\]]+\]|[\w.]+)\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If M.Success Then
            Dim Werte As New List(Of KeyValuePair(Of String, Object))
            For Each Arg In Regex.Matches(M.Groups(2).Value, "'(?:[^']|'')*'|[^,\s]+").Cast(Of Match)()
                Dim T = Arg.Value
                Dim W As Object = If(T.StartsWith("'"), T.Substring(1, T.Length - 2).Replace("''", "'"), If(T.StartsWith("@") AndAlso P IsNot Nothing, P(T), T))
                Werte.Add(New KeyValuePair(Of String, Object)("", W))
            Next
            If S IsNot Nothing AndAlso S.FmtOnly Then Return New Ergebnis
            Liste.AddRange(ProzedurAusfuehren(M.Groups(1).Value.Trim("["c, "]"c), Werte, S))
            Return Nothing
        End If
        Dim Sql = Uebersetzen(A)
        Dim IstAbfrage = Regex.IsMatch(A, "^\(?\s*SELECT\b", RegexOptions.IgnoreCase)
        If S IsNot Nothing AndAlso S.FmtOnly AndAlso Not IstAbfrage Then Return New Ergebnis
        Using Cmd As New SqliteCommand(Sql, Con)
            If P IsNot Nothing Then
                For Each Par In P
                    If Regex.IsMatch(Sql, Regex.Escape(Par.Key) & "\b", RegexOptions.IgnoreCase) Then Cmd.Parameters.AddWithValue(Par.Key, SqliteWert(Par.Value))
                Next
            End If
            If Not IstAbfrage Then
                Dim n = Cmd.ExecuteNonQuery()
                Return New Ergebnis With {.Anzahl = n, .Befehl = If(A.ToUpper().StartsWith("INSERT"), &HC3, If(A.ToUpper().StartsWith("DELETE"), &HC4, &HC5))}
            End If
            Return Abfrage(Cmd, A, S)
        End Using
    End Function

    Private Function Abfrage(ByVal Cmd As SqliteCommand, ByVal Original As String, ByVal S As Sitzung) As Ergebnis
        Dim E As New Ergebnis With {.Spalten = New List(Of Spalte)}
        Dim Deklariert As New List(Of String)
        Using R = Cmd.ExecuteReader()
            For i = 0 To R.FieldCount - 1
                E.Spalten.Add(New Spalte With {.Name = R.GetName(i)})
                Deklariert.Add(R.GetDataTypeName(i))
            Next
            While R.Read()
                Dim Z(R.FieldCount - 1) As Object
                For i = 0 To R.FieldCount - 1 : Z(i) = R.GetValue(i) : Next
                If S Is Nothing OrElse Not S.FmtOnly Then E.Zeilen.Add(Z)
            End While
        End Using
        For i = 0 To E.Spalten.Count - 1
            E.Spalten(i).Typ = Typ(Deklariert(i), E.Zeilen.Select(Function(z) z(i)).FirstOrDefault(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull))
        Next
        ' Key information for browse mode: the one table after FROM and its primary key.
        Dim M = Regex.Match(Original, "\bFROM\s+(\[[^\]]+\]|[\w]+)", RegexOptions.IgnoreCase)
        If M.Success AndAlso S IsNot Nothing AndAlso S.Browse Then
            E.Tabelle = M.Groups(1).Value.Trim("["c, "]"c)
            Using Info As New SqliteCommand("PRAGMA table_info([" & E.Tabelle & "])", Con)
                Using R = Info.ExecuteReader()
                    While R.Read()
                        Dim Name = CStr(R("name"))
                        For Each Sp In E.Spalten.Where(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
                            Sp.IstSchluessel = CLng(R("pk")) > 0
                            Sp.IstIdentitaet = Sp.IstSchluessel AndAlso CStr(R("type")).ToUpper() = "INTEGER"
                        Next
                    End While
                End Using
            End Using
        End If
        Return E
    End Function

    ''' <summary>The SQL Server type of a result column, from its declared type or its values.</summary>
    Private Shared Function Typ(ByVal Deklariert As String, ByVal Beispiel As Object) As String
        Dim D = If(Deklariert, "").ToLower().Replace("mssql_", "")
        Select Case D
            Case "int", "integer" : Return "int"
            Case "bigint", "smallint", "tinyint", "bit", "float", "datetime" : Return D
            ' These types come back as float, so results lose the exact type and scale SQL Server
            ' would report for them.
            Case "real", "money", "decimal", "numeric" : Return "float"
            Case "date", "smalldatetime" : Return "datetime"
        End Select
        If D <> "" Then Return "nvarchar"
        If TypeOf Beispiel Is Long Then Return If(CLng(Beispiel) > Integer.MaxValue OrElse CLng(Beispiel) < Integer.MinValue, "bigint", "int")
        If TypeOf Beispiel Is Integer Then Return "int"
        If TypeOf Beispiel Is Double Then Return "float"
        Return "nvarchar"
    End Function

    Private Shared Function SqliteWert(ByVal V As Object) As Object
        If TypeOf V Is Boolean Then Return If(CBool(V), 1, 0)
        Return V
    End Function

    Public Function ProzedurAusfuehren(ByVal Name As String, ByVal Werte As List(Of KeyValuePair(Of String, Object)), ByVal S As Sitzung) As List(Of Ergebnis)
        Dim Parameter As String = Nothing, Rumpf As String = Nothing
        SyncLock Sperre
            Using Cmd As New SqliteCommand("SELECT Parameter, Rumpf FROM __Prozeduren WHERE Name = @n", Con)
                Cmd.Parameters.AddWithValue("@n", Name)
                Using R = Cmd.ExecuteReader()
                    If R.Read() Then Parameter = CStr(R(0)) : Rumpf = CStr(R(1))
                End Using
            End Using
        End SyncLock
        If Rumpf Is Nothing Then Return New List(Of Ergebnis) From {New Ergebnis With {.Fehler = "Could not find stored procedure '" & Name & "'."}}
        Dim Namen = Regex.Matches(Parameter, "@\w+").Cast(Of Match)().Select(Function(m) m.Value).ToList()
        Dim P As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To Werte.Count - 1
            ' Default values declared with the parameters are never applied, unlike SQL Server.
            P(If(Werte(i).Key <> "", Werte(i).Key, Namen(i))) = Werte(i).Value
        Next
        Return Ausfuehren(Rumpf, P, S)
    End Function

    ''' <summary>T-SQL to SQLite, for the forms this code sends.</summary>
    Public Shared Function Uebersetzen(ByVal A As String) As String
        Dim O = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        A = Regex.Replace(A, "\bISNULL\s*\(", "IFNULL(", O)
        A = Regex.Replace(A, "\bSCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()", O)
        A = Regex.Replace(A, "^INSERT\s+(?!INTO\b)", "INSERT INTO ", O)
        A = Regex.Replace(A, "^TRUNCATE\s+TABLE\s+", "DELETE FROM ", O)
        Dim M = Regex.Match(A, "^SELECT\s+TOP\s+(\d+)\s+(.*)$", O)
        If M.Success Then A = "SELECT " & M.Groups(2).Value & " LIMIT " & M.Groups(1).Value
        M = Regex.Match(A, "^UPDATE\s+(\S+)\s+SET\s+(.*?)\s+FROM\s+(\S+)\s+INNER\s+JOIN\s+(\S+)\s+ON\s+(.*?)(?:\s+WHERE\s+(.*))?$", O)
        If M.Success Then
            Dim Setzen = Regex.Replace(M.Groups(2).Value, "(^|,)\s*[\w\[\] ]+\.([\w\[\]]+)\s*=", "$1$2=")
            A = "UPDATE " & M.Groups(1).Value & " SET " & Setzen & " FROM " & M.Groups(4).Value & " WHERE (" & M.Groups(5).Value & ")" &
                If(M.Groups(6).Success, " AND (" & M.Groups(6).Value & ")", "")
        End If
        If Regex.IsMatch(A, "^CREATE\s+TABLE", O) Then
            A = Regex.Replace(A, "\bint\s+IDENTITY\s*\(\s*1\s*,\s*1\s*\)\s+(NOT\s+NULL\s+)?PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", O)
            A = Regex.Replace(A, "(?m)^(\s*(?:\[[^\]]+\]|[\wäöüÄÖÜß]+)\s+)(bigint|smallint|tinyint|int|bit|float|real|money|decimal|numeric|smalldatetime|datetime|date|nvarchar|varchar|nchar|char|ntext|text)\b(\s*\([^)]*\))?",
                              Function(x) x.Groups(1).Value & "mssql_" & x.Groups(2).Value.ToLower() & If(x.Groups(2).Value.ToLower().Contains("char") OrElse x.Groups(2).Value.ToLower().Contains("text"), " COLLATE NOCASE", ""), RegexOptions.IgnoreCase)
        End If
        Return A
    End Function
End Class

<SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
Public Class FnGetDate
    Inherits SqliteFunction
    ''' <summary>
    ''' Returns the days since 1900-01-01 as a double, not a datetime value as SQL Server's GETDATE
    ''' does; Wert in the server turns such numbers back into dates.
    ''' </summary>
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return (Date.Now - New Date(1900, 1, 1)).TotalDays
    End Function
End Class

<SqliteFunction(Name:="CONCAT", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class FnConcat
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return String.Concat(args.Select(Function(a) If(TypeOf a Is Double, CDbl(a).ToString(CultureInfo.InvariantCulture), Convert.ToString(a, CultureInfo.InvariantCulture))))
    End Function
End Class
