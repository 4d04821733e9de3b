' Provides database helpers over a SqlConnection. They look up the next free number in an address
' group through a stored procedure, read one column as a Boolean, and run a query into a data
' reader. Failures are caught and turned into 0, False or Nothing instead of being thrown, so
' callers must treat those values as possible errors. DLookupBool sends its SQL through
' executeQuery.
Imports System.Data.SqlClient
Imports Belletra.BaseClient


Friend Module modSQL


#Region "modSQL : Allgemeine Datenbankfunktionen"


#Region "Datengruppen : Endwerden bereits an dieser Stelle definiert"
    'Gruppencode => Cod_Adressgruppen.Gruppencode (SMALLINT)
    Public Enum SQLGruppe
        sqlgruppe_adressen = 1
        SQLGruppe_Rechnung = 2
        SQLGruppe_Kasse = 3
        SQLGruppe_Artikel = 4
        sqlgruppe_Abo = 5
        sqlgruppe_vorgaben = 6

        SQLGruppe_Sonstige = 7

        SQLGruppe_Statistik = 8
        ''' <summary>
        ''' Equals 8, the same value as SQLGruppe_Statistik, and marks the highest group code.
        ''' </summary>
        SQLGruppe_MaxGruppe = SQLGruppe_Statistik
    End Enum


#End Region

    '  Function Adr_FreieNummerSuchen():
    '      Diese Funktion liefert die nächste freie Nummer einer fortlaufenden Reihe  von
    '     Datensätzen.  Sie  dient  beispielsweise zur Suche nach freien Kundennummern.
    '     Die SQL-Prozedur Adr_FreieNummerSuchen bekommt die Adressgruppe und die
    '     Startnummer übergeben, an der die Suche begonnen werden soll.
    Public Function Adr_FreieNummerSuchen(ByVal AdrGruppe As Byte) As Long
        Dim MsC As Long          ' aktuelle Nummer, an der gesucht werden soll
        Dim rs As DataSet
        Dim SQLString As String

        Try
            ' The start number is read from a custom property named after the group, with 1 passed
            ' as the default; for example, group 3 reads AdrNummer_GR_3.
            MsC = GlobalVar.GetCustomPropertyDefault("AdrNummer_GR_" & AdrGruppe, 1)

            'Suchstring = zusammen basteln.
            SQLString = "EXECUTE Adr_FreieNummerSuchen " & AdrGruppe & ", " & MsC
            rs = OpenRecordset(SQLString, objActiveConnection)
            ' Only the first column of the first row is used; an empty result, like any exception,
            ' yields 0.
            If rs.Tables(0).Rows.Count >= 1 Then
                Adr_FreieNummerSuchen = CLng(rs.Tables(0).Rows(0).Item(0).ToString)
            Else
                Adr_FreieNummerSuchen = 0
            End If
        Catch ex As Exception
            Adr_FreieNummerSuchen = 0
        End Try
    End Function

    Public Function DLookupBool(ByVal Columnname As String, ByVal Table As String, ByVal Crit As String, ByVal MultipleRowsAllowed As Boolean, ByVal objcon As SqlConnection) As Boolean
        Dim SQLString As String
        Dim mydt As New DataTable
        Try
            SQLString = "SELECT " & Columnname & " FROM " & Table
            If Crit <> "" Then
                SQLString &= " WHERE " & Crit
            End If
            ' Any failure in building or loading the query leaves an empty table, which then
            ' yields False.
            mydt.Load(executeQuery(SQLString, objcon))
        Catch ex As Exception
            mydt = New DataTable
        End Try

        If mydt.Rows.Count > 0 Then
            Dim myrow As DataRow
            ' With MultipleRowsAllowed False, more than one matching row gives False. Otherwise
            ' only the first row is read; for example, rows True, False, False give True when
            ' multiple rows are allowed.
            If Not MultipleRowsAllowed Then
                If mydt.Rows.Count > 1 Then
                    'too many(!) rows, exit
                    Return False
                Else
                    myrow = mydt.Rows(0)
                End If
            Else
                myrow = mydt.Rows(0)
            End If
            Try
                Return CBool(myrow.Item(Columnname))
            Catch ex As Exception
                ' Nothing in a Boolean function means False, so an unconvertible value such as
                ' DBNull also ends as False.
                Return Nothing
            End Try
        Else
            Return False
        End If
    End Function

    Public Function executeQuery(ByVal Query As String, ByVal objCon As SqlClient.SqlConnection) As SqlClient.SqlDataReader
        Dim MySQLCommand As New SqlClient.SqlCommand
        Try
            ' The command created by New is replaced by the connection's own command. The open
            ' reader goes to the caller, who must close it; on any error the method returns
            ' Nothing.
            MySQLCommand = objCon.CreateCommand
            MySQLCommand.CommandText = Query
            Dim mydatareader As SqlClient.SqlDataReader = MySQLCommand.ExecuteReader
            Return mydatareader
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


#End Region


End Module
