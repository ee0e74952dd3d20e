Imports System.ComponentModel
Partial Class frmDescription
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDescription))
        Me.cmdPhoto_6 = New System.Windows.Forms.Button()
        Me.cmdGoogleView = New System.Windows.Forms.Button()
        Me.cmdPhotoList = New System.Windows.Forms.Button()
        Me.cmdPrevSSN = New System.Windows.Forms.Button()
        Me.cmdNextSSN = New System.Windows.Forms.Button()
        Me.cmdPhoto_1 = New System.Windows.Forms.Button()
        Me.cmdPhoto_2 = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdView = New System.Windows.Forms.Button()
        Me.cmdPhoto_3 = New System.Windows.Forms.Button()
        Me.cboSSN = New System.Windows.Forms.ComboBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdPos = New System.Windows.Forms.Button()
        Me.txtOldPID = New System.Windows.Forms.TextBox()
        Me.txtRstDesig = New System.Windows.Forms.TextBox()
        Me.chkLoad = New System.Windows.Forms.CheckBox()
        Me.txt4chid = New System.Windows.Forms.TextBox()
        Me.cboApp = New System.Windows.Forms.ComboBox()
        Me.cboCounty = New System.Windows.Forms.ComboBox()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.txtQuad = New System.Windows.Forms.TextBox()
        Me.cboSatellite = New System.Windows.Forms.ComboBox()
        Me.cboCondition = New System.Windows.Forms.ComboBox()
        Me.cboRecAgcy = New System.Windows.Forms.ComboBox()
        Me.cboRcvrAgcyGrp = New System.Windows.Forms.ComboBox()
        Me.txtDateRec = New System.Windows.Forms.TextBox()
        Me.txtRecCOP = New System.Windows.Forms.TextBox()
        Me.cboMonAgcy = New System.Windows.Forms.ComboBox()
        Me.cboMonAgcyGrp = New System.Windows.Forms.ComboBox()
        Me.txtSetCOP = New System.Windows.Forms.TextBox()
        Me.txtDateSet = New System.Windows.Forms.TextBox()
        Me.cmdCarry = New System.Windows.Forms.Button()
        Me.cboRecCode = New System.Windows.Forms.ComboBox()
        Me.cboDRCode = New System.Windows.Forms.ComboBox()
        Me.cboSleeveUnits = New System.Windows.Forms.ComboBox()
        Me.txtSleve = New System.Windows.Forms.TextBox()
        Me.txtDepth = New System.Windows.Forms.TextBox()
        Me.cboDepthUnits = New System.Windows.Forms.ComboBox()
        Me.cboAgcyInsc = New System.Windows.Forms.ComboBox()
        Me.cboLogoGroup = New System.Windows.Forms.ComboBox()
        Me.cboSurfSet = New System.Windows.Forms.ComboBox()
        Me.cboStabOver = New System.Windows.Forms.ComboBox()
        Me.cboSurfMag = New System.Windows.Forms.ComboBox()
        Me.cboSurfType = New System.Windows.Forms.ComboBox()
        Me.cboSurfCat = New System.Windows.Forms.ComboBox()
        Me.cboFPRCode = New System.Windows.Forms.ComboBox()
        Me.cboFPRUnits = New System.Windows.Forms.ComboBox()
        Me.txtFPRHt = New System.Windows.Forms.TextBox()
        Me.txtSetPhrase = New System.Windows.Forms.TextBox()
        Me.txtStamp = New System.Windows.Forms.TextBox()
        Me.cmdTextForm = New System.Windows.Forms.Button()
        Me.txtAlias = New System.Windows.Forms.TextBox()
        Me.cboUSetCode = New System.Windows.Forms.ComboBox()
        Me.cboUStab = New System.Windows.Forms.ComboBox()
        Me.cboUMagCode = New System.Windows.Forms.ComboBox()
        Me.cboUMkType = New System.Windows.Forms.ComboBox()
        Me.txtUdgSetDate = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtDesignation = New System.Windows.Forms.TextBox()
        Me.txtPid = New System.Windows.Forms.TextBox()
        Me.cmdDsdata = New System.Windows.Forms.Button()
        Me.cmdGetFromWeb = New System.Windows.Forms.Button()
        Me.fraReset = New System.Windows.Forms.GroupBox()
        Me.chkOrigDest = New System.Windows.Forms.CheckBox()
        Me.lblRstPID = New System.Windows.Forms.Label()
        Me.lblDesignation = New System.Windows.Forms.Label()
        Me.fraLocal = New System.Windows.Forms.Panel()
        Me.lbl4chid = New System.Windows.Forms.Label()
        Me.lblQuad = New System.Windows.Forms.Label()
        Me.lblApp = New System.Windows.Forms.Label()
        Me.lblSatellite = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblCounty = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.fraRecovery = New System.Windows.Forms.GroupBox()
        Me.lblAgency = New System.Windows.Forms.Label()
        Me.lblDatRec = New System.Windows.Forms.Label()
        Me.lblCop = New System.Windows.Forms.Label()
        Me.lblCondition = New System.Windows.Forms.Label()
        Me.FraMon = New System.Windows.Forms.GroupBox()
        Me.lblSetCOP = New System.Windows.Forms.Label()
        Me.lblDateSet = New System.Windows.Forms.Label()
        Me.lblMonAgcy = New System.Windows.Forms.Label()
        Me.fraRodPipe = New System.Windows.Forms.GroupBox()
        Me.lblSleeve = New System.Windows.Forms.Label()
        Me.lblDepth = New System.Windows.Forms.Label()
        Me.fraSurfMk = New System.Windows.Forms.GroupBox()
        Me.lblFPR = New System.Windows.Forms.Label()
        Me.lblSurfCat = New System.Windows.Forms.Label()
        Me.lblslash = New System.Windows.Forms.Label()
        Me.lblStamp = New System.Windows.Forms.Label()
        Me.lblInscrAgcy = New System.Windows.Forms.Label()
        Me.lblStabOver = New System.Windows.Forms.Label()
        Me.lblSurfSet = New System.Windows.Forms.Label()
        Me.lblSurfMag = New System.Windows.Forms.Label()
        Me.lblSurfType = New System.Windows.Forms.Label()
        Me.fraUnder = New System.Windows.Forms.GroupBox()
        Me.lblUdgSetDate = New System.Windows.Forms.Label()
        Me.lblUStabCode = New System.Windows.Forms.Label()
        Me.lblUsetCode = New System.Windows.Forms.Label()
        Me.lblUMagCode = New System.Windows.Forms.Label()
        Me.lblUMkType = New System.Windows.Forms.Label()
        Me.lblAlias = New System.Windows.Forms.Label()
        Me.lblRecCode = New System.Windows.Forms.Label()
        Me.lblDRCode = New System.Windows.Forms.Label()
        Me.lblSSN = New System.Windows.Forms.Label()
        Me.lblPid = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOpus = New System.Windows.Forms.Button()
        Me.txtUID = New System.Windows.Forms.TextBox()
        Me.chkPhoto = New System.Windows.Forms.CheckBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblUID = New System.Windows.Forms.Label()
        Me.fraTidal = New System.Windows.Forms.GroupBox()
        Me.lblVMNum = New System.Windows.Forms.Label()
        Me.txtVMNum = New System.Windows.Forms.TextBox()
        Me.fraReset.SuspendLayout()
        Me.fraLocal.SuspendLayout()
        Me.fraRecovery.SuspendLayout()
        Me.FraMon.SuspendLayout()
        Me.fraRodPipe.SuspendLayout()
        Me.fraSurfMk.SuspendLayout()
        Me.fraUnder.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.fraTidal.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPhoto_6
        '
        Me.cmdPhoto_6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhoto_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhoto_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPhoto_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhoto_6.Location = New System.Drawing.Point(201, 455)
        Me.cmdPhoto_6.Name = "cmdPhoto_6"
        Me.cmdPhoto_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhoto_6.Size = New System.Drawing.Size(24, 25)
        Me.cmdPhoto_6.TabIndex = 64
        Me.cmdPhoto_6.TabStop = False
        Me.cmdPhoto_6.Text = "V"
        Me.ToolTip1.SetToolTip(Me.cmdPhoto_6, "Visibility Diagram")
        Me.cmdPhoto_6.UseVisualStyleBackColor = False
        '
        'cmdGoogleView
        '
        Me.cmdGoogleView.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGoogleView.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGoogleView.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGoogleView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGoogleView.Location = New System.Drawing.Point(276, 34)
        Me.cmdGoogleView.Name = "cmdGoogleView"
        Me.cmdGoogleView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGoogleView.Size = New System.Drawing.Size(56, 24)
        Me.cmdGoogleView.TabIndex = 7
        Me.cmdGoogleView.TabStop = False
        Me.cmdGoogleView.Text = "Aerial"
        Me.cmdGoogleView.UseVisualStyleBackColor = False
        '
        'cmdPhotoList
        '
        Me.cmdPhotoList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhotoList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhotoList.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPhotoList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhotoList.Location = New System.Drawing.Point(225, 455)
        Me.cmdPhotoList.Name = "cmdPhotoList"
        Me.cmdPhotoList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhotoList.Size = New System.Drawing.Size(24, 25)
        Me.cmdPhotoList.TabIndex = 64
        Me.cmdPhotoList.TabStop = False
        Me.cmdPhotoList.Text = "W"
        Me.ToolTip1.SetToolTip(Me.cmdPhotoList, "NGS Web Photo")
        Me.cmdPhotoList.UseVisualStyleBackColor = False
        '
        'cmdPrevSSN
        '
        Me.cmdPrevSSN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevSSN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrevSSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevSSN.Location = New System.Drawing.Point(49, 5)
        Me.cmdPrevSSN.Name = "cmdPrevSSN"
        Me.cmdPrevSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevSSN.Size = New System.Drawing.Size(17, 23)
        Me.cmdPrevSSN.TabIndex = 109
        Me.cmdPrevSSN.TabStop = False
        Me.cmdPrevSSN.Text = "<"
        Me.cmdPrevSSN.UseVisualStyleBackColor = False
        '
        'cmdNextSSN
        '
        Me.cmdNextSSN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextSSN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextSSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextSSN.Location = New System.Drawing.Point(130, 5)
        Me.cmdNextSSN.Name = "cmdNextSSN"
        Me.cmdNextSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextSSN.Size = New System.Drawing.Size(17, 23)
        Me.cmdNextSSN.TabIndex = 108
        Me.cmdNextSSN.TabStop = False
        Me.cmdNextSSN.Text = ">"
        Me.cmdNextSSN.UseVisualStyleBackColor = False
        '
        'cmdPhoto_1
        '
        Me.cmdPhoto_1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhoto_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhoto_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPhoto_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhoto_1.Location = New System.Drawing.Point(129, 455)
        Me.cmdPhoto_1.Name = "cmdPhoto_1"
        Me.cmdPhoto_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhoto_1.Size = New System.Drawing.Size(24, 25)
        Me.cmdPhoto_1.TabIndex = 61
        Me.cmdPhoto_1.Text = "1"
        Me.ToolTip1.SetToolTip(Me.cmdPhoto_1, "Close up photo")
        Me.cmdPhoto_1.UseVisualStyleBackColor = False
        '
        'cmdPhoto_2
        '
        Me.cmdPhoto_2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhoto_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhoto_2.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cmdPhoto_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhoto_2.Location = New System.Drawing.Point(153, 455)
        Me.cmdPhoto_2.Name = "cmdPhoto_2"
        Me.cmdPhoto_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhoto_2.Size = New System.Drawing.Size(24, 25)
        Me.cmdPhoto_2.TabIndex = 62
        Me.cmdPhoto_2.Text = "2"
        Me.ToolTip1.SetToolTip(Me.cmdPhoto_2, "Eye level photo")
        Me.cmdPhoto_2.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.CausesValidation = False
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(431, 455)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(62, 25)
        Me.cmdDelete.TabIndex = 69
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdView
        '
        Me.cmdView.BackColor = System.Drawing.SystemColors.Control
        Me.cmdView.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdView.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdView.Location = New System.Drawing.Point(364, 455)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdView.Size = New System.Drawing.Size(62, 25)
        Me.cmdView.TabIndex = 68
        Me.cmdView.Text = "&D-Sht"
        Me.cmdView.UseVisualStyleBackColor = False
        '
        'cmdPhoto_3
        '
        Me.cmdPhoto_3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhoto_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhoto_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPhoto_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhoto_3.Location = New System.Drawing.Point(177, 455)
        Me.cmdPhoto_3.Name = "cmdPhoto_3"
        Me.cmdPhoto_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhoto_3.Size = New System.Drawing.Size(24, 25)
        Me.cmdPhoto_3.TabIndex = 63
        Me.cmdPhoto_3.Text = "3"
        Me.ToolTip1.SetToolTip(Me.cmdPhoto_3, "Horizontal photo")
        Me.cmdPhoto_3.UseVisualStyleBackColor = False
        '
        'cboSSN
        '
        Me.cboSSN.BackColor = System.Drawing.SystemColors.Window
        Me.cboSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSSN.DropDownWidth = 500
        Me.cboSSN.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSSN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSSN.Location = New System.Drawing.Point(70, 5)
        Me.cboSSN.MaxDropDownItems = 9
        Me.cboSSN.Name = "cboSSN"
        Me.cboSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSSN.Size = New System.Drawing.Size(56, 24)
        Me.cboSSN.TabIndex = 0
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(498, 455)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(62, 25)
        Me.cmdSave.TabIndex = 70
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdPos
        '
        Me.cmdPos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPos.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPos.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPos.Location = New System.Drawing.Point(4, 455)
        Me.cmdPos.Name = "cmdPos"
        Me.cmdPos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPos.Size = New System.Drawing.Size(67, 25)
        Me.cmdPos.TabIndex = 59
        Me.cmdPos.Text = "&Position"
        Me.cmdPos.UseVisualStyleBackColor = False
        '
        'txtOldPID
        '
        Me.txtOldPID.AcceptsReturn = True
        Me.txtOldPID.BackColor = System.Drawing.SystemColors.Window
        Me.txtOldPID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOldPID.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOldPID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOldPID.Location = New System.Drawing.Point(41, 17)
        Me.txtOldPID.MaxLength = 0
        Me.txtOldPID.Name = "txtOldPID"
        Me.txtOldPID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOldPID.Size = New System.Drawing.Size(57, 22)
        Me.txtOldPID.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.txtOldPID, "Original Mk PID")
        '
        'txtRstDesig
        '
        Me.txtRstDesig.AcceptsReturn = True
        Me.txtRstDesig.BackColor = System.Drawing.SystemColors.Window
        Me.txtRstDesig.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRstDesig.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRstDesig.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRstDesig.Location = New System.Drawing.Point(160, 17)
        Me.txtRstDesig.MaxLength = 0
        Me.txtRstDesig.Name = "txtRstDesig"
        Me.txtRstDesig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRstDesig.Size = New System.Drawing.Size(156, 22)
        Me.txtRstDesig.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.txtRstDesig, "Original Mk Designation")
        '
        'chkLoad
        '
        Me.chkLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chkLoad.Checked = True
        Me.chkLoad.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLoad.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLoad.Location = New System.Drawing.Point(559, 5)
        Me.chkLoad.Name = "chkLoad"
        Me.chkLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLoad.Size = New System.Drawing.Size(63, 25)
        Me.chkLoad.TabIndex = 13
        Me.chkLoad.TabStop = False
        Me.chkLoad.Text = "Load"
        Me.chkLoad.UseVisualStyleBackColor = False
        '
        'txt4chid
        '
        Me.txt4chid.AcceptsReturn = True
        Me.txt4chid.BackColor = System.Drawing.SystemColors.Window
        Me.txt4chid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt4chid.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt4chid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt4chid.Location = New System.Drawing.Point(560, 35)
        Me.txt4chid.MaxLength = 0
        Me.txt4chid.Name = "txt4chid"
        Me.txt4chid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt4chid.Size = New System.Drawing.Size(57, 22)
        Me.txt4chid.TabIndex = 17
        '
        'cboApp
        '
        Me.cboApp.BackColor = System.Drawing.SystemColors.Window
        Me.cboApp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboApp.DropDownWidth = 210
        Me.cboApp.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboApp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboApp.Location = New System.Drawing.Point(352, 35)
        Me.cboApp.Name = "cboApp"
        Me.cboApp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboApp.Size = New System.Drawing.Size(73, 24)
        Me.cboApp.TabIndex = 15
        '
        'cboCounty
        '
        Me.cboCounty.BackColor = System.Drawing.SystemColors.Window
        Me.cboCounty.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCounty.DropDownWidth = 210
        Me.cboCounty.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCounty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCounty.Location = New System.Drawing.Point(293, 5)
        Me.cboCounty.Name = "cboCounty"
        Me.cboCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCounty.Size = New System.Drawing.Size(257, 24)
        Me.cboCounty.Sorted = True
        Me.cboCounty.TabIndex = 12
        '
        'cboState
        '
        Me.cboState.BackColor = System.Drawing.SystemColors.Window
        Me.cboState.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboState.DropDownWidth = 350
        Me.cboState.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboState.Location = New System.Drawing.Point(173, 5)
        Me.cboState.Name = "cboState"
        Me.cboState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboState.Size = New System.Drawing.Size(49, 24)
        Me.cboState.Sorted = True
        Me.cboState.TabIndex = 11
        '
        'cboCountry
        '
        Me.cboCountry.BackColor = System.Drawing.SystemColors.Window
        Me.cboCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCountry.DropDownWidth = 300
        Me.cboCountry.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCountry.Location = New System.Drawing.Point(71, 5)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCountry.Size = New System.Drawing.Size(49, 24)
        Me.cboCountry.Sorted = True
        Me.cboCountry.TabIndex = 10
        '
        'txtQuad
        '
        Me.txtQuad.AcceptsReturn = True
        Me.txtQuad.BackColor = System.Drawing.SystemColors.Window
        Me.txtQuad.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQuad.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuad.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQuad.Location = New System.Drawing.Point(56, 35)
        Me.txtQuad.MaxLength = 0
        Me.txtQuad.Name = "txtQuad"
        Me.txtQuad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQuad.Size = New System.Drawing.Size(241, 22)
        Me.txtQuad.TabIndex = 14
        '
        'cboSatellite
        '
        Me.cboSatellite.BackColor = System.Drawing.SystemColors.Window
        Me.cboSatellite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSatellite.DropDownWidth = 320
        Me.cboSatellite.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSatellite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSatellite.Location = New System.Drawing.Point(480, 35)
        Me.cboSatellite.Name = "cboSatellite"
        Me.cboSatellite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSatellite.Size = New System.Drawing.Size(41, 24)
        Me.cboSatellite.TabIndex = 16
        '
        'cboCondition
        '
        Me.cboCondition.BackColor = System.Drawing.SystemColors.Window
        Me.cboCondition.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCondition.DropDownWidth = 300
        Me.cboCondition.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCondition.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCondition.Location = New System.Drawing.Point(576, 16)
        Me.cboCondition.Name = "cboCondition"
        Me.cboCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCondition.Size = New System.Drawing.Size(41, 24)
        Me.cboCondition.TabIndex = 30
        '
        'cboRecAgcy
        '
        Me.cboRecAgcy.BackColor = System.Drawing.SystemColors.Window
        Me.cboRecAgcy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRecAgcy.DropDownWidth = 710
        Me.cboRecAgcy.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRecAgcy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRecAgcy.Location = New System.Drawing.Point(121, 16)
        Me.cboRecAgcy.Name = "cboRecAgcy"
        Me.cboRecAgcy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRecAgcy.Size = New System.Drawing.Size(89, 24)
        Me.cboRecAgcy.TabIndex = 27
        '
        'cboRcvrAgcyGrp
        '
        Me.cboRcvrAgcyGrp.BackColor = System.Drawing.SystemColors.Window
        Me.cboRcvrAgcyGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRcvrAgcyGrp.DropDownWidth = 500
        Me.cboRcvrAgcyGrp.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRcvrAgcyGrp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRcvrAgcyGrp.Location = New System.Drawing.Point(74, 16)
        Me.cboRcvrAgcyGrp.Name = "cboRcvrAgcyGrp"
        Me.cboRcvrAgcyGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRcvrAgcyGrp.Size = New System.Drawing.Size(41, 24)
        Me.cboRcvrAgcyGrp.TabIndex = 26
        '
        'txtDateRec
        '
        Me.txtDateRec.AcceptsReturn = True
        Me.txtDateRec.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDateRec.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDateRec.Location = New System.Drawing.Point(272, 16)
        Me.txtDateRec.MaxLength = 0
        Me.txtDateRec.Name = "txtDateRec"
        Me.txtDateRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDateRec.Size = New System.Drawing.Size(81, 22)
        Me.txtDateRec.TabIndex = 28
        '
        'txtRecCOP
        '
        Me.txtRecCOP.AcceptsReturn = True
        Me.txtRecCOP.BackColor = System.Drawing.SystemColors.Window
        Me.txtRecCOP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecCOP.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecCOP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecCOP.Location = New System.Drawing.Point(439, 16)
        Me.txtRecCOP.MaxLength = 0
        Me.txtRecCOP.Name = "txtRecCOP"
        Me.txtRecCOP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecCOP.Size = New System.Drawing.Size(41, 22)
        Me.txtRecCOP.TabIndex = 29
        '
        'cboMonAgcy
        '
        Me.cboMonAgcy.BackColor = System.Drawing.SystemColors.Window
        Me.cboMonAgcy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMonAgcy.DropDownWidth = 710
        Me.cboMonAgcy.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMonAgcy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMonAgcy.Location = New System.Drawing.Point(120, 16)
        Me.cboMonAgcy.Name = "cboMonAgcy"
        Me.cboMonAgcy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMonAgcy.Size = New System.Drawing.Size(89, 24)
        Me.cboMonAgcy.TabIndex = 20
        '
        'cboMonAgcyGrp
        '
        Me.cboMonAgcyGrp.BackColor = System.Drawing.SystemColors.Window
        Me.cboMonAgcyGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMonAgcyGrp.DropDownWidth = 500
        Me.cboMonAgcyGrp.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMonAgcyGrp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMonAgcyGrp.Location = New System.Drawing.Point(74, 16)
        Me.cboMonAgcyGrp.Name = "cboMonAgcyGrp"
        Me.cboMonAgcyGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMonAgcyGrp.Size = New System.Drawing.Size(41, 24)
        Me.cboMonAgcyGrp.TabIndex = 19
        '
        'txtSetCOP
        '
        Me.txtSetCOP.AcceptsReturn = True
        Me.txtSetCOP.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetCOP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetCOP.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetCOP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetCOP.Location = New System.Drawing.Point(426, 16)
        Me.txtSetCOP.MaxLength = 0
        Me.txtSetCOP.Name = "txtSetCOP"
        Me.txtSetCOP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetCOP.Size = New System.Drawing.Size(41, 22)
        Me.txtSetCOP.TabIndex = 22
        '
        'txtDateSet
        '
        Me.txtDateSet.AcceptsReturn = True
        Me.txtDateSet.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateSet.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDateSet.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateSet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDateSet.Location = New System.Drawing.Point(272, 16)
        Me.txtDateSet.MaxLength = 0
        Me.txtDateSet.Name = "txtDateSet"
        Me.txtDateSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDateSet.Size = New System.Drawing.Size(81, 22)
        Me.txtDateSet.TabIndex = 21
        '
        'cmdCarry
        '
        Me.cmdCarry.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCarry.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCarry.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCarry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCarry.Location = New System.Drawing.Point(303, 455)
        Me.cmdCarry.Name = "cmdCarry"
        Me.cmdCarry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCarry.Size = New System.Drawing.Size(56, 25)
        Me.cmdCarry.TabIndex = 67
        Me.cmdCarry.Text = "Ca&rry"
        Me.cmdCarry.UseVisualStyleBackColor = False
        '
        'cboRecCode
        '
        Me.cboRecCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboRecCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRecCode.DropDownWidth = 405
        Me.cboRecCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRecCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRecCode.Location = New System.Drawing.Point(281, 5)
        Me.cboRecCode.Name = "cboRecCode"
        Me.cboRecCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRecCode.Size = New System.Drawing.Size(37, 24)
        Me.cboRecCode.TabIndex = 2
        '
        'cboDRCode
        '
        Me.cboDRCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboDRCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDRCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDRCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDRCode.Location = New System.Drawing.Point(196, 5)
        Me.cboDRCode.Name = "cboDRCode"
        Me.cboDRCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDRCode.Size = New System.Drawing.Size(37, 24)
        Me.cboDRCode.TabIndex = 1
        '
        'cboSleeveUnits
        '
        Me.cboSleeveUnits.BackColor = System.Drawing.SystemColors.Window
        Me.cboSleeveUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSleeveUnits.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSleeveUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSleeveUnits.Items.AddRange(New Object() {"FT", "M"})
        Me.cboSleeveUnits.Location = New System.Drawing.Point(245, 17)
        Me.cboSleeveUnits.Name = "cboSleeveUnits"
        Me.cboSleeveUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSleeveUnits.Size = New System.Drawing.Size(41, 24)
        Me.cboSleeveUnits.TabIndex = 54
        '
        'txtSleve
        '
        Me.txtSleve.AcceptsReturn = True
        Me.txtSleve.BackColor = System.Drawing.SystemColors.Window
        Me.txtSleve.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSleve.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSleve.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSleve.Location = New System.Drawing.Point(204, 17)
        Me.txtSleve.MaxLength = 0
        Me.txtSleve.Name = "txtSleve"
        Me.txtSleve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSleve.Size = New System.Drawing.Size(41, 22)
        Me.txtSleve.TabIndex = 53
        '
        'txtDepth
        '
        Me.txtDepth.AcceptsReturn = True
        Me.txtDepth.BackColor = System.Drawing.SystemColors.Window
        Me.txtDepth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDepth.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDepth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDepth.Location = New System.Drawing.Point(55, 17)
        Me.txtDepth.MaxLength = 0
        Me.txtDepth.Name = "txtDepth"
        Me.txtDepth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDepth.Size = New System.Drawing.Size(41, 22)
        Me.txtDepth.TabIndex = 51
        '
        'cboDepthUnits
        '
        Me.cboDepthUnits.BackColor = System.Drawing.SystemColors.Window
        Me.cboDepthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDepthUnits.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDepthUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDepthUnits.Items.AddRange(New Object() {"FT", "M"})
        Me.cboDepthUnits.Location = New System.Drawing.Point(95, 17)
        Me.cboDepthUnits.Name = "cboDepthUnits"
        Me.cboDepthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDepthUnits.Size = New System.Drawing.Size(41, 24)
        Me.cboDepthUnits.TabIndex = 52
        '
        'cboAgcyInsc
        '
        Me.cboAgcyInsc.BackColor = System.Drawing.SystemColors.Window
        Me.cboAgcyInsc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAgcyInsc.DropDownWidth = 710
        Me.cboAgcyInsc.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAgcyInsc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAgcyInsc.Location = New System.Drawing.Point(103, 76)
        Me.cboAgcyInsc.Name = "cboAgcyInsc"
        Me.cboAgcyInsc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAgcyInsc.Size = New System.Drawing.Size(89, 24)
        Me.cboAgcyInsc.TabIndex = 42
        '
        'cboLogoGroup
        '
        Me.cboLogoGroup.BackColor = System.Drawing.SystemColors.Window
        Me.cboLogoGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLogoGroup.DropDownWidth = 500
        Me.cboLogoGroup.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLogoGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLogoGroup.Location = New System.Drawing.Point(56, 76)
        Me.cboLogoGroup.Name = "cboLogoGroup"
        Me.cboLogoGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLogoGroup.Size = New System.Drawing.Size(41, 24)
        Me.cboLogoGroup.TabIndex = 41
        '
        'cboSurfSet
        '
        Me.cboSurfSet.BackColor = System.Drawing.SystemColors.Window
        Me.cboSurfSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSurfSet.DropDownWidth = 680
        Me.cboSurfSet.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSurfSet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSurfSet.Location = New System.Drawing.Point(66, 47)
        Me.cboSurfSet.Name = "cboSurfSet"
        Me.cboSurfSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSurfSet.Size = New System.Drawing.Size(49, 24)
        Me.cboSurfSet.TabIndex = 39
        '
        'cboStabOver
        '
        Me.cboStabOver.BackColor = System.Drawing.SystemColors.Window
        Me.cboStabOver.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboStabOver.DropDownWidth = 560
        Me.cboStabOver.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStabOver.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboStabOver.Location = New System.Drawing.Point(368, 16)
        Me.cboStabOver.Name = "cboStabOver"
        Me.cboStabOver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboStabOver.Size = New System.Drawing.Size(41, 24)
        Me.cboStabOver.TabIndex = 35
        '
        'cboSurfMag
        '
        Me.cboSurfMag.BackColor = System.Drawing.SystemColors.Window
        Me.cboSurfMag.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSurfMag.DropDownWidth = 310
        Me.cboSurfMag.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSurfMag.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSurfMag.Location = New System.Drawing.Point(245, 16)
        Me.cboSurfMag.Name = "cboSurfMag"
        Me.cboSurfMag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSurfMag.Size = New System.Drawing.Size(41, 24)
        Me.cboSurfMag.TabIndex = 34
        '
        'cboSurfType
        '
        Me.cboSurfType.BackColor = System.Drawing.SystemColors.Window
        Me.cboSurfType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSurfType.DropDownWidth = 360
        Me.cboSurfType.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSurfType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSurfType.Location = New System.Drawing.Point(135, 16)
        Me.cboSurfType.Name = "cboSurfType"
        Me.cboSurfType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSurfType.Size = New System.Drawing.Size(49, 24)
        Me.cboSurfType.TabIndex = 33
        '
        'cboSurfCat
        '
        Me.cboSurfCat.BackColor = System.Drawing.SystemColors.Window
        Me.cboSurfCat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSurfCat.DropDownWidth = 110
        Me.cboSurfCat.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSurfCat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSurfCat.Location = New System.Drawing.Point(40, 16)
        Me.cboSurfCat.Name = "cboSurfCat"
        Me.cboSurfCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSurfCat.Size = New System.Drawing.Size(41, 24)
        Me.cboSurfCat.TabIndex = 32
        '
        'cboFPRCode
        '
        Me.cboFPRCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboFPRCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFPRCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFPRCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFPRCode.Items.AddRange(New Object() {"F", "P", "R"})
        Me.cboFPRCode.Location = New System.Drawing.Point(504, 16)
        Me.cboFPRCode.Name = "cboFPRCode"
        Me.cboFPRCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFPRCode.Size = New System.Drawing.Size(41, 24)
        Me.cboFPRCode.TabIndex = 36
        '
        'cboFPRUnits
        '
        Me.cboFPRUnits.BackColor = System.Drawing.SystemColors.Window
        Me.cboFPRUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFPRUnits.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFPRUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFPRUnits.Items.AddRange(New Object() {"IN", "CM", "FT"})
        Me.cboFPRUnits.Location = New System.Drawing.Point(576, 16)
        Me.cboFPRUnits.Name = "cboFPRUnits"
        Me.cboFPRUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFPRUnits.Size = New System.Drawing.Size(41, 24)
        Me.cboFPRUnits.TabIndex = 38
        '
        'txtFPRHt
        '
        Me.txtFPRHt.AcceptsReturn = True
        Me.txtFPRHt.BackColor = System.Drawing.SystemColors.Window
        Me.txtFPRHt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFPRHt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFPRHt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFPRHt.Location = New System.Drawing.Point(544, 16)
        Me.txtFPRHt.MaxLength = 0
        Me.txtFPRHt.Name = "txtFPRHt"
        Me.txtFPRHt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFPRHt.Size = New System.Drawing.Size(33, 22)
        Me.txtFPRHt.TabIndex = 37
        '
        'txtSetPhrase
        '
        Me.txtSetPhrase.AcceptsReturn = True
        Me.txtSetPhrase.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetPhrase.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetPhrase.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetPhrase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetPhrase.Location = New System.Drawing.Point(256, 47)
        Me.txtSetPhrase.MaxLength = 0
        Me.txtSetPhrase.Name = "txtSetPhrase"
        Me.txtSetPhrase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetPhrase.Size = New System.Drawing.Size(361, 22)
        Me.txtSetPhrase.TabIndex = 40
        '
        'txtStamp
        '
        Me.txtStamp.AcceptsReturn = True
        Me.txtStamp.BackColor = System.Drawing.SystemColors.Window
        Me.txtStamp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStamp.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStamp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStamp.Location = New System.Drawing.Point(248, 76)
        Me.txtStamp.MaxLength = 0
        Me.txtStamp.Name = "txtStamp"
        Me.txtStamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStamp.Size = New System.Drawing.Size(369, 22)
        Me.txtStamp.TabIndex = 43
        '
        'cmdTextForm
        '
        Me.cmdTextForm.AutoSize = True
        Me.cmdTextForm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTextForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTextForm.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTextForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTextForm.Location = New System.Drawing.Point(76, 455)
        Me.cmdTextForm.Name = "cmdTextForm"
        Me.cmdTextForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTextForm.Size = New System.Drawing.Size(48, 26)
        Me.cmdTextForm.TabIndex = 60
        Me.cmdTextForm.Text = "&Text"
        Me.cmdTextForm.UseVisualStyleBackColor = False
        '
        'txtAlias
        '
        Me.txtAlias.AcceptsReturn = True
        Me.txtAlias.BackColor = System.Drawing.SystemColors.Window
        Me.txtAlias.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAlias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAlias.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAlias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAlias.Location = New System.Drawing.Point(377, 34)
        Me.txtAlias.MaxLength = 0
        Me.txtAlias.Name = "txtAlias"
        Me.txtAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlias.Size = New System.Drawing.Size(252, 22)
        Me.txtAlias.TabIndex = 8
        '
        'cboUSetCode
        '
        Me.cboUSetCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboUSetCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUSetCode.DropDownWidth = 600
        Me.cboUSetCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUSetCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUSetCode.Location = New System.Drawing.Point(431, 16)
        Me.cboUSetCode.Name = "cboUSetCode"
        Me.cboUSetCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUSetCode.Size = New System.Drawing.Size(49, 24)
        Me.cboUSetCode.TabIndex = 48
        '
        'cboUStab
        '
        Me.cboUStab.BackColor = System.Drawing.SystemColors.Window
        Me.cboUStab.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUStab.DropDownWidth = 520
        Me.cboUStab.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUStab.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUStab.Location = New System.Drawing.Point(311, 16)
        Me.cboUStab.Name = "cboUStab"
        Me.cboUStab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUStab.Size = New System.Drawing.Size(41, 24)
        Me.cboUStab.TabIndex = 47
        '
        'cboUMagCode
        '
        Me.cboUMagCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboUMagCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUMagCode.DropDownWidth = 285
        Me.cboUMagCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUMagCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUMagCode.Location = New System.Drawing.Point(173, 16)
        Me.cboUMagCode.Name = "cboUMagCode"
        Me.cboUMagCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUMagCode.Size = New System.Drawing.Size(41, 24)
        Me.cboUMagCode.TabIndex = 46
        '
        'cboUMkType
        '
        Me.cboUMkType.BackColor = System.Drawing.SystemColors.Window
        Me.cboUMkType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUMkType.DropDownWidth = 360
        Me.cboUMkType.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUMkType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUMkType.Location = New System.Drawing.Point(56, 16)
        Me.cboUMkType.Name = "cboUMkType"
        Me.cboUMkType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUMkType.Size = New System.Drawing.Size(41, 24)
        Me.cboUMkType.TabIndex = 45
        '
        'txtUdgSetDate
        '
        Me.txtUdgSetDate.AcceptsReturn = True
        Me.txtUdgSetDate.BackColor = System.Drawing.SystemColors.Window
        Me.txtUdgSetDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUdgSetDate.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUdgSetDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUdgSetDate.Location = New System.Drawing.Point(559, 16)
        Me.txtUdgSetDate.MaxLength = 0
        Me.txtUdgSetDate.Name = "txtUdgSetDate"
        Me.txtUdgSetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUdgSetDate.Size = New System.Drawing.Size(57, 22)
        Me.txtUdgSetDate.TabIndex = 49
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(565, 455)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(64, 25)
        Me.cmdCancel.TabIndex = 71
        Me.cmdCancel.Text = "E&xit"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtDesignation
        '
        Me.txtDesignation.AcceptsReturn = True
        Me.txtDesignation.BackColor = System.Drawing.SystemColors.Window
        Me.txtDesignation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDesignation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDesignation.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesignation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDesignation.Location = New System.Drawing.Point(377, 5)
        Me.txtDesignation.MaxLength = 0
        Me.txtDesignation.Name = "txtDesignation"
        Me.txtDesignation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDesignation.Size = New System.Drawing.Size(252, 22)
        Me.txtDesignation.TabIndex = 3
        '
        'txtPid
        '
        Me.txtPid.AcceptsReturn = True
        Me.txtPid.BackColor = System.Drawing.SystemColors.Window
        Me.txtPid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPid.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPid.Location = New System.Drawing.Point(41, 34)
        Me.txtPid.MaxLength = 0
        Me.txtPid.Name = "txtPid"
        Me.txtPid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPid.Size = New System.Drawing.Size(73, 22)
        Me.txtPid.TabIndex = 4
        '
        'cmdDsdata
        '
        Me.cmdDsdata.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDsdata.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDsdata.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDsdata.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDsdata.Location = New System.Drawing.Point(129, 34)
        Me.cmdDsdata.Name = "cmdDsdata"
        Me.cmdDsdata.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDsdata.Size = New System.Drawing.Size(65, 24)
        Me.cmdDsdata.TabIndex = 5
        Me.cmdDsdata.TabStop = False
        Me.cmdDsdata.Text = "Dsdata"
        Me.cmdDsdata.UseVisualStyleBackColor = False
        '
        'cmdGetFromWeb
        '
        Me.cmdGetFromWeb.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGetFromWeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGetFromWeb.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetFromWeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGetFromWeb.Location = New System.Drawing.Point(201, 34)
        Me.cmdGetFromWeb.Name = "cmdGetFromWeb"
        Me.cmdGetFromWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGetFromWeb.Size = New System.Drawing.Size(65, 24)
        Me.cmdGetFromWeb.TabIndex = 6
        Me.cmdGetFromWeb.TabStop = False
        Me.cmdGetFromWeb.Text = "Dsdata"
        Me.cmdGetFromWeb.UseVisualStyleBackColor = False
        '
        'fraReset
        '
        Me.fraReset.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fraReset.Controls.Add(Me.chkOrigDest)
        Me.fraReset.Controls.Add(Me.txtOldPID)
        Me.fraReset.Controls.Add(Me.txtRstDesig)
        Me.fraReset.Controls.Add(Me.lblRstPID)
        Me.fraReset.Controls.Add(Me.lblDesignation)
        Me.fraReset.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReset.Location = New System.Drawing.Point(307, 377)
        Me.fraReset.Name = "fraReset"
        Me.fraReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReset.Size = New System.Drawing.Size(322, 65)
        Me.fraReset.TabIndex = 55
        Me.fraReset.TabStop = False
        Me.fraReset.Text = "Reset Info"
        '
        'chkOrigDest
        '
        Me.chkOrigDest.AutoSize = True
        Me.chkOrigDest.Location = New System.Drawing.Point(30, 42)
        Me.chkOrigDest.Name = "chkOrigDest"
        Me.chkOrigDest.Size = New System.Drawing.Size(252, 20)
        Me.chkOrigDest.TabIndex = 104
        Me.chkOrigDest.Text = "The Original Mark is Now Destroyed"
        Me.ToolTip1.SetToolTip(Me.chkOrigDest, "If this is checked, the original mark will be listed as destroyed in the NGS IDB." &
        "")
        Me.chkOrigDest.UseVisualStyleBackColor = True
        '
        'lblRstPID
        '
        Me.lblRstPID.BackColor = System.Drawing.Color.Transparent
        Me.lblRstPID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRstPID.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRstPID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRstPID.Location = New System.Drawing.Point(6, 19)
        Me.lblRstPID.Name = "lblRstPID"
        Me.lblRstPID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRstPID.Size = New System.Drawing.Size(33, 17)
        Me.lblRstPID.TabIndex = 103
        Me.lblRstPID.Text = "PID"
        '
        'lblDesignation
        '
        Me.lblDesignation.BackColor = System.Drawing.Color.Transparent
        Me.lblDesignation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDesignation.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesignation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDesignation.Location = New System.Drawing.Point(105, 19)
        Me.lblDesignation.Name = "lblDesignation"
        Me.lblDesignation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDesignation.Size = New System.Drawing.Size(49, 17)
        Me.lblDesignation.TabIndex = 102
        Me.lblDesignation.Text = "Desig"
        Me.lblDesignation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraLocal
        '
        Me.fraLocal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fraLocal.Controls.Add(Me.chkLoad)
        Me.fraLocal.Controls.Add(Me.txt4chid)
        Me.fraLocal.Controls.Add(Me.cboApp)
        Me.fraLocal.Controls.Add(Me.cboCounty)
        Me.fraLocal.Controls.Add(Me.cboState)
        Me.fraLocal.Controls.Add(Me.cboCountry)
        Me.fraLocal.Controls.Add(Me.txtQuad)
        Me.fraLocal.Controls.Add(Me.cboSatellite)
        Me.fraLocal.Controls.Add(Me.lbl4chid)
        Me.fraLocal.Controls.Add(Me.lblQuad)
        Me.fraLocal.Controls.Add(Me.lblApp)
        Me.fraLocal.Controls.Add(Me.lblSatellite)
        Me.fraLocal.Controls.Add(Me.lblState)
        Me.fraLocal.Controls.Add(Me.lblCounty)
        Me.fraLocal.Controls.Add(Me.lblCountry)
        Me.fraLocal.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraLocal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLocal.Location = New System.Drawing.Point(4, 58)
        Me.fraLocal.Name = "fraLocal"
        Me.fraLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLocal.Size = New System.Drawing.Size(625, 62)
        Me.fraLocal.TabIndex = 9
        '
        'lbl4chid
        '
        Me.lbl4chid.BackColor = System.Drawing.Color.Transparent
        Me.lbl4chid.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl4chid.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4chid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl4chid.Location = New System.Drawing.Point(532, 35)
        Me.lbl4chid.Name = "lbl4chid"
        Me.lbl4chid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl4chid.Size = New System.Drawing.Size(25, 17)
        Me.lbl4chid.TabIndex = 106
        Me.lbl4chid.Text = "ID"
        Me.lbl4chid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQuad
        '
        Me.lblQuad.BackColor = System.Drawing.Color.Transparent
        Me.lblQuad.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuad.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuad.Location = New System.Drawing.Point(8, 35)
        Me.lblQuad.Name = "lblQuad"
        Me.lblQuad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuad.Size = New System.Drawing.Size(46, 17)
        Me.lblQuad.TabIndex = 98
        Me.lblQuad.Text = "Quad"
        Me.lblQuad.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApp
        '
        Me.lblApp.BackColor = System.Drawing.Color.Transparent
        Me.lblApp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApp.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApp.Location = New System.Drawing.Point(305, 35)
        Me.lblApp.Name = "lblApp"
        Me.lblApp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApp.Size = New System.Drawing.Size(41, 17)
        Me.lblApp.TabIndex = 97
        Me.lblApp.Text = "App."
        Me.lblApp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSatellite
        '
        Me.lblSatellite.BackColor = System.Drawing.Color.Transparent
        Me.lblSatellite.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSatellite.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSatellite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSatellite.Location = New System.Drawing.Point(434, 35)
        Me.lblSatellite.Name = "lblSatellite"
        Me.lblSatellite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSatellite.Size = New System.Drawing.Size(41, 17)
        Me.lblSatellite.TabIndex = 96
        Me.lblSatellite.Text = "GPS"
        Me.lblSatellite.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.Color.Transparent
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Location = New System.Drawing.Point(126, 5)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(41, 17)
        Me.lblState.TabIndex = 95
        Me.lblState.Text = "State"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCounty
        '
        Me.lblCounty.BackColor = System.Drawing.Color.Transparent
        Me.lblCounty.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCounty.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCounty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCounty.Location = New System.Drawing.Point(229, 5)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCounty.Size = New System.Drawing.Size(61, 17)
        Me.lblCounty.TabIndex = 94
        Me.lblCounty.Text = "County"
        Me.lblCounty.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCountry
        '
        Me.lblCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCountry.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCountry.Location = New System.Drawing.Point(3, 5)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCountry.Size = New System.Drawing.Size(62, 17)
        Me.lblCountry.TabIndex = 93
        Me.lblCountry.Text = "Country"
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraRecovery
        '
        Me.fraRecovery.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fraRecovery.Controls.Add(Me.cboCondition)
        Me.fraRecovery.Controls.Add(Me.cboRecAgcy)
        Me.fraRecovery.Controls.Add(Me.cboRcvrAgcyGrp)
        Me.fraRecovery.Controls.Add(Me.txtDateRec)
        Me.fraRecovery.Controls.Add(Me.txtRecCOP)
        Me.fraRecovery.Controls.Add(Me.lblAgency)
        Me.fraRecovery.Controls.Add(Me.lblDatRec)
        Me.fraRecovery.Controls.Add(Me.lblCop)
        Me.fraRecovery.Controls.Add(Me.lblCondition)
        Me.fraRecovery.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecovery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecovery.Location = New System.Drawing.Point(4, 170)
        Me.fraRecovery.Name = "fraRecovery"
        Me.fraRecovery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRecovery.Size = New System.Drawing.Size(625, 44)
        Me.fraRecovery.TabIndex = 25
        Me.fraRecovery.TabStop = False
        Me.fraRecovery.Text = "Recovery Information"
        '
        'lblAgency
        '
        Me.lblAgency.BackColor = System.Drawing.Color.Transparent
        Me.lblAgency.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAgency.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAgency.Location = New System.Drawing.Point(9, 16)
        Me.lblAgency.Name = "lblAgency"
        Me.lblAgency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAgency.Size = New System.Drawing.Size(55, 17)
        Me.lblAgency.TabIndex = 90
        Me.lblAgency.Text = "Agency"
        Me.lblAgency.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDatRec
        '
        Me.lblDatRec.BackColor = System.Drawing.Color.Transparent
        Me.lblDatRec.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatRec.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatRec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatRec.Location = New System.Drawing.Point(226, 16)
        Me.lblDatRec.Name = "lblDatRec"
        Me.lblDatRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDatRec.Size = New System.Drawing.Size(41, 17)
        Me.lblDatRec.TabIndex = 89
        Me.lblDatRec.Text = "Date"
        Me.lblDatRec.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCop
        '
        Me.lblCop.BackColor = System.Drawing.Color.Transparent
        Me.lblCop.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCop.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCop.Location = New System.Drawing.Point(384, 16)
        Me.lblCop.Name = "lblCop"
        Me.lblCop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCop.Size = New System.Drawing.Size(49, 17)
        Me.lblCop.TabIndex = 88
        Me.lblCop.Text = "C.O.P.:"
        Me.lblCop.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCondition
        '
        Me.lblCondition.BackColor = System.Drawing.Color.Transparent
        Me.lblCondition.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCondition.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCondition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCondition.Location = New System.Drawing.Point(525, 16)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCondition.Size = New System.Drawing.Size(48, 17)
        Me.lblCondition.TabIndex = 87
        Me.lblCondition.Text = "Cond"
        Me.lblCondition.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FraMon
        '
        Me.FraMon.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FraMon.Controls.Add(Me.cboMonAgcy)
        Me.FraMon.Controls.Add(Me.cboMonAgcyGrp)
        Me.FraMon.Controls.Add(Me.txtSetCOP)
        Me.FraMon.Controls.Add(Me.txtDateSet)
        Me.FraMon.Controls.Add(Me.lblSetCOP)
        Me.FraMon.Controls.Add(Me.lblDateSet)
        Me.FraMon.Controls.Add(Me.lblMonAgcy)
        Me.FraMon.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraMon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraMon.Location = New System.Drawing.Point(4, 123)
        Me.FraMon.Name = "FraMon"
        Me.FraMon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraMon.Size = New System.Drawing.Size(476, 44)
        Me.FraMon.TabIndex = 18
        Me.FraMon.TabStop = False
        Me.FraMon.Text = "Monumentation Information"
        '
        'lblSetCOP
        '
        Me.lblSetCOP.BackColor = System.Drawing.Color.Transparent
        Me.lblSetCOP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSetCOP.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetCOP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetCOP.Location = New System.Drawing.Point(371, 16)
        Me.lblSetCOP.Name = "lblSetCOP"
        Me.lblSetCOP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSetCOP.Size = New System.Drawing.Size(49, 17)
        Me.lblSetCOP.TabIndex = 85
        Me.lblSetCOP.Text = "C.O.P."
        Me.lblSetCOP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDateSet
        '
        Me.lblDateSet.BackColor = System.Drawing.Color.Transparent
        Me.lblDateSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateSet.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateSet.Location = New System.Drawing.Point(229, 16)
        Me.lblDateSet.Name = "lblDateSet"
        Me.lblDateSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateSet.Size = New System.Drawing.Size(38, 17)
        Me.lblDateSet.TabIndex = 84
        Me.lblDateSet.Text = "Date"
        Me.lblDateSet.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMonAgcy
        '
        Me.lblMonAgcy.BackColor = System.Drawing.Color.Transparent
        Me.lblMonAgcy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMonAgcy.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMonAgcy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMonAgcy.Location = New System.Drawing.Point(8, 16)
        Me.lblMonAgcy.Name = "lblMonAgcy"
        Me.lblMonAgcy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMonAgcy.Size = New System.Drawing.Size(56, 17)
        Me.lblMonAgcy.TabIndex = 83
        Me.lblMonAgcy.Text = "Agency"
        Me.lblMonAgcy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraRodPipe
        '
        Me.fraRodPipe.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fraRodPipe.Controls.Add(Me.cboSleeveUnits)
        Me.fraRodPipe.Controls.Add(Me.txtSleve)
        Me.fraRodPipe.Controls.Add(Me.txtDepth)
        Me.fraRodPipe.Controls.Add(Me.cboDepthUnits)
        Me.fraRodPipe.Controls.Add(Me.lblSleeve)
        Me.fraRodPipe.Controls.Add(Me.lblDepth)
        Me.fraRodPipe.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRodPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRodPipe.Location = New System.Drawing.Point(4, 377)
        Me.fraRodPipe.Name = "fraRodPipe"
        Me.fraRodPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRodPipe.Size = New System.Drawing.Size(297, 50)
        Me.fraRodPipe.TabIndex = 50
        Me.fraRodPipe.TabStop = False
        Me.fraRodPipe.Text = "Rod/Pipe Information"
        '
        'lblSleeve
        '
        Me.lblSleeve.BackColor = System.Drawing.Color.Transparent
        Me.lblSleeve.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSleeve.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSleeve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSleeve.Location = New System.Drawing.Point(144, 19)
        Me.lblSleeve.Name = "lblSleeve"
        Me.lblSleeve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSleeve.Size = New System.Drawing.Size(56, 17)
        Me.lblSleeve.TabIndex = 80
        Me.lblSleeve.Text = "Sleeve"
        '
        'lblDepth
        '
        Me.lblDepth.BackColor = System.Drawing.Color.Transparent
        Me.lblDepth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDepth.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDepth.Location = New System.Drawing.Point(6, 19)
        Me.lblDepth.Name = "lblDepth"
        Me.lblDepth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDepth.Size = New System.Drawing.Size(49, 17)
        Me.lblDepth.TabIndex = 79
        Me.lblDepth.Text = "Depth"
        '
        'fraSurfMk
        '
        Me.fraSurfMk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fraSurfMk.Controls.Add(Me.cboAgcyInsc)
        Me.fraSurfMk.Controls.Add(Me.cboLogoGroup)
        Me.fraSurfMk.Controls.Add(Me.cboSurfSet)
        Me.fraSurfMk.Controls.Add(Me.cboStabOver)
        Me.fraSurfMk.Controls.Add(Me.cboSurfMag)
        Me.fraSurfMk.Controls.Add(Me.cboSurfType)
        Me.fraSurfMk.Controls.Add(Me.cboSurfCat)
        Me.fraSurfMk.Controls.Add(Me.cboFPRCode)
        Me.fraSurfMk.Controls.Add(Me.cboFPRUnits)
        Me.fraSurfMk.Controls.Add(Me.txtFPRHt)
        Me.fraSurfMk.Controls.Add(Me.txtSetPhrase)
        Me.fraSurfMk.Controls.Add(Me.txtStamp)
        Me.fraSurfMk.Controls.Add(Me.lblFPR)
        Me.fraSurfMk.Controls.Add(Me.lblSurfCat)
        Me.fraSurfMk.Controls.Add(Me.lblslash)
        Me.fraSurfMk.Controls.Add(Me.lblStamp)
        Me.fraSurfMk.Controls.Add(Me.lblInscrAgcy)
        Me.fraSurfMk.Controls.Add(Me.lblStabOver)
        Me.fraSurfMk.Controls.Add(Me.lblSurfSet)
        Me.fraSurfMk.Controls.Add(Me.lblSurfMag)
        Me.fraSurfMk.Controls.Add(Me.lblSurfType)
        Me.fraSurfMk.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSurfMk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSurfMk.Location = New System.Drawing.Point(4, 217)
        Me.fraSurfMk.Name = "fraSurfMk"
        Me.fraSurfMk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSurfMk.Size = New System.Drawing.Size(625, 107)
        Me.fraSurfMk.TabIndex = 31
        Me.fraSurfMk.TabStop = False
        Me.fraSurfMk.Text = "Surface Marker Information"
        '
        'lblFPR
        '
        Me.lblFPR.BackColor = System.Drawing.Color.Transparent
        Me.lblFPR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFPR.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFPR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFPR.Location = New System.Drawing.Point(415, 16)
        Me.lblFPR.Name = "lblFPR"
        Me.lblFPR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFPR.Size = New System.Drawing.Size(81, 17)
        Me.lblFPR.TabIndex = 100
        Me.lblFPR.Text = "Fl/Proj/Rec."
        Me.lblFPR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSurfCat
        '
        Me.lblSurfCat.BackColor = System.Drawing.Color.Transparent
        Me.lblSurfCat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSurfCat.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSurfCat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSurfCat.Location = New System.Drawing.Point(6, 16)
        Me.lblSurfCat.Name = "lblSurfCat"
        Me.lblSurfCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSurfCat.Size = New System.Drawing.Size(33, 17)
        Me.lblSurfCat.TabIndex = 99
        Me.lblSurfCat.Text = "Cat"
        '
        'lblslash
        '
        Me.lblslash.BackColor = System.Drawing.Color.Transparent
        Me.lblslash.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblslash.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblslash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblslash.Location = New System.Drawing.Point(127, 49)
        Me.lblslash.Name = "lblslash"
        Me.lblslash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblslash.Size = New System.Drawing.Size(121, 17)
        Me.lblslash.TabIndex = 77
        Me.lblslash.Text = "/ Setting Phrase:"
        '
        'lblStamp
        '
        Me.lblStamp.BackColor = System.Drawing.Color.Transparent
        Me.lblStamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStamp.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStamp.Location = New System.Drawing.Point(199, 78)
        Me.lblStamp.Name = "lblStamp"
        Me.lblStamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStamp.Size = New System.Drawing.Size(49, 17)
        Me.lblStamp.TabIndex = 76
        Me.lblStamp.Text = "Stamp"
        '
        'lblInscrAgcy
        '
        Me.lblInscrAgcy.BackColor = System.Drawing.Color.Transparent
        Me.lblInscrAgcy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInscrAgcy.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInscrAgcy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInscrAgcy.Location = New System.Drawing.Point(9, 78)
        Me.lblInscrAgcy.Name = "lblInscrAgcy"
        Me.lblInscrAgcy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInscrAgcy.Size = New System.Drawing.Size(41, 17)
        Me.lblInscrAgcy.TabIndex = 75
        Me.lblInscrAgcy.Text = "Logo"
        '
        'lblStabOver
        '
        Me.lblStabOver.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblStabOver.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStabOver.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStabOver.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStabOver.Location = New System.Drawing.Point(305, 16)
        Me.lblStabOver.Name = "lblStabOver"
        Me.lblStabOver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStabOver.Size = New System.Drawing.Size(57, 16)
        Me.lblStabOver.TabIndex = 74
        Me.lblStabOver.Text = "Stability"
        Me.lblStabOver.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSurfSet
        '
        Me.lblSurfSet.BackColor = System.Drawing.Color.Transparent
        Me.lblSurfSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSurfSet.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSurfSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSurfSet.Location = New System.Drawing.Point(3, 49)
        Me.lblSurfSet.Name = "lblSurfSet"
        Me.lblSurfSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSurfSet.Size = New System.Drawing.Size(57, 17)
        Me.lblSurfSet.TabIndex = 73
        Me.lblSurfSet.Text = "Setting"
        Me.lblSurfSet.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSurfMag
        '
        Me.lblSurfMag.BackColor = System.Drawing.Color.Transparent
        Me.lblSurfMag.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSurfMag.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSurfMag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSurfMag.Location = New System.Drawing.Point(197, 16)
        Me.lblSurfMag.Name = "lblSurfMag"
        Me.lblSurfMag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSurfMag.Size = New System.Drawing.Size(42, 16)
        Me.lblSurfMag.TabIndex = 72
        Me.lblSurfMag.Text = "Mag"
        Me.lblSurfMag.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSurfType
        '
        Me.lblSurfType.BackColor = System.Drawing.Color.Transparent
        Me.lblSurfType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSurfType.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSurfType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSurfType.Location = New System.Drawing.Point(94, 16)
        Me.lblSurfType.Name = "lblSurfType"
        Me.lblSurfType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSurfType.Size = New System.Drawing.Size(41, 17)
        Me.lblSurfType.TabIndex = 71
        Me.lblSurfType.Text = "Type"
        '
        'fraUnder
        '
        Me.fraUnder.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fraUnder.Controls.Add(Me.cboUSetCode)
        Me.fraUnder.Controls.Add(Me.cboUStab)
        Me.fraUnder.Controls.Add(Me.cboUMagCode)
        Me.fraUnder.Controls.Add(Me.cboUMkType)
        Me.fraUnder.Controls.Add(Me.txtUdgSetDate)
        Me.fraUnder.Controls.Add(Me.lblUdgSetDate)
        Me.fraUnder.Controls.Add(Me.lblUStabCode)
        Me.fraUnder.Controls.Add(Me.lblUsetCode)
        Me.fraUnder.Controls.Add(Me.lblUMagCode)
        Me.fraUnder.Controls.Add(Me.lblUMkType)
        Me.fraUnder.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUnder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUnder.Location = New System.Drawing.Point(4, 328)
        Me.fraUnder.Name = "fraUnder"
        Me.fraUnder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUnder.Size = New System.Drawing.Size(625, 45)
        Me.fraUnder.TabIndex = 44
        Me.fraUnder.TabStop = False
        Me.fraUnder.Text = "Underground Marker Setting Information"
        '
        'lblUdgSetDate
        '
        Me.lblUdgSetDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUdgSetDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUdgSetDate.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUdgSetDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUdgSetDate.Location = New System.Drawing.Point(502, 16)
        Me.lblUdgSetDate.Name = "lblUdgSetDate"
        Me.lblUdgSetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUdgSetDate.Size = New System.Drawing.Size(43, 17)
        Me.lblUdgSetDate.TabIndex = 91
        Me.lblUdgSetDate.Text = "Year"
        Me.lblUdgSetDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUStabCode
        '
        Me.lblUStabCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUStabCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUStabCode.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUStabCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUStabCode.Location = New System.Drawing.Point(241, 16)
        Me.lblUStabCode.Name = "lblUStabCode"
        Me.lblUStabCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUStabCode.Size = New System.Drawing.Size(57, 17)
        Me.lblUStabCode.TabIndex = 81
        Me.lblUStabCode.Text = "Stability"
        Me.lblUStabCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUsetCode
        '
        Me.lblUsetCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUsetCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsetCode.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsetCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsetCode.Location = New System.Drawing.Point(368, 16)
        Me.lblUsetCode.Name = "lblUsetCode"
        Me.lblUsetCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsetCode.Size = New System.Drawing.Size(57, 17)
        Me.lblUsetCode.TabIndex = 68
        Me.lblUsetCode.Text = "Setting"
        Me.lblUsetCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUMagCode
        '
        Me.lblUMagCode.BackColor = System.Drawing.Color.Transparent
        Me.lblUMagCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUMagCode.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUMagCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUMagCode.Location = New System.Drawing.Point(126, 16)
        Me.lblUMagCode.Name = "lblUMagCode"
        Me.lblUMagCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUMagCode.Size = New System.Drawing.Size(41, 17)
        Me.lblUMagCode.TabIndex = 67
        Me.lblUMagCode.Text = "Mag"
        Me.lblUMagCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUMkType
        '
        Me.lblUMkType.BackColor = System.Drawing.Color.Transparent
        Me.lblUMkType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUMkType.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUMkType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUMkType.Location = New System.Drawing.Point(8, 19)
        Me.lblUMkType.Name = "lblUMkType"
        Me.lblUMkType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUMkType.Size = New System.Drawing.Size(41, 16)
        Me.lblUMkType.TabIndex = 66
        Me.lblUMkType.Text = "Type"
        '
        'lblAlias
        '
        Me.lblAlias.BackColor = System.Drawing.Color.Transparent
        Me.lblAlias.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAlias.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAlias.Location = New System.Drawing.Point(334, 34)
        Me.lblAlias.Name = "lblAlias"
        Me.lblAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAlias.Size = New System.Drawing.Size(42, 17)
        Me.lblAlias.TabIndex = 69
        Me.lblAlias.Text = "Alias"
        Me.lblAlias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRecCode
        '
        Me.lblRecCode.BackColor = System.Drawing.Color.Transparent
        Me.lblRecCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecCode.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecCode.Location = New System.Drawing.Point(242, 5)
        Me.lblRecCode.Name = "lblRecCode"
        Me.lblRecCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecCode.Size = New System.Drawing.Size(33, 17)
        Me.lblRecCode.TabIndex = 64
        Me.lblRecCode.Text = "Rec"
        Me.lblRecCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDRCode
        '
        Me.lblDRCode.BackColor = System.Drawing.Color.Transparent
        Me.lblDRCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDRCode.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDRCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDRCode.Location = New System.Drawing.Point(153, 5)
        Me.lblDRCode.Name = "lblDRCode"
        Me.lblDRCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDRCode.Size = New System.Drawing.Size(37, 17)
        Me.lblDRCode.TabIndex = 63
        Me.lblDRCode.Text = "DNR"
        Me.lblDRCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSSN
        '
        Me.lblSSN.BackColor = System.Drawing.Color.Transparent
        Me.lblSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSSN.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSSN.Location = New System.Drawing.Point(1, 5)
        Me.lblSSN.Name = "lblSSN"
        Me.lblSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSSN.Size = New System.Drawing.Size(41, 17)
        Me.lblSSN.TabIndex = 62
        Me.lblSSN.Text = "SSN"
        Me.lblSSN.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPid
        '
        Me.lblPid.BackColor = System.Drawing.Color.Transparent
        Me.lblPid.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPid.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPid.Location = New System.Drawing.Point(1, 34)
        Me.lblPid.Name = "lblPid"
        Me.lblPid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPid.Size = New System.Drawing.Size(33, 17)
        Me.lblPid.TabIndex = 61
        Me.lblPid.Text = "PID"
        Me.lblPid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(321, 5)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(54, 17)
        Me.lblName.TabIndex = 60
        Me.lblName.Text = "Desig"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 484)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(634, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 113
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(150, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(150, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(150, 17)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(150, 17)
        '
        'cmdOpus
        '
        Me.cmdOpus.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpus.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpus.Location = New System.Drawing.Point(274, 455)
        Me.cmdOpus.Name = "cmdOpus"
        Me.cmdOpus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpus.Size = New System.Drawing.Size(24, 25)
        Me.cmdOpus.TabIndex = 66
        Me.cmdOpus.TabStop = False
        Me.cmdOpus.Text = "O"
        Me.ToolTip1.SetToolTip(Me.cmdOpus, "OPUS web page")
        Me.cmdOpus.UseVisualStyleBackColor = False
        '
        'txtUID
        '
        Me.txtUID.AcceptsReturn = True
        Me.txtUID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtUID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUID.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUID.Location = New System.Drawing.Point(55, 430)
        Me.txtUID.MaxLength = 0
        Me.txtUID.Name = "txtUID"
        Me.txtUID.ReadOnly = True
        Me.txtUID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUID.Size = New System.Drawing.Size(84, 20)
        Me.txtUID.TabIndex = 115
        Me.txtUID.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtUID, "Original Mk Designation")
        '
        'chkPhoto
        '
        Me.chkPhoto.AutoSize = True
        Me.chkPhoto.Location = New System.Drawing.Point(181, 430)
        Me.chkPhoto.Name = "chkPhoto"
        Me.chkPhoto.Size = New System.Drawing.Size(113, 20)
        Me.chkPhoto.TabIndex = 116
        Me.chkPhoto.Text = "Photo available"
        Me.ToolTip1.SetToolTip(Me.chkPhoto, "If this is checked, the mark has a photo on the server")
        Me.chkPhoto.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'lblUID
        '
        Me.lblUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUID.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUID.Location = New System.Drawing.Point(15, 430)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUID.Size = New System.Drawing.Size(34, 17)
        Me.lblUID.TabIndex = 114
        Me.lblUID.Text = "UID:"
        Me.lblUID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraTidal
        '
        Me.fraTidal.Controls.Add(Me.txtVMNum)
        Me.fraTidal.Controls.Add(Me.lblVMNum)
        Me.fraTidal.Location = New System.Drawing.Point(489, 123)
        Me.fraTidal.Name = "fraTidal"
        Me.fraTidal.Size = New System.Drawing.Size(140, 44)
        Me.fraTidal.TabIndex = 117
        Me.fraTidal.TabStop = False
        '
        'lblVMNum
        '
        Me.lblVMNum.BackColor = System.Drawing.Color.Transparent
        Me.lblVMNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVMNum.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVMNum.Location = New System.Drawing.Point(7, 16)
        Me.lblVMNum.Name = "lblVMNum"
        Me.lblVMNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVMNum.Size = New System.Drawing.Size(29, 17)
        Me.lblVMNum.TabIndex = 106
        Me.lblVMNum.Text = "VM"
        Me.lblVMNum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVMNum
        '
        Me.txtVMNum.AcceptsReturn = True
        Me.txtVMNum.BackColor = System.Drawing.SystemColors.Window
        Me.txtVMNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVMNum.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVMNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVMNum.Location = New System.Drawing.Point(40, 16)
        Me.txtVMNum.MaxLength = 0
        Me.txtVMNum.Name = "txtVMNum"
        Me.txtVMNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVMNum.Size = New System.Drawing.Size(97, 22)
        Me.txtVMNum.TabIndex = 23
        '
        'frmDescription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(634, 506)
        Me.Controls.Add(Me.fraTidal)
        Me.Controls.Add(Me.chkPhoto)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.lblUID)
        Me.Controls.Add(Me.cmdOpus)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.cmdPhoto_6)
        Me.Controls.Add(Me.cmdGoogleView)
        Me.Controls.Add(Me.cmdPhotoList)
        Me.Controls.Add(Me.cmdPrevSSN)
        Me.Controls.Add(Me.cmdNextSSN)
        Me.Controls.Add(Me.cmdPhoto_1)
        Me.Controls.Add(Me.cmdPhoto_2)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdView)
        Me.Controls.Add(Me.cmdPhoto_3)
        Me.Controls.Add(Me.cboSSN)
        Me.Controls.Add(Me.cmdDsdata)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdGetFromWeb)
        Me.Controls.Add(Me.cmdPos)
        Me.Controls.Add(Me.fraReset)
        Me.Controls.Add(Me.fraLocal)
        Me.Controls.Add(Me.fraRecovery)
        Me.Controls.Add(Me.FraMon)
        Me.Controls.Add(Me.cmdCarry)
        Me.Controls.Add(Me.cboRecCode)
        Me.Controls.Add(Me.cboDRCode)
        Me.Controls.Add(Me.fraRodPipe)
        Me.Controls.Add(Me.fraSurfMk)
        Me.Controls.Add(Me.cmdTextForm)
        Me.Controls.Add(Me.txtAlias)
        Me.Controls.Add(Me.fraUnder)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtDesignation)
        Me.Controls.Add(Me.txtPid)
        Me.Controls.Add(Me.lblAlias)
        Me.Controls.Add(Me.lblRecCode)
        Me.Controls.Add(Me.lblDRCode)
        Me.Controls.Add(Me.lblSSN)
        Me.Controls.Add(Me.lblPid)
        Me.Controls.Add(Me.lblName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmDescription"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Description Header"
        Me.fraReset.ResumeLayout(False)
        Me.fraReset.PerformLayout()
        Me.fraLocal.ResumeLayout(False)
        Me.fraLocal.PerformLayout()
        Me.fraRecovery.ResumeLayout(False)
        Me.fraRecovery.PerformLayout()
        Me.FraMon.ResumeLayout(False)
        Me.FraMon.PerformLayout()
        Me.fraRodPipe.ResumeLayout(False)
        Me.fraRodPipe.PerformLayout()
        Me.fraSurfMk.ResumeLayout(False)
        Me.fraSurfMk.PerformLayout()
        Me.fraUnder.ResumeLayout(False)
        Me.fraUnder.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.fraTidal.ResumeLayout(False)
        Me.fraTidal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
