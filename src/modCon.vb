' Holds two module-wide settings behind setters and getters: a cover picture path and a flag that
' starts as True. The flag is read back as the string "YES" or "NO" rather than as a Boolean.
Imports System.Data.SqlClient

Public Module modCon


    ''' <summary>
    ''' Stays Nothing until SetCoverPath is called.
    ''' </summary>
    Private PicturePath As String
    ''' <summary>
    ''' parameter one for initial settings
    ''' </summary>
    Private Warengruppe_Neu As Boolean = True

    Public Sub SetCoverPath(ByVal path As String)
        PicturePath = path
    End Sub

    Public Function getCoverPath() As String
        Return PicturePath
    End Function

    Public Sub SetWarengruppe_Neu(ByVal neu As Boolean)
        Warengruppe_Neu = neu
    End Sub

    Public Function getWarengruppe_NeuAlt() As String
        If Warengruppe_Neu Then
            Return "YES"
        Else
            Return "NO"
        End If
    End Function

End Module
