<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lblAnfragen = New System.Windows.Forms.Label
        Me.lblTreffer = New System.Windows.Forms.Label
        Me.lblKNV = New System.Windows.Forms.Label
        Me.intAnteilKNV = New System.Windows.Forms.Label
        Me.intTrefferKNV = New System.Windows.Forms.Label
        Me.lblVLB = New System.Windows.Forms.Label
        Me.intAnteilVLB = New System.Windows.Forms.Label
        Me.intTrefferVLB = New System.Windows.Forms.Label
        Me.lblKOE = New System.Windows.Forms.Label
        Me.intAnteilKOE = New System.Windows.Forms.Label
        Me.intTrefferKOE = New System.Windows.Forms.Label
        Me.lblLibri = New System.Windows.Forms.Label
        Me.intAnteilLibri = New System.Windows.Forms.Label
        Me.intTrefferLibri = New System.Windows.Forms.Label
        Me.lblUmbreit = New System.Windows.Forms.Label
        Me.intAnteilUmbreit = New System.Windows.Forms.Label
        Me.intTrefferUmbreit = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = System.Drawing.SystemIcons.Information
        Me.NotifyIcon1.Text = "LiBraS Biblio"
        Me.NotifyIcon1.Visible = True
        '
        'lblAnfragen
        '
        Me.lblAnfragen.Location = New System.Drawing.Point(90, 10)
        Me.lblAnfragen.Name = "lblAnfragen"
        Me.lblAnfragen.Size = New System.Drawing.Size(70, 20)
        Me.lblAnfragen.TabIndex = 0
        Me.lblAnfragen.Text = "Anfragen"
        '
        'lblTreffer
        '
        Me.lblTreffer.Location = New System.Drawing.Point(170, 10)
        Me.lblTreffer.Name = "lblTreffer"
        Me.lblTreffer.Size = New System.Drawing.Size(70, 20)
        Me.lblTreffer.TabIndex = 1
        Me.lblTreffer.Text = "Treffer"
        '
        'lblKNV
        '
        Me.lblKNV.Location = New System.Drawing.Point(12, 35)
        Me.lblKNV.Name = "lblKNV"
        Me.lblKNV.Size = New System.Drawing.Size(70, 20)
        Me.lblKNV.TabIndex = 2
        Me.lblKNV.Text = "KNV"
        '
        'intAnteilKNV
        '
        Me.intAnteilKNV.Location = New System.Drawing.Point(90, 35)
        Me.intAnteilKNV.Name = "intAnteilKNV"
        Me.intAnteilKNV.Size = New System.Drawing.Size(70, 20)
        Me.intAnteilKNV.TabIndex = 3
        Me.intAnteilKNV.Text = "0"
        '
        'intTrefferKNV
        '
        Me.intTrefferKNV.Location = New System.Drawing.Point(170, 35)
        Me.intTrefferKNV.Name = "intTrefferKNV"
        Me.intTrefferKNV.Size = New System.Drawing.Size(70, 20)
        Me.intTrefferKNV.TabIndex = 4
        Me.intTrefferKNV.Text = "0"
        '
        'lblVLB
        '
        Me.lblVLB.Location = New System.Drawing.Point(12, 60)
        Me.lblVLB.Name = "lblVLB"
        Me.lblVLB.Size = New System.Drawing.Size(70, 20)
        Me.lblVLB.TabIndex = 5
        Me.lblVLB.Text = "VLB"
        '
        'intAnteilVLB
        '
        Me.intAnteilVLB.Location = New System.Drawing.Point(90, 60)
        Me.intAnteilVLB.Name = "intAnteilVLB"
        Me.intAnteilVLB.Size = New System.Drawing.Size(70, 20)
        Me.intAnteilVLB.TabIndex = 6
        Me.intAnteilVLB.Text = "0"
        '
        'intTrefferVLB
        '
        Me.intTrefferVLB.Location = New System.Drawing.Point(170, 60)
        Me.intTrefferVLB.Name = "intTrefferVLB"
        Me.intTrefferVLB.Size = New System.Drawing.Size(70, 20)
        Me.intTrefferVLB.TabIndex = 7
        Me.intTrefferVLB.Text = "0"
        '
        'lblKOE
        '
        Me.lblKOE.Location = New System.Drawing.Point(12, 85)
        Me.lblKOE.Name = "lblKOE"
        Me.lblKOE.Size = New System.Drawing.Size(70, 20)
        Me.lblKOE.TabIndex = 8
        Me.lblKOE.Text = "KOE"
        '
        'intAnteilKOE
        '
        Me.intAnteilKOE.Location = New System.Drawing.Point(90, 85)
        Me.intAnteilKOE.Name = "intAnteilKOE"
        Me.intAnteilKOE.Size = New System.Drawing.Size(70, 20)
        Me.intAnteilKOE.TabIndex = 9
        Me.intAnteilKOE.Text = "0"
        '
        'intTrefferKOE
        '
        Me.intTrefferKOE.Location = New System.Drawing.Point(170, 85)
        Me.intTrefferKOE.Name = "intTrefferKOE"
        Me.intTrefferKOE.Size = New System.Drawing.Size(70, 20)
        Me.intTrefferKOE.TabIndex = 10
        Me.intTrefferKOE.Text = "0"
        '
        'lblLibri
        '
        Me.lblLibri.Location = New System.Drawing.Point(12, 110)
        Me.lblLibri.Name = "lblLibri"
        Me.lblLibri.Size = New System.Drawing.Size(70, 20)
        Me.lblLibri.TabIndex = 11
        Me.lblLibri.Text = "Libri"
        '
        'intAnteilLibri
        '
        Me.intAnteilLibri.Location = New System.Drawing.Point(90, 110)
        Me.intAnteilLibri.Name = "intAnteilLibri"
        Me.intAnteilLibri.Size = New System.Drawing.Size(70, 20)
        Me.intAnteilLibri.TabIndex = 12
        Me.intAnteilLibri.Text = "0"
        '
        'intTrefferLibri
        '
        Me.intTrefferLibri.Location = New System.Drawing.Point(170, 110)
        Me.intTrefferLibri.Name = "intTrefferLibri"
        Me.intTrefferLibri.Size = New System.Drawing.Size(70, 20)
        Me.intTrefferLibri.TabIndex = 13
        Me.intTrefferLibri.Text = "0"
        '
        'lblUmbreit
        '
        Me.lblUmbreit.Location = New System.Drawing.Point(12, 135)
        Me.lblUmbreit.Name = "lblUmbreit"
        Me.lblUmbreit.Size = New System.Drawing.Size(70, 20)
        Me.lblUmbreit.TabIndex = 14
        Me.lblUmbreit.Text = "Umbreit"
        '
        'intAnteilUmbreit
        '
        Me.intAnteilUmbreit.Location = New System.Drawing.Point(90, 135)
        Me.intAnteilUmbreit.Name = "intAnteilUmbreit"
        Me.intAnteilUmbreit.Size = New System.Drawing.Size(70, 20)
        Me.intAnteilUmbreit.TabIndex = 15
        Me.intAnteilUmbreit.Text = "0"
        '
        'intTrefferUmbreit
        '
        Me.intTrefferUmbreit.Location = New System.Drawing.Point(170, 135)
        Me.intTrefferUmbreit.Name = "intTrefferUmbreit"
        Me.intTrefferUmbreit.Size = New System.Drawing.Size(70, 20)
        Me.intTrefferUmbreit.TabIndex = 16
        Me.intTrefferUmbreit.Text = "0"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 165)
        Me.Controls.Add(Me.lblAnfragen)
        Me.Controls.Add(Me.lblTreffer)
        Me.Controls.Add(Me.lblKNV)
        Me.Controls.Add(Me.intAnteilKNV)
        Me.Controls.Add(Me.intTrefferKNV)
        Me.Controls.Add(Me.lblVLB)
        Me.Controls.Add(Me.intAnteilVLB)
        Me.Controls.Add(Me.intTrefferVLB)
        Me.Controls.Add(Me.lblKOE)
        Me.Controls.Add(Me.intAnteilKOE)
        Me.Controls.Add(Me.intTrefferKOE)
        Me.Controls.Add(Me.lblLibri)
        Me.Controls.Add(Me.intAnteilLibri)
        Me.Controls.Add(Me.intTrefferLibri)
        Me.Controls.Add(Me.lblUmbreit)
        Me.Controls.Add(Me.intAnteilUmbreit)
        Me.Controls.Add(Me.intTrefferUmbreit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmMain"
        Me.Text = "LiBraS Biblio - Onlinesuche"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents lblAnfragen As System.Windows.Forms.Label
    Friend WithEvents lblTreffer As System.Windows.Forms.Label
    Friend WithEvents lblKNV As System.Windows.Forms.Label
    Friend WithEvents intAnteilKNV As System.Windows.Forms.Label
    Friend WithEvents intTrefferKNV As System.Windows.Forms.Label
    Friend WithEvents lblVLB As System.Windows.Forms.Label
    Friend WithEvents intAnteilVLB As System.Windows.Forms.Label
    Friend WithEvents intTrefferVLB As System.Windows.Forms.Label
    Friend WithEvents lblKOE As System.Windows.Forms.Label
    Friend WithEvents intAnteilKOE As System.Windows.Forms.Label
    Friend WithEvents intTrefferKOE As System.Windows.Forms.Label
    Friend WithEvents lblLibri As System.Windows.Forms.Label
    Friend WithEvents intAnteilLibri As System.Windows.Forms.Label
    Friend WithEvents intTrefferLibri As System.Windows.Forms.Label
    Friend WithEvents lblUmbreit As System.Windows.Forms.Label
    Friend WithEvents intAnteilUmbreit As System.Windows.Forms.Label
    Friend WithEvents intTrefferUmbreit As System.Windows.Forms.Label
End Class
