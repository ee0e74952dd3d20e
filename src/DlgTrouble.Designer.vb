<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgTrouble
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents lblNote As System.Windows.Forms.Label
	Public WithEvents txtNote As System.Windows.Forms.TextBox
	Public WithEvents lblReport As System.Windows.Forms.Label
	Public WithEvents txtReport As System.Windows.Forms.TextBox
	Public WithEvents cmdSend As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblNote = New System.Windows.Forms.Label
		Me.txtNote = New System.Windows.Forms.TextBox
		Me.lblReport = New System.Windows.Forms.Label
		Me.txtReport = New System.Windows.Forms.TextBox
		Me.cmdSend = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblNote
		'
		Me.lblNote.Location = New System.Drawing.Point(12, 9)
		Me.lblNote.Name = "lblNote"
		Me.lblNote.Size = New System.Drawing.Size(460, 18)
		Me.lblNote.TabIndex = 0
		Me.lblNote.Text = "Describe the problem (what you did, what happened):"
		'
		'txtNote
		'
		Me.txtNote.AcceptsReturn = True
		Me.txtNote.Location = New System.Drawing.Point(12, 30)
		Me.txtNote.Multiline = True
		Me.txtNote.Name = "txtNote"
		Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtNote.Size = New System.Drawing.Size(460, 110)
		Me.txtNote.TabIndex = 1
		'
		'lblReport
		'
		Me.lblReport.Location = New System.Drawing.Point(12, 148)
		Me.lblReport.Name = "lblReport"
		Me.lblReport.Size = New System.Drawing.Size(460, 18)
		Me.lblReport.TabIndex = 2
		Me.lblReport.Text = "Information sent with the report:"
		'
		'txtReport
		'
		Me.txtReport.Location = New System.Drawing.Point(12, 169)
		Me.txtReport.Multiline = True
		Me.txtReport.Name = "txtReport"
		Me.txtReport.ReadOnly = True
		Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.txtReport.Size = New System.Drawing.Size(460, 180)
		Me.txtReport.TabIndex = 3
		Me.txtReport.WordWrap = False
		'
		'cmdSend
		'
		Me.cmdSend.Location = New System.Drawing.Point(120, 360)
		Me.cmdSend.Name = "cmdSend"
		Me.cmdSend.Size = New System.Drawing.Size(81, 28)
		Me.cmdSend.TabIndex = 4
		Me.cmdSend.Text = "Send"
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(283, 360)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(81, 28)
		Me.btnCancel.TabIndex = 5
		Me.btnCancel.Text = "Cancel"
		'
		'DlgTrouble
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(484, 400)
		Me.Controls.Add(Me.lblNote)
		Me.Controls.Add(Me.txtNote)
		Me.Controls.Add(Me.lblReport)
		Me.Controls.Add(Me.txtReport)
		Me.Controls.Add(Me.cmdSend)
		Me.Controls.Add(Me.btnCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DlgTrouble"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Send Trouble Report"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
