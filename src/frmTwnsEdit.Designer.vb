<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTwnsEdit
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
    Public WithEvents chkCountySeat As System.Windows.Forms.CheckBox
    Public WithEvents cboCounty As System.Windows.Forms.ComboBox
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents txtTownName As System.Windows.Forms.TextBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents txtLongitude As System.Windows.Forms.TextBox
    Public WithEvents txtLatitude As System.Windows.Forms.TextBox
    Public WithEvents lblCounty As System.Windows.Forms.Label
    Public WithEvents lblState As System.Windows.Forms.Label
    Public WithEvents lblLongitude As System.Windows.Forms.Label
    Public WithEvents lblTownName As System.Windows.Forms.Label
    Public WithEvents lblLatitude As System.Windows.Forms.Label
    '**NOTE: The following procedure is required by the Windows Form Designer
    '**It can be modified using the Windows Form Designer.
    '**Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTwnsEdit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCountySeat = New System.Windows.Forms.CheckBox
        Me.cboCounty = New System.Windows.Forms.ComboBox
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.txtTownName = New System.Windows.Forms.TextBox
        Me.txtLongitude = New System.Windows.Forms.TextBox
        Me.txtLatitude = New System.Windows.Forms.TextBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lblCounty = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.lblLongitude = New System.Windows.Forms.Label
        Me.lblTownName = New System.Windows.Forms.Label
        Me.lblLatitude = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkCountySeat
        '
        Me.chkCountySeat.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkCountySeat.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCountySeat.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCountySeat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCountySeat.Location = New System.Drawing.Point(392, 120)
        Me.chkCountySeat.Name = "chkCountySeat"
        Me.chkCountySeat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCountySeat.Size = New System.Drawing.Size(145, 25)
        Me.chkCountySeat.TabIndex = 5
        Me.chkCountySeat.Text = "County Seat"
        Me.ToolTip1.SetToolTip(Me.chkCountySeat, "County seat for county")
        Me.chkCountySeat.UseVisualStyleBackColor = False
        '
        'cboCounty
        '
        Me.cboCounty.BackColor = System.Drawing.SystemColors.Window
        Me.cboCounty.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCounty.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCounty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCounty.Location = New System.Drawing.Point(97, 120)
        Me.cboCounty.Name = "cboCounty"
        Me.cboCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCounty.Size = New System.Drawing.Size(273, 24)
        Me.cboCounty.Sorted = True
        Me.cboCounty.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cboCounty, "County where mark is located")
        '
        'cboState
        '
        Me.cboState.BackColor = System.Drawing.SystemColors.Window
        Me.cboState.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboState.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboState.Location = New System.Drawing.Point(42, 120)
        Me.cboState.Name = "cboState"
        Me.cboState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboState.Size = New System.Drawing.Size(49, 24)
        Me.cboState.Sorted = True
        Me.cboState.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cboState, "State where mark is located")
        '
        'txtTownName
        '
        Me.txtTownName.Location = New System.Drawing.Point(15, 35)
        Me.txtTownName.Name = "txtTownName"
        Me.txtTownName.Size = New System.Drawing.Size(355, 26)
        Me.txtTownName.TabIndex = 0
        '
        'txtLongitude
        '
        Me.txtLongitude.Location = New System.Drawing.Point(504, 35)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.Size = New System.Drawing.Size(110, 26)
        Me.txtLongitude.TabIndex = 2
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(387, 35)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.Size = New System.Drawing.Size(99, 26)
        Me.txtLatitude.TabIndex = 1
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(352, 160)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(105, 25)
        Me.cmdExit.TabIndex = 7
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(176, 160)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(105, 25)
        Me.cmdSave.TabIndex = 6
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'lblCounty
        '
        Me.lblCounty.Location = New System.Drawing.Point(181, 91)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.Size = New System.Drawing.Size(100, 23)
        Me.lblCounty.TabIndex = 12
        Me.lblCounty.Text = "County"
        Me.lblCounty.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(39, 91)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(60, 23)
        Me.lblState.TabIndex = 11
        Me.lblState.Text = "State"
        '
        'lblLongitude
        '
        Me.lblLongitude.Location = New System.Drawing.Point(514, 9)
        Me.lblLongitude.Name = "lblLongitude"
        Me.lblLongitude.Size = New System.Drawing.Size(100, 23)
        Me.lblLongitude.TabIndex = 10
        Me.lblLongitude.Text = "Longitude"
        Me.lblLongitude.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTownName
        '
        Me.lblTownName.Location = New System.Drawing.Point(115, 9)
        Me.lblTownName.Name = "lblTownName"
        Me.lblTownName.Size = New System.Drawing.Size(155, 23)
        Me.lblTownName.TabIndex = 8
        Me.lblTownName.Text = "Town Name"
        Me.lblTownName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLatitude
        '
        Me.lblLatitude.Location = New System.Drawing.Point(386, 9)
        Me.lblLatitude.Name = "lblLatitude"
        Me.lblLatitude.Size = New System.Drawing.Size(100, 23)
        Me.lblLatitude.TabIndex = 9
        Me.lblLatitude.Text = "Latitude"
        Me.lblLatitude.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmTwnsEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(640, 200)
        Me.Controls.Add(Me.chkCountySeat)
        Me.Controls.Add(Me.cboCounty)
        Me.Controls.Add(Me.cboState)
        Me.Controls.Add(Me.txtTownName)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.txtLongitude)
        Me.Controls.Add(Me.txtLatitude)
        Me.Controls.Add(Me.lblCounty)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblLongitude)
        Me.Controls.Add(Me.lblTownName)
        Me.Controls.Add(Me.lblLatitude)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTwnsEdit"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Towns.txt File Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
