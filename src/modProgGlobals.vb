' Keeps program-wide state in module fields. InitProgram must run first to store the active
' connection and build the shared globals object from it, and ReleaseGlobals clears both
' references again.
Imports Belletra.BaseClient
Imports System.Data.SqlClient
Imports Vierbit.Basis

Partial Public Module modProgGlobals
    Public GlobalVar As System_GlobaleVariablen
    Public ProgNo As Integer
    Public intGewarnt As Integer
    Public objActiveConnection As SqlClient.SqlConnection
    Public myHourglass As clsHourglass
    Public Const InitDatum As String = "01.01.1900"


    Public Sub InitProgram(ByVal MyConn As SqlClient.SqlConnection)
        objActiveConnection = MyConn
        GlobalVar = New System_GlobaleVariablen(MyConn)
    End Sub


    Public Sub ReleaseGlobals()
        GlobalVar = Nothing
        ' Only the reference is dropped here; the connection object itself is not closed.
        objActiveConnection = Nothing
    End Sub

    'Zusatzvariable
    Public Const MarkerFilialbestellung As String = "$Filialbestellung$"

End Module
