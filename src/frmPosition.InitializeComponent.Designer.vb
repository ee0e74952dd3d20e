Partial Class frmPosition
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtCorrSn = New System.Windows.Forms.TextBox
		Me.txtGeoidHt = New System.Windows.Forms.TextBox
		Me.txtEHt = New System.Windows.Forms.TextBox
		Me.txtEEpoch = New System.Windows.Forms.TextBox
		Me.txtEAdjDt = New System.Windows.Forms.TextBox
		Me.txtGravSigma = New System.Windows.Forms.TextBox
		Me.txtDynHt = New System.Windows.Forms.TextBox
		Me.txtGravity = New System.Windows.Forms.TextBox
		Me.txtVObsDt = New System.Windows.Forms.TextBox
		Me.txtVAdjDt = New System.Windows.Forms.TextBox
		Me.txtVEpoch = New System.Windows.Forms.TextBox
		Me.txtOrthoHt = New System.Windows.Forms.TextBox
		Me.txtLatitude = New System.Windows.Forms.TextBox
		Me.cboHTech = New System.Windows.Forms.ComboBox
		Me.cboHOrder = New System.Windows.Forms.ComboBox
		Me.cboHDatum = New System.Windows.Forms.ComboBox
		Me.cboHSource = New System.Windows.Forms.ComboBox
		Me.txtHemi2 = New System.Windows.Forms.TextBox
		Me.txtHemi1 = New System.Windows.Forms.TextBox
		Me.txtHAdjDt = New System.Windows.Forms.TextBox
		Me.txtHEpoch = New System.Windows.Forms.TextBox
		Me.txtLongitude = New System.Windows.Forms.TextBox
		Me.FraGPS = New System.Windows.Forms.GroupBox
		Me.txtCorrNE = New System.Windows.Forms.TextBox
		Me.txtStdh = New System.Windows.Forms.TextBox
		Me.txtStdE = New System.Windows.Forms.TextBox
		Me.txtStdN = New System.Windows.Forms.TextBox
		Me.lblCorrNE = New System.Windows.Forms.Label
		Me.lblStdh = New System.Windows.Forms.Label
		Me.StdE = New System.Windows.Forms.Label
		Me.lblStdN = New System.Windows.Forms.Label
		Me.fraLagacy = New System.Windows.Forms.GroupBox
		Me.txtPack = New System.Windows.Forms.TextBox
		Me.cboTransCode = New System.Windows.Forms.ComboBox
		Me.lblPack = New System.Windows.Forms.Label
		Me.lblTranCode = New System.Windows.Forms.Label
		Me.fraZones = New System.Windows.Forms.GroupBox
		Me.cboZone_5 = New System.Windows.Forms.ComboBox
		Me.cboZone_4 = New System.Windows.Forms.ComboBox
		Me.cboZone_3 = New System.Windows.Forms.ComboBox
		Me.cboZone_2 = New System.Windows.Forms.ComboBox
		Me.cboZone_1 = New System.Windows.Forms.ComboBox
		Me.cmdClear = New System.Windows.Forms.Button
		Me.fraGeoid = New System.Windows.Forms.GroupBox
		Me.cboGeoidModel = New System.Windows.Forms.ComboBox
		Me.cboGeoidSource = New System.Windows.Forms.ComboBox
		Me.lblGeoidModel = New System.Windows.Forms.Label
		Me.lblGeoidSource = New System.Windows.Forms.Label
		Me.lblGHt = New System.Windows.Forms.Label
		Me.fraEllipsoid = New System.Windows.Forms.GroupBox
		Me.cboEDatum = New System.Windows.Forms.ComboBox
		Me.cboESource = New System.Windows.Forms.ComboBox
		Me.cboETech = New System.Windows.Forms.ComboBox
		Me.cboEClass = New System.Windows.Forms.ComboBox
		Me.cboEOrder = New System.Windows.Forms.ComboBox
		Me.lblEHt = New System.Windows.Forms.Label
		Me.lblEDatum = New System.Windows.Forms.Label
		Me.lblESource = New System.Windows.Forms.Label
		Me.lblEAdj = New System.Windows.Forms.Label
		Me.lblETech = New System.Windows.Forms.Label
		Me.lblEClass = New System.Windows.Forms.Label
		Me.lblEOrder = New System.Windows.Forms.Label
		Me.lblEEpoch = New System.Windows.Forms.Label
		Me.cmdClose = New System.Windows.Forms.Button
		Me.fraVert = New System.Windows.Forms.GroupBox
		Me.cboVCode = New System.Windows.Forms.ComboBox
		Me.lblVCode = New System.Windows.Forms.Label
		Me.cboVTech = New System.Windows.Forms.ComboBox
		Me.cboVClass = New System.Windows.Forms.ComboBox
		Me.cboVOrder = New System.Windows.Forms.ComboBox
		Me.cboVDatum = New System.Windows.Forms.ComboBox
		Me.cboVSource = New System.Windows.Forms.ComboBox
		Me.lblGravSigma = New System.Windows.Forms.Label
		Me.lblDynHt = New System.Windows.Forms.Label
		Me.lblGravity = New System.Windows.Forms.Label
		Me.lblVDt = New System.Windows.Forms.Label
		Me.lblVEpoch = New System.Windows.Forms.Label
		Me.lblVOrder = New System.Windows.Forms.Label
		Me.lblVClass = New System.Windows.Forms.Label
		Me.lblVTech = New System.Windows.Forms.Label
		Me.lblVAdjDt = New System.Windows.Forms.Label
		Me.lblOHSource = New System.Windows.Forms.Label
		Me.lblVDatum = New System.Windows.Forms.Label
		Me.lblOrthoHt = New System.Windows.Forms.Label
		Me.fraHoriz = New System.Windows.Forms.GroupBox
		Me.cboHClass = New System.Windows.Forms.ComboBox
		Me.lblHClass = New System.Windows.Forms.Label
		Me.lblHTech = New System.Windows.Forms.Label
		Me.lblHOrder = New System.Windows.Forms.Label
		Me.lblAdjDate = New System.Windows.Forms.Label
		Me.lblHEpoc = New System.Windows.Forms.Label
		Me.lblHSource = New System.Windows.Forms.Label
		Me.lblHDatum = New System.Windows.Forms.Label
		Me.lblLat = New System.Windows.Forms.Label
		Me.lblLong = New System.Windows.Forms.Label
		Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(components)
		FraGPS.SuspendLayout()
		fraLagacy.SuspendLayout()
		fraZones.SuspendLayout()
		fraGeoid.SuspendLayout()
		fraEllipsoid.SuspendLayout()
		fraVert.SuspendLayout()
		fraHoriz.SuspendLayout()
		Me.SuspendLayout()
		Me.txtCorrSn.AcceptsReturn = True
		Me.txtCorrSn.BackColor = System.Drawing.SystemColors.Window
		Me.txtCorrSn.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCorrSn.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCorrSn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCorrSn.Location = New System.Drawing.Point(496, 20)
		Me.txtCorrSn.MaxLength = 0
		Me.txtCorrSn.Name = "txtCorrSn"
		Me.txtCorrSn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCorrSn.Size = New System.Drawing.Size(16, 22)
		Me.txtCorrSn.TabIndex = 13
		Me.ToolTip1.SetToolTip(Me.txtCorrSn, "+ or -")
		Me.txtGeoidHt.AcceptsReturn = True
		Me.txtGeoidHt.BackColor = System.Drawing.SystemColors.Window
		Me.txtGeoidHt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtGeoidHt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtGeoidHt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtGeoidHt.Location = New System.Drawing.Point(80, 24)
		Me.txtGeoidHt.MaxLength = 0
		Me.txtGeoidHt.Name = "txtGeoidHt"
		Me.txtGeoidHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtGeoidHt.Size = New System.Drawing.Size(89, 22)
		Me.txtGeoidHt.TabIndex = 36
		Me.ToolTip1.SetToolTip(Me.txtGeoidHt, "Geoid Height (meters)")
		Me.txtEHt.AcceptsReturn = True
		Me.txtEHt.BackColor = System.Drawing.SystemColors.Window
		Me.txtEHt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEHt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEHt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEHt.Location = New System.Drawing.Point(64, 24)
		Me.txtEHt.MaxLength = 0
		Me.txtEHt.Name = "txtEHt"
		Me.txtEHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEHt.Size = New System.Drawing.Size(97, 22)
		Me.txtEHt.TabIndex = 28
		Me.ToolTip1.SetToolTip(Me.txtEHt, "Ellipsoidal Height of mark (meters)")
		Me.txtEEpoch.AcceptsReturn = True
		Me.txtEEpoch.BackColor = System.Drawing.SystemColors.Window
		Me.txtEEpoch.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEEpoch.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEEpoch.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEEpoch.Location = New System.Drawing.Point(360, 24)
		Me.txtEEpoch.MaxLength = 0
		Me.txtEEpoch.Name = "txtEEpoch"
		Me.txtEEpoch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEEpoch.Size = New System.Drawing.Size(65, 22)
		Me.txtEEpoch.TabIndex = 30
		Me.ToolTip1.SetToolTip(Me.txtEEpoch, "Year")
		Me.txtEAdjDt.AcceptsReturn = True
		Me.txtEAdjDt.BackColor = System.Drawing.SystemColors.Window
		Me.txtEAdjDt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEAdjDt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEAdjDt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEAdjDt.Location = New System.Drawing.Point(360, 56)
		Me.txtEAdjDt.MaxLength = 0
		Me.txtEAdjDt.Name = "txtEAdjDt"
		Me.txtEAdjDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEAdjDt.Size = New System.Drawing.Size(81, 22)
		Me.txtEAdjDt.TabIndex = 34
		Me.ToolTip1.SetToolTip(Me.txtEAdjDt, "Date of adjustment (YYYYMMDD)")
		Me.txtGravSigma.AcceptsReturn = True
		Me.txtGravSigma.BackColor = System.Drawing.SystemColors.Window
		Me.txtGravSigma.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtGravSigma.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtGravSigma.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtGravSigma.Location = New System.Drawing.Point(272, 77)
		Me.txtGravSigma.MaxLength = 0
		Me.txtGravSigma.Name = "txtGravSigma"
		Me.txtGravSigma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtGravSigma.Size = New System.Drawing.Size(89, 22)
		Me.txtGravSigma.TabIndex = 26
		Me.ToolTip1.SetToolTip(Me.txtGravSigma, "Modeled gravity (miligals)")
		Me.txtDynHt.AcceptsReturn = True
		Me.txtDynHt.BackColor = System.Drawing.SystemColors.Window
		Me.txtDynHt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDynHt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDynHt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDynHt.Location = New System.Drawing.Point(472, 77)
		Me.txtDynHt.MaxLength = 0
		Me.txtDynHt.Name = "txtDynHt"
		Me.txtDynHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDynHt.Size = New System.Drawing.Size(89, 22)
		Me.txtDynHt.TabIndex = 27
		Me.ToolTip1.SetToolTip(Me.txtDynHt, "Dynamic Height of mark (meters)")
		Me.txtGravity.AcceptsReturn = True
		Me.txtGravity.BackColor = System.Drawing.SystemColors.Window
		Me.txtGravity.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtGravity.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtGravity.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtGravity.Location = New System.Drawing.Point(64, 77)
		Me.txtGravity.MaxLength = 0
		Me.txtGravity.Name = "txtGravity"
		Me.txtGravity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtGravity.Size = New System.Drawing.Size(89, 22)
		Me.txtGravity.TabIndex = 25
		Me.ToolTip1.SetToolTip(Me.txtGravity, "Modeled gravity (miligals)")
		Me.txtVObsDt.AcceptsReturn = True
		Me.txtVObsDt.BackColor = System.Drawing.SystemColors.Window
		Me.txtVObsDt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVObsDt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVObsDt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVObsDt.Location = New System.Drawing.Point(64, 48)
		Me.txtVObsDt.MaxLength = 0
		Me.txtVObsDt.Name = "txtVObsDt"
		Me.txtVObsDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVObsDt.Size = New System.Drawing.Size(89, 22)
		Me.txtVObsDt.TabIndex = 20
		Me.ToolTip1.SetToolTip(Me.txtVObsDt, "Orthometric elevation of mark (meters)")
		Me.txtVAdjDt.AcceptsReturn = True
		Me.txtVAdjDt.BackColor = System.Drawing.SystemColors.Window
		Me.txtVAdjDt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVAdjDt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVAdjDt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVAdjDt.Location = New System.Drawing.Point(349, 48)
		Me.txtVAdjDt.MaxLength = 0
		Me.txtVAdjDt.Name = "txtVAdjDt"
		Me.txtVAdjDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVAdjDt.Size = New System.Drawing.Size(81, 22)
		Me.txtVAdjDt.TabIndex = 22
		Me.ToolTip1.SetToolTip(Me.txtVAdjDt, "Date of adjustment (YYYYMMDD)")
		Me.txtVEpoch.AcceptsReturn = True
		Me.txtVEpoch.BackColor = System.Drawing.SystemColors.Window
		Me.txtVEpoch.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVEpoch.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVEpoch.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVEpoch.Location = New System.Drawing.Point(349, 20)
		Me.txtVEpoch.MaxLength = 0
		Me.txtVEpoch.Name = "txtVEpoch"
		Me.txtVEpoch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVEpoch.Size = New System.Drawing.Size(81, 22)
		Me.txtVEpoch.TabIndex = 17
		Me.ToolTip1.SetToolTip(Me.txtVEpoch, "Year")
		Me.txtOrthoHt.AcceptsReturn = True
		Me.txtOrthoHt.BackColor = System.Drawing.SystemColors.Window
		Me.txtOrthoHt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOrthoHt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOrthoHt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOrthoHt.Location = New System.Drawing.Point(64, 20)
		Me.txtOrthoHt.MaxLength = 0
		Me.txtOrthoHt.Name = "txtOrthoHt"
		Me.txtOrthoHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOrthoHt.Size = New System.Drawing.Size(89, 22)
		Me.txtOrthoHt.TabIndex = 15
		Me.ToolTip1.SetToolTip(Me.txtOrthoHt, "Orthometric elevation of mark (meters)")
		Me.txtLatitude.AcceptsReturn = True
		Me.txtLatitude.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txtLatitude.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLatitude.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLatitude.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLatitude.Location = New System.Drawing.Point(48, 20)
		Me.txtLatitude.MaxLength = 0
		Me.txtLatitude.Name = "txtLatitude"
		Me.txtLatitude.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLatitude.Size = New System.Drawing.Size(113, 22)
		Me.txtLatitude.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.txtLatitude, "Req-Latitude of mark (DDMMSS.sssss)")
		Me.cboHTech.BackColor = System.Drawing.SystemColors.Window
		Me.cboHTech.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboHTech.DropDownWidth = 400
		Me.cboHTech.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHTech.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboHTech.Location = New System.Drawing.Point(576, 48)
		Me.cboHTech.Name = "cboHTech"
		Me.cboHTech.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboHTech.Size = New System.Drawing.Size(42, 24)
		Me.cboHTech.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.cboHTech, "Req")
		Me.cboHOrder.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.cboHOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboHOrder.DropDownWidth = 300
		Me.cboHOrder.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHOrder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboHOrder.Location = New System.Drawing.Point(480, 20)
		Me.cboHOrder.Name = "cboHOrder"
		Me.cboHOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboHOrder.Size = New System.Drawing.Size(42, 24)
		Me.cboHOrder.TabIndex = 7
		Me.ToolTip1.SetToolTip(Me.cboHOrder, "Req")
		Me.cboHDatum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.cboHDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboHDatum.DropDownWidth = 300
		Me.cboHDatum.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHDatum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboHDatum.Location = New System.Drawing.Point(248, 48)
		Me.cboHDatum.Name = "cboHDatum"
		Me.cboHDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboHDatum.Size = New System.Drawing.Size(49, 24)
		Me.cboHDatum.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.cboHDatum, "Req")
		Me.cboHSource.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.cboHSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboHSource.DropDownWidth = 200
		Me.cboHSource.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHSource.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboHSource.Location = New System.Drawing.Point(249, 20)
		Me.cboHSource.Name = "cboHSource"
		Me.cboHSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboHSource.Size = New System.Drawing.Size(49, 24)
		Me.cboHSource.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.cboHSource, "Req")
		Me.txtHemi2.AcceptsReturn = True
		Me.txtHemi2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txtHemi2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHemi2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHemi2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHemi2.Location = New System.Drawing.Point(160, 48)
		Me.txtHemi2.MaxLength = 0
		Me.txtHemi2.Name = "txtHemi2"
		Me.txtHemi2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHemi2.Size = New System.Drawing.Size(25, 22)
		Me.txtHemi2.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.txtHemi2, "Req-W-West Longitude, E-East Longitude")
		Me.txtHemi1.AcceptsReturn = True
		Me.txtHemi1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txtHemi1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHemi1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHemi1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHemi1.Location = New System.Drawing.Point(160, 20)
		Me.txtHemi1.MaxLength = 0
		Me.txtHemi1.Name = "txtHemi1"
		Me.txtHemi1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHemi1.Size = New System.Drawing.Size(25, 22)
		Me.txtHemi1.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.txtHemi1, "Req-N-North Latitude, S-South Latitude")
		Me.txtHAdjDt.AcceptsReturn = True
		Me.txtHAdjDt.BackColor = System.Drawing.SystemColors.Window
		Me.txtHAdjDt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHAdjDt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHAdjDt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHAdjDt.Location = New System.Drawing.Point(360, 48)
		Me.txtHAdjDt.MaxLength = 0
		Me.txtHAdjDt.Name = "txtHAdjDt"
		Me.txtHAdjDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHAdjDt.Size = New System.Drawing.Size(81, 22)
		Me.txtHAdjDt.TabIndex = 6
		Me.ToolTip1.SetToolTip(Me.txtHAdjDt, "Date of adjustment if applicable (YYYYMMDD)")
		Me.txtHEpoch.AcceptsReturn = True
		Me.txtHEpoch.BackColor = System.Drawing.SystemColors.Window
		Me.txtHEpoch.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHEpoch.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHEpoch.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHEpoch.Location = New System.Drawing.Point(360, 20)
		Me.txtHEpoch.MaxLength = 0
		Me.txtHEpoch.Name = "txtHEpoch"
		Me.txtHEpoch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHEpoch.Size = New System.Drawing.Size(69, 22)
		Me.txtHEpoch.TabIndex = 5
		Me.ToolTip1.SetToolTip(Me.txtHEpoch, "YYYY.yyyy")
		Me.txtLongitude.AcceptsReturn = True
		Me.txtLongitude.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txtLongitude.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLongitude.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLongitude.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLongitude.Location = New System.Drawing.Point(40, 48)
		Me.txtLongitude.MaxLength = 0
		Me.txtLongitude.Name = "txtLongitude"
		Me.txtLongitude.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLongitude.Size = New System.Drawing.Size(121, 22)
		Me.txtLongitude.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.txtLongitude, "Req-Longitude of mark (DDDMMSS.sssss)")
		Me.FraGPS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.FraGPS.Controls.Add(txtCorrSn)
		Me.FraGPS.Controls.Add(txtCorrNE)
		Me.FraGPS.Controls.Add(txtStdh)
		Me.FraGPS.Controls.Add(txtStdE)
		Me.FraGPS.Controls.Add(txtStdN)
		Me.FraGPS.Controls.Add(lblCorrNE)
		Me.FraGPS.Controls.Add(lblStdh)
		Me.FraGPS.Controls.Add(StdE)
		Me.FraGPS.Controls.Add(lblStdN)
		Me.FraGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraGPS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraGPS.Location = New System.Drawing.Point(4, 89)
		Me.FraGPS.Name = "FraGPS"
		Me.FraGPS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraGPS.Size = New System.Drawing.Size(625, 50)
		Me.FraGPS.TabIndex = 87
		Me.FraGPS.TabStop = False
		Me.FraGPS.Text = "GPS Data (Optional)"
		Me.txtCorrNE.AcceptsReturn = True
		Me.txtCorrNE.BackColor = System.Drawing.SystemColors.Window
		Me.txtCorrNE.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCorrNE.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCorrNE.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCorrNE.Location = New System.Drawing.Point(512, 20)
		Me.txtCorrNE.MaxLength = 0
		Me.txtCorrNE.Name = "txtCorrNE"
		Me.txtCorrNE.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCorrNE.Size = New System.Drawing.Size(101, 22)
		Me.txtCorrNE.TabIndex = 14
		Me.txtStdh.AcceptsReturn = True
		Me.txtStdh.BackColor = System.Drawing.SystemColors.Window
		Me.txtStdh.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStdh.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStdh.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStdh.Location = New System.Drawing.Point(336, 20)
		Me.txtStdh.MaxLength = 0
		Me.txtStdh.Name = "txtStdh"
		Me.txtStdh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStdh.Size = New System.Drawing.Size(69, 22)
		Me.txtStdh.TabIndex = 12
		Me.txtStdE.AcceptsReturn = True
		Me.txtStdE.BackColor = System.Drawing.SystemColors.Window
		Me.txtStdE.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStdE.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStdE.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStdE.Location = New System.Drawing.Point(200, 20)
		Me.txtStdE.MaxLength = 0
		Me.txtStdE.Name = "txtStdE"
		Me.txtStdE.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStdE.Size = New System.Drawing.Size(69, 22)
		Me.txtStdE.TabIndex = 11
		Me.txtStdN.AcceptsReturn = True
		Me.txtStdN.BackColor = System.Drawing.SystemColors.Window
		Me.txtStdN.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStdN.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStdN.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStdN.Location = New System.Drawing.Point(56, 20)
		Me.txtStdN.MaxLength = 0
		Me.txtStdN.Name = "txtStdN"
		Me.txtStdN.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStdN.Size = New System.Drawing.Size(69, 22)
		Me.txtStdN.TabIndex = 10
		Me.lblCorrNE.BackColor = System.Drawing.Color.Transparent
		Me.lblCorrNE.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCorrNE.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCorrNE.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCorrNE.Location = New System.Drawing.Point(432, 20)
		Me.lblCorrNE.Name = "lblCorrNE"
		Me.lblCorrNE.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCorrNE.Size = New System.Drawing.Size(49, 17)
		Me.lblCorrNE.TabIndex = 92
		Me.lblCorrNE.Text = "CorrNE:"
		Me.lblCorrNE.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblStdh.BackColor = System.Drawing.Color.Transparent
		Me.lblStdh.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStdh.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStdh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStdh.Location = New System.Drawing.Point(288, 20)
		Me.lblStdh.Name = "lblStdh"
		Me.lblStdh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStdh.Size = New System.Drawing.Size(41, 17)
		Me.lblStdh.TabIndex = 91
		Me.lblStdh.Text = "Stdh:"
		Me.lblStdh.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.StdE.BackColor = System.Drawing.Color.Transparent
		Me.StdE.Cursor = System.Windows.Forms.Cursors.Default
		Me.StdE.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StdE.ForeColor = System.Drawing.SystemColors.ControlText
		Me.StdE.Location = New System.Drawing.Point(152, 20)
		Me.StdE.Name = "StdE"
		Me.StdE.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StdE.Size = New System.Drawing.Size(41, 17)
		Me.StdE.TabIndex = 90
		Me.StdE.Text = "StdE:"
		Me.StdE.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblStdN.BackColor = System.Drawing.Color.Transparent
		Me.lblStdN.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStdN.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStdN.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStdN.Location = New System.Drawing.Point(8, 20)
		Me.lblStdN.Name = "lblStdN"
		Me.lblStdN.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStdN.Size = New System.Drawing.Size(41, 17)
		Me.lblStdN.TabIndex = 89
		Me.lblStdN.Text = "StdN:"
		Me.lblStdN.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.fraLagacy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.fraLagacy.Controls.Add(txtPack)
		Me.fraLagacy.Controls.Add(cboTransCode)
		Me.fraLagacy.Controls.Add(lblPack)
		Me.fraLagacy.Controls.Add(lblTranCode)
		Me.fraLagacy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraLagacy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraLagacy.Location = New System.Drawing.Point(472, 352)
		Me.fraLagacy.Name = "fraLagacy"
		Me.fraLagacy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraLagacy.Size = New System.Drawing.Size(161, 89)
		Me.fraLagacy.TabIndex = 72
		Me.fraLagacy.TabStop = False
		Me.fraLagacy.Text = "Legacy"
		Me.txtPack.AcceptsReturn = True
		Me.txtPack.BackColor = System.Drawing.SystemColors.Window
		Me.txtPack.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPack.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPack.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPack.Location = New System.Drawing.Point(104, 56)
		Me.txtPack.MaxLength = 0
		Me.txtPack.Name = "txtPack"
		Me.txtPack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPack.Size = New System.Drawing.Size(49, 22)
		Me.txtPack.TabIndex = 40
		Me.txtPack.Text = "0000"
		Me.cboTransCode.BackColor = System.Drawing.SystemColors.Window
		Me.cboTransCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboTransCode.DropDownWidth = 200
		Me.cboTransCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTransCode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboTransCode.Location = New System.Drawing.Point(112, 24)
		Me.cboTransCode.Name = "cboTransCode"
		Me.cboTransCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboTransCode.Size = New System.Drawing.Size(41, 24)
		Me.cboTransCode.TabIndex = 39
		Me.cboTransCode.Text = "C"
		Me.lblPack.BackColor = System.Drawing.Color.Transparent
		Me.lblPack.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPack.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPack.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPack.Location = New System.Drawing.Point(16, 64)
		Me.lblPack.Name = "lblPack"
		Me.lblPack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPack.Size = New System.Drawing.Size(81, 17)
		Me.lblPack.TabIndex = 74
		Me.lblPack.Text = "Pack Time:"
		Me.lblPack.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblTranCode.BackColor = System.Drawing.Color.Transparent
		Me.lblTranCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTranCode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTranCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTranCode.Location = New System.Drawing.Point(16, 32)
		Me.lblTranCode.Name = "lblTranCode"
		Me.lblTranCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTranCode.Size = New System.Drawing.Size(81, 17)
		Me.lblTranCode.TabIndex = 73
		Me.lblTranCode.Text = "Trans Code:"
		Me.lblTranCode.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.fraZones.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.fraZones.Controls.Add(cboZone_5)
		Me.fraZones.Controls.Add(cboZone_4)
		Me.fraZones.Controls.Add(cboZone_3)
		Me.fraZones.Controls.Add(cboZone_2)
		Me.fraZones.Controls.Add(cboZone_1)
		Me.fraZones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraZones.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraZones.Location = New System.Drawing.Point(4, 416)
		Me.fraZones.Name = "fraZones"
		Me.fraZones.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraZones.Size = New System.Drawing.Size(449, 57)
		Me.fraZones.TabIndex = 70
		Me.fraZones.TabStop = False
		Me.fraZones.Text = "SPCS Zones (Optional)"
		Me.cboZone_5.BackColor = System.Drawing.SystemColors.Window
		Me.cboZone_5.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboZone_5.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboZone_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboZone_5.Location = New System.Drawing.Point(360, 24)
		Me.cboZone_5.Name = "cboZone_5"
		Me.cboZone_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboZone_5.Size = New System.Drawing.Size(81, 24)
		Me.cboZone_5.TabIndex = 45
		Me.cboZone_4.BackColor = System.Drawing.SystemColors.Window
		Me.cboZone_4.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboZone_4.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboZone_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboZone_4.Location = New System.Drawing.Point(272, 24)
		Me.cboZone_4.Name = "cboZone_4"
		Me.cboZone_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboZone_4.Size = New System.Drawing.Size(81, 24)
		Me.cboZone_4.TabIndex = 44
		Me.cboZone_3.BackColor = System.Drawing.SystemColors.Window
		Me.cboZone_3.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboZone_3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboZone_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboZone_3.Location = New System.Drawing.Point(184, 24)
		Me.cboZone_3.Name = "cboZone_3"
		Me.cboZone_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboZone_3.Size = New System.Drawing.Size(81, 24)
		Me.cboZone_3.TabIndex = 43
		Me.cboZone_2.BackColor = System.Drawing.SystemColors.Window
		Me.cboZone_2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboZone_2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboZone_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboZone_2.Location = New System.Drawing.Point(96, 24)
		Me.cboZone_2.Name = "cboZone_2"
		Me.cboZone_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboZone_2.Size = New System.Drawing.Size(81, 24)
		Me.cboZone_2.TabIndex = 42
		Me.cboZone_1.BackColor = System.Drawing.SystemColors.Window
		Me.cboZone_1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboZone_1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboZone_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboZone_1.Location = New System.Drawing.Point(8, 24)
		Me.cboZone_1.Name = "cboZone_1"
		Me.cboZone_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboZone_1.Size = New System.Drawing.Size(81, 24)
		Me.cboZone_1.TabIndex = 41
		Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear.Location = New System.Drawing.Point(472, 440)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear.Size = New System.Drawing.Size(73, 25)
		Me.cmdClear.TabIndex = 46
		Me.cmdClear.Text = "Clear All"
		Me.cmdClear.UseVisualStyleBackColor = False
		Me.fraGeoid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.fraGeoid.Controls.Add(cboGeoidModel)
		Me.fraGeoid.Controls.Add(cboGeoidSource)
		Me.fraGeoid.Controls.Add(txtGeoidHt)
		Me.fraGeoid.Controls.Add(lblGeoidModel)
		Me.fraGeoid.Controls.Add(lblGeoidSource)
		Me.fraGeoid.Controls.Add(lblGHt)
		Me.fraGeoid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraGeoid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraGeoid.Location = New System.Drawing.Point(4, 352)
		Me.fraGeoid.Name = "fraGeoid"
		Me.fraGeoid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraGeoid.Size = New System.Drawing.Size(449, 57)
		Me.fraGeoid.TabIndex = 42
		Me.fraGeoid.TabStop = False
		Me.fraGeoid.Text = "Geoid Height Data (Optional)"
		Me.cboGeoidModel.BackColor = System.Drawing.SystemColors.Window
		Me.cboGeoidModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboGeoidModel.DropDownWidth = 150
		Me.cboGeoidModel.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboGeoidModel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboGeoidModel.Location = New System.Drawing.Point(379, 24)
		Me.cboGeoidModel.Name = "cboGeoidModel"
		Me.cboGeoidModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboGeoidModel.Size = New System.Drawing.Size(42, 24)
		Me.cboGeoidModel.TabIndex = 38
		Me.cboGeoidSource.BackColor = System.Drawing.SystemColors.Window
		Me.cboGeoidSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboGeoidSource.DropDownWidth = 100
		Me.cboGeoidSource.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboGeoidSource.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboGeoidSource.Location = New System.Drawing.Point(240, 24)
		Me.cboGeoidSource.Name = "cboGeoidSource"
		Me.cboGeoidSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboGeoidSource.Size = New System.Drawing.Size(49, 24)
		Me.cboGeoidSource.TabIndex = 37
		Me.lblGeoidModel.BackColor = System.Drawing.Color.Transparent
		Me.lblGeoidModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGeoidModel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGeoidModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGeoidModel.Location = New System.Drawing.Point(324, 24)
		Me.lblGeoidModel.Name = "lblGeoidModel"
		Me.lblGeoidModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGeoidModel.Size = New System.Drawing.Size(49, 17)
		Me.lblGeoidModel.TabIndex = 69
		Me.lblGeoidModel.Text = "Model:"
		Me.lblGeoidModel.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblGeoidSource.BackColor = System.Drawing.Color.Transparent
		Me.lblGeoidSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGeoidSource.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGeoidSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGeoidSource.Location = New System.Drawing.Point(184, 24)
		Me.lblGeoidSource.Name = "lblGeoidSource"
		Me.lblGeoidSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGeoidSource.Size = New System.Drawing.Size(49, 17)
		Me.lblGeoidSource.TabIndex = 68
		Me.lblGeoidSource.Text = "Source:"
		Me.lblGeoidSource.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblGHt.BackColor = System.Drawing.Color.Transparent
		Me.lblGHt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGHt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGHt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGHt.Location = New System.Drawing.Point(8, 24)
		Me.lblGHt.Name = "lblGHt"
		Me.lblGHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGHt.Size = New System.Drawing.Size(65, 17)
		Me.lblGHt.TabIndex = 67
		Me.lblGHt.Text = "Height (M):"
		Me.lblGHt.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.fraEllipsoid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.fraEllipsoid.Controls.Add(cboEDatum)
		Me.fraEllipsoid.Controls.Add(cboESource)
		Me.fraEllipsoid.Controls.Add(cboETech)
		Me.fraEllipsoid.Controls.Add(cboEClass)
		Me.fraEllipsoid.Controls.Add(cboEOrder)
		Me.fraEllipsoid.Controls.Add(txtEHt)
		Me.fraEllipsoid.Controls.Add(txtEEpoch)
		Me.fraEllipsoid.Controls.Add(txtEAdjDt)
		Me.fraEllipsoid.Controls.Add(lblEHt)
		Me.fraEllipsoid.Controls.Add(lblEDatum)
		Me.fraEllipsoid.Controls.Add(lblESource)
		Me.fraEllipsoid.Controls.Add(lblEAdj)
		Me.fraEllipsoid.Controls.Add(lblETech)
		Me.fraEllipsoid.Controls.Add(lblEClass)
		Me.fraEllipsoid.Controls.Add(lblEOrder)
		Me.fraEllipsoid.Controls.Add(lblEEpoch)
		Me.fraEllipsoid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraEllipsoid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraEllipsoid.Location = New System.Drawing.Point(4, 258)
		Me.fraEllipsoid.Name = "fraEllipsoid"
		Me.fraEllipsoid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraEllipsoid.Size = New System.Drawing.Size(625, 89)
		Me.fraEllipsoid.TabIndex = 41
		Me.fraEllipsoid.TabStop = False
		Me.fraEllipsoid.Text = "Ellipsoid Height Data (Optional)"
		Me.cboEDatum.BackColor = System.Drawing.SystemColors.Window
		Me.cboEDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboEDatum.DropDownWidth = 250
		Me.cboEDatum.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboEDatum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboEDatum.Location = New System.Drawing.Point(240, 56)
		Me.cboEDatum.Name = "cboEDatum"
		Me.cboEDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboEDatum.Size = New System.Drawing.Size(49, 24)
		Me.cboEDatum.TabIndex = 33
		Me.cboESource.BackColor = System.Drawing.SystemColors.Window
		Me.cboESource.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboESource.DropDownWidth = 200
		Me.cboESource.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboESource.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboESource.Location = New System.Drawing.Point(240, 24)
		Me.cboESource.Name = "cboESource"
		Me.cboESource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboESource.Size = New System.Drawing.Size(49, 24)
		Me.cboESource.TabIndex = 29
		Me.cboETech.BackColor = System.Drawing.SystemColors.Window
		Me.cboETech.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboETech.DropDownWidth = 50
		Me.cboETech.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboETech.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboETech.Location = New System.Drawing.Point(576, 56)
		Me.cboETech.Name = "cboETech"
		Me.cboETech.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboETech.Size = New System.Drawing.Size(41, 24)
		Me.cboETech.TabIndex = 35
		Me.cboEClass.BackColor = System.Drawing.SystemColors.Window
		Me.cboEClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboEClass.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboEClass.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboEClass.Location = New System.Drawing.Point(576, 24)
		Me.cboEClass.Name = "cboEClass"
		Me.cboEClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboEClass.Size = New System.Drawing.Size(41, 24)
		Me.cboEClass.TabIndex = 32
		Me.cboEOrder.BackColor = System.Drawing.SystemColors.Window
		Me.cboEOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboEOrder.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboEOrder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboEOrder.Location = New System.Drawing.Point(480, 24)
		Me.cboEOrder.Name = "cboEOrder"
		Me.cboEOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboEOrder.Size = New System.Drawing.Size(41, 24)
		Me.cboEOrder.TabIndex = 31
		Me.lblEHt.BackColor = System.Drawing.Color.Transparent
		Me.lblEHt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEHt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEHt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEHt.Location = New System.Drawing.Point(8, 31)
		Me.lblEHt.Name = "lblEHt"
		Me.lblEHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEHt.Size = New System.Drawing.Size(54, 17)
		Me.lblEHt.TabIndex = 66
		Me.lblEHt.Text = "Height:"
		Me.lblEHt.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblEDatum.BackColor = System.Drawing.Color.Transparent
		Me.lblEDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEDatum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEDatum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEDatum.Location = New System.Drawing.Point(184, 64)
		Me.lblEDatum.Name = "lblEDatum"
		Me.lblEDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEDatum.Size = New System.Drawing.Size(49, 17)
		Me.lblEDatum.TabIndex = 65
		Me.lblEDatum.Text = "Datum:"
		Me.lblEDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblESource.BackColor = System.Drawing.Color.Transparent
		Me.lblESource.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblESource.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblESource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblESource.Location = New System.Drawing.Point(181, 32)
		Me.lblESource.Name = "lblESource"
		Me.lblESource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblESource.Size = New System.Drawing.Size(49, 17)
		Me.lblESource.TabIndex = 64
		Me.lblESource.Text = "Source:"
		Me.lblESource.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblEAdj.BackColor = System.Drawing.Color.Transparent
		Me.lblEAdj.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEAdj.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEAdj.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEAdj.Location = New System.Drawing.Point(288, 64)
		Me.lblEAdj.Name = "lblEAdj"
		Me.lblEAdj.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEAdj.Size = New System.Drawing.Size(65, 19)
		Me.lblEAdj.TabIndex = 63
		Me.lblEAdj.Text = "Adj Date:"
		Me.lblEAdj.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblETech.BackColor = System.Drawing.Color.Transparent
		Me.lblETech.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblETech.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblETech.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblETech.Location = New System.Drawing.Point(496, 64)
		Me.lblETech.Name = "lblETech"
		Me.lblETech.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblETech.Size = New System.Drawing.Size(73, 17)
		Me.lblETech.TabIndex = 62
		Me.lblETech.Text = "Technique:"
		Me.lblETech.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblEClass.BackColor = System.Drawing.Color.Transparent
		Me.lblEClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEClass.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEClass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEClass.Location = New System.Drawing.Point(528, 32)
		Me.lblEClass.Name = "lblEClass"
		Me.lblEClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEClass.Size = New System.Drawing.Size(41, 17)
		Me.lblEClass.TabIndex = 61
		Me.lblEClass.Text = "Class:"
		Me.lblEClass.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblEOrder.BackColor = System.Drawing.Color.Transparent
		Me.lblEOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEOrder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEOrder.Location = New System.Drawing.Point(432, 32)
		Me.lblEOrder.Name = "lblEOrder"
		Me.lblEOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEOrder.Size = New System.Drawing.Size(41, 17)
		Me.lblEOrder.TabIndex = 60
		Me.lblEOrder.Text = "Order:"
		Me.lblEOrder.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblEEpoch.BackColor = System.Drawing.Color.Transparent
		Me.lblEEpoch.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEEpoch.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEEpoch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEEpoch.Location = New System.Drawing.Point(304, 32)
		Me.lblEEpoch.Name = "lblEEpoch"
		Me.lblEEpoch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEEpoch.Size = New System.Drawing.Size(49, 17)
		Me.lblEEpoch.TabIndex = 59
		Me.lblEEpoch.Text = "Epoch:"
		Me.lblEEpoch.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(552, 440)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(73, 25)
		Me.cmdClose.TabIndex = 47
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.fraVert.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.fraVert.Controls.Add(cboVCode)
		Me.fraVert.Controls.Add(lblVCode)
		Me.fraVert.Controls.Add(txtGravSigma)
		Me.fraVert.Controls.Add(txtDynHt)
		Me.fraVert.Controls.Add(txtGravity)
		Me.fraVert.Controls.Add(txtVObsDt)
		Me.fraVert.Controls.Add(cboVTech)
		Me.fraVert.Controls.Add(cboVClass)
		Me.fraVert.Controls.Add(cboVOrder)
		Me.fraVert.Controls.Add(cboVDatum)
		Me.fraVert.Controls.Add(cboVSource)
		Me.fraVert.Controls.Add(txtVAdjDt)
		Me.fraVert.Controls.Add(txtVEpoch)
		Me.fraVert.Controls.Add(txtOrthoHt)
		Me.fraVert.Controls.Add(lblGravSigma)
		Me.fraVert.Controls.Add(lblDynHt)
		Me.fraVert.Controls.Add(lblGravity)
		Me.fraVert.Controls.Add(lblVDt)
		Me.fraVert.Controls.Add(lblVEpoch)
		Me.fraVert.Controls.Add(lblVOrder)
		Me.fraVert.Controls.Add(lblVClass)
		Me.fraVert.Controls.Add(lblVTech)
		Me.fraVert.Controls.Add(lblVAdjDt)
		Me.fraVert.Controls.Add(lblOHSource)
		Me.fraVert.Controls.Add(lblVDatum)
		Me.fraVert.Controls.Add(lblOrthoHt)
		Me.fraVert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraVert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraVert.Location = New System.Drawing.Point(4, 145)
		Me.fraVert.Name = "fraVert"
		Me.fraVert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraVert.Size = New System.Drawing.Size(625, 107)
		Me.fraVert.TabIndex = 40
		Me.fraVert.TabStop = False
		Me.fraVert.Text = "Orthometric Height Data (Optional)"
		Me.cboVCode.BackColor = System.Drawing.SystemColors.Window
		Me.cboVCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboVCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboVCode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboVCode.Location = New System.Drawing.Point(576, 48)
		Me.cboVCode.Name = "cboVCode"
		Me.cboVCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboVCode.Size = New System.Drawing.Size(41, 24)
		Me.cboVCode.TabIndex = 24
		Me.lblVCode.BackColor = System.Drawing.Color.Transparent
		Me.lblVCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVCode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVCode.Location = New System.Drawing.Point(528, 48)
		Me.lblVCode.Name = "lblVCode"
		Me.lblVCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVCode.Size = New System.Drawing.Size(44, 17)
		Me.lblVCode.TabIndex = 87
		Me.lblVCode.Text = "Code:"
		Me.lblVCode.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.cboVTech.BackColor = System.Drawing.SystemColors.Window
		Me.cboVTech.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboVTech.DropDownWidth = 375
		Me.cboVTech.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboVTech.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboVTech.Location = New System.Drawing.Point(480, 48)
		Me.cboVTech.Name = "cboVTech"
		Me.cboVTech.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboVTech.Size = New System.Drawing.Size(41, 24)
		Me.cboVTech.TabIndex = 23
		Me.cboVClass.BackColor = System.Drawing.SystemColors.Window
		Me.cboVClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboVClass.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboVClass.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboVClass.Location = New System.Drawing.Point(576, 20)
		Me.cboVClass.Name = "cboVClass"
		Me.cboVClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboVClass.Size = New System.Drawing.Size(41, 24)
		Me.cboVClass.TabIndex = 19
		Me.cboVOrder.BackColor = System.Drawing.SystemColors.Window
		Me.cboVOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboVOrder.DropDownWidth = 75
		Me.cboVOrder.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboVOrder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboVOrder.Location = New System.Drawing.Point(480, 20)
		Me.cboVOrder.Name = "cboVOrder"
		Me.cboVOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboVOrder.Size = New System.Drawing.Size(41, 24)
		Me.cboVOrder.TabIndex = 18
		Me.cboVDatum.BackColor = System.Drawing.SystemColors.Window
		Me.cboVDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboVDatum.DropDownWidth = 425
		Me.cboVDatum.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboVDatum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboVDatum.Location = New System.Drawing.Point(223, 48)
		Me.cboVDatum.Name = "cboVDatum"
		Me.cboVDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboVDatum.Size = New System.Drawing.Size(49, 24)
		Me.cboVDatum.TabIndex = 21
		Me.cboVSource.BackColor = System.Drawing.SystemColors.Window
		Me.cboVSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboVSource.DropDownWidth = 550
		Me.cboVSource.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboVSource.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboVSource.Location = New System.Drawing.Point(223, 20)
		Me.cboVSource.Name = "cboVSource"
		Me.cboVSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboVSource.Size = New System.Drawing.Size(49, 24)
		Me.cboVSource.TabIndex = 16
		Me.lblGravSigma.BackColor = System.Drawing.Color.Transparent
		Me.lblGravSigma.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGravSigma.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGravSigma.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGravSigma.Location = New System.Drawing.Point(184, 77)
		Me.lblGravSigma.Name = "lblGravSigma"
		Me.lblGravSigma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGravSigma.Size = New System.Drawing.Size(81, 17)
		Me.lblGravSigma.TabIndex = 85
		Me.lblGravSigma.Text = "Grav Sigma:"
		Me.lblGravSigma.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblDynHt.BackColor = System.Drawing.Color.Transparent
		Me.lblDynHt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDynHt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDynHt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDynHt.Location = New System.Drawing.Point(376, 77)
		Me.lblDynHt.Name = "lblDynHt"
		Me.lblDynHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDynHt.Size = New System.Drawing.Size(81, 17)
		Me.lblDynHt.TabIndex = 83
		Me.lblDynHt.Text = "Dynamic Ht:"
		Me.lblDynHt.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblGravity.BackColor = System.Drawing.Color.Transparent
		Me.lblGravity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGravity.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGravity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGravity.Location = New System.Drawing.Point(8, 77)
		Me.lblGravity.Name = "lblGravity"
		Me.lblGravity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGravity.Size = New System.Drawing.Size(58, 17)
		Me.lblGravity.TabIndex = 81
		Me.lblGravity.Text = "Gravity:"
		Me.lblGravity.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVDt.BackColor = System.Drawing.Color.Transparent
		Me.lblVDt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVDt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVDt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVDt.Location = New System.Drawing.Point(11, 48)
		Me.lblVDt.Name = "lblVDt"
		Me.lblVDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVDt.Size = New System.Drawing.Size(57, 17)
		Me.lblVDt.TabIndex = 80
		Me.lblVDt.Text = "Obs Dt.:"
		Me.lblVDt.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVEpoch.BackColor = System.Drawing.Color.Transparent
		Me.lblVEpoch.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVEpoch.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVEpoch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVEpoch.Location = New System.Drawing.Point(294, 20)
		Me.lblVEpoch.Name = "lblVEpoch"
		Me.lblVEpoch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVEpoch.Size = New System.Drawing.Size(49, 17)
		Me.lblVEpoch.TabIndex = 58
		Me.lblVEpoch.Text = "Epoch:"
		Me.lblVEpoch.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVOrder.BackColor = System.Drawing.Color.Transparent
		Me.lblVOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVOrder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVOrder.Location = New System.Drawing.Point(432, 20)
		Me.lblVOrder.Name = "lblVOrder"
		Me.lblVOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVOrder.Size = New System.Drawing.Size(49, 17)
		Me.lblVOrder.TabIndex = 57
		Me.lblVOrder.Text = "Order:"
		Me.lblVOrder.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVClass.BackColor = System.Drawing.Color.Transparent
		Me.lblVClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVClass.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVClass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVClass.Location = New System.Drawing.Point(528, 20)
		Me.lblVClass.Name = "lblVClass"
		Me.lblVClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVClass.Size = New System.Drawing.Size(41, 17)
		Me.lblVClass.TabIndex = 56
		Me.lblVClass.Text = "Class:"
		Me.lblVClass.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVTech.BackColor = System.Drawing.Color.Transparent
		Me.lblVTech.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVTech.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVTech.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVTech.Location = New System.Drawing.Point(437, 48)
		Me.lblVTech.Name = "lblVTech"
		Me.lblVTech.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVTech.Size = New System.Drawing.Size(44, 17)
		Me.lblVTech.TabIndex = 55
		Me.lblVTech.Text = "Tech:"
		Me.lblVTech.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVAdjDt.BackColor = System.Drawing.Color.Transparent
		Me.lblVAdjDt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVAdjDt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVAdjDt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVAdjDt.Location = New System.Drawing.Point(278, 48)
		Me.lblVAdjDt.Name = "lblVAdjDt"
		Me.lblVAdjDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVAdjDt.Size = New System.Drawing.Size(65, 19)
		Me.lblVAdjDt.TabIndex = 54
		Me.lblVAdjDt.Text = "Adj Date:"
		Me.lblVAdjDt.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblOHSource.BackColor = System.Drawing.Color.Transparent
		Me.lblOHSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOHSource.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOHSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOHSource.Location = New System.Drawing.Point(168, 20)
		Me.lblOHSource.Name = "lblOHSource"
		Me.lblOHSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOHSource.Size = New System.Drawing.Size(49, 17)
		Me.lblOHSource.TabIndex = 53
		Me.lblOHSource.Text = "Source:"
		Me.lblOHSource.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblVDatum.BackColor = System.Drawing.Color.Transparent
		Me.lblVDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVDatum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVDatum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVDatum.Location = New System.Drawing.Point(168, 48)
		Me.lblVDatum.Name = "lblVDatum"
		Me.lblVDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVDatum.Size = New System.Drawing.Size(49, 17)
		Me.lblVDatum.TabIndex = 52
		Me.lblVDatum.Text = "Datum:"
		Me.lblVDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblOrthoHt.BackColor = System.Drawing.Color.Transparent
		Me.lblOrthoHt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOrthoHt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOrthoHt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOrthoHt.Location = New System.Drawing.Point(6, 20)
		Me.lblOrthoHt.Name = "lblOrthoHt"
		Me.lblOrthoHt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOrthoHt.Size = New System.Drawing.Size(52, 17)
		Me.lblOrthoHt.TabIndex = 46
		Me.lblOrthoHt.Text = "Height:"
		Me.lblOrthoHt.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.fraHoriz.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.fraHoriz.Controls.Add(txtLatitude)
		Me.fraHoriz.Controls.Add(cboHClass)
		Me.fraHoriz.Controls.Add(cboHTech)
		Me.fraHoriz.Controls.Add(cboHOrder)
		Me.fraHoriz.Controls.Add(cboHDatum)
		Me.fraHoriz.Controls.Add(cboHSource)
		Me.fraHoriz.Controls.Add(txtHemi2)
		Me.fraHoriz.Controls.Add(txtHemi1)
		Me.fraHoriz.Controls.Add(txtHAdjDt)
		Me.fraHoriz.Controls.Add(txtHEpoch)
		Me.fraHoriz.Controls.Add(txtLongitude)
		Me.fraHoriz.Controls.Add(lblHClass)
		Me.fraHoriz.Controls.Add(lblHTech)
		Me.fraHoriz.Controls.Add(lblHOrder)
		Me.fraHoriz.Controls.Add(lblAdjDate)
		Me.fraHoriz.Controls.Add(lblHEpoc)
		Me.fraHoriz.Controls.Add(lblHSource)
		Me.fraHoriz.Controls.Add(lblHDatum)
		Me.fraHoriz.Controls.Add(lblLat)
		Me.fraHoriz.Controls.Add(lblLong)
		Me.fraHoriz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraHoriz.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraHoriz.Location = New System.Drawing.Point(4, 3)
		Me.fraHoriz.Name = "fraHoriz"
		Me.fraHoriz.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraHoriz.Size = New System.Drawing.Size(625, 80)
		Me.fraHoriz.TabIndex = 39
		Me.fraHoriz.TabStop = False
		Me.fraHoriz.Text = "Horizontal Data"
		Me.cboHClass.BackColor = System.Drawing.SystemColors.Window
		Me.cboHClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboHClass.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHClass.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboHClass.Location = New System.Drawing.Point(576, 20)
		Me.cboHClass.Name = "cboHClass"
		Me.cboHClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboHClass.Size = New System.Drawing.Size(41, 24)
		Me.cboHClass.TabIndex = 8
		Me.lblHClass.BackColor = System.Drawing.Color.Transparent
		Me.lblHClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHClass.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHClass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHClass.Location = New System.Drawing.Point(528, 20)
		Me.lblHClass.Name = "lblHClass"
		Me.lblHClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHClass.Size = New System.Drawing.Size(41, 17)
		Me.lblHClass.TabIndex = 77
		Me.lblHClass.Text = "Class:"
		Me.lblHClass.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblHTech.BackColor = System.Drawing.Color.Transparent
		Me.lblHTech.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHTech.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHTech.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHTech.Location = New System.Drawing.Point(488, 48)
		Me.lblHTech.Name = "lblHTech"
		Me.lblHTech.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHTech.Size = New System.Drawing.Size(81, 17)
		Me.lblHTech.TabIndex = 51
		Me.lblHTech.Text = "Technique:"
		Me.lblHTech.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblHOrder.BackColor = System.Drawing.Color.Transparent
		Me.lblHOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHOrder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHOrder.Location = New System.Drawing.Point(432, 20)
		Me.lblHOrder.Name = "lblHOrder"
		Me.lblHOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHOrder.Size = New System.Drawing.Size(41, 17)
		Me.lblHOrder.TabIndex = 50
		Me.lblHOrder.Text = "Order:"
		Me.lblHOrder.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblAdjDate.BackColor = System.Drawing.Color.Transparent
		Me.lblAdjDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAdjDate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAdjDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAdjDate.Location = New System.Drawing.Point(304, 48)
		Me.lblAdjDate.Name = "lblAdjDate"
		Me.lblAdjDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAdjDate.Size = New System.Drawing.Size(49, 17)
		Me.lblAdjDate.TabIndex = 49
		Me.lblAdjDate.Text = "Adj Dt:"
		Me.lblAdjDate.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblHEpoc.BackColor = System.Drawing.Color.Transparent
		Me.lblHEpoc.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHEpoc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHEpoc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHEpoc.Location = New System.Drawing.Point(304, 20)
		Me.lblHEpoc.Name = "lblHEpoc"
		Me.lblHEpoc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHEpoc.Size = New System.Drawing.Size(49, 17)
		Me.lblHEpoc.TabIndex = 48
		Me.lblHEpoc.Text = "Epoch:"
		Me.lblHEpoc.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblHSource.BackColor = System.Drawing.Color.Transparent
		Me.lblHSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHSource.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHSource.Location = New System.Drawing.Point(192, 20)
		Me.lblHSource.Name = "lblHSource"
		Me.lblHSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHSource.Size = New System.Drawing.Size(49, 17)
		Me.lblHSource.TabIndex = 47
		Me.lblHSource.Text = "Source:"
		Me.lblHSource.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblHDatum.BackColor = System.Drawing.Color.Transparent
		Me.lblHDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHDatum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHDatum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHDatum.Location = New System.Drawing.Point(192, 48)
		Me.lblHDatum.Name = "lblHDatum"
		Me.lblHDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHDatum.Size = New System.Drawing.Size(49, 17)
		Me.lblHDatum.TabIndex = 45
		Me.lblHDatum.Text = "Datum:"
		Me.lblHDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblLat.BackColor = System.Drawing.Color.Transparent
		Me.lblLat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLat.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLat.Location = New System.Drawing.Point(8, 20)
		Me.lblLat.Name = "lblLat"
		Me.lblLat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLat.Size = New System.Drawing.Size(34, 17)
		Me.lblLat.TabIndex = 44
		Me.lblLat.Text = "Lat:"
		Me.lblLat.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblLong.BackColor = System.Drawing.Color.Transparent
		Me.lblLong.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLong.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLong.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLong.Location = New System.Drawing.Point(8, 48)
		Me.lblLong.Name = "lblLong"
		Me.lblLong.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLong.Size = New System.Drawing.Size(34, 17)
		Me.lblLong.TabIndex = 43
		Me.lblLong.Text = "Lon:"
		Me.lblLong.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(638, 479)
		Me.ControlBox = False
		Me.Controls.Add(FraGPS)
		Me.Controls.Add(fraLagacy)
		Me.Controls.Add(fraZones)
		Me.Controls.Add(cmdClear)
		Me.Controls.Add(fraGeoid)
		Me.Controls.Add(fraEllipsoid)
		Me.Controls.Add(cmdClose)
		Me.Controls.Add(fraVert)
		Me.Controls.Add(fraHoriz)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPosition"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Positional Data"
		FraGPS.ResumeLayout(False)
		FraGPS.PerformLayout()
		fraLagacy.ResumeLayout(False)
		fraLagacy.PerformLayout()
		fraZones.ResumeLayout(False)
		fraGeoid.ResumeLayout(False)
		fraGeoid.PerformLayout()
		fraEllipsoid.ResumeLayout(False)
		fraEllipsoid.PerformLayout()
		fraVert.ResumeLayout(False)
		fraVert.PerformLayout()
		fraHoriz.ResumeLayout(False)
		fraHoriz.PerformLayout()
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
