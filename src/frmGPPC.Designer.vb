<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPPC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents lblSource As System.Windows.Forms.Label
    Public WithEvents cboSource As System.Windows.Forms.ComboBox
    Public WithEvents lblDestination As System.Windows.Forms.Label
    Public WithEvents cboDestination As System.Windows.Forms.ComboBox
    Public WithEvents lblZone As System.Windows.Forms.Label
    Public WithEvents cboSPCZone As System.Windows.Forms.ComboBox
    Public WithEvents lblUTMZone As System.Windows.Forms.Label
    Public WithEvents cmdSPCUTM As System.Windows.Forms.Button
    Public WithEvents txtResults As System.Windows.Forms.TextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.lblDestination = New System.Windows.Forms.Label()
        Me.cboDestination = New System.Windows.Forms.ComboBox()
        Me.lblZone = New System.Windows.Forms.Label()
        Me.cboSPCZone = New System.Windows.Forms.ComboBox()
        Me.lblUTMZone = New System.Windows.Forms.Label()
        Me.cmdSPCUTM = New System.Windows.Forms.Button()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(12, 15)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Text = "From station:"
        '
        'cboSource
        '
        Me.cboSource.Location = New System.Drawing.Point(100, 12)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(440, 21)
        Me.cboSource.TabIndex = 0
        '
        'lblDestination
        '
        Me.lblDestination.AutoSize = True
        Me.lblDestination.Location = New System.Drawing.Point(12, 42)
        Me.lblDestination.Name = "lblDestination"
        Me.lblDestination.Text = "To station:"
        '
        'cboDestination
        '
        Me.cboDestination.Location = New System.Drawing.Point(100, 39)
        Me.cboDestination.Name = "cboDestination"
        Me.cboDestination.Size = New System.Drawing.Size(440, 21)
        Me.cboDestination.TabIndex = 1
        '
        'lblZone
        '
        Me.lblZone.AutoSize = True
        Me.lblZone.Location = New System.Drawing.Point(12, 69)
        Me.lblZone.Name = "lblZone"
        Me.lblZone.Text = "Zone:"
        '
        'cboSPCZone
        '
        Me.cboSPCZone.Location = New System.Drawing.Point(100, 66)
        Me.cboSPCZone.Name = "cboSPCZone"
        Me.cboSPCZone.Size = New System.Drawing.Size(80, 21)
        Me.cboSPCZone.TabIndex = 2
        '
        'lblUTMZone
        '
        Me.lblUTMZone.AutoSize = True
        Me.lblUTMZone.Location = New System.Drawing.Point(100, 69)
        Me.lblUTMZone.Name = "lblUTMZone"
        Me.lblUTMZone.Text = "UTM"
        Me.lblUTMZone.Visible = False
        '
        'cmdSPCUTM
        '
        Me.cmdSPCUTM.Location = New System.Drawing.Point(200, 64)
        Me.cmdSPCUTM.Name = "cmdSPCUTM"
        Me.cmdSPCUTM.Size = New System.Drawing.Size(100, 24)
        Me.cmdSPCUTM.TabIndex = 3
        Me.cmdSPCUTM.Text = "SPC / UTM"
        '
        'txtResults
        '
        Me.txtResults.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.txtResults.Location = New System.Drawing.Point(12, 96)
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResults.Size = New System.Drawing.Size(528, 270)
        Me.txtResults.TabIndex = 4
        Me.txtResults.WordWrap = False
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(465, 374)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 24)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Close"
        '
        'frmGPPC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(552, 408)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.cboSource)
        Me.Controls.Add(Me.lblDestination)
        Me.Controls.Add(Me.cboDestination)
        Me.Controls.Add(Me.lblZone)
        Me.Controls.Add(Me.cboSPCZone)
        Me.Controls.Add(Me.lblUTMZone)
        Me.Controls.Add(Me.cmdSPCUTM)
        Me.Controls.Add(Me.txtResults)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGPPC"
        Me.ShowInTaskbar = False
        Me.Text = "Geographic to State Plane and UTM"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
