<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataSet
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
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtJobCode As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cboAccType As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cboAgcyGrp As System.Windows.Forms.ComboBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cboAgency As System.Windows.Forms.ComboBox
    Public WithEvents txtAgcyName As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtProjTitle As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtComment As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtLine As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtDtStart As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtDtComp As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtGPSStart As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents txtCOPInit As System.Windows.Forms.TextBox
    Public WithEvents txtCOPName As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents cboHOrder As System.Windows.Forms.ComboBox
    Public WithEvents cboHClass As System.Windows.Forms.ComboBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents cboHDatum As System.Windows.Forms.ComboBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents cboEllipsoid As System.Windows.Forms.ComboBox
    Public WithEvents lblSM As System.Windows.Forms.Label
    Public WithEvents lblFlat As System.Windows.Forms.Label
    Public WithEvents lblSMn As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents txtMaxLat As System.Windows.Forms.TextBox
    Public WithEvents txtMaxLon As System.Windows.Forms.TextBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents txtMinLat As System.Windows.Forms.TextBox
    Public WithEvents txtMinLon As System.Windows.Forms.TextBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents txtEmail As System.Windows.Forms.TextBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents txtPhotoDir As System.Windows.Forms.TextBox
    Public WithEvents cmdPhotoDir As System.Windows.Forms.Button
    Public WithEvents cmdOkay As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtJobCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboAccType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboAgcyGrp = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboAgency = New System.Windows.Forms.ComboBox()
        Me.txtAgcyName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtProjTitle = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLine = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDtStart = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDtComp = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtGPSStart = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCOPInit = New System.Windows.Forms.TextBox()
        Me.txtCOPName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboHOrder = New System.Windows.Forms.ComboBox()
        Me.cboHClass = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboHDatum = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboEllipsoid = New System.Windows.Forms.ComboBox()
        Me.lblSM = New System.Windows.Forms.Label()
        Me.lblFlat = New System.Windows.Forms.Label()
        Me.lblSMn = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtMaxLat = New System.Windows.Forms.TextBox()
        Me.txtMaxLon = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtMinLat = New System.Windows.Forms.TextBox()
        Me.txtMinLon = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtPhotoDir = New System.Windows.Forms.TextBox()
        Me.cmdPhotoDir = New System.Windows.Forms.Button()
        Me.cmdOkay = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Text = "Job code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 0
        '
        'txtJobCode
        '
        Me.txtJobCode.Location = New System.Drawing.Point(110, 12)
        Me.txtJobCode.MaxLength = 2
        Me.txtJobCode.Name = "txtJobCode"
        Me.txtJobCode.Size = New System.Drawing.Size(40, 22)
        Me.txtJobCode.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(170, 12)
        Me.Label2.Text = "State"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.TabIndex = 2
        '
        'cboState
        '
        Me.cboState.Items.AddRange(New Object() {"AL", "AK", "AZ", "AR", "CA", "CO", "CT", "DE", "DC", "FL", "GA", "HI", "ID", "IL", "IN", "IA", "KS", "KY", "LA", "ME", "MD", "MA", "MI", "MN", "MS", "MO", "MT", "NE", "NV", "NH", "NJ", "NM", "NY", "NC", "ND", "OH", "OK", "OR", "PA", "RI", "SC", "SD", "TN", "TX", "UT", "VT", "VA", "WA", "WV", "WI", "WY", "PR", "VI", "GU", "AS", "MP"})
        Me.cboState.Location = New System.Drawing.Point(220, 12)
        Me.cboState.MaxLength = 2
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(60, 24)
        Me.cboState.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(300, 12)
        Me.Label3.Text = "Accuracy type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 4
        '
        'cboAccType
        '
        Me.cboAccType.Location = New System.Drawing.Point(400, 12)
        Me.cboAccType.MaxLength = 1
        Me.cboAccType.Name = "cboAccType"
        Me.cboAccType.Size = New System.Drawing.Size(50, 24)
        Me.cboAccType.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Text = "Agency group"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 6
        '
        'cboAgcyGrp
        '
        Me.cboAgcyGrp.Location = New System.Drawing.Point(110, 40)
        Me.cboAgcyGrp.MaxLength = 1
        Me.cboAgcyGrp.Name = "cboAgcyGrp"
        Me.cboAgcyGrp.Size = New System.Drawing.Size(50, 24)
        Me.cboAgcyGrp.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(170, 40)
        Me.Label5.Text = "Agency"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 20)
        Me.Label5.TabIndex = 8
        '
        'cboAgency
        '
        Me.cboAgency.Location = New System.Drawing.Point(220, 40)
        Me.cboAgency.MaxLength = 6
        Me.cboAgency.Name = "cboAgency"
        Me.cboAgency.Size = New System.Drawing.Size(100, 24)
        Me.cboAgency.TabIndex = 9
        '
        'txtAgcyName
        '
        Me.txtAgcyName.Location = New System.Drawing.Point(330, 40)
        Me.txtAgcyName.MaxLength = 80
        Me.txtAgcyName.Name = "txtAgcyName"
        Me.txtAgcyName.Size = New System.Drawing.Size(300, 22)
        Me.txtAgcyName.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 68)
        Me.Label6.Text = "Project title"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.TabIndex = 11
        '
        'txtProjTitle
        '
        Me.txtProjTitle.Location = New System.Drawing.Point(110, 68)
        Me.txtProjTitle.MaxLength = 70
        Me.txtProjTitle.Name = "txtProjTitle"
        Me.txtProjTitle.Size = New System.Drawing.Size(520, 22)
        Me.txtProjTitle.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 96)
        Me.Label7.Text = "Comment"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 20)
        Me.Label7.TabIndex = 13
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(110, 96)
        Me.txtComment.MaxLength = 70
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(520, 22)
        Me.txtComment.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 124)
        Me.Label8.Text = "More comments"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 20)
        Me.Label8.TabIndex = 15
        '
        'txtLine
        '
        Me.txtLine.Location = New System.Drawing.Point(110, 124)
        Me.txtLine.Multiline = True
        Me.txtLine.AcceptsReturn = True
        Me.txtLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLine.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine.Name = "txtLine"
        Me.txtLine.Size = New System.Drawing.Size(520, 110)
        Me.txtLine.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 244)
        Me.Label9.Text = "Start date"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 20)
        Me.Label9.TabIndex = 17
        '
        'txtDtStart
        '
        Me.txtDtStart.Location = New System.Drawing.Point(110, 244)
        Me.txtDtStart.MaxLength = 8
        Me.txtDtStart.Name = "txtDtStart"
        Me.txtDtStart.Size = New System.Drawing.Size(80, 22)
        Me.txtDtStart.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtDtStart, "YYYYMMDD")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(200, 244)
        Me.Label10.Text = "Completed"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.TabIndex = 19
        '
        'txtDtComp
        '
        Me.txtDtComp.Location = New System.Drawing.Point(280, 244)
        Me.txtDtComp.MaxLength = 8
        Me.txtDtComp.Name = "txtDtComp"
        Me.txtDtComp.Size = New System.Drawing.Size(80, 22)
        Me.txtDtComp.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.txtDtComp, "YYYYMMDD")
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(370, 244)
        Me.Label11.Text = "First GPS/level obs."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(130, 20)
        Me.Label11.TabIndex = 21
        '
        'txtGPSStart
        '
        Me.txtGPSStart.Location = New System.Drawing.Point(500, 244)
        Me.txtGPSStart.MaxLength = 8
        Me.txtGPSStart.Name = "txtGPSStart"
        Me.txtGPSStart.Size = New System.Drawing.Size(80, 22)
        Me.txtGPSStart.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.txtGPSStart, "Date of the first GPS/leveling observation, YYYYMMDD")
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 272)
        Me.Label12.Text = "Chief of party"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 20)
        Me.Label12.TabIndex = 23
        '
        'txtCOPInit
        '
        Me.txtCOPInit.Location = New System.Drawing.Point(110, 272)
        Me.txtCOPInit.MaxLength = 3
        Me.txtCOPInit.Name = "txtCOPInit"
        Me.txtCOPInit.Size = New System.Drawing.Size(40, 22)
        Me.txtCOPInit.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.txtCOPInit, "Chief of party initials")
        '
        'txtCOPName
        '
        Me.txtCOPName.Location = New System.Drawing.Point(160, 272)
        Me.txtCOPName.MaxLength = 18
        Me.txtCOPName.Name = "txtCOPName"
        Me.txtCOPName.Size = New System.Drawing.Size(180, 22)
        Me.txtCOPName.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.txtCOPName, "Chief of party name")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 300)
        Me.Label13.Text = "Order / class"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 20)
        Me.Label13.TabIndex = 26
        '
        'cboHOrder
        '
        Me.cboHOrder.Items.AddRange(New Object() {"A", "B", "1", "2", "3"})
        Me.cboHOrder.Location = New System.Drawing.Point(110, 300)
        Me.cboHOrder.MaxLength = 1
        Me.cboHOrder.Name = "cboHOrder"
        Me.cboHOrder.Size = New System.Drawing.Size(50, 24)
        Me.cboHOrder.TabIndex = 27
        '
        'cboHClass
        '
        Me.cboHClass.Items.AddRange(New Object() {"1", "2"})
        Me.cboHClass.Location = New System.Drawing.Point(170, 300)
        Me.cboHClass.MaxLength = 1
        Me.cboHClass.Name = "cboHClass"
        Me.cboHClass.Size = New System.Drawing.Size(50, 24)
        Me.cboHClass.TabIndex = 28
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(240, 300)
        Me.Label14.Text = "Horiz. datum"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 20)
        Me.Label14.TabIndex = 29
        '
        'cboHDatum
        '
        Me.cboHDatum.Items.AddRange(New Object() {"83", "27"})
        Me.cboHDatum.Location = New System.Drawing.Point(330, 300)
        Me.cboHDatum.MaxLength = 2
        Me.cboHDatum.Name = "cboHDatum"
        Me.cboHDatum.Size = New System.Drawing.Size(60, 24)
        Me.cboHDatum.TabIndex = 30
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 328)
        Me.Label15.Text = "Ellipsoid"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 20)
        Me.Label15.TabIndex = 31
        '
        'cboEllipsoid
        '
        Me.cboEllipsoid.Items.AddRange(New Object() {"GRS 80", "WGS 84", "CLARKE 1866"})
        Me.cboEllipsoid.Location = New System.Drawing.Point(110, 328)
        Me.cboEllipsoid.MaxLength = 16
        Me.cboEllipsoid.Name = "cboEllipsoid"
        Me.cboEllipsoid.Size = New System.Drawing.Size(160, 24)
        Me.cboEllipsoid.TabIndex = 32
        '
        'lblSM
        '
        Me.lblSM.Location = New System.Drawing.Point(280, 328)
        Me.lblSM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSM.Name = "lblSM"
        Me.lblSM.Size = New System.Drawing.Size(100, 20)
        Me.lblSM.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.lblSM, "Semi-major axis (m)")
        '
        'lblFlat
        '
        Me.lblFlat.Location = New System.Drawing.Point(390, 328)
        Me.lblFlat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFlat.Name = "lblFlat"
        Me.lblFlat.Size = New System.Drawing.Size(100, 20)
        Me.lblFlat.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.lblFlat, "Reciprocal flattening (1/f)")
        '
        'lblSMn
        '
        Me.lblSMn.Location = New System.Drawing.Point(500, 328)
        Me.lblSMn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSMn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSMn.Name = "lblSMn"
        Me.lblSMn.Size = New System.Drawing.Size(100, 20)
        Me.lblSMn.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.lblSMn, "Semi-minor axis (m)")
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 356)
        Me.Label16.Text = "Limits max lat/lon"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 20)
        Me.Label16.TabIndex = 36
        '
        'txtMaxLat
        '
        Me.txtMaxLat.Location = New System.Drawing.Point(110, 356)
        Me.txtMaxLat.MaxLength = 7
        Me.txtMaxLat.Name = "txtMaxLat"
        Me.txtMaxLat.Size = New System.Drawing.Size(90, 22)
        Me.txtMaxLat.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.txtMaxLat, "Hemisphere and DDMMSS, e.g. N385000")
        '
        'txtMaxLon
        '
        Me.txtMaxLon.Location = New System.Drawing.Point(210, 356)
        Me.txtMaxLon.MaxLength = 8
        Me.txtMaxLon.Name = "txtMaxLon"
        Me.txtMaxLon.Size = New System.Drawing.Size(90, 22)
        Me.txtMaxLon.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.txtMaxLon, "Hemisphere and DDDMMSS, e.g. W0770000")
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(310, 356)
        Me.Label17.Text = "min lat/lon"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 20)
        Me.Label17.TabIndex = 39
        '
        'txtMinLat
        '
        Me.txtMinLat.Location = New System.Drawing.Point(400, 356)
        Me.txtMinLat.MaxLength = 7
        Me.txtMinLat.Name = "txtMinLat"
        Me.txtMinLat.Size = New System.Drawing.Size(90, 22)
        Me.txtMinLat.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.txtMinLat, "Hemisphere and DDMMSS, e.g. N383000")
        '
        'txtMinLon
        '
        Me.txtMinLon.Location = New System.Drawing.Point(500, 356)
        Me.txtMinLon.MaxLength = 8
        Me.txtMinLon.Name = "txtMinLon"
        Me.txtMinLon.Size = New System.Drawing.Size(90, 22)
        Me.txtMinLon.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.txtMinLon, "Hemisphere and DDDMMSS, e.g. W0773000")
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 384)
        Me.Label18.Text = "E-mail"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 20)
        Me.Label18.TabIndex = 42
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(110, 384)
        Me.txtEmail.MaxLength = 40
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(300, 22)
        Me.txtEmail.TabIndex = 43
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 412)
        Me.Label19.Text = "Photo folder"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 20)
        Me.Label19.TabIndex = 44
        '
        'txtPhotoDir
        '
        Me.txtPhotoDir.Location = New System.Drawing.Point(110, 412)
        Me.txtPhotoDir.ReadOnly = True
        Me.txtPhotoDir.Name = "txtPhotoDir"
        Me.txtPhotoDir.Size = New System.Drawing.Size(480, 22)
        Me.txtPhotoDir.TabIndex = 45
        '
        'cmdPhotoDir
        '
        Me.cmdPhotoDir.Location = New System.Drawing.Point(596, 410)
        Me.cmdPhotoDir.Text = "..."
        Me.cmdPhotoDir.UseVisualStyleBackColor = True
        Me.cmdPhotoDir.Name = "cmdPhotoDir"
        Me.cmdPhotoDir.Size = New System.Drawing.Size(34, 24)
        Me.cmdPhotoDir.TabIndex = 46
        '
        'cmdOkay
        '
        Me.cmdOkay.Location = New System.Drawing.Point(200, 450)
        Me.cmdOkay.Text = "&Ok"
        Me.cmdOkay.UseVisualStyleBackColor = True
        Me.cmdOkay.Name = "cmdOkay"
        Me.cmdOkay.Size = New System.Drawing.Size(100, 26)
        Me.cmdOkay.TabIndex = 47
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(340, 450)
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 26)
        Me.cmdCancel.TabIndex = 48
        '
        'frmDataSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(640, 488)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtJobCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboState)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboAccType)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboAgcyGrp)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboAgency)
        Me.Controls.Add(Me.txtAgcyName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtProjTitle)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtLine)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDtStart)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtDtComp)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtGPSStart)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtCOPInit)
        Me.Controls.Add(Me.txtCOPName)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cboHOrder)
        Me.Controls.Add(Me.cboHClass)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cboHDatum)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cboEllipsoid)
        Me.Controls.Add(Me.lblSM)
        Me.Controls.Add(Me.lblFlat)
        Me.Controls.Add(Me.lblSMn)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtMaxLat)
        Me.Controls.Add(Me.txtMaxLon)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtMinLat)
        Me.Controls.Add(Me.txtMinLon)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtPhotoDir)
        Me.Controls.Add(Me.cmdPhotoDir)
        Me.Controls.Add(Me.cmdOkay)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Project Data"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
