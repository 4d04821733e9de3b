' Stand-in for Microsoft SQL Server: a small TDS 7.4 server on 127.0.0.1 for the library's
' System.Data.SqlClient. PRELOGIN (no encryption), LOGIN7, SQL batches, RPC of sp_executesql and of
' stored procedures, result sets, errors and the browse-mode key information that SqlCommandBuilder
' asks for. The data lives in a SQLite file (Datenbank.vb translates the T-SQL).
' Start: mono SqlServer.exe <port> <database file> [script.sql ...]; the scripts run once, on a new file.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Main opens the one Datenbank and listens on the loopback port. Each accepted connection gets its
''' own Sitzung on a background thread, and all sessions share the database, whose lock serializes
''' their batches. Laufen reads a whole message from its packets and dispatches on the packet type.
''' It builds the reply tokens in a TokenSchreiber and sends them in pieces no larger than the
''' packet size agreed at login. FmtOnly and Browse are per-session state that SET statements
''' switch.
''' </summary>
Module Program
    Function Main(ByVal args() As String) As Integer
        Dim Db As New Datenbank(args(1), args.Skip(2).ToArray())
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        Listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim S As New Sitzung(Listener.AcceptTcpClient(), Db)
            Dim T As New Thread(AddressOf S.Laufen) With {.IsBackground = True}
            T.Start()
        Loop
    End Function
End Module

