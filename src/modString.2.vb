Module modString
    ''' <summary>
    ''' PathToSave is a full file path. DownloadPicture_VLB builds it from the cover path and the
    ''' ISBN.
    ''' </summary>
    Public Function DownloadPicture(ByVal HttpPath As Uri, ByVal PathToSave As String) As Boolean
        Dim MyWebClient As New System.Net.WebClient

    End Function

End Module
