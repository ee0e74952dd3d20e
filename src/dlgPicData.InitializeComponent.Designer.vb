Partial Class dlgPicData
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cboSetClass = New System.Windows.Forms.ComboBox()
        Me.cmdGoogleViewNeighbors = New System.Windows.Forms.Button()
        Me.cmdNeighbors = New System.Windows.Forms.Button()
        Me.txtStamping = New System.Windows.Forms.TextBox()
        Me.txtUID = New System.Windows.Forms.TextBox()
        Me.cboAgcyInsc = New System.Windows.Forms.ComboBox()
        Me.cboSurfType = New System.Windows.Forms.ComboBox()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.txtLon = New System.Windows.Forms.TextBox()
        Me.txtCond = New System.Windows.Forms.TextBox()
        Me.txtRecDt = New System.Windows.Forms.TextBox()
        Me.txtRecBy = New System.Windows.Forms.TextBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.cboDirection = New System.Windows.Forms.ComboBox()
        Me.optPhotoNum3 = New System.Windows.Forms.RadioButton()
        Me.optPhotoNum2 = New System.Windows.Forms.RadioButton()
        Me.optPhotoNum1 = New System.Windows.Forms.RadioButton()
        Me.txtDesignation = New System.Windows.Forms.TextBox()
        Me.txtPid = New System.Windows.Forms.TextBox()
        Me.txtSetPhrase = New System.Windows.Forms.TextBox()
        Me.cboFPRCode = New System.Windows.Forms.ComboBox()
        Me.txtFPRDist = New System.Windows.Forms.TextBox()
        Me.cboFPRUnits = New System.Windows.Forms.ComboBox()
        Me.cmdViewPhotos = New System.Windows.Forms.Button()
        Me.cboIDBPhotos = New System.Windows.Forms.ComboBox()
        Me.txtLat = New System.Windows.Forms.TextBox()
        Me.DTPicker1 = New System.Windows.Forms.DateTimePicker()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblExifLat = New System.Windows.Forms.Label()
        Me.lblExifLon = New System.Windows.Forms.Label()
        Me.lblExifAlt = New System.Windows.Forms.Label()
        Me.lblExifAz = New System.Windows.Forms.Label()
        Me.optPhotoNum4 = New System.Windows.Forms.RadioButton()
        Me.lblSatsUsed = New System.Windows.Forms.Label()
        Me.cboRecAgcy = New System.Windows.Forms.ComboBox()
        Me.fraNeighbors = New System.Windows.Forms.GroupBox()
        Me.fraPhotoType = New System.Windows.Forms.GroupBox()
        Me.lblSetClass = New System.Windows.Forms.Label()
        Me.lblMethod = New System.Windows.Forms.Label()
        Me.lblStamp = New System.Windows.Forms.Label()
        Me.lblUID = New System.Windows.Forms.Label()
        Me.lbLogo = New System.Windows.Forms.Label()
        Me.lblMkType = New System.Windows.Forms.Label()
        Me.lblCond = New System.Windows.Forms.Label()
        Me.lblRecDt = New System.Windows.Forms.Label()
        Me.lblRecBy = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblDirection = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblPid = New System.Windows.Forms.Label()
        Me.lblSetPhrase = New System.Windows.Forms.Label()
        Me.lblFPR = New System.Windows.Forms.Label()
        Me.lblIDBPhoto = New System.Windows.Forms.Label()
        Me.cboTools = New System.Windows.Forms.ComboBox()
        Me.lblCamMake = New System.Windows.Forms.Label()
        Me.lblCamModel = New System.Windows.Forms.Label()
        Me.lblRecAgcy = New System.Windows.Forms.Label()
        Me.lblContrib = New System.Windows.Forms.Label()
        Me.fraNeighbors.SuspendLayout()
        Me.fraPhotoType.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSetClass
        '
        Me.cboSetClass.BackColor = System.Drawing.SystemColors.Window
        Me.cboSetClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSetClass.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSetClass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSetClass.Location = New System.Drawing.Point(44, 80)
        Me.cboSetClass.Name = "cboSetClass"
        Me.cboSetClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSetClass.Size = New System.Drawing.Size(49, 24)
        Me.cboSetClass.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.cboSetClass, "Setting Class")
        '
        'cmdGoogleViewNeighbors
        '
        Me.cmdGoogleViewNeighbors.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGoogleViewNeighbors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGoogleViewNeighbors.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGoogleViewNeighbors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGoogleViewNeighbors.Location = New System.Drawing.Point(88, 16)
        Me.cmdGoogleViewNeighbors.Name = "cmdGoogleViewNeighbors"
        Me.cmdGoogleViewNeighbors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGoogleViewNeighbors.Size = New System.Drawing.Size(49, 22)
        Me.cmdGoogleViewNeighbors.TabIndex = 48
        Me.cmdGoogleViewNeighbors.TabStop = False
        Me.cmdGoogleViewNeighbors.Text = "Plot"
        Me.ToolTip1.SetToolTip(Me.cmdGoogleViewNeighbors, "View Neighbors in Google Earth")
        Me.cmdGoogleViewNeighbors.UseVisualStyleBackColor = False
        '
        'cmdNeighbors
        '
        Me.cmdNeighbors.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNeighbors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNeighbors.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeighbors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNeighbors.Location = New System.Drawing.Point(16, 16)
        Me.cmdNeighbors.Name = "cmdNeighbors"
        Me.cmdNeighbors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNeighbors.Size = New System.Drawing.Size(49, 22)
        Me.cmdNeighbors.TabIndex = 47
        Me.cmdNeighbors.TabStop = False
        Me.cmdNeighbors.Text = "List"
        Me.ToolTip1.SetToolTip(Me.cmdNeighbors, "List Neighbors")
        Me.cmdNeighbors.UseVisualStyleBackColor = False
        '
        'txtStamping
        '
        Me.txtStamping.AcceptsReturn = True
        Me.txtStamping.BackColor = System.Drawing.SystemColors.Window
        Me.txtStamping.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStamping.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStamping.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStamping.Location = New System.Drawing.Point(88, 104)
        Me.txtStamping.MaxLength = 0
        Me.txtStamping.Name = "txtStamping"
        Me.txtStamping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStamping.Size = New System.Drawing.Size(408, 22)
        Me.txtStamping.TabIndex = 21
        Me.txtStamping.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtStamping, "Mark stamping")
        '
        'txtUID
        '
        Me.txtUID.AcceptsReturn = True
        Me.txtUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.txtUID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUID.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUID.Location = New System.Drawing.Point(160, 32)
        Me.txtUID.MaxLength = 0
        Me.txtUID.Name = "txtUID"
        Me.txtUID.ReadOnly = True
        Me.txtUID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUID.Size = New System.Drawing.Size(81, 22)
        Me.txtUID.TabIndex = 5
        Me.txtUID.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtUID, "Unique Identifier")
        '
        'cboAgcyInsc
        '
        Me.cboAgcyInsc.BackColor = System.Drawing.SystemColors.Window
        Me.cboAgcyInsc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAgcyInsc.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAgcyInsc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAgcyInsc.Location = New System.Drawing.Point(544, 103)
        Me.cboAgcyInsc.Name = "cboAgcyInsc"
        Me.cboAgcyInsc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAgcyInsc.Size = New System.Drawing.Size(89, 24)
        Me.cboAgcyInsc.Sorted = True
        Me.cboAgcyInsc.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.cboAgcyInsc, "Agency symbol - dbl click for 'CGS'")
        '
        'cboSurfType
        '
        Me.cboSurfType.BackColor = System.Drawing.SystemColors.Window
        Me.cboSurfType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSurfType.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSurfType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSurfType.Location = New System.Drawing.Point(575, 56)
        Me.cboSurfType.Name = "cboSurfType"
        Me.cboSurfType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSurfType.Size = New System.Drawing.Size(49, 24)
        Me.cboSurfType.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.cboSurfType, "Type of monument")
        '
        'txtState
        '
        Me.txtState.AcceptsReturn = True
        Me.txtState.BackColor = System.Drawing.Color.White
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtState.Location = New System.Drawing.Point(479, 197)
        Me.txtState.MaxLength = 0
        Me.txtState.Name = "txtState"
        Me.txtState.ReadOnly = True
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtState.Size = New System.Drawing.Size(153, 15)
        Me.txtState.TabIndex = 37
        Me.txtState.TabStop = False
        Me.txtState.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtState, "State")
        '
        'txtCounty
        '
        Me.txtCounty.AcceptsReturn = True
        Me.txtCounty.BackColor = System.Drawing.Color.White
        Me.txtCounty.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCounty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCounty.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCounty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCounty.Location = New System.Drawing.Point(479, 180)
        Me.txtCounty.MaxLength = 0
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.ReadOnly = True
        Me.txtCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCounty.Size = New System.Drawing.Size(153, 15)
        Me.txtCounty.TabIndex = 36
        Me.txtCounty.TabStop = False
        Me.txtCounty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtCounty, "County")
        '
        'txtLon
        '
        Me.txtLon.AcceptsReturn = True
        Me.txtLon.BackColor = System.Drawing.Color.White
        Me.txtLon.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLon.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLon.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLon.Location = New System.Drawing.Point(479, 231)
        Me.txtLon.MaxLength = 0
        Me.txtLon.Name = "txtLon"
        Me.txtLon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLon.Size = New System.Drawing.Size(153, 15)
        Me.txtLon.TabIndex = 39
        Me.txtLon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtLon, "IDB Longitude")
        '
        'txtCond
        '
        Me.txtCond.AcceptsReturn = True
        Me.txtCond.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.txtCond.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCond.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCond.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCond.Location = New System.Drawing.Point(592, 32)
        Me.txtCond.MaxLength = 0
        Me.txtCond.Name = "txtCond"
        Me.txtCond.ReadOnly = True
        Me.txtCond.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCond.Size = New System.Drawing.Size(33, 22)
        Me.txtCond.TabIndex = 11
        Me.txtCond.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtCond, "Last reported condition")
        '
        'txtRecDt
        '
        Me.txtRecDt.AcceptsReturn = True
        Me.txtRecDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.txtRecDt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecDt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecDt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecDt.Location = New System.Drawing.Point(448, 32)
        Me.txtRecDt.MaxLength = 0
        Me.txtRecDt.Name = "txtRecDt"
        Me.txtRecDt.ReadOnly = True
        Me.txtRecDt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecDt.Size = New System.Drawing.Size(81, 22)
        Me.txtRecDt.TabIndex = 9
        Me.txtRecDt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtRecDt, "Date of last recovery")
        '
        'txtRecBy
        '
        Me.txtRecBy.AcceptsReturn = True
        Me.txtRecBy.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.txtRecBy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecBy.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecBy.Location = New System.Drawing.Point(312, 32)
        Me.txtRecBy.MaxLength = 0
        Me.txtRecBy.Name = "txtRecBy"
        Me.txtRecBy.ReadOnly = True
        Me.txtRecBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecBy.Size = New System.Drawing.Size(81, 22)
        Me.txtRecBy.TabIndex = 7
        Me.txtRecBy.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtRecBy, "Agency that recovered the mark last")
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        Me.txtFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileName.Location = New System.Drawing.Point(88, 8)
        Me.txtFileName.MaxLength = 0
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileName.Size = New System.Drawing.Size(537, 22)
        Me.txtFileName.TabIndex = 1
        Me.txtFileName.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtFileName, "Photo filename")
        '
        'cboDirection
        '
        Me.cboDirection.BackColor = System.Drawing.SystemColors.Window
        Me.cboDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDirection.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDirection.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDirection.Location = New System.Drawing.Point(567, 451)
        Me.cboDirection.Name = "cboDirection"
        Me.cboDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDirection.Size = New System.Drawing.Size(65, 24)
        Me.cboDirection.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.cboDirection, "Camera direction")
        '
        'optPhotoNum3
        '
        Me.optPhotoNum3.BackColor = System.Drawing.SystemColors.Control
        Me.optPhotoNum3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPhotoNum3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPhotoNum3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPhotoNum3.Location = New System.Drawing.Point(16, 64)
        Me.optPhotoNum3.Name = "optPhotoNum3"
        Me.optPhotoNum3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPhotoNum3.Size = New System.Drawing.Size(105, 25)
        Me.optPhotoNum3.TabIndex = 43
        Me.optPhotoNum3.TabStop = True
        Me.optPhotoNum3.Text = "Horizontal (3)"
        Me.ToolTip1.SetToolTip(Me.optPhotoNum3, "Horizontal photo")
        Me.optPhotoNum3.UseVisualStyleBackColor = False
        '
        'optPhotoNum2
        '
        Me.optPhotoNum2.BackColor = System.Drawing.SystemColors.Control
        Me.optPhotoNum2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPhotoNum2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPhotoNum2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPhotoNum2.Location = New System.Drawing.Point(16, 40)
        Me.optPhotoNum2.Name = "optPhotoNum2"
        Me.optPhotoNum2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPhotoNum2.Size = New System.Drawing.Size(97, 25)
        Me.optPhotoNum2.TabIndex = 42
        Me.optPhotoNum2.TabStop = True
        Me.optPhotoNum2.Text = "Eye level (2)"
        Me.ToolTip1.SetToolTip(Me.optPhotoNum2, "Photo nearly verically over mark (don't include your feet!)")
        Me.optPhotoNum2.UseVisualStyleBackColor = False
        '
        'optPhotoNum1
        '
        Me.optPhotoNum1.BackColor = System.Drawing.SystemColors.Control
        Me.optPhotoNum1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPhotoNum1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPhotoNum1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPhotoNum1.Location = New System.Drawing.Point(16, 16)
        Me.optPhotoNum1.Name = "optPhotoNum1"
        Me.optPhotoNum1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPhotoNum1.Size = New System.Drawing.Size(105, 25)
        Me.optPhotoNum1.TabIndex = 41
        Me.optPhotoNum1.TabStop = True
        Me.optPhotoNum1.Text = "Closeup (1)"
        Me.ToolTip1.SetToolTip(Me.optPhotoNum1, "Photo of disk or rod with logo cap open")
        Me.optPhotoNum1.UseVisualStyleBackColor = False
        '
        'txtDesignation
        '
        Me.txtDesignation.AcceptsReturn = True
        Me.txtDesignation.BackColor = System.Drawing.Color.White
        Me.txtDesignation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDesignation.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesignation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDesignation.Location = New System.Drawing.Point(64, 56)
        Me.txtDesignation.MaxLength = 0
        Me.txtDesignation.Name = "txtDesignation"
        Me.txtDesignation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDesignation.Size = New System.Drawing.Size(465, 22)
        Me.txtDesignation.TabIndex = 13
        Me.txtDesignation.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtDesignation, "Name of mark")
        '
        'txtPid
        '
        Me.txtPid.AcceptsReturn = True
        Me.txtPid.BackColor = System.Drawing.SystemColors.Window
        Me.txtPid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPid.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPid.Location = New System.Drawing.Point(48, 32)
        Me.txtPid.MaxLength = 0
        Me.txtPid.Name = "txtPid"
        Me.txtPid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPid.Size = New System.Drawing.Size(65, 22)
        Me.txtPid.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtPid, "Point identy number")
        '
        'txtSetPhrase
        '
        Me.txtSetPhrase.AcceptsReturn = True
        Me.txtSetPhrase.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetPhrase.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetPhrase.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetPhrase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetPhrase.Location = New System.Drawing.Point(184, 80)
        Me.txtSetPhrase.MaxLength = 0
        Me.txtSetPhrase.Name = "txtSetPhrase"
        Me.txtSetPhrase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetPhrase.Size = New System.Drawing.Size(344, 22)
        Me.txtSetPhrase.TabIndex = 19
        Me.txtSetPhrase.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtSetPhrase, "Setting phrase for classes 30-41")
        '
        'cboFPRCode
        '
        Me.cboFPRCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboFPRCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFPRCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFPRCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFPRCode.Items.AddRange(New Object() {"F", "P", "R"})
        Me.cboFPRCode.Location = New System.Drawing.Point(55, 180)
        Me.cboFPRCode.Name = "cboFPRCode"
        Me.cboFPRCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFPRCode.Size = New System.Drawing.Size(41, 24)
        Me.cboFPRCode.Sorted = True
        Me.cboFPRCode.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.cboFPRCode, "Relationship of mark to ground surface")
        '
        'txtFPRDist
        '
        Me.txtFPRDist.AcceptsReturn = True
        Me.txtFPRDist.BackColor = System.Drawing.SystemColors.Window
        Me.txtFPRDist.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFPRDist.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFPRDist.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFPRDist.Location = New System.Drawing.Point(95, 180)
        Me.txtFPRDist.MaxLength = 0
        Me.txtFPRDist.Name = "txtFPRDist"
        Me.txtFPRDist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFPRDist.Size = New System.Drawing.Size(40, 22)
        Me.txtFPRDist.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.txtFPRDist, "Amount projecting/recessed")
        '
        'cboFPRUnits
        '
        Me.cboFPRUnits.BackColor = System.Drawing.SystemColors.Window
        Me.cboFPRUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFPRUnits.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFPRUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFPRUnits.Location = New System.Drawing.Point(134, 180)
        Me.cboFPRUnits.Name = "cboFPRUnits"
        Me.cboFPRUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFPRUnits.Size = New System.Drawing.Size(41, 24)
        Me.cboFPRUnits.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.cboFPRUnits, "Units of measure")
        '
        'cmdViewPhotos
        '
        Me.cmdViewPhotos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewPhotos.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewPhotos.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewPhotos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewPhotos.Location = New System.Drawing.Point(583, 154)
        Me.cmdViewPhotos.Name = "cmdViewPhotos"
        Me.cmdViewPhotos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewPhotos.Size = New System.Drawing.Size(41, 25)
        Me.cmdViewPhotos.TabIndex = 29
        Me.cmdViewPhotos.Text = "Go"
        Me.ToolTip1.SetToolTip(Me.cmdViewPhotos, "View IDB Photo")
        Me.cmdViewPhotos.UseVisualStyleBackColor = False
        Me.cmdViewPhotos.Visible = False
        '
        'cboIDBPhotos
        '
        Me.cboIDBPhotos.BackColor = System.Drawing.SystemColors.Window
        Me.cboIDBPhotos.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboIDBPhotos.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIDBPhotos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboIDBPhotos.Location = New System.Drawing.Point(143, 154)
        Me.cboIDBPhotos.Name = "cboIDBPhotos"
        Me.cboIDBPhotos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboIDBPhotos.Size = New System.Drawing.Size(426, 24)
        Me.cboIDBPhotos.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.cboIDBPhotos, "Photos on NGS Server")
        Me.cboIDBPhotos.Visible = False
        '
        'txtLat
        '
        Me.txtLat.AcceptsReturn = True
        Me.txtLat.BackColor = System.Drawing.Color.White
        Me.txtLat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLat.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLat.Location = New System.Drawing.Point(479, 214)
        Me.txtLat.MaxLength = 0
        Me.txtLat.Name = "txtLat"
        Me.txtLat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLat.Size = New System.Drawing.Size(153, 15)
        Me.txtLat.TabIndex = 38
        Me.txtLat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtLat, "IDB Latitude")
        '
        'DTPicker1
        '
        Me.DTPicker1.CustomFormat = "yyyyMMdd"
        Me.DTPicker1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTPicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPicker1.Location = New System.Drawing.Point(528, 484)
        Me.DTPicker1.MinDate = New Date(1806, 1, 1, 0, 0, 0, 0)
        Me.DTPicker1.Name = "DTPicker1"
        Me.DTPicker1.Size = New System.Drawing.Size(106, 22)
        Me.DTPicker1.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.DTPicker1, "Date photo taken")
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(496, 671)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(62, 25)
        Me.OKButton.TabIndex = 61
        Me.OKButton.Text = "Okay"
        Me.ToolTip1.SetToolTip(Me.OKButton, "Save and Close")
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(567, 671)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(64, 25)
        Me.btnCancel.TabIndex = 62
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancel this photo")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblExifLat
        '
        Me.lblExifLat.BackColor = System.Drawing.Color.Transparent
        Me.lblExifLat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExifLat.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExifLat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExifLat.Location = New System.Drawing.Point(480, 584)
        Me.lblExifLat.Name = "lblExifLat"
        Me.lblExifLat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExifLat.Size = New System.Drawing.Size(153, 16)
        Me.lblExifLat.TabIndex = 56
        Me.lblExifLat.Tag = ""
        Me.lblExifLat.Text = "Exif Latitude"
        Me.lblExifLat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblExifLat, "EXIF Latitude")
        '
        'lblExifLon
        '
        Me.lblExifLon.BackColor = System.Drawing.Color.Transparent
        Me.lblExifLon.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExifLon.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExifLon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExifLon.Location = New System.Drawing.Point(480, 600)
        Me.lblExifLon.Name = "lblExifLon"
        Me.lblExifLon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExifLon.Size = New System.Drawing.Size(153, 16)
        Me.lblExifLon.TabIndex = 57
        Me.lblExifLon.Text = "Exif Longitude"
        Me.lblExifLon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblExifLon, "EXIF Longitude")
        '
        'lblExifAlt
        '
        Me.lblExifAlt.BackColor = System.Drawing.Color.Transparent
        Me.lblExifAlt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExifAlt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExifAlt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExifAlt.Location = New System.Drawing.Point(480, 616)
        Me.lblExifAlt.Name = "lblExifAlt"
        Me.lblExifAlt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExifAlt.Size = New System.Drawing.Size(153, 16)
        Me.lblExifAlt.TabIndex = 58
        Me.lblExifAlt.Text = "Exif Altitude"
        Me.lblExifAlt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblExifAlt, "EXIF Altitude")
        '
        'lblExifAz
        '
        Me.lblExifAz.BackColor = System.Drawing.Color.Transparent
        Me.lblExifAz.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExifAz.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExifAz.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExifAz.Location = New System.Drawing.Point(480, 632)
        Me.lblExifAz.Name = "lblExifAz"
        Me.lblExifAz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExifAz.Size = New System.Drawing.Size(153, 16)
        Me.lblExifAz.TabIndex = 59
        Me.lblExifAz.Text = "Exif Azimuth"
        Me.lblExifAz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblExifAz, "EXIF Azimuth")
        '
        'optPhotoNum4
        '
        Me.optPhotoNum4.BackColor = System.Drawing.SystemColors.Control
        Me.optPhotoNum4.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPhotoNum4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPhotoNum4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPhotoNum4.Location = New System.Drawing.Point(16, 88)
        Me.optPhotoNum4.Name = "optPhotoNum4"
        Me.optPhotoNum4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPhotoNum4.Size = New System.Drawing.Size(121, 25)
        Me.optPhotoNum4.TabIndex = 44
        Me.optPhotoNum4.TabStop = True
        Me.optPhotoNum4.Text = "Obstruction (4)"
        Me.ToolTip1.SetToolTip(Me.optPhotoNum4, "Camera facing up with fish-eye lens attached and top facing North")
        Me.optPhotoNum4.UseVisualStyleBackColor = False
        '
        'lblSatsUsed
        '
        Me.lblSatsUsed.BackColor = System.Drawing.Color.Transparent
        Me.lblSatsUsed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSatsUsed.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSatsUsed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSatsUsed.Location = New System.Drawing.Point(481, 648)
        Me.lblSatsUsed.Name = "lblSatsUsed"
        Me.lblSatsUsed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSatsUsed.Size = New System.Drawing.Size(153, 16)
        Me.lblSatsUsed.TabIndex = 60
        Me.lblSatsUsed.Text = "Satellites"
        Me.lblSatsUsed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblSatsUsed, "Number of satellites used")
        '
        'cboRecAgcy
        '
        Me.cboRecAgcy.BackColor = System.Drawing.SystemColors.Window
        Me.cboRecAgcy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRecAgcy.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRecAgcy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRecAgcy.Location = New System.Drawing.Point(148, 671)
        Me.cboRecAgcy.Name = "cboRecAgcy"
        Me.cboRecAgcy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRecAgcy.Size = New System.Drawing.Size(89, 24)
        Me.cboRecAgcy.Sorted = True
        Me.cboRecAgcy.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.cboRecAgcy, "Agency symbol - dbl click for 'CGS'")
        '
        'fraNeighbors
        '
        Me.fraNeighbors.BackColor = System.Drawing.SystemColors.Control
        Me.fraNeighbors.Controls.Add(Me.cmdGoogleViewNeighbors)
        Me.fraNeighbors.Controls.Add(Me.cmdNeighbors)
        Me.fraNeighbors.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNeighbors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNeighbors.Location = New System.Drawing.Point(480, 406)
        Me.fraNeighbors.Name = "fraNeighbors"
        Me.fraNeighbors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraNeighbors.Size = New System.Drawing.Size(153, 42)
        Me.fraNeighbors.TabIndex = 46
        Me.fraNeighbors.TabStop = False
        Me.fraNeighbors.Text = "Neighbors"
        '
        'fraPhotoType
        '
        Me.fraPhotoType.BackColor = System.Drawing.SystemColors.Control
        Me.fraPhotoType.Controls.Add(Me.optPhotoNum4)
        Me.fraPhotoType.Controls.Add(Me.optPhotoNum3)
        Me.fraPhotoType.Controls.Add(Me.optPhotoNum2)
        Me.fraPhotoType.Controls.Add(Me.optPhotoNum1)
        Me.fraPhotoType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPhotoType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPhotoType.Location = New System.Drawing.Point(487, 250)
        Me.fraPhotoType.Name = "fraPhotoType"
        Me.fraPhotoType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPhotoType.Size = New System.Drawing.Size(145, 118)
        Me.fraPhotoType.TabIndex = 40
        Me.fraPhotoType.TabStop = False
        Me.fraPhotoType.Text = "Type of Photo"
        '
        'lblSetClass
        '
        Me.lblSetClass.BackColor = System.Drawing.Color.Transparent
        Me.lblSetClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSetClass.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetClass.Location = New System.Drawing.Point(8, 81)
        Me.lblSetClass.Name = "lblSetClass"
        Me.lblSetClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSetClass.Size = New System.Drawing.Size(33, 25)
        Me.lblSetClass.TabIndex = 16
        Me.lblSetClass.Text = "SC:"
        Me.lblSetClass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMethod
        '
        Me.lblMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMethod.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMethod.Location = New System.Drawing.Point(481, 510)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMethod.Size = New System.Drawing.Size(153, 16)
        Me.lblMethod.TabIndex = 53
        Me.lblMethod.Text = "Date method used"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStamp
        '
        Me.lblStamp.BackColor = System.Drawing.Color.Transparent
        Me.lblStamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStamp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStamp.Location = New System.Drawing.Point(5, 104)
        Me.lblStamp.Name = "lblStamp"
        Me.lblStamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStamp.Size = New System.Drawing.Size(69, 25)
        Me.lblStamp.TabIndex = 20
        Me.lblStamp.Text = "Stamped:"
        Me.lblStamp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUID
        '
        Me.lblUID.BackColor = System.Drawing.Color.Transparent
        Me.lblUID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUID.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUID.Location = New System.Drawing.Point(120, 32)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUID.Size = New System.Drawing.Size(33, 25)
        Me.lblUID.TabIndex = 4
        Me.lblUID.Text = "UID:"
        Me.lblUID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbLogo
        '
        Me.lbLogo.BackColor = System.Drawing.Color.Transparent
        Me.lbLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbLogo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLogo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbLogo.Location = New System.Drawing.Point(496, 104)
        Me.lbLogo.Name = "lbLogo"
        Me.lbLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbLogo.Size = New System.Drawing.Size(49, 25)
        Me.lbLogo.TabIndex = 22
        Me.lbLogo.Text = "Logo:"
        Me.lbLogo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMkType
        '
        Me.lblMkType.BackColor = System.Drawing.Color.Transparent
        Me.lblMkType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMkType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMkType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMkType.Location = New System.Drawing.Point(536, 56)
        Me.lblMkType.Name = "lblMkType"
        Me.lblMkType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMkType.Size = New System.Drawing.Size(33, 25)
        Me.lblMkType.TabIndex = 14
        Me.lblMkType.Text = "MT:"
        Me.lblMkType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCond
        '
        Me.lblCond.BackColor = System.Drawing.Color.Transparent
        Me.lblCond.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCond.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCond.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCond.Location = New System.Drawing.Point(536, 32)
        Me.lblCond.Name = "lblCond"
        Me.lblCond.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCond.Size = New System.Drawing.Size(49, 25)
        Me.lblCond.TabIndex = 10
        Me.lblCond.Text = "Cond:"
        Me.lblCond.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRecDt
        '
        Me.lblRecDt.BackColor = System.Drawing.Color.Transparent
        Me.lblRecDt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecDt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecDt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecDt.Location = New System.Drawing.Point(392, 32)
        Me.lblRecDt.Name = "lblRecDt"
        Me.lblRecDt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecDt.Size = New System.Drawing.Size(49, 25)
        Me.lblRecDt.TabIndex = 8
        Me.lblRecDt.Text = "Date:"
        Me.lblRecDt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRecBy
        '
        Me.lblRecBy.BackColor = System.Drawing.Color.Transparent
        Me.lblRecBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecBy.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecBy.Location = New System.Drawing.Point(240, 32)
        Me.lblRecBy.Name = "lblRecBy"
        Me.lblRecBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecBy.Size = New System.Drawing.Size(65, 25)
        Me.lblRecBy.TabIndex = 6
        Me.lblRecBy.Text = "Rec By:"
        Me.lblRecBy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(15, 214)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(457, 440)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 46
        Me.Image1.TabStop = False
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileName.Location = New System.Drawing.Point(8, 8)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileName.Size = New System.Drawing.Size(73, 25)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.Text = "Filename:"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(484, 488)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(38, 22)
        Me.lblDate.TabIndex = 51
        Me.lblDate.Text = "Date:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDirection
        '
        Me.lblDirection.BackColor = System.Drawing.Color.Transparent
        Me.lblDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDirection.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDirection.Location = New System.Drawing.Point(487, 451)
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDirection.Size = New System.Drawing.Size(73, 25)
        Me.lblDirection.TabIndex = 49
        Me.lblDirection.Text = "Direction:"
        Me.lblDirection.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(8, 56)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(49, 25)
        Me.lblName.TabIndex = 12
        Me.lblName.Text = "Desig:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPid
        '
        Me.lblPid.BackColor = System.Drawing.Color.Transparent
        Me.lblPid.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPid.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPid.Location = New System.Drawing.Point(12, 32)
        Me.lblPid.Name = "lblPid"
        Me.lblPid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPid.Size = New System.Drawing.Size(33, 17)
        Me.lblPid.TabIndex = 2
        Me.lblPid.Text = "PID:"
        Me.lblPid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSetPhrase
        '
        Me.lblSetPhrase.BackColor = System.Drawing.Color.Transparent
        Me.lblSetPhrase.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSetPhrase.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetPhrase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetPhrase.Location = New System.Drawing.Point(99, 80)
        Me.lblSetPhrase.Name = "lblSetPhrase"
        Me.lblSetPhrase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSetPhrase.Size = New System.Drawing.Size(80, 22)
        Me.lblSetPhrase.TabIndex = 18
        Me.lblSetPhrase.Text = "Set Phrase:"
        Me.lblSetPhrase.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFPR
        '
        Me.lblFPR.BackColor = System.Drawing.Color.Transparent
        Me.lblFPR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFPR.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFPR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFPR.Location = New System.Drawing.Point(9, 179)
        Me.lblFPR.Name = "lblFPR"
        Me.lblFPR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFPR.Size = New System.Drawing.Size(40, 22)
        Me.lblFPR.TabIndex = 30
        Me.lblFPR.Text = "FPR:"
        Me.lblFPR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFPR.Visible = False
        '
        'lblIDBPhoto
        '
        Me.lblIDBPhoto.BackColor = System.Drawing.Color.Transparent
        Me.lblIDBPhoto.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIDBPhoto.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIDBPhoto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIDBPhoto.Location = New System.Drawing.Point(11, 156)
        Me.lblIDBPhoto.Name = "lblIDBPhoto"
        Me.lblIDBPhoto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIDBPhoto.Size = New System.Drawing.Size(102, 22)
        Me.lblIDBPhoto.TabIndex = 27
        Me.lblIDBPhoto.Text = "Server Photos:"
        Me.lblIDBPhoto.Visible = False
        '
        'cboTools
        '
        Me.cboTools.DropDownWidth = 200
        Me.cboTools.FormattingEnabled = True
        Me.cboTools.Location = New System.Drawing.Point(480, 374)
        Me.cboTools.Name = "cboTools"
        Me.cboTools.Size = New System.Drawing.Size(153, 26)
        Me.cboTools.Sorted = True
        Me.cboTools.TabIndex = 45
        Me.cboTools.Tag = ""
        Me.cboTools.Text = "---- TOOLS ----"
        '
        'lblCamMake
        '
        Me.lblCamMake.BackColor = System.Drawing.Color.Transparent
        Me.lblCamMake.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCamMake.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCamMake.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCamMake.Location = New System.Drawing.Point(480, 530)
        Me.lblCamMake.Name = "lblCamMake"
        Me.lblCamMake.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCamMake.Size = New System.Drawing.Size(153, 16)
        Me.lblCamMake.TabIndex = 54
        Me.lblCamMake.Text = "Camera Make"
        Me.lblCamMake.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCamModel
        '
        Me.lblCamModel.BackColor = System.Drawing.Color.Transparent
        Me.lblCamModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCamModel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCamModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCamModel.Location = New System.Drawing.Point(480, 550)
        Me.lblCamModel.Name = "lblCamModel"
        Me.lblCamModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCamModel.Size = New System.Drawing.Size(153, 16)
        Me.lblCamModel.TabIndex = 55
        Me.lblCamModel.Text = "Camera Model"
        Me.lblCamModel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRecAgcy
        '
        Me.lblRecAgcy.BackColor = System.Drawing.Color.Transparent
        Me.lblRecAgcy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecAgcy.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecAgcy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecAgcy.Location = New System.Drawing.Point(12, 671)
        Me.lblRecAgcy.Name = "lblRecAgcy"
        Me.lblRecAgcy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecAgcy.Size = New System.Drawing.Size(130, 25)
        Me.lblRecAgcy.TabIndex = 63
        Me.lblRecAgcy.Text = "Recovering Agency:"
        Me.lblRecAgcy.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblRecAgcy.Visible = False
        '
        'lblContrib
        '
        Me.lblContrib.BackColor = System.Drawing.Color.Transparent
        Me.lblContrib.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContrib.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContrib.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContrib.Location = New System.Drawing.Point(247, 670)
        Me.lblContrib.Name = "lblContrib"
        Me.lblContrib.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContrib.Size = New System.Drawing.Size(243, 25)
        Me.lblContrib.TabIndex = 64
        Me.lblContrib.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dlgPicData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(649, 711)
        Me.Controls.Add(Me.lblContrib)
        Me.Controls.Add(Me.lblRecAgcy)
        Me.Controls.Add(Me.cboRecAgcy)
        Me.Controls.Add(Me.lblSatsUsed)
        Me.Controls.Add(Me.lblCamModel)
        Me.Controls.Add(Me.lblCamMake)
        Me.Controls.Add(Me.cboTools)
        Me.Controls.Add(Me.txtLat)
        Me.Controls.Add(Me.cmdViewPhotos)
        Me.Controls.Add(Me.cboIDBPhotos)
        Me.Controls.Add(Me.lblIDBPhoto)
        Me.Controls.Add(Me.cboFPRUnits)
        Me.Controls.Add(Me.txtFPRDist)
        Me.Controls.Add(Me.lblFPR)
        Me.Controls.Add(Me.cboFPRCode)
        Me.Controls.Add(Me.lblExifAz)
        Me.Controls.Add(Me.lblExifAlt)
        Me.Controls.Add(Me.lblExifLon)
        Me.Controls.Add(Me.lblExifLat)
        Me.Controls.Add(Me.txtSetPhrase)
        Me.Controls.Add(Me.lblSetPhrase)
        Me.Controls.Add(Me.DTPicker1)
        Me.Controls.Add(Me.cboSetClass)
        Me.Controls.Add(Me.fraNeighbors)
        Me.Controls.Add(Me.txtStamping)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.cboAgcyInsc)
        Me.Controls.Add(Me.cboSurfType)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.txtCounty)
        Me.Controls.Add(Me.txtLon)
        Me.Controls.Add(Me.txtCond)
        Me.Controls.Add(Me.txtRecDt)
        Me.Controls.Add(Me.txtRecBy)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.cboDirection)
        Me.Controls.Add(Me.fraPhotoType)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtDesignation)
        Me.Controls.Add(Me.txtPid)
        Me.Controls.Add(Me.lblSetClass)
        Me.Controls.Add(Me.lblMethod)
        Me.Controls.Add(Me.lblStamp)
        Me.Controls.Add(Me.lblUID)
        Me.Controls.Add(Me.lbLogo)
        Me.Controls.Add(Me.lblMkType)
        Me.Controls.Add(Me.lblCond)
        Me.Controls.Add(Me.lblRecDt)
        Me.Controls.Add(Me.lblRecBy)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblDirection)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblPid)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPicData"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Photograph Data"
        Me.fraNeighbors.ResumeLayout(False)
        Me.fraPhotoType.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
