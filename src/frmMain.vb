''' <summary>
''' Info window of clsCDBib: requests (intAnteil…) and hits (intTreffer…) per catalogue, with
''' a tray icon that brings the window back.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Shows the window minimised, so it stays out of the way while the tray icon is visible.
    ''' </summary>
    Public Sub Minimize()
        Me.WindowState = FormWindowState.Minimized
        Me.Show()
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub
End Class
