<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStCo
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
	Public WithEvents cboCountry As System.Windows.Forms.ComboBox
	Public WithEvents cboCounty As System.Windows.Forms.ComboBox
	Public WithEvents cboState As System.Windows.Forms.ComboBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents lblCountry As System.Windows.Forms.Label
	Public WithEvents lblCounty As System.Windows.Forms.Label
	Public WithEvents lblState As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cboCountry = New System.Windows.Forms.ComboBox
		Me.cboCounty = New System.Windows.Forms.ComboBox
		Me.cboState = New System.Windows.Forms.ComboBox
		Me.btnCancel = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.lblCountry = New System.Windows.Forms.Label
		Me.lblCounty = New System.Windows.Forms.Label
		Me.lblState = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cboCountry.BackColor = System.Drawing.SystemColors.Window
		Me.cboCountry.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCountry.DropDownWidth = 200
		Me.cboCountry.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCountry.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCountry.Location = New System.Drawing.Point(128, 24)
		Me.cboCountry.Name = "cboCountry"
		Me.cboCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCountry.Size = New System.Drawing.Size(55, 24)
		Me.cboCountry.Sorted = True
		Me.cboCountry.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.cboCountry, "County where mark is located")
		Me.cboCounty.BackColor = System.Drawing.SystemColors.Window
		Me.cboCounty.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCounty.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCounty.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCounty.Location = New System.Drawing.Point(128, 88)
		Me.cboCounty.Name = "cboCounty"
		Me.cboCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCounty.Size = New System.Drawing.Size(321, 24)
		Me.cboCounty.Sorted = True
		Me.cboCounty.TabIndex = 6
		Me.ToolTip1.SetToolTip(Me.cboCounty, "County where mark is located")
		Me.cboState.BackColor = System.Drawing.SystemColors.Window
		Me.cboState.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboState.DropDownWidth = 200
		Me.cboState.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboState.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboState.Location = New System.Drawing.Point(128, 56)
		Me.cboState.Name = "cboState"
		Me.cboState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboState.Size = New System.Drawing.Size(55, 24)
		Me.cboState.Sorted = True
		Me.cboState.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.cboState, "State where mark is located")
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(247, 128)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(93, 32)
		Me.btnCancel.TabIndex = 8
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(118, 128)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(93, 32)
		Me.OKButton.TabIndex = 7
		Me.OKButton.Text = "OK"
		Me.OKButton.UseVisualStyleBackColor = False
		Me.lblCountry.BackColor = System.Drawing.Color.Transparent
		Me.lblCountry.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCountry.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCountry.Location = New System.Drawing.Point(14, 32)
		Me.lblCountry.Name = "lblCountry"
		Me.lblCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCountry.Size = New System.Drawing.Size(97, 24)
		Me.lblCountry.TabIndex = 1
		Me.lblCountry.Text = "Country:"
		Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblCounty.BackColor = System.Drawing.Color.Transparent
		Me.lblCounty.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCounty.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCounty.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCounty.Location = New System.Drawing.Point(32, 96)
		Me.lblCounty.Name = "lblCounty"
		Me.lblCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCounty.Size = New System.Drawing.Size(79, 24)
		Me.lblCounty.TabIndex = 5
		Me.lblCounty.Text = "County:"
		Me.lblCounty.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblState.BackColor = System.Drawing.Color.Transparent
		Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblState.Location = New System.Drawing.Point(17, 64)
		Me.lblState.Name = "lblState"
		Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblState.Size = New System.Drawing.Size(94, 17)
		Me.lblState.TabIndex = 3
		Me.lblState.Text = "State:"
		Me.lblState.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
		Me.ClientSize = New System.Drawing.Size(459, 171)
		Me.Controls.Add(cboCountry)
		Me.Controls.Add(cboCounty)
		Me.Controls.Add(cboState)
		Me.Controls.Add(btnCancel)
		Me.Controls.Add(OKButton)
		Me.Controls.Add(lblCountry)
		Me.Controls.Add(lblCounty)
		Me.Controls.Add(lblState)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgStCo"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Select State and County:"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
