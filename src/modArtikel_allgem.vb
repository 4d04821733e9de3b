' Appends a four-line entry to a fixed log file for a caught exception. The entry records the
' current time, the function name, the exception kind, the topic and the message, followed by a
' blank separator line.
Imports System.IO
Imports System.Data.SqlClient
Imports Belletra.BaseClient

Partial Public Module modArtikel
#Region "modArtikel_allgem : Allgemeine Dinge"
    Public Sub writeLog(ByVal Thema As String, ByVal ExceptionArt As String, ByVal Funktionsname As String, ByVal Message As String)
        Dim Datei As String
        Dim objLogFile As StreamWriter
        'Alle LOG-Ausgaben in das Verzeichnis C:\LiBraS
        Datei = "C:\LiBraS\LOG_BIBLIO.log"

        ' Nothing is written when the log directory is missing; the directory is never created
        ' here, so logging stays silent on machines without it.
        If System.IO.Directory.Exists(Path.GetDirectoryName(Datei)) Then
            ' Any failure while opening or writing is swallowed, so calling this from an error
            ' handler cannot raise a further exception.
            Try
                objLogFile = File.AppendText(Datei)
                objLogFile.WriteLine(Date.Now & " : In der Funktion " & Funktionsname & "() wurde eine " & ExceptionArt & " abgefangen")
                objLogFile.WriteLine("Problem: " & Thema)
                objLogFile.WriteLine("Ursache: " & Message)
                objLogFile.WriteLine("")
                objLogFile.Close()
            Catch ex As Exception
                'keine Exceptionbehandlung in der Funktion
            End Try
        End If
    End Sub

#End Region


End Module
