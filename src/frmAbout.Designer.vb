<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdSysInfo As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblDisclaimer As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdSysInfo = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblDescription = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.lblVersion = New System.Windows.Forms.Label()
		Me.lblDisclaimer = New System.Windows.Forms.Label()
		Me.btnRegistry = New System.Windows.Forms.Button()
		Me.btnClearReg = New System.Windows.Forms.Button()
		Me.btnTrouble = New System.Windows.Forms.Button()
		Me.btnRegInfo2 = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(283, 175)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(87, 23)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdSysInfo
		'
		Me.cmdSysInfo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSysInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSysInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSysInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSysInfo.Location = New System.Drawing.Point(284, 205)
		Me.cmdSysInfo.Name = "cmdSysInfo"
		Me.cmdSysInfo.Size = New System.Drawing.Size(86, 23)
		Me.cmdSysInfo.TabIndex = 1
		Me.cmdSysInfo.Text = "&System Info..."
		Me.cmdSysInfo.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 208)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(257, 17)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Example Mapping Office"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(16, 192)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(257, 17)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Example Environmental Agency"
		'
		'lblDescription
		'
		Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.ForeColor = System.Drawing.Color.Black
		Me.lblDescription.Location = New System.Drawing.Point(22, 83)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(307, 70)
		Me.lblDescription.TabIndex = 2
		'
		'lblTitle
		'
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.Color.Black
		Me.lblTitle.Location = New System.Drawing.Point(22, 16)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.Size = New System.Drawing.Size(307, 32)
		Me.lblTitle.TabIndex = 4
		Me.lblTitle.Text = "Application Title"
		'
		'lblVersion
		'
		Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(22, 52)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(307, 15)
		Me.lblVersion.TabIndex = 5
		Me.lblVersion.Text = "Version"
		'
		'lblDisclaimer
		'
		Me.lblDisclaimer.BackColor = System.Drawing.SystemColors.Control
		Me.lblDisclaimer.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDisclaimer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDisclaimer.ForeColor = System.Drawing.Color.Black
		Me.lblDisclaimer.Location = New System.Drawing.Point(16, 175)
		Me.lblDisclaimer.Name = "lblDisclaimer"
		Me.lblDisclaimer.Size = New System.Drawing.Size(249, 15)
		Me.lblDisclaimer.TabIndex = 3
		Me.lblDisclaimer.Text = "Developed by: Jane Q. Developer for the"
		'
		'btnRegistry
		'
		Me.btnRegistry.BackColor = System.Drawing.SystemColors.Control
		Me.btnRegistry.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnRegistry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRegistry.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnRegistry.Location = New System.Drawing.Point(283, 234)
		Me.btnRegistry.Name = "btnRegistry"
		Me.btnRegistry.Size = New System.Drawing.Size(87, 23)
		Me.btnRegistry.TabIndex = 8
		Me.btnRegistry.Text = "&Registry Info..."
		Me.btnRegistry.UseVisualStyleBackColor = False
		'
		'btnClearReg
		'
		Me.btnClearReg.BackColor = System.Drawing.SystemColors.Control
		Me.btnClearReg.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnClearReg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnClearReg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnClearReg.Location = New System.Drawing.Point(113, 260)
		Me.btnClearReg.Name = "btnClearReg"
		Me.btnClearReg.Size = New System.Drawing.Size(152, 23)
		Me.btnClearReg.TabIndex = 9
		Me.btnClearReg.Text = "&Clear Registry Settings"
		Me.btnClearReg.UseVisualStyleBackColor = False
		'
		'btnTrouble
		'
		Me.btnTrouble.BackColor = System.Drawing.SystemColors.Control
		Me.btnTrouble.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnTrouble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnTrouble.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnTrouble.Location = New System.Drawing.Point(113, 289)
		Me.btnTrouble.Name = "btnTrouble"
		Me.btnTrouble.Size = New System.Drawing.Size(152, 23)
		Me.btnTrouble.TabIndex = 10
		Me.btnTrouble.Text = "Send Trouble Report"
		Me.btnTrouble.UseVisualStyleBackColor = False
		'
		'btnRegInfo2
		'
		Me.btnRegInfo2.BackColor = System.Drawing.SystemColors.Control
		Me.btnRegInfo2.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnRegInfo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRegInfo2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnRegInfo2.Location = New System.Drawing.Point(283, 263)
		Me.btnRegInfo2.Name = "btnRegInfo2"
		Me.btnRegInfo2.Size = New System.Drawing.Size(87, 23)
		Me.btnRegInfo2.TabIndex = 11
		Me.btnRegInfo2.Text = "&Registry Info..."
		Me.btnRegInfo2.UseVisualStyleBackColor = False
		Me.btnRegInfo2.Visible = False
		'
		'frmAbout
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoSize = True
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(382, 320)
		Me.Controls.Add(Me.btnRegInfo2)
		Me.Controls.Add(Me.btnTrouble)
		Me.Controls.Add(Me.btnClearReg)
		Me.Controls.Add(Me.btnRegistry)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdSysInfo)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.lblDisclaimer)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents btnRegistry As System.Windows.Forms.Button
	Public WithEvents btnClearReg As System.Windows.Forms.Button
	Public WithEvents btnTrouble As System.Windows.Forms.Button
	Public WithEvents btnRegInfo2 As System.Windows.Forms.Button
#End Region 
End Class