''' <summary>One result of a statement: a result set (Spalten) or a row count.</summary>
Public Class Ergebnis
    Public Spalten As List(Of Spalte)
    Public Zeilen As New List(Of Object())
    Public Anzahl As Long = -1
    Public Befehl As UShort
    Public Tabelle As String
    Public Fehler As String
End Class

Public Class Spalte
    Public Name As String
    Public Typ As String
    Public IstSchluessel As Boolean
    Public IstIdentitaet As Boolean
End Class

''' <summary>Little-endian token writer.</summary>
Public Class TokenSchreiber
    Public ReadOnly M As New MemoryStream
    Private ReadOnly W As New BinaryWriter(M)
    Public Sub B(ByVal v As Integer)
        W.Write(CByte(v))
    End Sub
    Public Sub U16(ByVal v As Integer)
        W.Write(CUShort(v))
    End Sub
    Public Sub I32(ByVal v As Integer)
        W.Write(v)
    End Sub
    Public Sub I64(ByVal v As Long)
        W.Write(v)
    End Sub
    Public Sub F64(ByVal v As Double)
        W.Write(v)
    End Sub
    Public Sub Roh(ByVal v() As Byte)
        W.Write(v)
    End Sub
    Public Sub BText(ByVal s As String)
        B(s.Length) : Roh(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsText(ByVal s As String)
        U16(s.Length) : Roh(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>Writes a token with a two-byte length in front of what Inhalt writes.</summary>
    Public Sub MitLaenge(ByVal Token As Integer, ByVal Inhalt As Action(Of TokenSchreiber))
        Dim T As New TokenSchreiber
        Inhalt(T)
        B(Token) : U16(CInt(T.M.Length)) : Roh(T.M.ToArray())
    End Sub
End Class

Public Class Sitzung
    Private ReadOnly Client As TcpClient
    Private ReadOnly Strom As NetworkStream
    Private ReadOnly Db As Datenbank
    Private PaketGroesse As Integer = 4096
    Public FmtOnly As Boolean
    Public Browse As Boolean
    Private Shared ReadOnly Kollation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(ByVal C As TcpClient, ByVal D As Datenbank)
        Client = C : Strom = C.GetStream() : Db = D
    End Sub

    Public Sub Laufen()
        Try
            Do
                Dim Typ As Byte
                Dim Daten = NachrichtLesen(Typ)
                If Daten Is Nothing Then Exit Do
                Dim T As New TokenSchreiber
                Select Case Typ
                    Case &H12 : Prelogin(T)
                    Case &H10 : Anmelden(Daten, T)
                    Case &H1
                        Dim Kopf = BitConverter.ToInt32(Daten, 0)
                        Schreiben(Db.Ausfuehren(Encoding.Unicode.GetString(Daten, Kopf, Daten.Length - Kopf), Nothing, Me), T, False)
                    Case &H3 : Rpc(Daten, T)
                    ' An attention gets a DONE with the attention bit at once. Batches run to the
                    ' end before the next message is read, so nothing is ever cancelled, unlike
                    ' SQL Server.
                    Case &H6 : Done(T, &HFD, &H20, 0, 0)
                    Case Else : Done(T, &HFD, 0, 0, 0)
                End Select
                Senden(T.M.ToArray())
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            Client.Close()
        End Try
    End Sub

    Private Function NachrichtLesen(ByRef Typ As Byte) As Byte()
        Dim Inhalt As New MemoryStream
        Do
            Dim Kopf = Lesen(8)
            If Kopf Is Nothing Then Return Nothing
            Typ = Kopf(0)
            Dim Laenge = Kopf(2) * 256 + Kopf(3)
            Dim Teil = Lesen(Laenge - 8)
            If Teil Is Nothing Then Return Nothing
            Inhalt.Write(Teil, 0, Teil.Length)
            If (Kopf(1) And 1) = 1 Then Return Inhalt.ToArray()
        Loop
    End Function

    Private Function Lesen(ByVal n As Integer) As Byte()
        Dim Puffer(n - 1) As Byte
        Dim Gelesen = 0
        While Gelesen < n
            Dim k = Strom.Read(Puffer, Gelesen, n - Gelesen)
            If k <= 0 Then Return Nothing
            Gelesen += k
        End While
        Return Puffer
    End Function

    ''' <summary>Sends a reply as tabular-result packets no larger than the negotiated size.</summary>
    Private Sub Senden(ByVal Daten() As Byte)
        Dim Pos = 0, Nr = 1
        Do
            Dim Teil = Math.Min(PaketGroesse - 8, Daten.Length - Pos)
            Dim Ende = (Pos + Teil >= Daten.Length)
            Dim Kopf() As Byte = {4, If(Ende, 1, 0), CByte((Teil + 8) >> 8), CByte((Teil + 8) And 255), 0, 0, CByte(Nr And 255), 0}
            Strom.Write(Kopf, 0, 8)
            Strom.Write(Daten, Pos, Teil)
            Pos += Teil : Nr += 1
            If Ende Then Exit Do
        Loop
    End Sub

    Private Sub Prelogin(ByVal T As TokenSchreiber)
        ' VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS
        Dim Werte()() As Byte = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim Versatz = Werte.Length * 5 + 1
        For i = 0 To Werte.Length - 1
            T.B(i) : T.B(Versatz >> 8) : T.B(Versatz And 255) : T.B(0) : T.B(Werte(i).Length)
            Versatz += Werte(i).Length
        Next
        T.B(&HFF)
        For Each W In Werte : T.Roh(W) : Next
    End Sub

    Private Sub Anmelden(ByVal D() As Byte, ByVal T As TokenSchreiber)
        ' Login name and password are never read, so every LOGIN7 succeeds, unlike SQL Server,
        ' which checks them.
        Dim Gewuenscht = BitConverter.ToInt32(D, 8)
        Dim DbName = Encoding.Unicode.GetString(D, BitConverter.ToUInt16(D, 68), BitConverter.ToUInt16(D, 70) * 2)
        T.MitLaenge(&HE3, Sub(x)
                              x.B(1) : x.BText(DbName) : x.BText("master")
                          End Sub)
        T.MitLaenge(&HE3, Sub(x)
                              x.B(7) : x.B(5) : x.Roh(Kollation) : x.B(0)
                          End Sub)
        T.MitLaenge(&HE3, Sub(x)
                              x.B(4) : x.BText(CStr(Gewuenscht)) : x.BText(CStr(PaketGroesse))
                          End Sub)
        T.MitLaenge(&HAD, Sub(x)
                              x.B(1) : x.Roh(New Byte() {&H74, 0, 0, 4}) : x.BText("SQL Server Stand-in") : x.Roh(New Byte() {11, 0, 0, 0})
                          End Sub)
        Done(T, &HFD, 0, 0, 0)
        If Gewuenscht >= 512 Then PaketGroesse = Gewuenscht
    End Sub

    Private Sub Rpc(ByVal D() As Byte, ByVal T As TokenSchreiber)
        Dim R As New BinaryReader(New MemoryStream(D))
        R.ReadBytes(R.ReadInt32() - 4)
        Dim Laenge = R.ReadUInt16()
        Dim Name As String = If(Laenge = &HFFFF, "#" & R.ReadUInt16(), Encoding.Unicode.GetString(R.ReadBytes(Laenge * 2)))
        R.ReadUInt16()
        Dim Werte As New List(Of KeyValuePair(Of String, Object))
        While R.BaseStream.Position < R.BaseStream.Length
            Dim PName = Encoding.Unicode.GetString(R.ReadBytes(R.ReadByte() * 2))
            R.ReadByte()
            Werte.Add(New KeyValuePair(Of String, Object)(PName, ParameterLesen(R)))
        End While
        Dim Ergebnisse As List(Of Ergebnis)
        If Name = "#10" OrElse Name.ToLower() = "sp_executesql" Then
            Dim P As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each W In Werte.Skip(2) : P(W.Key) = W.Value : Next
            Ergebnisse = Db.Ausfuehren(CStr(Werte(0).Value), P, Me)
        Else
            Ergebnisse = Db.ProzedurAusfuehren(Name, Werte, Me)
        End If
        Schreiben(Ergebnisse, T, True)
        ' The return status is always 0 and no output parameters are sent back, whatever the
        ' procedure does. SQL Server would return the procedure's RETURN value and OUTPUT
        ' parameters.
        T.B(&H79) : T.I32(0)
        Done(T, &HFE, 0, 0, 0)
    End Sub

    ''' <summary>Reads TYPE_INFO and the value of one RPC parameter.</summary>
    Private Function ParameterLesen(ByVal R As BinaryReader) As Object
        Dim Typ = R.ReadByte()
        Select Case Typ
            Case &H30 : Return CLng(R.ReadByte())
            Case &H32 : Return R.ReadByte() <> 0
            Case &H34 : Return CLng(R.ReadInt16())
            Case &H38 : Return CLng(R.ReadInt32())
            Case &H7F : Return R.ReadInt64()
            Case &H3E : Return R.ReadDouble()
            Case &H3B : Return CDbl(R.ReadSingle())
            Case &H3D : Return Datum(R.ReadInt32(), R.ReadUInt32())
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24
                R.ReadByte()
                Dim n = R.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim B = R.ReadBytes(n)
                Select Case Typ
                    Case &H26 : Return If(n = 1, CLng(B(0)), If(n = 2, CLng(BitConverter.ToInt16(B, 0)), If(n = 4, CLng(BitConverter.ToInt32(B, 0)), BitConverter.ToInt64(B, 0))))
                    Case &H68 : Return B(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(B, 0)), BitConverter.ToDouble(B, 0))
                    Case &H6F : Return If(n = 4, Datum(BitConverter.ToUInt16(B, 0), BitConverter.ToUInt16(B, 2) * 18000UI), Datum(BitConverter.ToInt32(B, 0), BitConverter.ToUInt32(B, 4)))
                    Case &H6E : Return If(n = 4, BitConverter.ToInt32(B, 0) / 10000.0, ((CLng(BitConverter.ToInt32(B, 0)) << 32) Or BitConverter.ToUInt32(B, 4)) / 10000.0)
                    Case Else : Return New Guid(B).ToString()
                End Select
            Case &H6A, &H6C
                R.ReadByte() : R.ReadByte()
                Dim Stellen = R.ReadByte()
                Dim n = R.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim Positiv = R.ReadByte() = 1
                Dim B = R.ReadBytes(n - 1)
                Dim Wert As Double = 0
                For i = B.Length - 1 To 0 Step -1 : Wert = Wert * 256 + B(i) : Next
                Wert /= Math.Pow(10, Stellen)
                Return If(Positiv, Wert, -Wert)
            ' Date and datetime2 keep only the day, and time and datetimeoffset arrive as null,
            ' unlike SQL Server, which keeps them.
            Case &H28, &H29, &H2A, &H2B
                If Typ <> &H28 Then R.ReadByte()
                Dim n = R.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim B = R.ReadBytes(n)
                If Typ = &H28 OrElse Typ = &H2A Then
                    Dim Tage = B(n - 3) + B(n - 2) * 256 + B(n - 1) * 65536
                    Return (New Date(1, 1, 1).AddDays(Tage) - New Date(1900, 1, 1)).TotalDays
                End If
                Return DBNull.Value
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim MaxLaenge = R.ReadUInt16()
                If Typ = &HE7 OrElse Typ = &HEF OrElse Typ = &HA7 OrElse Typ = &HAF Then R.ReadBytes(5)
                Dim B() As Byte
                If MaxLaenge = &HFFFF Then
                    Dim Gesamt = R.ReadUInt64()
                    If Gesamt = &HFFFFFFFFFFFFFFFFUL Then Return DBNull.Value
                    Dim Teile As New MemoryStream
                    Do
                        Dim k = R.ReadInt32()
                        If k = 0 Then Exit Do
                        Teile.Write(R.ReadBytes(k), 0, k)
                    Loop
                    B = Teile.ToArray()
                Else
                    Dim n = R.ReadUInt16()
                    If n = &HFFFF Then Return DBNull.Value
                    B = R.ReadBytes(n)
                End If
                If Typ = &HE7 OrElse Typ = &HEF Then Return Encoding.Unicode.GetString(B)
                If Typ = &HA7 OrElse Typ = &HAF Then Return Encoding.GetEncoding(1252).GetString(B)
                Return B
            Case &H23, &H63, &H22
                R.ReadInt32()
                If Typ <> &H22 Then R.ReadBytes(5)
                Dim n = R.ReadInt32()
                If n = -1 Then Return DBNull.Value
                Dim B = R.ReadBytes(n)
                Return If(Typ = &H63, Encoding.Unicode.GetString(B), If(Typ = &H23, Encoding.GetEncoding(1252).GetString(B), CObj(B)))
            Case Else
                Throw New NotSupportedException("TDS type " & Typ)
        End Select
    End Function

    ''' <summary>A datetime is kept as SQL Server counts it: days since 1900-01-01.</summary>
    Private Shared Function Datum(ByVal Tage As Integer, ByVal Ticks As UInteger) As Double
        Return Tage + Ticks / 25920000.0
    End Function

    Private Shared Sub Done(ByVal T As TokenSchreiber, ByVal Token As Integer, ByVal Status As Integer, ByVal Befehl As Integer, ByVal Anzahl As Long)
        T.B(Token) : T.U16(Status) : T.U16(Befehl) : T.I64(Anzahl)
    End Sub

    ''' <summary>Result sets, counts and errors as tokens; inside a procedure DONEINPROC.</summary>
    Private Sub Schreiben(ByVal Ergebnisse As List(Of Ergebnis), ByVal T As TokenSchreiber, ByVal InProzedur As Boolean)
        Dim DoneToken = If(InProzedur, &HFF, &HFD)
        If Ergebnisse.Count = 0 Then
            If Not InProzedur Then Done(T, &HFD, 0, 0, 0)
            Return
        End If
        For i = 0 To Ergebnisse.Count - 1
            Dim E = Ergebnisse(i)
            Dim Mehr = If(i < Ergebnisse.Count - 1 OrElse InProzedur, 1, 0)
            If E.Fehler IsNot Nothing Then
                T.MitLaenge(&HAA, Sub(x)
                                      ' Every error goes out as number 50000, state 1 and class
                                      ' 16, where SQL Server would send the real error number.
                                      x.I32(50000) : x.B(1) : x.B(16) : x.UsText(E.Fehler) : x.BText("STANDIN") : x.BText("") : x.I32(1)
                                  End Sub)
                Done(T, DoneToken, Mehr Or 2, 0, 0)
                Continue For
            End If
            If E.Spalten IsNot Nothing Then
                Metadaten(E, T)
                For Each Z In E.Zeilen
                    T.B(&HD1)
                    For c = 0 To E.Spalten.Count - 1 : Wert(E.Spalten(c).Typ, Z(c), T) : Next
                Next
                Done(T, DoneToken, Mehr Or &H10, &HC1, E.Zeilen.Count)
            ElseIf E.Anzahl >= 0 Then
                Done(T, DoneToken, Mehr Or &H10, E.Befehl, E.Anzahl)
            Else
                Done(T, DoneToken, Mehr, 0, 0)
            End If
        Next
    End Sub

    Private Sub Metadaten(ByVal E As Ergebnis, ByVal T As TokenSchreiber)
        T.B(&H81) : T.U16(E.Spalten.Count)
        For Each S In E.Spalten
            T.I32(0)
            T.U16(If(S.IstIdentitaet, &H10, &H9))
            Select Case S.Typ
                Case "int" : T.B(&H26) : T.B(4)
                Case "bigint" : T.B(&H26) : T.B(8)
                Case "smallint" : T.B(&H26) : T.B(2)
                Case "tinyint" : T.B(&H26) : T.B(1)
                Case "bit" : T.B(&H68) : T.B(1)
                Case "float" : T.B(&H6D) : T.B(8)
                Case "datetime" : T.B(&H6F) : T.B(8)
                ' Every other type, char and varchar included, is described as nvarchar(max), not
                ' with the declared type and length SQL Server would report.
                Case Else : T.B(&HE7) : T.U16(&HFFFF) : T.Roh(Kollation)
            End Select
            T.BText(S.Name)
        Next
        If E.Tabelle IsNot Nothing Then
            T.MitLaenge(&HA4, Sub(x)
                                  x.B(1) : x.UsText(E.Tabelle)
                              End Sub)
            T.MitLaenge(&HA5, Sub(x)
                                  For c = 0 To E.Spalten.Count - 1
                                      x.B(c + 1) : x.B(1) : x.B(If(E.Spalten(c).IstSchluessel, 8, 0))
                                  Next
                              End Sub)
        End If
    End Sub

    Private Shared Sub Wert(ByVal Typ As String, ByVal V As Object, ByVal T As TokenSchreiber)
        Dim Leer = V Is Nothing OrElse TypeOf V Is DBNull
        Select Case Typ
            Case "int", "bigint", "smallint", "tinyint"
                Dim n = Select4(Typ)
                If Leer Then T.B(0) : Return
                Dim L = Convert.ToInt64(V, Globalization.CultureInfo.InvariantCulture)
                T.B(n)
                Select Case n
                    Case 1 : T.B(CInt(L And 255))
                    Case 2 : T.U16(CInt(L And &HFFFF))
                    Case 4 : T.I32(CInt(L))
                    Case Else : T.I64(L)
                End Select
            Case "bit"
                If Leer Then T.B(0) Else T.B(1) : T.B(If(Convert.ToDouble(V, Globalization.CultureInfo.InvariantCulture) <> 0, 1, 0))
            Case "float"
                If Leer Then T.B(0) Else T.B(8) : T.F64(Convert.ToDouble(V, Globalization.CultureInfo.InvariantCulture))
            Case "datetime"
                Dim D As Date
                If TypeOf V Is Long OrElse TypeOf V Is Double Then V = New Date(1900, 1, 1).AddMilliseconds(Math.Round(CDbl(V) * 86400000)).ToString("yyyy-MM-dd HH:mm:ss.fff")
                If Leer OrElse Not Date.TryParseExact(CStr(V).Trim(), {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd", "dd.MM.yyyy", "dd.MM.yyyy HH:mm:ss"},
                                                      Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, D) Then
                    T.B(0) : Return
                End If
                T.B(8) : T.I32(CInt((D.Date - New Date(1900, 1, 1)).TotalDays)) : T.I32(CInt(D.TimeOfDay.TotalMilliseconds * 3 / 10))
            Case Else
                If Leer Then T.I64(-1) : Return
                Dim B = Encoding.Unicode.GetBytes(If(TypeOf V Is Double, CDbl(V).ToString(Globalization.CultureInfo.InvariantCulture), CStr(V)))
                T.I64(B.Length)
                If B.Length > 0 Then T.I32(B.Length) : T.Roh(B)
                T.I32(0)
        End Select
    End Sub

    Private Shared Function Select4(ByVal Typ As String) As Integer
        Return If(Typ = "tinyint", 1, If(Typ = "smallint", 2, If(Typ = "int", 4, 8)))
    End Function
End Class
