<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDelimAndType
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
	Public WithEvents ChkNewPt As System.Windows.Forms.CheckBox
    Public WithEvents cboUnits As System.Windows.Forms.ComboBox
    Public WithEvents cboSPCZone As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents fraSPC As System.Windows.Forms.GroupBox
    Public WithEvents cmdNextRec As System.Windows.Forms.Button
    Public WithEvents cmdPrevRec As System.Windows.Forms.Button
    Public WithEvents txtFileData_24 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_23 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_22 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_21 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_20 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_19 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_18 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_17 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_16 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_15 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_14 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_13 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_12 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_11 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_10 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_9 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_8 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_7 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_6 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_5 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_4 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_3 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_2 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_1 As System.Windows.Forms.TextBox
    Public WithEvents txtFileData_0 As System.Windows.Forms.TextBox
    Public WithEvents fraData As System.Windows.Forms.GroupBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents txtSampleData As System.Windows.Forms.TextBox
    Public WithEvents cboDataType_24 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_23 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_22 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_21 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_20 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_19 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_18 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_17 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_16 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_15 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_14 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_13 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_12 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_11 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_10 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_09 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_08 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_07 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_06 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_05 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_04 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_03 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_02 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_01 As System.Windows.Forms.ComboBox
    Public WithEvents cboDataType_00 As System.Windows.Forms.ComboBox
    Public WithEvents fraColumns As System.Windows.Forms.GroupBox
    Public WithEvents cboDelimChar As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblSampleData As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdNextRec = New System.Windows.Forms.Button()
        Me.cmdPrevRec = New System.Windows.Forms.Button()
        Me.ChkNewPt = New System.Windows.Forms.CheckBox()
        Me.fraSPC = New System.Windows.Forms.GroupBox()
        Me.cboUnits = New System.Windows.Forms.ComboBox()
        Me.cboSPCZone = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fraData = New System.Windows.Forms.GroupBox()
        Me.txtFileData_24 = New System.Windows.Forms.TextBox()
        Me.txtFileData_23 = New System.Windows.Forms.TextBox()
        Me.txtFileData_22 = New System.Windows.Forms.TextBox()
        Me.txtFileData_21 = New System.Windows.Forms.TextBox()
        Me.txtFileData_20 = New System.Windows.Forms.TextBox()
        Me.txtFileData_19 = New System.Windows.Forms.TextBox()
        Me.txtFileData_18 = New System.Windows.Forms.TextBox()
        Me.txtFileData_17 = New System.Windows.Forms.TextBox()
        Me.txtFileData_16 = New System.Windows.Forms.TextBox()
        Me.txtFileData_15 = New System.Windows.Forms.TextBox()
        Me.txtFileData_14 = New System.Windows.Forms.TextBox()
        Me.txtFileData_13 = New System.Windows.Forms.TextBox()
        Me.txtFileData_12 = New System.Windows.Forms.TextBox()
        Me.txtFileData_11 = New System.Windows.Forms.TextBox()
        Me.txtFileData_10 = New System.Windows.Forms.TextBox()
        Me.txtFileData_9 = New System.Windows.Forms.TextBox()
        Me.txtFileData_8 = New System.Windows.Forms.TextBox()
        Me.txtFileData_7 = New System.Windows.Forms.TextBox()
        Me.txtFileData_6 = New System.Windows.Forms.TextBox()
        Me.txtFileData_5 = New System.Windows.Forms.TextBox()
        Me.txtFileData_4 = New System.Windows.Forms.TextBox()
        Me.txtFileData_3 = New System.Windows.Forms.TextBox()
        Me.txtFileData_2 = New System.Windows.Forms.TextBox()
        Me.txtFileData_1 = New System.Windows.Forms.TextBox()
        Me.txtFileData_0 = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.txtSampleData = New System.Windows.Forms.TextBox()
        Me.fraColumns = New System.Windows.Forms.GroupBox()
        Me.cboDataType_24 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_23 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_22 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_21 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_20 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_19 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_18 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_17 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_16 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_15 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_14 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_13 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_12 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_11 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_10 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_09 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_08 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_07 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_06 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_05 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_04 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_03 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_02 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_01 = New System.Windows.Forms.ComboBox()
        Me.cboDataType_00 = New System.Windows.Forms.ComboBox()
        Me.cboDelimChar = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSampleData = New System.Windows.Forms.Label()
        Me.rbScaled = New System.Windows.Forms.RadioButton()
        Me.rbHH1 = New System.Windows.Forms.RadioButton()
        Me.rbHH2 = New System.Windows.Forms.RadioButton()
        Me.rbAdjusted = New System.Windows.Forms.RadioButton()
        Me.fraSPC.SuspendLayout()
        Me.fraData.SuspendLayout()
        Me.fraColumns.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdNextRec
        '
        Me.cmdNextRec.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextRec.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextRec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextRec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextRec.Location = New System.Drawing.Point(422, 3)
        Me.cmdNextRec.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdNextRec.Name = "cmdNextRec"
        Me.cmdNextRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextRec.Size = New System.Drawing.Size(22, 29)
        Me.cmdNextRec.TabIndex = 29
        Me.cmdNextRec.Text = ">"
        Me.cmdNextRec.UseVisualStyleBackColor = False
        '
        'cmdPrevRec
        '
        Me.cmdPrevRec.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevRec.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevRec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrevRec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevRec.Location = New System.Drawing.Point(391, 3)
        Me.cmdPrevRec.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPrevRec.Name = "cmdPrevRec"
        Me.cmdPrevRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevRec.Size = New System.Drawing.Size(22, 29)
        Me.cmdPrevRec.TabIndex = 28
        Me.cmdPrevRec.Text = "<"
        Me.cmdPrevRec.UseVisualStyleBackColor = False
        '
        'ChkNewPt
        '
        Me.ChkNewPt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChkNewPt.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkNewPt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNewPt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ChkNewPt.Location = New System.Drawing.Point(524, 718)
        Me.ChkNewPt.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkNewPt.Name = "ChkNewPt"
        Me.ChkNewPt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPt.Size = New System.Drawing.Size(176, 31)
        Me.ChkNewPt.TabIndex = 65
        Me.ChkNewPt.Text = "Create New Points"
        Me.ChkNewPt.UseVisualStyleBackColor = False
        '
        'fraSPC
        '
        Me.fraSPC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.fraSPC.Controls.Add(Me.cboUnits)
        Me.fraSPC.Controls.Add(Me.cboSPCZone)
        Me.fraSPC.Controls.Add(Me.Label3)
        Me.fraSPC.Controls.Add(Me.Label2)
        Me.fraSPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSPC.Location = New System.Drawing.Point(10, 753)
        Me.fraSPC.Margin = New System.Windows.Forms.Padding(4)
        Me.fraSPC.Name = "fraSPC"
        Me.fraSPC.Padding = New System.Windows.Forms.Padding(4)
        Me.fraSPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSPC.Size = New System.Drawing.Size(495, 71)
        Me.fraSPC.TabIndex = 44
        Me.fraSPC.TabStop = False
        Me.fraSPC.Text = "SPC Zone"
        '
        'cboUnits
        '
        Me.cboUnits.BackColor = System.Drawing.SystemColors.Window
        Me.cboUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUnits.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUnits.Location = New System.Drawing.Point(319, 25)
        Me.cboUnits.Margin = New System.Windows.Forms.Padding(4)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUnits.Size = New System.Drawing.Size(144, 24)
        Me.cboUnits.TabIndex = 47
        '
        'cboSPCZone
        '
        Me.cboSPCZone.BackColor = System.Drawing.SystemColors.Window
        Me.cboSPCZone.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSPCZone.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSPCZone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSPCZone.Location = New System.Drawing.Point(82, 25)
        Me.cboSPCZone.Margin = New System.Windows.Forms.Padding(4)
        Me.cboSPCZone.Name = "cboSPCZone"
        Me.cboSPCZone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSPCZone.Size = New System.Drawing.Size(124, 24)
        Me.cboSPCZone.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(247, 30)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(63, 21)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Units"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 30)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(63, 21)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Zone"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fraData
        '
        Me.fraData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.fraData.Controls.Add(Me.txtFileData_24)
        Me.fraData.Controls.Add(Me.txtFileData_23)
        Me.fraData.Controls.Add(Me.txtFileData_22)
        Me.fraData.Controls.Add(Me.txtFileData_21)
        Me.fraData.Controls.Add(Me.txtFileData_20)
        Me.fraData.Controls.Add(Me.txtFileData_19)
        Me.fraData.Controls.Add(Me.txtFileData_18)
        Me.fraData.Controls.Add(Me.txtFileData_17)
        Me.fraData.Controls.Add(Me.txtFileData_16)
        Me.fraData.Controls.Add(Me.txtFileData_15)
        Me.fraData.Controls.Add(Me.txtFileData_14)
        Me.fraData.Controls.Add(Me.txtFileData_13)
        Me.fraData.Controls.Add(Me.txtFileData_12)
        Me.fraData.Controls.Add(Me.txtFileData_11)
        Me.fraData.Controls.Add(Me.txtFileData_10)
        Me.fraData.Controls.Add(Me.txtFileData_9)
        Me.fraData.Controls.Add(Me.txtFileData_8)
        Me.fraData.Controls.Add(Me.txtFileData_7)
        Me.fraData.Controls.Add(Me.txtFileData_6)
        Me.fraData.Controls.Add(Me.txtFileData_5)
        Me.fraData.Controls.Add(Me.txtFileData_4)
        Me.fraData.Controls.Add(Me.txtFileData_3)
        Me.fraData.Controls.Add(Me.txtFileData_2)
        Me.fraData.Controls.Add(Me.txtFileData_1)
        Me.fraData.Controls.Add(Me.txtFileData_0)
        Me.fraData.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraData.Location = New System.Drawing.Point(16, 56)
        Me.fraData.Margin = New System.Windows.Forms.Padding(4)
        Me.fraData.Name = "fraData"
        Me.fraData.Padding = New System.Windows.Forms.Padding(4)
        Me.fraData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraData.Size = New System.Drawing.Size(495, 656)
        Me.fraData.TabIndex = 16
        Me.fraData.TabStop = False
        Me.fraData.Text = "File Data"
        '
        'txtFileData_24
        '
        Me.txtFileData_24.AcceptsReturn = True
        Me.txtFileData_24.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_24.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_24.Location = New System.Drawing.Point(10, 620)
        Me.txtFileData_24.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_24.MaxLength = 0
        Me.txtFileData_24.Name = "txtFileData_24"
        Me.txtFileData_24.ReadOnly = True
        Me.txtFileData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_24.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_24.TabIndex = 56
        '
        'txtFileData_23
        '
        Me.txtFileData_23.AcceptsReturn = True
        Me.txtFileData_23.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_23.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_23.Location = New System.Drawing.Point(10, 595)
        Me.txtFileData_23.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_23.MaxLength = 0
        Me.txtFileData_23.Name = "txtFileData_23"
        Me.txtFileData_23.ReadOnly = True
        Me.txtFileData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_23.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_23.TabIndex = 55
        '
        'txtFileData_22
        '
        Me.txtFileData_22.AcceptsReturn = True
        Me.txtFileData_22.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_22.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_22.Location = New System.Drawing.Point(10, 570)
        Me.txtFileData_22.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_22.MaxLength = 0
        Me.txtFileData_22.Name = "txtFileData_22"
        Me.txtFileData_22.ReadOnly = True
        Me.txtFileData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_22.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_22.TabIndex = 54
        '
        'txtFileData_21
        '
        Me.txtFileData_21.AcceptsReturn = True
        Me.txtFileData_21.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_21.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_21.Location = New System.Drawing.Point(10, 545)
        Me.txtFileData_21.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_21.MaxLength = 0
        Me.txtFileData_21.Name = "txtFileData_21"
        Me.txtFileData_21.ReadOnly = True
        Me.txtFileData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_21.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_21.TabIndex = 53
        '
        'txtFileData_20
        '
        Me.txtFileData_20.AcceptsReturn = True
        Me.txtFileData_20.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_20.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_20.Location = New System.Drawing.Point(10, 520)
        Me.txtFileData_20.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_20.MaxLength = 0
        Me.txtFileData_20.Name = "txtFileData_20"
        Me.txtFileData_20.ReadOnly = True
        Me.txtFileData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_20.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_20.TabIndex = 52
        '
        'txtFileData_19
        '
        Me.txtFileData_19.AcceptsReturn = True
        Me.txtFileData_19.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_19.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_19.Location = New System.Drawing.Point(10, 495)
        Me.txtFileData_19.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_19.MaxLength = 0
        Me.txtFileData_19.Name = "txtFileData_19"
        Me.txtFileData_19.ReadOnly = True
        Me.txtFileData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_19.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_19.TabIndex = 51
        '
        'txtFileData_18
        '
        Me.txtFileData_18.AcceptsReturn = True
        Me.txtFileData_18.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_18.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_18.Location = New System.Drawing.Point(10, 470)
        Me.txtFileData_18.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_18.MaxLength = 0
        Me.txtFileData_18.Name = "txtFileData_18"
        Me.txtFileData_18.ReadOnly = True
        Me.txtFileData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_18.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_18.TabIndex = 50
        '
        'txtFileData_17
        '
        Me.txtFileData_17.AcceptsReturn = True
        Me.txtFileData_17.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_17.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_17.Location = New System.Drawing.Point(10, 445)
        Me.txtFileData_17.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_17.MaxLength = 0
        Me.txtFileData_17.Name = "txtFileData_17"
        Me.txtFileData_17.ReadOnly = True
        Me.txtFileData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_17.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_17.TabIndex = 49
        '
        'txtFileData_16
        '
        Me.txtFileData_16.AcceptsReturn = True
        Me.txtFileData_16.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_16.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_16.Location = New System.Drawing.Point(10, 420)
        Me.txtFileData_16.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_16.MaxLength = 0
        Me.txtFileData_16.Name = "txtFileData_16"
        Me.txtFileData_16.ReadOnly = True
        Me.txtFileData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_16.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_16.TabIndex = 36
        '
        'txtFileData_15
        '
        Me.txtFileData_15.AcceptsReturn = True
        Me.txtFileData_15.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_15.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_15.Location = New System.Drawing.Point(10, 395)
        Me.txtFileData_15.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_15.MaxLength = 0
        Me.txtFileData_15.Name = "txtFileData_15"
        Me.txtFileData_15.ReadOnly = True
        Me.txtFileData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_15.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_15.TabIndex = 35
        '
        'txtFileData_14
        '
        Me.txtFileData_14.AcceptsReturn = True
        Me.txtFileData_14.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_14.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_14.Location = New System.Drawing.Point(10, 370)
        Me.txtFileData_14.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_14.MaxLength = 0
        Me.txtFileData_14.Name = "txtFileData_14"
        Me.txtFileData_14.ReadOnly = True
        Me.txtFileData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_14.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_14.TabIndex = 34
        '
        'txtFileData_13
        '
        Me.txtFileData_13.AcceptsReturn = True
        Me.txtFileData_13.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_13.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_13.Location = New System.Drawing.Point(10, 345)
        Me.txtFileData_13.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_13.MaxLength = 0
        Me.txtFileData_13.Name = "txtFileData_13"
        Me.txtFileData_13.ReadOnly = True
        Me.txtFileData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_13.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_13.TabIndex = 33
        '
        'txtFileData_12
        '
        Me.txtFileData_12.AcceptsReturn = True
        Me.txtFileData_12.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_12.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_12.Location = New System.Drawing.Point(10, 320)
        Me.txtFileData_12.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_12.MaxLength = 0
        Me.txtFileData_12.Name = "txtFileData_12"
        Me.txtFileData_12.ReadOnly = True
        Me.txtFileData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_12.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_12.TabIndex = 32
        '
        'txtFileData_11
        '
        Me.txtFileData_11.AcceptsReturn = True
        Me.txtFileData_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_11.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_11.Location = New System.Drawing.Point(10, 295)
        Me.txtFileData_11.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_11.MaxLength = 0
        Me.txtFileData_11.Name = "txtFileData_11"
        Me.txtFileData_11.ReadOnly = True
        Me.txtFileData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_11.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_11.TabIndex = 31
        '
        'txtFileData_10
        '
        Me.txtFileData_10.AcceptsReturn = True
        Me.txtFileData_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_10.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_10.Location = New System.Drawing.Point(10, 270)
        Me.txtFileData_10.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_10.MaxLength = 0
        Me.txtFileData_10.Name = "txtFileData_10"
        Me.txtFileData_10.ReadOnly = True
        Me.txtFileData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_10.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_10.TabIndex = 30
        '
        'txtFileData_9
        '
        Me.txtFileData_9.AcceptsReturn = True
        Me.txtFileData_9.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_9.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_9.Location = New System.Drawing.Point(10, 245)
        Me.txtFileData_9.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_9.MaxLength = 0
        Me.txtFileData_9.Name = "txtFileData_9"
        Me.txtFileData_9.ReadOnly = True
        Me.txtFileData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_9.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_9.TabIndex = 27
        '
        'txtFileData_8
        '
        Me.txtFileData_8.AcceptsReturn = True
        Me.txtFileData_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_8.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_8.Location = New System.Drawing.Point(10, 220)
        Me.txtFileData_8.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_8.MaxLength = 0
        Me.txtFileData_8.Name = "txtFileData_8"
        Me.txtFileData_8.ReadOnly = True
        Me.txtFileData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_8.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_8.TabIndex = 26
        '
        'txtFileData_7
        '
        Me.txtFileData_7.AcceptsReturn = True
        Me.txtFileData_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_7.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_7.Location = New System.Drawing.Point(10, 195)
        Me.txtFileData_7.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_7.MaxLength = 0
        Me.txtFileData_7.Name = "txtFileData_7"
        Me.txtFileData_7.ReadOnly = True
        Me.txtFileData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_7.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_7.TabIndex = 25
        '
        'txtFileData_6
        '
        Me.txtFileData_6.AcceptsReturn = True
        Me.txtFileData_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_6.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_6.Location = New System.Drawing.Point(10, 170)
        Me.txtFileData_6.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_6.MaxLength = 0
        Me.txtFileData_6.Name = "txtFileData_6"
        Me.txtFileData_6.ReadOnly = True
        Me.txtFileData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_6.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_6.TabIndex = 24
        '
        'txtFileData_5
        '
        Me.txtFileData_5.AcceptsReturn = True
        Me.txtFileData_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_5.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_5.Location = New System.Drawing.Point(10, 145)
        Me.txtFileData_5.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_5.MaxLength = 0
        Me.txtFileData_5.Name = "txtFileData_5"
        Me.txtFileData_5.ReadOnly = True
        Me.txtFileData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_5.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_5.TabIndex = 23
        '
        'txtFileData_4
        '
        Me.txtFileData_4.AcceptsReturn = True
        Me.txtFileData_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_4.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_4.Location = New System.Drawing.Point(10, 120)
        Me.txtFileData_4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_4.MaxLength = 0
        Me.txtFileData_4.Name = "txtFileData_4"
        Me.txtFileData_4.ReadOnly = True
        Me.txtFileData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_4.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_4.TabIndex = 22
        '
        'txtFileData_3
        '
        Me.txtFileData_3.AcceptsReturn = True
        Me.txtFileData_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_3.Location = New System.Drawing.Point(10, 95)
        Me.txtFileData_3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_3.MaxLength = 0
        Me.txtFileData_3.Name = "txtFileData_3"
        Me.txtFileData_3.ReadOnly = True
        Me.txtFileData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_3.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_3.TabIndex = 21
        '
        'txtFileData_2
        '
        Me.txtFileData_2.AcceptsReturn = True
        Me.txtFileData_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_2.Location = New System.Drawing.Point(10, 70)
        Me.txtFileData_2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_2.MaxLength = 0
        Me.txtFileData_2.Name = "txtFileData_2"
        Me.txtFileData_2.ReadOnly = True
        Me.txtFileData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_2.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_2.TabIndex = 20
        '
        'txtFileData_1
        '
        Me.txtFileData_1.AcceptsReturn = True
        Me.txtFileData_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_1.Location = New System.Drawing.Point(10, 45)
        Me.txtFileData_1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_1.MaxLength = 0
        Me.txtFileData_1.Name = "txtFileData_1"
        Me.txtFileData_1.ReadOnly = True
        Me.txtFileData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_1.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_1.TabIndex = 19
        '
        'txtFileData_0
        '
        Me.txtFileData_0.AcceptsReturn = True
        Me.txtFileData_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFileData_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileData_0.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileData_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileData_0.Location = New System.Drawing.Point(10, 20)
        Me.txtFileData_0.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileData_0.MaxLength = 0
        Me.txtFileData_0.Name = "txtFileData_0"
        Me.txtFileData_0.ReadOnly = True
        Me.txtFileData_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileData_0.Size = New System.Drawing.Size(473, 22)
        Me.txtFileData_0.TabIndex = 17
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(873, 718)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(104, 31)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(729, 718)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(104, 31)
        Me.OKButton.TabIndex = 14
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'txtSampleData
        '
        Me.txtSampleData.AcceptsReturn = True
        Me.txtSampleData.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtSampleData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSampleData.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSampleData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSampleData.Location = New System.Drawing.Point(8, 32)
        Me.txtSampleData.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSampleData.MaxLength = 0
        Me.txtSampleData.Name = "txtSampleData"
        Me.txtSampleData.ReadOnly = True
        Me.txtSampleData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSampleData.Size = New System.Drawing.Size(772, 22)
        Me.txtSampleData.TabIndex = 13
        '
        'fraColumns
        '
        Me.fraColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.fraColumns.Controls.Add(Me.cboDataType_24)
        Me.fraColumns.Controls.Add(Me.cboDataType_23)
        Me.fraColumns.Controls.Add(Me.cboDataType_22)
        Me.fraColumns.Controls.Add(Me.cboDataType_21)
        Me.fraColumns.Controls.Add(Me.cboDataType_20)
        Me.fraColumns.Controls.Add(Me.cboDataType_19)
        Me.fraColumns.Controls.Add(Me.cboDataType_18)
        Me.fraColumns.Controls.Add(Me.cboDataType_17)
        Me.fraColumns.Controls.Add(Me.cboDataType_16)
        Me.fraColumns.Controls.Add(Me.cboDataType_15)
        Me.fraColumns.Controls.Add(Me.cboDataType_14)
        Me.fraColumns.Controls.Add(Me.cboDataType_13)
        Me.fraColumns.Controls.Add(Me.cboDataType_12)
        Me.fraColumns.Controls.Add(Me.cboDataType_11)
        Me.fraColumns.Controls.Add(Me.cboDataType_10)
        Me.fraColumns.Controls.Add(Me.cboDataType_09)
        Me.fraColumns.Controls.Add(Me.cboDataType_08)
        Me.fraColumns.Controls.Add(Me.cboDataType_07)
        Me.fraColumns.Controls.Add(Me.cboDataType_06)
        Me.fraColumns.Controls.Add(Me.cboDataType_05)
        Me.fraColumns.Controls.Add(Me.cboDataType_04)
        Me.fraColumns.Controls.Add(Me.cboDataType_03)
        Me.fraColumns.Controls.Add(Me.cboDataType_02)
        Me.fraColumns.Controls.Add(Me.cboDataType_01)
        Me.fraColumns.Controls.Add(Me.cboDataType_00)
        Me.fraColumns.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraColumns.Location = New System.Drawing.Point(512, 56)
        Me.fraColumns.Margin = New System.Windows.Forms.Padding(4)
        Me.fraColumns.Name = "fraColumns"
        Me.fraColumns.Padding = New System.Windows.Forms.Padding(4)
        Me.fraColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraColumns.Size = New System.Drawing.Size(495, 656)
        Me.fraColumns.TabIndex = 1
        Me.fraColumns.TabStop = False
        Me.fraColumns.Text = "Data Type"
        '
        'cboDataType_24
        '
        Me.cboDataType_24.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_24.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_24.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_24.Location = New System.Drawing.Point(10, 620)
        Me.cboDataType_24.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_24.Name = "cboDataType_24"
        Me.cboDataType_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_24.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_24.TabIndex = 64
        '
        'cboDataType_23
        '
        Me.cboDataType_23.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_23.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_23.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_23.Location = New System.Drawing.Point(10, 595)
        Me.cboDataType_23.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_23.Name = "cboDataType_23"
        Me.cboDataType_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_23.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_23.TabIndex = 63
        '
        'cboDataType_22
        '
        Me.cboDataType_22.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_22.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_22.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_22.Location = New System.Drawing.Point(10, 570)
        Me.cboDataType_22.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_22.Name = "cboDataType_22"
        Me.cboDataType_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_22.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_22.TabIndex = 62
        '
        'cboDataType_21
        '
        Me.cboDataType_21.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_21.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_21.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_21.Location = New System.Drawing.Point(10, 545)
        Me.cboDataType_21.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_21.Name = "cboDataType_21"
        Me.cboDataType_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_21.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_21.TabIndex = 61
        '
        'cboDataType_20
        '
        Me.cboDataType_20.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_20.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_20.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_20.Location = New System.Drawing.Point(10, 520)
        Me.cboDataType_20.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_20.Name = "cboDataType_20"
        Me.cboDataType_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_20.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_20.TabIndex = 60
        '
        'cboDataType_19
        '
        Me.cboDataType_19.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_19.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_19.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_19.Location = New System.Drawing.Point(10, 495)
        Me.cboDataType_19.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_19.Name = "cboDataType_19"
        Me.cboDataType_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_19.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_19.TabIndex = 59
        '
        'cboDataType_18
        '
        Me.cboDataType_18.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_18.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_18.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_18.Location = New System.Drawing.Point(10, 470)
        Me.cboDataType_18.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_18.Name = "cboDataType_18"
        Me.cboDataType_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_18.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_18.TabIndex = 58
        '
        'cboDataType_17
        '
        Me.cboDataType_17.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_17.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_17.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_17.Location = New System.Drawing.Point(10, 445)
        Me.cboDataType_17.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_17.Name = "cboDataType_17"
        Me.cboDataType_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_17.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_17.TabIndex = 57
        '
        'cboDataType_16
        '
        Me.cboDataType_16.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_16.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_16.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_16.Location = New System.Drawing.Point(10, 420)
        Me.cboDataType_16.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_16.Name = "cboDataType_16"
        Me.cboDataType_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_16.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_16.TabIndex = 43
        '
        'cboDataType_15
        '
        Me.cboDataType_15.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_15.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_15.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_15.Location = New System.Drawing.Point(10, 395)
        Me.cboDataType_15.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_15.Name = "cboDataType_15"
        Me.cboDataType_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_15.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_15.TabIndex = 42
        '
        'cboDataType_14
        '
        Me.cboDataType_14.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_14.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_14.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_14.Location = New System.Drawing.Point(10, 370)
        Me.cboDataType_14.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_14.Name = "cboDataType_14"
        Me.cboDataType_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_14.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_14.TabIndex = 41
        '
        'cboDataType_13
        '
        Me.cboDataType_13.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_13.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_13.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_13.Location = New System.Drawing.Point(10, 345)
        Me.cboDataType_13.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_13.Name = "cboDataType_13"
        Me.cboDataType_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_13.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_13.TabIndex = 40
        '
        'cboDataType_12
        '
        Me.cboDataType_12.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_12.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_12.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_12.Location = New System.Drawing.Point(10, 320)
        Me.cboDataType_12.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_12.Name = "cboDataType_12"
        Me.cboDataType_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_12.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_12.TabIndex = 39
        '
        'cboDataType_11
        '
        Me.cboDataType_11.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_11.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_11.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_11.Location = New System.Drawing.Point(10, 295)
        Me.cboDataType_11.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_11.Name = "cboDataType_11"
        Me.cboDataType_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_11.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_11.TabIndex = 38
        '
        'cboDataType_10
        '
        Me.cboDataType_10.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_10.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_10.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_10.Location = New System.Drawing.Point(10, 270)
        Me.cboDataType_10.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_10.Name = "cboDataType_10"
        Me.cboDataType_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_10.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_10.TabIndex = 37
        '
        'cboDataType_09
        '
        Me.cboDataType_09.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_09.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_09.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_09.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_09.Location = New System.Drawing.Point(10, 245)
        Me.cboDataType_09.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_09.Name = "cboDataType_09"
        Me.cboDataType_09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_09.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_09.TabIndex = 11
        '
        'cboDataType_08
        '
        Me.cboDataType_08.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_08.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_08.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_08.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_08.Location = New System.Drawing.Point(10, 220)
        Me.cboDataType_08.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_08.Name = "cboDataType_08"
        Me.cboDataType_08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_08.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_08.TabIndex = 10
        '
        'cboDataType_07
        '
        Me.cboDataType_07.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_07.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_07.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_07.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_07.Location = New System.Drawing.Point(10, 195)
        Me.cboDataType_07.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_07.Name = "cboDataType_07"
        Me.cboDataType_07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_07.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_07.TabIndex = 9
        '
        'cboDataType_06
        '
        Me.cboDataType_06.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_06.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_06.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_06.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_06.Location = New System.Drawing.Point(10, 170)
        Me.cboDataType_06.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_06.Name = "cboDataType_06"
        Me.cboDataType_06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_06.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_06.TabIndex = 8
        '
        'cboDataType_05
        '
        Me.cboDataType_05.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_05.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_05.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_05.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_05.Location = New System.Drawing.Point(10, 145)
        Me.cboDataType_05.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_05.Name = "cboDataType_05"
        Me.cboDataType_05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_05.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_05.TabIndex = 7
        '
        'cboDataType_04
        '
        Me.cboDataType_04.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_04.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_04.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_04.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_04.Location = New System.Drawing.Point(10, 120)
        Me.cboDataType_04.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_04.Name = "cboDataType_04"
        Me.cboDataType_04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_04.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_04.TabIndex = 6
        '
        'cboDataType_03
        '
        Me.cboDataType_03.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_03.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_03.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_03.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_03.Location = New System.Drawing.Point(10, 95)
        Me.cboDataType_03.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_03.Name = "cboDataType_03"
        Me.cboDataType_03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_03.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_03.TabIndex = 5
        '
        'cboDataType_02
        '
        Me.cboDataType_02.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_02.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_02.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_02.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_02.Location = New System.Drawing.Point(10, 70)
        Me.cboDataType_02.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_02.Name = "cboDataType_02"
        Me.cboDataType_02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_02.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_02.TabIndex = 4
        '
        'cboDataType_01
        '
        Me.cboDataType_01.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_01.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_01.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_01.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_01.Location = New System.Drawing.Point(10, 45)
        Me.cboDataType_01.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_01.Name = "cboDataType_01"
        Me.cboDataType_01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_01.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_01.TabIndex = 3
        '
        'cboDataType_00
        '
        Me.cboDataType_00.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataType_00.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataType_00.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataType_00.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataType_00.Location = New System.Drawing.Point(10, 20)
        Me.cboDataType_00.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDataType_00.Name = "cboDataType_00"
        Me.cboDataType_00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataType_00.Size = New System.Drawing.Size(473, 24)
        Me.cboDataType_00.TabIndex = 2
        '
        'cboDelimChar
        '
        Me.cboDelimChar.BackColor = System.Drawing.SystemColors.Window
        Me.cboDelimChar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDelimChar.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDelimChar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDelimChar.Location = New System.Drawing.Point(792, 32)
        Me.cboDelimChar.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDelimChar.Name = "cboDelimChar"
        Me.cboDelimChar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDelimChar.Size = New System.Drawing.Size(216, 24)
        Me.cboDelimChar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(792, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(217, 21)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Delim Character"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSampleData
        '
        Me.lblSampleData.BackColor = System.Drawing.Color.Transparent
        Me.lblSampleData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSampleData.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSampleData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSampleData.Location = New System.Drawing.Point(237, 10)
        Me.lblSampleData.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSampleData.Name = "lblSampleData"
        Me.lblSampleData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSampleData.Size = New System.Drawing.Size(114, 21)
        Me.lblSampleData.TabIndex = 12
        Me.lblSampleData.Text = "Sample Data"
        Me.lblSampleData.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'rbScaled
        '
        Me.rbScaled.AutoSize = True
        Me.rbScaled.Location = New System.Drawing.Point(24, 713)
        Me.rbScaled.Name = "rbScaled"
        Me.rbScaled.Size = New System.Drawing.Size(76, 24)
        Me.rbScaled.TabIndex = 66
        Me.rbScaled.TabStop = True
        Me.rbScaled.Text = "Scaled"
        Me.rbScaled.UseVisualStyleBackColor = True
        '
        'rbHH1
        '
        Me.rbHH1.AutoSize = True
        Me.rbHH1.Location = New System.Drawing.Point(128, 713)
        Me.rbHH1.Name = "rbHH1"
        Me.rbHH1.Size = New System.Drawing.Size(64, 24)
        Me.rbHH1.TabIndex = 67
        Me.rbHH1.TabStop = True
        Me.rbHH1.Text = "HH 1"
        Me.rbHH1.UseVisualStyleBackColor = True
        '
        'rbHH2
        '
        Me.rbHH2.AutoSize = True
        Me.rbHH2.Location = New System.Drawing.Point(225, 713)
        Me.rbHH2.Name = "rbHH2"
        Me.rbHH2.Size = New System.Drawing.Size(64, 24)
        Me.rbHH2.TabIndex = 68
        Me.rbHH2.TabStop = True
        Me.rbHH2.Text = "HH 2"
        Me.rbHH2.UseVisualStyleBackColor = True
        '
        'rbAdjusted
        '
        Me.rbAdjusted.AutoSize = True
        Me.rbAdjusted.Location = New System.Drawing.Point(329, 713)
        Me.rbAdjusted.Name = "rbAdjusted"
        Me.rbAdjusted.Size = New System.Drawing.Size(90, 24)
        Me.rbAdjusted.TabIndex = 69
        Me.rbAdjusted.TabStop = True
        Me.rbAdjusted.Text = "Adjusted"
        Me.rbAdjusted.UseVisualStyleBackColor = True
        '
        'dlgDelimAndType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1021, 749)
        Me.Controls.Add(Me.rbAdjusted)
        Me.Controls.Add(Me.rbHH2)
        Me.Controls.Add(Me.rbHH1)
        Me.Controls.Add(Me.rbScaled)
        Me.Controls.Add(Me.ChkNewPt)
        Me.Controls.Add(Me.fraSPC)
        Me.Controls.Add(Me.cmdNextRec)
        Me.Controls.Add(Me.cmdPrevRec)
        Me.Controls.Add(Me.fraData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.txtSampleData)
        Me.Controls.Add(Me.fraColumns)
        Me.Controls.Add(Me.cboDelimChar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSampleData)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDelimAndType"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Import Delimited File"
        Me.fraSPC.ResumeLayout(False)
        Me.fraData.ResumeLayout(False)
        Me.fraData.PerformLayout()
        Me.fraColumns.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbScaled As System.Windows.Forms.RadioButton
    Friend WithEvents rbHH1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbHH2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbAdjusted As System.Windows.Forms.RadioButton
#End Region
End Class
