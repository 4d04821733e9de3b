Imports System.Data.SqlClient
Imports Vierbit.Basis

Public Module modProgGlobals
    Public GlobalVar As System_GlobaleVariablen
    Public ProgNo As Integer
    Public intGewarnt As Integer
    ''' <summary>
    ''' Each search method in clsCDBib points this at its own connection before querying.
    ''' </summary>
    Public objActiveConnection As SqlConnection
    Public myHourglass As clsHourglass
End Module
