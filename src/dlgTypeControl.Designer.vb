<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTypeControl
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
	Public WithEvents Option204 As System.Windows.Forms.RadioButton
	Public WithEvents Option203 As System.Windows.Forms.RadioButton
	Public WithEvents Option202 As System.Windows.Forms.RadioButton
	Public WithEvents Option201 As System.Windows.Forms.RadioButton
	Public WithEvents Option200 As System.Windows.Forms.RadioButton
	Public WithEvents fraStability As System.Windows.Forms.GroupBox
	Public WithEvents cmdOkay As System.Windows.Forms.Button
	Public WithEvents Option113 As System.Windows.Forms.RadioButton
	Public WithEvents Option112 As System.Windows.Forms.RadioButton
	Public WithEvents Option111 As System.Windows.Forms.RadioButton
	Public WithEvents Option110 As System.Windows.Forms.RadioButton
	Public WithEvents Option109 As System.Windows.Forms.RadioButton
	Public WithEvents Option108 As System.Windows.Forms.RadioButton
	Public WithEvents Option107 As System.Windows.Forms.RadioButton
	Public WithEvents Option106 As System.Windows.Forms.RadioButton
	Public WithEvents Option105 As System.Windows.Forms.RadioButton
	Public WithEvents Option104 As System.Windows.Forms.RadioButton
	Public WithEvents Option103 As System.Windows.Forms.RadioButton
	Public WithEvents Option102 As System.Windows.Forms.RadioButton
	Public WithEvents Option101 As System.Windows.Forms.RadioButton
	Public WithEvents Option100 As System.Windows.Forms.RadioButton
	Public WithEvents fraControlType As System.Windows.Forms.GroupBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.fraStability = New System.Windows.Forms.GroupBox
		Me.Option204 = New System.Windows.Forms.RadioButton
		Me.Option203 = New System.Windows.Forms.RadioButton
		Me.Option202 = New System.Windows.Forms.RadioButton
		Me.Option201 = New System.Windows.Forms.RadioButton
		Me.Option200 = New System.Windows.Forms.RadioButton
		Me.cmdOkay = New System.Windows.Forms.Button
		Me.fraControlType = New System.Windows.Forms.GroupBox
		Me.Option113 = New System.Windows.Forms.RadioButton
		Me.Option112 = New System.Windows.Forms.RadioButton
		Me.Option111 = New System.Windows.Forms.RadioButton
		Me.Option110 = New System.Windows.Forms.RadioButton
		Me.Option109 = New System.Windows.Forms.RadioButton
		Me.Option108 = New System.Windows.Forms.RadioButton
		Me.Option107 = New System.Windows.Forms.RadioButton
		Me.Option106 = New System.Windows.Forms.RadioButton
		Me.Option105 = New System.Windows.Forms.RadioButton
		Me.Option104 = New System.Windows.Forms.RadioButton
		Me.Option103 = New System.Windows.Forms.RadioButton
		Me.Option102 = New System.Windows.Forms.RadioButton
		Me.Option101 = New System.Windows.Forms.RadioButton
		Me.Option100 = New System.Windows.Forms.RadioButton
		Me.btnCancel = New System.Windows.Forms.Button
		Me.fraStability.SuspendLayout()
		Me.fraControlType.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraStability
		'
		Me.fraStability.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.fraStability.Controls.Add(Me.Option204)
		Me.fraStability.Controls.Add(Me.Option203)
		Me.fraStability.Controls.Add(Me.Option202)
		Me.fraStability.Controls.Add(Me.Option201)
		Me.fraStability.Controls.Add(Me.Option200)
		Me.fraStability.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraStability.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraStability.Location = New System.Drawing.Point(24, 265)
		Me.fraStability.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.fraStability.Name = "fraStability"
		Me.fraStability.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.fraStability.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraStability.Size = New System.Drawing.Size(497, 64)
		Me.fraStability.TabIndex = 17
		Me.fraStability.TabStop = False
		Me.fraStability.Text = "Stability"
		'
		'Option204
		'
		Me.Option204.Location = New System.Drawing.Point(432, 26)
		Me.Option204.Name = "Option204"
		Me.Option204.Size = New System.Drawing.Size(47, 24)
		Me.Option204.TabIndex = 0
		Me.Option204.Text = "D"
		'
		'Option203
		'
		Me.Option203.Location = New System.Drawing.Point(330, 26)
		Me.Option203.Name = "Option203"
		Me.Option203.Size = New System.Drawing.Size(47, 24)
		Me.Option203.TabIndex = 1
		Me.Option203.Text = "C"
		'
		'Option202
		'
		Me.Option202.Location = New System.Drawing.Point(216, 26)
		Me.Option202.Name = "Option202"
		Me.Option202.Size = New System.Drawing.Size(51, 24)
		Me.Option202.TabIndex = 2
		Me.Option202.Text = "B"
		'
		'Option201
		'
		Me.Option201.Location = New System.Drawing.Point(112, 26)
		Me.Option201.Name = "Option201"
		Me.Option201.Size = New System.Drawing.Size(48, 24)
		Me.Option201.TabIndex = 3
		Me.Option201.Text = "A"
		'
		'Option200
		'
		Me.Option200.Checked = True
		Me.Option200.Location = New System.Drawing.Point(17, 26)
		Me.Option200.Name = "Option200"
		Me.Option200.Size = New System.Drawing.Size(57, 24)
		Me.Option200.TabIndex = 4
		Me.Option200.TabStop = True
		Me.Option200.Text = "Any"
		'
		'cmdOkay
		'
		Me.cmdOkay.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOkay.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOkay.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOkay.Location = New System.Drawing.Point(136, 345)
		Me.cmdOkay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdOkay.Name = "cmdOkay"
		Me.cmdOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOkay.Size = New System.Drawing.Size(81, 28)
		Me.cmdOkay.TabIndex = 3
		Me.cmdOkay.Text = "Okay"
		Me.cmdOkay.UseVisualStyleBackColor = False
		'
		'fraControlType
		'
		Me.fraControlType.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.fraControlType.Controls.Add(Me.Option113)
		Me.fraControlType.Controls.Add(Me.Option112)
		Me.fraControlType.Controls.Add(Me.Option111)
		Me.fraControlType.Controls.Add(Me.Option110)
		Me.fraControlType.Controls.Add(Me.Option109)
		Me.fraControlType.Controls.Add(Me.Option108)
		Me.fraControlType.Controls.Add(Me.Option107)
		Me.fraControlType.Controls.Add(Me.Option106)
		Me.fraControlType.Controls.Add(Me.Option105)
		Me.fraControlType.Controls.Add(Me.Option104)
		Me.fraControlType.Controls.Add(Me.Option103)
		Me.fraControlType.Controls.Add(Me.Option102)
		Me.fraControlType.Controls.Add(Me.Option101)
		Me.fraControlType.Controls.Add(Me.Option100)
		Me.fraControlType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraControlType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraControlType.Location = New System.Drawing.Point(24, 9)
		Me.fraControlType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.fraControlType.Name = "fraControlType"
		Me.fraControlType.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.fraControlType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraControlType.Size = New System.Drawing.Size(497, 248)
		Me.fraControlType.TabIndex = 1
		Me.fraControlType.TabStop = False
		Me.fraControlType.Text = "Type of Control"
		'
		'Option113
		'
		Me.Option113.Location = New System.Drawing.Point(296, 205)
		Me.Option113.Name = "Option113"
		Me.Option113.Size = New System.Drawing.Size(121, 24)
		Me.Option113.TabIndex = 0
		Me.Option113.Text = "CORS"
		'
		'Option112
		'
		Me.Option112.Location = New System.Drawing.Point(296, 175)
		Me.Option112.Name = "Option112"
		Me.Option112.Size = New System.Drawing.Size(121, 24)
		Me.Option112.TabIndex = 1
		Me.Option112.Text = "PACS/SACS"
		'
		'Option111
		'
		Me.Option111.Location = New System.Drawing.Point(296, 145)
		Me.Option111.Name = "Option111"
		Me.Option111.Size = New System.Drawing.Size(183, 24)
		Me.Option111.TabIndex = 2
		Me.Option111.Text = "FBN/CBN"
		'
		'Option110
		'
		Me.Option110.Location = New System.Drawing.Point(296, 115)
		Me.Option110.Name = "Option110"
		Me.Option110.Size = New System.Drawing.Size(195, 24)
		Me.Option110.TabIndex = 3
		Me.Option110.Text = "Tidal only"
		'
		'Option109
		'
		Me.Option109.Location = New System.Drawing.Point(296, 85)
		Me.Option109.Name = "Option109"
		Me.Option109.Size = New System.Drawing.Size(195, 24)
		Me.Option109.TabIndex = 4
		Me.Option109.Text = "Vertical 2 or better"
		'
		'Option108
		'
		Me.Option108.Location = New System.Drawing.Point(296, 55)
		Me.Option108.Name = "Option108"
		Me.Option108.Size = New System.Drawing.Size(195, 24)
		Me.Option108.TabIndex = 5
		Me.Option108.Text = "Vertical 1 order only"
		'
		'Option107
		'
		Me.Option107.Location = New System.Drawing.Point(296, 25)
		Me.Option107.Name = "Option107"
		Me.Option107.Size = New System.Drawing.Size(195, 24)
		Me.Option107.TabIndex = 6
		Me.Option107.Text = "Any Vertical"
		'
		'Option106
		'
		Me.Option106.Location = New System.Drawing.Point(17, 205)
		Me.Option106.Name = "Option106"
		Me.Option106.Size = New System.Drawing.Size(258, 24)
		Me.Option106.TabIndex = 7
		Me.Option106.Text = "Horizontal 2 or better"
		'
		'Option105
		'
		Me.Option105.Location = New System.Drawing.Point(17, 175)
		Me.Option105.Name = "Option105"
		Me.Option105.Size = New System.Drawing.Size(250, 24)
		Me.Option105.TabIndex = 8
		Me.Option105.Text = "Horizontal 1 or better"
		'
		'Option104
		'
		Me.Option104.Location = New System.Drawing.Point(17, 145)
		Me.Option104.Name = "Option104"
		Me.Option104.Size = New System.Drawing.Size(258, 24)
		Me.Option104.TabIndex = 9
		Me.Option104.Text = "Horizontal B order or better"
		'
		'Option103
		'
		Me.Option103.Location = New System.Drawing.Point(17, 115)
		Me.Option103.Name = "Option103"
		Me.Option103.Size = New System.Drawing.Size(258, 24)
		Me.Option103.TabIndex = 10
		Me.Option103.Text = "Horizontal A order or better"
		'
		'Option102
		'
		Me.Option102.Location = New System.Drawing.Point(17, 85)
		Me.Option102.Name = "Option102"
		Me.Option102.Size = New System.Drawing.Size(224, 24)
		Me.Option102.TabIndex = 11
		Me.Option102.Text = "Horizontal only"
		'
		'Option101
		'
		Me.Option101.Location = New System.Drawing.Point(17, 55)
		Me.Option101.Name = "Option101"
		Me.Option101.Size = New System.Drawing.Size(250, 24)
		Me.Option101.TabIndex = 12
		Me.Option101.Text = "GPS sites only"
		'
		'Option100
		'
		Me.Option100.Checked = True
		Me.Option100.Location = New System.Drawing.Point(17, 25)
		Me.Option100.Name = "Option100"
		Me.Option100.Size = New System.Drawing.Size(224, 24)
		Me.Option100.TabIndex = 13
		Me.Option100.TabStop = True
		Me.Option100.Text = "Any horizontal of vertical"
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(320, 345)
		Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(81, 28)
		Me.btnCancel.TabIndex = 0
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'dlgTypeControl
		'
		Me.AcceptButton = Me.cmdOkay
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(536, 390)
		Me.Controls.Add(Me.fraStability)
		Me.Controls.Add(Me.cmdOkay)
		Me.Controls.Add(Me.fraControlType)
		Me.Controls.Add(Me.btnCancel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgTypeControl"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Type of Control"
		Me.fraStability.ResumeLayout(False)
		Me.fraControlType.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
