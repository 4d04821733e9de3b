''' <summary>
''' Holds the SQL connection passed to its constructor, exposed as a Friend field for code in the
''' same assembly.
''' </summary>
Public Class clsBaseSQLAssembly
    Friend objCon As System.Data.SqlClient.SqlConnection
    Friend objSQL As System.Data.SqlClient.SqlDataAdapter

    Public Sub New(ByVal MyConn As System.Data.SqlClient.SqlConnection)
        ' Stores a reference to the caller's connection, and this class neither opens nor closes
        ' it.
        objCon = MyConn
    End Sub
End Class
