Partial Class frmDescText
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDescText))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtViewFile = New System.Windows.Forms.TextBox()
        Me.txtViewHist = New System.Windows.Forms.TextBox()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdFormat = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdChkSpell = New System.Windows.Forms.Button()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.StatusBar1_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBar1_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBar1_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBar1_Panel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBar1_Panel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSearchNReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRepTheStaIs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelHistTxt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3A = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFlipDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMagDec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAposToFT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLocated = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOwnership = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOwnDash = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertOwnRoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsOwnerTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsUSGov = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContact = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConAirPtMan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConPropOwn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConMan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToReach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToReachBridge = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCourt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPost = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIntersection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoogleRtFromkml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTurnByTurn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecentLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToTheStation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAhead = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsRefObj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAccessCover = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrewCap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnderWater = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoteUnstamp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoLogo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemovableDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoDig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnableToLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAreaRegraded = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoEvidence = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBrkPst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPriedOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStructRem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStructReplaced = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRoadWidened = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewConstructed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStandard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkOwnTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLearn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNumTowns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIncCoSeat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUseMark = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUseStation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpDescText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpToReach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpRefObj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSpecNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpCreTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpUsingTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpFormatText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSpell = New System.Windows.Forms.ToolStripMenuItem()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.StatusBar1.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtViewFile
        '
        Me.txtViewFile.AcceptsReturn = True
        Me.txtViewFile.AllowDrop = True
        Me.txtViewFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtViewFile.BackColor = System.Drawing.Color.White
        Me.txtViewFile.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtViewFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtViewFile.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtViewFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtViewFile.Location = New System.Drawing.Point(0, 25)
        Me.txtViewFile.MaxLength = 0
        Me.txtViewFile.Multiline = True
        Me.txtViewFile.Name = "txtViewFile"
        Me.txtViewFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtViewFile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtViewFile.Size = New System.Drawing.Size(627, 360)
        Me.txtViewFile.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtViewFile, "Double-Click for 70 char view")
        '
        'txtViewHist
        '
        Me.txtViewHist.AcceptsReturn = True
        Me.txtViewHist.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtViewHist.BackColor = System.Drawing.Color.White
        Me.txtViewHist.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtViewHist.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtViewHist.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtViewHist.Location = New System.Drawing.Point(0, 24)
        Me.txtViewHist.MaxLength = 0
        Me.txtViewHist.Multiline = True
        Me.txtViewHist.Name = "txtViewHist"
        Me.txtViewHist.ReadOnly = True
        Me.txtViewHist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtViewHist.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtViewHist.Size = New System.Drawing.Size(627, 390)
        Me.txtViewHist.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtViewHist, "Double-click for 70 char view")
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(0, 25)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(638, 443)
        Me.SSTab1.TabIndex = 0
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.Controls.Add(Me.txtViewHist)
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(630, 417)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Historical Descriptive Text"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.Controls.Add(Me.txtViewFile)
        Me.SSTab1_TabPage1.Controls.Add(Me.cmdClear)
        Me.SSTab1_TabPage1.Controls.Add(Me.cmdFormat)
        Me.SSTab1_TabPage1.Controls.Add(Me.cmdClose)
        Me.SSTab1_TabPage1.Controls.Add(Me.cmdChkSpell)
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(630, 417)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "New Descriptive Text"
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(76, 390)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(65, 25)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdFormat
        '
        Me.cmdFormat.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdFormat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFormat.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFormat.Location = New System.Drawing.Point(218, 390)
        Me.cmdFormat.Name = "cmdFormat"
        Me.cmdFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFormat.Size = New System.Drawing.Size(65, 25)
        Me.cmdFormat.TabIndex = 4
        Me.cmdFormat.Text = "&Format"
        Me.cmdFormat.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(483, 390)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(65, 25)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdChkSpell
        '
        Me.cmdChkSpell.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdChkSpell.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChkSpell.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChkSpell.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChkSpell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChkSpell.Location = New System.Drawing.Point(349, 391)
        Me.cmdChkSpell.Name = "cmdChkSpell"
        Me.cmdChkSpell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChkSpell.Size = New System.Drawing.Size(65, 25)
        Me.cmdChkSpell.TabIndex = 5
        Me.cmdChkSpell.Text = "Spelling"
        Me.cmdChkSpell.UseVisualStyleBackColor = False
        '
        'StatusBar1
        '
        Me.StatusBar1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusBar1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBar1_Panel1, Me.StatusBar1_Panel2, Me.StatusBar1_Panel3, Me.StatusBar1_Panel4, Me.StatusBar1_Panel5})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 468)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(638, 25)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 7
        '
        'StatusBar1_Panel1
        '
        Me.StatusBar1_Panel1.AutoSize = False
        Me.StatusBar1_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar1_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusBar1_Panel1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBar1_Panel1.Name = "StatusBar1_Panel1"
        Me.StatusBar1_Panel1.Size = New System.Drawing.Size(124, 25)
        Me.StatusBar1_Panel1.Spring = True
        Me.StatusBar1_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusBar1_Panel1.ToolTipText = "Caps Lock State"
        '
        'StatusBar1_Panel2
        '
        Me.StatusBar1_Panel2.AutoSize = False
        Me.StatusBar1_Panel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar1_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusBar1_Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBar1_Panel2.Name = "StatusBar1_Panel2"
        Me.StatusBar1_Panel2.Size = New System.Drawing.Size(124, 25)
        Me.StatusBar1_Panel2.Spring = True
        Me.StatusBar1_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusBar1_Panel2.ToolTipText = "NumLock status"
        '
        'StatusBar1_Panel3
        '
        Me.StatusBar1_Panel3.AutoSize = False
        Me.StatusBar1_Panel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar1_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusBar1_Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBar1_Panel3.Name = "StatusBar1_Panel3"
        Me.StatusBar1_Panel3.Size = New System.Drawing.Size(124, 25)
        Me.StatusBar1_Panel3.Spring = True
        Me.StatusBar1_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusBar1_Panel3.ToolTipText = "Characters used"
        '
        'StatusBar1_Panel4
        '
        Me.StatusBar1_Panel4.AutoSize = False
        Me.StatusBar1_Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.StatusBar1_Panel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar1_Panel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusBar1_Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBar1_Panel4.Name = "StatusBar1_Panel4"
        Me.StatusBar1_Panel4.Size = New System.Drawing.Size(124, 25)
        Me.StatusBar1_Panel4.Spring = True
        Me.StatusBar1_Panel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusBar1_Panel4.ToolTipText = "Space left"
        '
        'StatusBar1_Panel5
        '
        Me.StatusBar1_Panel5.AutoSize = False
        Me.StatusBar1_Panel5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar1_Panel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusBar1_Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBar1_Panel5.Name = "StatusBar1_Panel5"
        Me.StatusBar1_Panel5.Size = New System.Drawing.Size(124, 25)
        Me.StatusBar1_Panel5.Spring = True
        Me.StatusBar1_Panel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusBar1_Panel5.ToolTipText = "Selected Text"
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuInsert, Me.mnuTemplate, Me.mnuOptions, Me.mnuClose, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(638, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnusep1, Me.mnuSearchNReplace, Me.mnuRepTheStaIs, Me.mnusep2, Me.mnuUndo, Me.mnuSep3, Me.mnuSelectAll, Me.mnuEditDelete, Me.mnuDelHistTxt, Me.mnuSep3A, Me.mnuFlipDir, Me.mnuMagDec, Me.mnuAposToFT})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(248, 22)
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(248, 22)
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(248, 22)
        Me.mnuPaste.Text = "&Paste"
        '
        'mnusep1
        '
        Me.mnusep1.Name = "mnusep1"
        Me.mnusep1.Size = New System.Drawing.Size(245, 6)
        '
        'mnuSearchNReplace
        '
        Me.mnuSearchNReplace.Name = "mnuSearchNReplace"
        Me.mnuSearchNReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuSearchNReplace.Size = New System.Drawing.Size(248, 22)
        Me.mnuSearchNReplace.Text = "Search && Replace"
        '
        'mnuRepTheStaIs
        '
        Me.mnuRepTheStaIs.Name = "mnuRepTheStaIs"
        Me.mnuRepTheStaIs.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuRepTheStaIs.Size = New System.Drawing.Size(248, 22)
        Me.mnuRepTheStaIs.Text = "Shorten .  THE STATION IS"
        '
        'mnusep2
        '
        Me.mnusep2.Name = "mnusep2"
        Me.mnusep2.Size = New System.Drawing.Size(245, 6)
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(248, 22)
        Me.mnuUndo.Text = "&Undo"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(245, 6)
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelectAll.Size = New System.Drawing.Size(248, 22)
        Me.mnuSelectAll.Text = "&Select All Text"
        '
        'mnuEditDelete
        '
        Me.mnuEditDelete.Name = "mnuEditDelete"
        Me.mnuEditDelete.Size = New System.Drawing.Size(248, 22)
        Me.mnuEditDelete.Text = "&Delete All New Text"
        '
        'mnuDelHistTxt
        '
        Me.mnuDelHistTxt.Name = "mnuDelHistTxt"
        Me.mnuDelHistTxt.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuDelHistTxt.Size = New System.Drawing.Size(248, 22)
        Me.mnuDelHistTxt.Text = "Delete &Historical Text"
        '
        'mnuSep3A
        '
        Me.mnuSep3A.Name = "mnuSep3A"
        Me.mnuSep3A.Size = New System.Drawing.Size(245, 6)
        '
        'mnuFlipDir
        '
        Me.mnuFlipDir.Name = "mnuFlipDir"
        Me.mnuFlipDir.Size = New System.Drawing.Size(248, 22)
        Me.mnuFlipDir.Text = "Flip Directions"
        '
        'mnuMagDec
        '
        Me.mnuMagDec.Name = "mnuMagDec"
        Me.mnuMagDec.Size = New System.Drawing.Size(248, 22)
        Me.mnuMagDec.Text = "Magnetic Declination"
        '
        'mnuAposToFT
        '
        Me.mnuAposToFT.Name = "mnuAposToFT"
        Me.mnuAposToFT.Size = New System.Drawing.Size(248, 22)
        Me.mnuAposToFT.Text = "' To FT"
        '
        'mnuInsert
        '
        Me.mnuInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLocated, Me.mnuOwnership, Me.mnuContact, Me.mnuToReach, Me.mnuGoogleRtFromkml, Me.mnuTurnByTurn, Me.mnuRecentLoc, Me.mnuToTheStation, Me.mnuInsRefObj, Me.mnuNote, Me.mnuNotRec})
        Me.mnuInsert.Name = "mnuInsert"
        Me.mnuInsert.Size = New System.Drawing.Size(48, 20)
        Me.mnuInsert.Text = "&Insert"
        '
        'mnuLocated
        '
        Me.mnuLocated.Name = "mnuLocated"
        Me.mnuLocated.Size = New System.Drawing.Size(248, 22)
        Me.mnuLocated.Text = "&The mark/station is located ..."
        '
        'mnuOwnership
        '
        Me.mnuOwnership.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOwnDash, Me.mnuInsertOwnRoad, Me.mnuInsOwnerTemplate, Me.mnuInsUSGov})
        Me.mnuOwnership.Name = "mnuOwnership"
        Me.mnuOwnership.Size = New System.Drawing.Size(248, 22)
        Me.mnuOwnership.Text = "&Ownership..."
        '
        'mnuOwnDash
        '
        Me.mnuOwnDash.Name = "mnuOwnDash"
        Me.mnuOwnDash.Size = New System.Drawing.Size(195, 22)
        Me.mnuOwnDash.Text = "--"
        '
        'mnuInsertOwnRoad
        '
        Me.mnuInsertOwnRoad.Name = "mnuInsertOwnRoad"
        Me.mnuInsertOwnRoad.Size = New System.Drawing.Size(195, 22)
        Me.mnuInsertOwnRoad.Text = "&ROAD RIGHT-OF-WAY."
        '
        'mnuInsOwnerTemplate
        '
        Me.mnuInsOwnerTemplate.Name = "mnuInsOwnerTemplate"
        Me.mnuInsOwnerTemplate.Size = New System.Drawing.Size(195, 22)
        Me.mnuInsOwnerTemplate.Text = "(Template)"
        '
        'mnuInsUSGov
        '
        Me.mnuInsUSGov.Name = "mnuInsUSGov"
        Me.mnuInsUSGov.Size = New System.Drawing.Size(195, 22)
        Me.mnuInsUSGov.Text = "&U.S. GOVERNMENT."
        '
        'mnuContact
        '
        Me.mnuContact.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConAirPtMan, Me.mnuConPropOwn, Me.mnuConMan})
        Me.mnuContact.Name = "mnuContact"
        Me.mnuContact.Size = New System.Drawing.Size(248, 22)
        Me.mnuContact.Text = "&Contact..."
        '
        'mnuConAirPtMan
        '
        Me.mnuConAirPtMan.Name = "mnuConAirPtMan"
        Me.mnuConAirPtMan.Size = New System.Drawing.Size(203, 22)
        Me.mnuConAirPtMan.Text = "The airport manager at..."
        '
        'mnuConPropOwn
        '
        Me.mnuConPropOwn.Name = "mnuConPropOwn"
        Me.mnuConPropOwn.Size = New System.Drawing.Size(203, 22)
        Me.mnuConPropOwn.Text = "The property owner at..."
        '
        'mnuConMan
        '
        Me.mnuConMan.Name = "mnuConMan"
        Me.mnuConMan.Size = New System.Drawing.Size(203, 22)
        Me.mnuConMan.Text = "The manager at ..."
        '
        'mnuToReach
        '
        Me.mnuToReach.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToReachBridge, Me.mnuCourt, Me.mnuPost, Me.mnuIntersection})
        Me.mnuToReach.Name = "mnuToReach"
        Me.mnuToReach.Size = New System.Drawing.Size(248, 22)
        Me.mnuToReach.Text = "&To Reach From..."
        '
        'mnuToReachBridge
        '
        Me.mnuToReachBridge.Name = "mnuToReachBridge"
        Me.mnuToReachBridge.Size = New System.Drawing.Size(150, 22)
        Me.mnuToReachBridge.Text = "&Bridge..."
        '
        'mnuCourt
        '
        Me.mnuCourt.Name = "mnuCourt"
        Me.mnuCourt.Size = New System.Drawing.Size(150, 22)
        Me.mnuCourt.Text = "&Court House..."
        '
        'mnuPost
        '
        Me.mnuPost.Name = "mnuPost"
        Me.mnuPost.Size = New System.Drawing.Size(150, 22)
        Me.mnuPost.Text = "&Post Office..."
        '
        'mnuIntersection
        '
        Me.mnuIntersection.Name = "mnuIntersection"
        Me.mnuIntersection.Size = New System.Drawing.Size(150, 22)
        Me.mnuIntersection.Text = "&Intersection..."
        '
        'mnuGoogleRtFromkml
        '
        Me.mnuGoogleRtFromkml.Name = "mnuGoogleRtFromkml"
        Me.mnuGoogleRtFromkml.Size = New System.Drawing.Size(248, 22)
        Me.mnuGoogleRtFromkml.Text = "Route from kml"
        '
        'mnuTurnByTurn
        '
        Me.mnuTurnByTurn.Name = "mnuTurnByTurn"
        Me.mnuTurnByTurn.Size = New System.Drawing.Size(248, 22)
        Me.mnuTurnByTurn.Text = "(Turn by turn with handheld pos)"
        '
        'mnuRecentLoc
        '
        Me.mnuRecentLoc.Name = "mnuRecentLoc"
        Me.mnuRecentLoc.Size = New System.Drawing.Size(248, 22)
        Me.mnuRecentLoc.Text = "Recent Locations"
        '
        'mnuToTheStation
        '
        Me.mnuToTheStation.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOnRight, Me.mnuOnLeft, Me.mnuAhead})
        Me.mnuToTheStation.Name = "mnuToTheStation"
        Me.mnuToTheStation.Size = New System.Drawing.Size(248, 22)
        Me.mnuToTheStation.Text = "to the mark..."
        '
        'mnuOnRight
        '
        Me.mnuOnRight.Name = "mnuOnRight"
        Me.mnuOnRight.Size = New System.Drawing.Size(152, 22)
        Me.mnuOnRight.Text = "on the right."
        '
        'mnuOnLeft
        '
        Me.mnuOnLeft.Name = "mnuOnLeft"
        Me.mnuOnLeft.Size = New System.Drawing.Size(152, 22)
        Me.mnuOnLeft.Text = "on the left."
        '
        'mnuAhead
        '
        Me.mnuAhead.Name = "mnuAhead"
        Me.mnuAhead.Size = New System.Drawing.Size(152, 22)
        Me.mnuAhead.Text = "straight ahead."
        '
        'mnuInsRefObj
        '
        Me.mnuInsRefObj.Name = "mnuInsRefObj"
        Me.mnuInsRefObj.Size = New System.Drawing.Size(248, 22)
        Me.mnuInsRefObj.Text = "Reference Objects ..."
        '
        'mnuNote
        '
        Me.mnuNote.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAccessCover, Me.mnuScrewCap, Me.mnuUnderWater, Me.mnuNoteUnstamp, Me.mnuNoLogo, Me.mnuRemovableDisk})
        Me.mnuNote.Name = "mnuNote"
        Me.mnuNote.Size = New System.Drawing.Size(248, 22)
        Me.mnuNote.Text = "&Note-"
        '
        'mnuAccessCover
        '
        Me.mnuAccessCover.Name = "mnuAccessCover"
        Me.mnuAccessCover.Size = New System.Drawing.Size(446, 22)
        Me.mnuAccessCover.Text = "ACCESS TO THE DATUM POINT IS THROUGH A 5-INCH LOGO CAP."
        '
        'mnuScrewCap
        '
        Me.mnuScrewCap.Name = "mnuScrewCap"
        Me.mnuScrewCap.Size = New System.Drawing.Size(446, 22)
        Me.mnuScrewCap.Text = "ACCESS TO THE DATUM POINT IS THROUGH A 4-INCH PVC SREW CAP"
        '
        'mnuUnderWater
        '
        Me.mnuUnderWater.Name = "mnuUnderWater"
        Me.mnuUnderWater.Size = New System.Drawing.Size(446, 22)
        Me.mnuUnderWater.Text = "THE MARK IS UNDER WATER AT HIGH TIDE."
        '
        'mnuNoteUnstamp
        '
        Me.mnuNoteUnstamp.Name = "mnuNoteUnstamp"
        Me.mnuNoteUnstamp.Size = New System.Drawing.Size(446, 22)
        Me.mnuNoteUnstamp.Text = "THE DISK IS NOT STAMPED."
        '
        'mnuNoLogo
        '
        Me.mnuNoLogo.Name = "mnuNoLogo"
        Me.mnuNoLogo.Size = New System.Drawing.Size(446, 22)
        Me.mnuNoLogo.Text = "THERE IS NO LOGO ON THE DISK."
        '
        'mnuRemovableDisk
        '
        Me.mnuRemovableDisk.Name = "mnuRemovableDisk"
        Me.mnuRemovableDisk.Size = New System.Drawing.Size(446, 22)
        Me.mnuRemovableDisk.Text = "(REMOVABLE DISK)"
        '
        'mnuNotRec
        '
        Me.mnuNotRec.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNoDig, Me.mnuUnableToLoc, Me.mnuAreaRegraded, Me.mnuNoEvidence, Me.mnuBrkPst, Me.mnuPriedOff, Me.mnuStructRem, Me.mnuStructReplaced, Me.mnuRoadWidened, Me.mnuNewConstructed})
        Me.mnuNotRec.Name = "mnuNotRec"
        Me.mnuNotRec.Size = New System.Drawing.Size(248, 22)
        Me.mnuNotRec.Text = "Not recovered..."
        '
        'mnuNoDig
        '
        Me.mnuNoDig.Name = "mnuNoDig"
        Me.mnuNoDig.Size = New System.Drawing.Size(519, 22)
        Me.mnuNoDig.Text = "THE PROPERTY OWNER WOULD NOT ALLOW US TO DIG FOR THE MARK."
        '
        'mnuUnableToLoc
        '
        Me.mnuUnableToLoc.Name = "mnuUnableToLoc"
        Me.mnuUnableToLoc.Size = New System.Drawing.Size(519, 22)
        Me.mnuUnableToLoc.Text = "INSUFFICIENT REFERENCE OBJECTS EXIST TO LOCATE THE MARK."
        '
        'mnuAreaRegraded
        '
        Me.mnuAreaRegraded.Name = "mnuAreaRegraded"
        Me.mnuAreaRegraded.Size = New System.Drawing.Size(519, 22)
        Me.mnuAreaRegraded.Text = "THE AREA HAS BEEN COMPLETELY REGRADED."
        '
        'mnuNoEvidence
        '
        Me.mnuNoEvidence.Name = "mnuNoEvidence"
        Me.mnuNoEvidence.Size = New System.Drawing.Size(519, 22)
        Me.mnuNoEvidence.Text = "A THOROUGH SEARCH REVEALED NO EVIDENCE OF THE MARK."
        '
        'mnuBrkPst
        '
        Me.mnuBrkPst.Name = "mnuBrkPst"
        Me.mnuBrkPst.Size = New System.Drawing.Size(519, 22)
        Me.mnuBrkPst.Text = "THE CONCRETE POST WAS FOUND BROKEN OFF AND THE DISK WAS MISSING."
        '
        'mnuPriedOff
        '
        Me.mnuPriedOff.Name = "mnuPriedOff"
        Me.mnuPriedOff.Size = New System.Drawing.Size(519, 22)
        Me.mnuPriedOff.Text = "THE DISK HAS BEEN PRIED OFF OF ITS STEM."
        '
        'mnuStructRem
        '
        Me.mnuStructRem.Name = "mnuStructRem"
        Me.mnuStructRem.Size = New System.Drawing.Size(519, 22)
        Me.mnuStructRem.Text = "THE STRUCTURE INTO WHICH THE MARK WAS SET HAS BEEN REMOVED."
        '
        'mnuStructReplaced
        '
        Me.mnuStructReplaced.Name = "mnuStructReplaced"
        Me.mnuStructReplaced.Size = New System.Drawing.Size(519, 22)
        Me.mnuStructReplaced.Text = "THE STRUCTURE INTO WHICH THE MARK WAS SET HAS BEEN REPLACED."
        '
        'mnuRoadWidened
        '
        Me.mnuRoadWidened.Name = "mnuRoadWidened"
        Me.mnuRoadWidened.Size = New System.Drawing.Size(519, 22)
        Me.mnuRoadWidened.Text = "THE ROADWAY HAS BEEN WIDENED AND THE DISTANCE FALLS IN THE PAVED AREA."
        '
        'mnuNewConstructed
        '
        Me.mnuNewConstructed.Name = "mnuNewConstructed"
        Me.mnuNewConstructed.Size = New System.Drawing.Size(519, 22)
        Me.mnuNewConstructed.Text = "A NEW  HAS BEEN CONSTRUCTED IN THE LOCATION ..."
        '
        'mnuTemplate
        '
        Me.mnuTemplate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStandard, Me.mnuCustom, Me.mnuMakeCustom, Me.mnuMkOwnTemp})
        Me.mnuTemplate.Name = "mnuTemplate"
        Me.mnuTemplate.Size = New System.Drawing.Size(67, 20)
        Me.mnuTemplate.Text = "&Template"
        '
        'mnuStandard
        '
        Me.mnuStandard.Name = "mnuStandard"
        Me.mnuStandard.Size = New System.Drawing.Size(163, 22)
        Me.mnuStandard.Text = "Use &Standard"
        '
        'mnuCustom
        '
        Me.mnuCustom.Name = "mnuCustom"
        Me.mnuCustom.Size = New System.Drawing.Size(163, 22)
        Me.mnuCustom.Text = "Use &Custom"
        '
        'mnuMakeCustom
        '
        Me.mnuMakeCustom.Name = "mnuMakeCustom"
        Me.mnuMakeCustom.Size = New System.Drawing.Size(163, 22)
        Me.mnuMakeCustom.Text = "&Make Custom"
        '
        'mnuMkOwnTemp
        '
        Me.mnuMkOwnTemp.Name = "mnuMkOwnTemp"
        Me.mnuMkOwnTemp.Size = New System.Drawing.Size(163, 22)
        Me.mnuMkOwnTemp.Text = "Make Ownership"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoFormat, Me.mnuLearn, Me.mnuNumTowns, Me.mnuIncCoSeat, Me.mnuUseMark, Me.mnuUseStation})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuAutoFormat
        '
        Me.mnuAutoFormat.Checked = True
        Me.mnuAutoFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuAutoFormat.Name = "mnuAutoFormat"
        Me.mnuAutoFormat.Size = New System.Drawing.Size(183, 22)
        Me.mnuAutoFormat.Text = "&AutoFormat"
        '
        'mnuLearn
        '
        Me.mnuLearn.Name = "mnuLearn"
        Me.mnuLearn.Size = New System.Drawing.Size(183, 22)
        Me.mnuLearn.Text = "&Learn"
        '
        'mnuNumTowns
        '
        Me.mnuNumTowns.Name = "mnuNumTowns"
        Me.mnuNumTowns.Size = New System.Drawing.Size(183, 22)
        Me.mnuNumTowns.Text = "&Number of Towns"
        '
        'mnuIncCoSeat
        '
        Me.mnuIncCoSeat.Name = "mnuIncCoSeat"
        Me.mnuIncCoSeat.Size = New System.Drawing.Size(183, 22)
        Me.mnuIncCoSeat.Text = "Include County Seat"
        '
        'mnuUseMark
        '
        Me.mnuUseMark.Checked = True
        Me.mnuUseMark.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuUseMark.Name = "mnuUseMark"
        Me.mnuUseMark.Size = New System.Drawing.Size(183, 22)
        Me.mnuUseMark.Text = "Use 'MARK' in text"
        '
        'mnuUseStation
        '
        Me.mnuUseStation.Name = "mnuUseStation"
        Me.mnuUseStation.Size = New System.Drawing.Size(183, 22)
        Me.mnuUseStation.Text = "Use 'STATION' in text"
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(48, 20)
        Me.mnuClose.Text = "&Close"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpDescText, Me.mnuHelpToReach, Me.mnuHelpRefObj, Me.mnuHelpSpecNotes, Me.mnuHelpCreTemp, Me.mnuHelpUsingTemp, Me.mnuHelpFormatText, Me.mnuHelpUndo, Me.mnuHelpSpell})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpDescText
        '
        Me.mnuHelpDescText.Name = "mnuHelpDescText"
        Me.mnuHelpDescText.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpDescText.Text = "Descriptive Text"
        '
        'mnuHelpToReach
        '
        Me.mnuHelpToReach.Name = "mnuHelpToReach"
        Me.mnuHelpToReach.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpToReach.Text = "To Reach"
        '
        'mnuHelpRefObj
        '
        Me.mnuHelpRefObj.Name = "mnuHelpRefObj"
        Me.mnuHelpRefObj.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpRefObj.Text = "Reference Objects"
        '
        'mnuHelpSpecNotes
        '
        Me.mnuHelpSpecNotes.Name = "mnuHelpSpecNotes"
        Me.mnuHelpSpecNotes.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpSpecNotes.Text = "Special Notes"
        '
        'mnuHelpCreTemp
        '
        Me.mnuHelpCreTemp.Name = "mnuHelpCreTemp"
        Me.mnuHelpCreTemp.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpCreTemp.Text = "Creating Templates"
        '
        'mnuHelpUsingTemp
        '
        Me.mnuHelpUsingTemp.Name = "mnuHelpUsingTemp"
        Me.mnuHelpUsingTemp.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpUsingTemp.Text = "Using Templates"
        '
        'mnuHelpFormatText
        '
        Me.mnuHelpFormatText.Name = "mnuHelpFormatText"
        Me.mnuHelpFormatText.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpFormatText.Text = "Formatting Text"
        '
        'mnuHelpUndo
        '
        Me.mnuHelpUndo.Name = "mnuHelpUndo"
        Me.mnuHelpUndo.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpUndo.Text = "Undoing Changes"
        '
        'mnuHelpSpell
        '
        Me.mnuHelpSpell.Name = "mnuHelpSpell"
        Me.mnuHelpSpell.Size = New System.Drawing.Size(175, 22)
        Me.mnuHelpSpell.Text = "Checking Spelling"
        '
        'frmDescText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(638, 493)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmDescText"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "F7 - View All Historical Text"
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage0.PerformLayout()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage1.PerformLayout()
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
