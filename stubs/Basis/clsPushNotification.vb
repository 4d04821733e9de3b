' Stand-in for Belletra.Basis.clsPushNotification, the maker's push notification: shows a text
' in a small window that closes itself, without blocking the caller.
Imports System.Windows.Forms

Namespace Belletra.Basis
    Public Class clsPushNotification

        Public Shared Sub showPushInfo(ByVal Text As String, ByVal Sekunden As Integer)
            Dim frm As New Form With {.Text = "Info", .Width = 400, .Height = 150, .TopMost = True, .ShowInTaskbar = False}
            frm.Controls.Add(New Label With {.Text = Text, .Dock = DockStyle.Fill})
            Dim tmr As New Timer With {.Interval = Sekunden * 1000}
            AddHandler tmr.Tick, Sub()
                                     tmr.Dispose()
                                     frm.Close()
                                 End Sub
            frm.Show()
            tmr.Start()
        End Sub
    End Class
End Namespace
