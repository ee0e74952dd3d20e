<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgLatLonRad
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
	Public WithEvents lblLat As System.Windows.Forms.Label
	Public WithEvents txtLat As System.Windows.Forms.TextBox
	Public WithEvents lblLon As System.Windows.Forms.Label
	Public WithEvents txtLon As System.Windows.Forms.TextBox
	Public WithEvents lblRadius As System.Windows.Forms.Label
	Public WithEvents txtRadius As System.Windows.Forms.TextBox
	Public WithEvents cmdOkay As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblLat = New System.Windows.Forms.Label
		Me.txtLat = New System.Windows.Forms.TextBox
		Me.lblLon = New System.Windows.Forms.Label
		Me.txtLon = New System.Windows.Forms.TextBox
		Me.lblRadius = New System.Windows.Forms.Label
		Me.txtRadius = New System.Windows.Forms.TextBox
		Me.cmdOkay = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblLat
		'
		Me.lblLat.Location = New System.Drawing.Point(12, 15)
		Me.lblLat.Name = "lblLat"
		Me.lblLat.Size = New System.Drawing.Size(200, 18)
		Me.lblLat.TabIndex = 0
		Me.lblLat.Text = "Latitude (e.g. N384837):"
		'
		'txtLat
		'
		Me.txtLat.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtLat.Location = New System.Drawing.Point(218, 12)
		Me.txtLat.MaxLength = 16
		Me.txtLat.Name = "txtLat"
		Me.txtLat.Size = New System.Drawing.Size(200, 20)
		Me.txtLat.TabIndex = 1
		'
		'lblLon
		'
		Me.lblLon.Location = New System.Drawing.Point(12, 45)
		Me.lblLon.Name = "lblLon"
		Me.lblLon.Size = New System.Drawing.Size(200, 18)
		Me.lblLon.TabIndex = 2
		Me.lblLon.Text = "Longitude (e.g. W0760215):"
		'
		'txtLon
		'
		Me.txtLon.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtLon.Location = New System.Drawing.Point(218, 42)
		Me.txtLon.MaxLength = 17
		Me.txtLon.Name = "txtLon"
		Me.txtLon.Size = New System.Drawing.Size(200, 20)
		Me.txtLon.TabIndex = 3
		'
		'lblRadius
		'
		Me.lblRadius.Location = New System.Drawing.Point(12, 75)
		Me.lblRadius.Name = "lblRadius"
		Me.lblRadius.Size = New System.Drawing.Size(200, 18)
		Me.lblRadius.TabIndex = 4
		Me.lblRadius.Text = "Radius in miles (20 max):"
		'
		'txtRadius
		'
		Me.txtRadius.Location = New System.Drawing.Point(218, 72)
		Me.txtRadius.MaxLength = 5
		Me.txtRadius.Name = "txtRadius"
		Me.txtRadius.Size = New System.Drawing.Size(200, 20)
		Me.txtRadius.TabIndex = 5
		'
		'cmdOkay
		'
		Me.cmdOkay.Location = New System.Drawing.Point(100, 110)
		Me.cmdOkay.Name = "cmdOkay"
		Me.cmdOkay.Size = New System.Drawing.Size(81, 28)
		Me.cmdOkay.TabIndex = 6
		Me.cmdOkay.Text = "Okay"
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(250, 110)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(81, 28)
		Me.btnCancel.TabIndex = 7
		Me.btnCancel.Text = "Cancel"
		'
		'dlgLatLonRad
		'
		Me.AcceptButton = Me.cmdOkay
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(432, 150)
		Me.Controls.Add(Me.lblLat)
		Me.Controls.Add(Me.txtLat)
		Me.Controls.Add(Me.lblLon)
		Me.Controls.Add(Me.txtLon)
		Me.Controls.Add(Me.lblRadius)
		Me.Controls.Add(Me.txtRadius)
		Me.Controls.Add(Me.cmdOkay)
		Me.Controls.Add(Me.btnCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgLatLonRad"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Marks Within a Radius"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
