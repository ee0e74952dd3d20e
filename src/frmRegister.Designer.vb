<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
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
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents txtName As System.Windows.Forms.TextBox
	Public WithEvents lblEmail As System.Windows.Forms.Label
	Public WithEvents txtEmail As System.Windows.Forms.TextBox
	Public WithEvents lblAgency As System.Windows.Forms.Label
	Public WithEvents txtAgency As System.Windows.Forms.TextBox
	Public WithEvents cmdOkay As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblName = New System.Windows.Forms.Label
		Me.txtName = New System.Windows.Forms.TextBox
		Me.lblEmail = New System.Windows.Forms.Label
		Me.txtEmail = New System.Windows.Forms.TextBox
		Me.lblAgency = New System.Windows.Forms.Label
		Me.txtAgency = New System.Windows.Forms.TextBox
		Me.cmdOkay = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblName
		'
		Me.lblName.Location = New System.Drawing.Point(12, 15)
		Me.lblName.Name = "lblName"
		Me.lblName.Size = New System.Drawing.Size(200, 18)
		Me.lblName.TabIndex = 0
		Me.lblName.Text = "Name:"
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(218, 12)
		Me.txtName.MaxLength = 60
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(200, 20)
		Me.txtName.TabIndex = 1
		'
		'lblEmail
		'
		Me.lblEmail.Location = New System.Drawing.Point(12, 45)
		Me.lblEmail.Name = "lblEmail"
		Me.lblEmail.Size = New System.Drawing.Size(200, 18)
		Me.lblEmail.TabIndex = 2
		Me.lblEmail.Text = "E-mail address:"
		'
		'txtEmail
		'
		Me.txtEmail.Location = New System.Drawing.Point(218, 42)
		Me.txtEmail.MaxLength = 80
		Me.txtEmail.Name = "txtEmail"
		Me.txtEmail.Size = New System.Drawing.Size(200, 20)
		Me.txtEmail.TabIndex = 3
		'
		'lblAgency
		'
		Me.lblAgency.Location = New System.Drawing.Point(12, 75)
		Me.lblAgency.Name = "lblAgency"
		Me.lblAgency.Size = New System.Drawing.Size(200, 18)
		Me.lblAgency.TabIndex = 4
		Me.lblAgency.Text = "Agency / company:"
		'
		'txtAgency
		'
		Me.txtAgency.Location = New System.Drawing.Point(218, 72)
		Me.txtAgency.MaxLength = 80
		Me.txtAgency.Name = "txtAgency"
		Me.txtAgency.Size = New System.Drawing.Size(200, 20)
		Me.txtAgency.TabIndex = 5
		'
		'cmdOkay
		'
		Me.cmdOkay.Location = New System.Drawing.Point(100, 110)
		Me.cmdOkay.Name = "cmdOkay"
		Me.cmdOkay.Size = New System.Drawing.Size(81, 28)
		Me.cmdOkay.TabIndex = 6
		Me.cmdOkay.Text = "Register"
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(250, 110)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(81, 28)
		Me.btnCancel.TabIndex = 7
		Me.btnCancel.Text = "Cancel"
		'
		'frmRegister
		'
		Me.AcceptButton = Me.cmdOkay
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(432, 150)
		Me.Controls.Add(Me.lblName)
		Me.Controls.Add(Me.txtName)
		Me.Controls.Add(Me.lblEmail)
		Me.Controls.Add(Me.txtEmail)
		Me.Controls.Add(Me.lblAgency)
		Me.Controls.Add(Me.txtAgency)
		Me.Controls.Add(Me.cmdOkay)
		Me.Controls.Add(Me.btnCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRegister"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Product Registration"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
