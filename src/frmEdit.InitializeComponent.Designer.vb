Partial Class frmEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SFD1 = New System.Windows.Forms.SaveFileDialog()
        Me.cdl1Font = New System.Windows.Forms.FontDialog()
        Me.fraSearchNReplace = New System.Windows.Forms.GroupBox()
        Me.btnGotoLine = New System.Windows.Forms.Button()
        Me.cmdFindCancel = New System.Windows.Forms.Button()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.txtReplace = New System.Windows.Forms.TextBox()
        Me.cmdFindNext = New System.Windows.Forms.Button()
        Me.cmdReplace = New System.Windows.Forms.Button()
        Me.cmdReplaceAll = New System.Windows.Forms.Button()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.lblReplace = New System.Windows.Forms.Label()
        Me.txtEdit = New System.Windows.Forms.RichTextBox()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAndExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.pmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.pmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.pmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.pmnuEditLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.pmnuInsertLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.pmnuDeleteLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrintSelText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGotoLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecomp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsReFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendTroubleRpt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWrapText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSmnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPUGoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPUEditLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPUInsertLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPUDeleteLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSmnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPUPrintSelText = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMenuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDSbyPID = New System.Windows.Forms.ToolStripMenuItem()
        Me.Description = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeigbor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOPUS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParentText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotNeighbors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSynopticByPid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFmt70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sb = New System.Windows.Forms.StatusStrip()
        Me.Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlOkCancel = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOkay = New System.Windows.Forms.Button()
        Me.mnuScanIDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.fraSearchNReplace.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.sb.SuspendLayout()
        Me.pnlOkCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraSearchNReplace
        '
        Me.fraSearchNReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraSearchNReplace.BackColor = System.Drawing.SystemColors.Control
        Me.fraSearchNReplace.Controls.Add(Me.btnGotoLine)
        Me.fraSearchNReplace.Controls.Add(Me.cmdFindCancel)
        Me.fraSearchNReplace.Controls.Add(Me.txtFind)
        Me.fraSearchNReplace.Controls.Add(Me.txtReplace)
        Me.fraSearchNReplace.Controls.Add(Me.cmdFindNext)
        Me.fraSearchNReplace.Controls.Add(Me.cmdReplace)
        Me.fraSearchNReplace.Controls.Add(Me.cmdReplaceAll)
        Me.fraSearchNReplace.Controls.Add(Me.lblFind)
        Me.fraSearchNReplace.Controls.Add(Me.lblReplace)
        Me.fraSearchNReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearchNReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchNReplace.Location = New System.Drawing.Point(0, 230)
        Me.fraSearchNReplace.Name = "fraSearchNReplace"
        Me.fraSearchNReplace.Size = New System.Drawing.Size(693, 106)
        Me.fraSearchNReplace.TabIndex = 9
        Me.fraSearchNReplace.TabStop = False
        Me.fraSearchNReplace.Visible = False
        '
        'btnGotoLine
        '
        Me.btnGotoLine.BackColor = System.Drawing.SystemColors.Control
        Me.btnGotoLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnGotoLine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGotoLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnGotoLine.Location = New System.Drawing.Point(112, 72)
        Me.btnGotoLine.Name = "btnGotoLine"
        Me.btnGotoLine.Size = New System.Drawing.Size(81, 25)
        Me.btnGotoLine.TabIndex = 12
        Me.btnGotoLine.Text = "Goto"
        Me.btnGotoLine.UseVisualStyleBackColor = False
        '
        'cmdFindCancel
        '
        Me.cmdFindCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdFindCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindCancel.Location = New System.Drawing.Point(216, 72)
        Me.cmdFindCancel.Name = "cmdFindCancel"
        Me.cmdFindCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdFindCancel.TabIndex = 4
        Me.cmdFindCancel.Text = "Cancel"
        Me.cmdFindCancel.UseVisualStyleBackColor = False
        '
        'txtFind
        '
        Me.txtFind.AcceptsReturn = True
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.BackColor = System.Drawing.SystemColors.Window
        Me.txtFind.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFind.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFind.Location = New System.Drawing.Point(120, 16)
        Me.txtFind.MaxLength = 0
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(567, 22)
        Me.txtFind.TabIndex = 1
        '
        'txtReplace
        '
        Me.txtReplace.AcceptsReturn = True
        Me.txtReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReplace.BackColor = System.Drawing.SystemColors.Window
        Me.txtReplace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReplace.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReplace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReplace.Location = New System.Drawing.Point(120, 40)
        Me.txtReplace.MaxLength = 0
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.Size = New System.Drawing.Size(567, 22)
        Me.txtReplace.TabIndex = 2
        '
        'cmdFindNext
        '
        Me.cmdFindNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNext.Location = New System.Drawing.Point(8, 72)
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.Size = New System.Drawing.Size(81, 25)
        Me.cmdFindNext.TabIndex = 3
        Me.cmdFindNext.Text = "Find Next"
        Me.cmdFindNext.UseVisualStyleBackColor = False
        '
        'cmdReplace
        '
        Me.cmdReplace.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplace.Location = New System.Drawing.Point(320, 72)
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.Size = New System.Drawing.Size(81, 25)
        Me.cmdReplace.TabIndex = 5
        Me.cmdReplace.Text = "Replace"
        Me.cmdReplace.UseVisualStyleBackColor = False
        '
        'cmdReplaceAll
        '
        Me.cmdReplaceAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReplaceAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplaceAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplaceAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplaceAll.Location = New System.Drawing.Point(424, 72)
        Me.cmdReplaceAll.Name = "cmdReplaceAll"
        Me.cmdReplaceAll.Size = New System.Drawing.Size(81, 25)
        Me.cmdReplaceAll.TabIndex = 6
        Me.cmdReplaceAll.Text = "Replace All"
        Me.cmdReplaceAll.UseVisualStyleBackColor = False
        '
        'lblFind
        '
        Me.lblFind.BackColor = System.Drawing.SystemColors.Control
        Me.lblFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFind.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFind.Location = New System.Drawing.Point(8, 24)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(89, 17)
        Me.lblFind.TabIndex = 11
        Me.lblFind.Text = "Find What:"
        '
        'lblReplace
        '
        Me.lblReplace.BackColor = System.Drawing.SystemColors.Control
        Me.lblReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReplace.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReplace.Location = New System.Drawing.Point(8, 48)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(105, 17)
        Me.lblReplace.TabIndex = 10
        Me.lblReplace.Text = "Replace with:"
        '
        'txtEdit
        '
        Me.txtEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEdit.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEdit.Location = New System.Drawing.Point(0, 24)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(693, 200)
        Me.txtEdit.TabIndex = 0
        Me.txtEdit.Text = ""
        Me.txtEdit.WordWrap = False
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuGoto, Me.mnuSearch, Me.mnuInsLine, Me.mnuDelLine, Me.mnuEditLine, Me.mnuTools, Me.mnuWrapText})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(693, 24)
        Me.MainMenu1.TabIndex = 10
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveFile, Me.mnuSaveAs, Me.mnuSaveAndExit, Me.mnuFilePrint, Me.mnuCloseEditor, Me.mnuReload})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuSaveFile
        '
        Me.mnuSaveFile.Name = "mnuSaveFile"
        Me.mnuSaveFile.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuSaveFile.Size = New System.Drawing.Size(180, 22)
        Me.mnuSaveFile.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.mnuSaveAs.Size = New System.Drawing.Size(180, 22)
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'mnuSaveAndExit
        '
        Me.mnuSaveAndExit.Name = "mnuSaveAndExit"
        Me.mnuSaveAndExit.Size = New System.Drawing.Size(180, 22)
        Me.mnuSaveAndExit.Text = "Save && Exit"
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(180, 22)
        Me.mnuFilePrint.Text = "&Print"
        '
        'mnuCloseEditor
        '
        Me.mnuCloseEditor.Name = "mnuCloseEditor"
        Me.mnuCloseEditor.Size = New System.Drawing.Size(180, 22)
        Me.mnuCloseEditor.Text = "&Close"
        '
        'mnuReload
        '
        Me.mnuReload.Name = "mnuReload"
        Me.mnuReload.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuReload.Size = New System.Drawing.Size(180, 22)
        Me.mnuReload.Text = "Reload"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnusep4, Me.mnuUndo, Me.mnuSep1, Me.mnuRedo})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(144, 22)
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(144, 22)
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(144, 22)
        Me.mnuPaste.Text = "&Paste"
        '
        'mnusep4
        '
        Me.mnusep4.Name = "mnusep4"
        Me.mnusep4.Size = New System.Drawing.Size(141, 6)
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(144, 22)
        Me.mnuUndo.Text = "&Undo"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(141, 6)
        Me.mnuSep1.Visible = False
        '
        'mnuRedo
        '
        Me.mnuRedo.Enabled = False
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.Size = New System.Drawing.Size(144, 22)
        Me.mnuRedo.Text = "&Redo"
        '
        'mnuGoto
        '
        Me.mnuGoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pmnuCut, Me.pmnuCopy, Me.pmnuPaste, Me.mnuSep2, Me.pmnuEditLine, Me.pmnuInsertLine, Me.pmnuDeleteLine, Me.mnuSep3, Me.mnuPrintSelText})
        Me.mnuGoto.Name = "mnuGoto"
        Me.mnuGoto.Size = New System.Drawing.Size(45, 20)
        Me.mnuGoto.Text = "Goto"
        Me.mnuGoto.Visible = False
        '
        'pmnuCut
        '
        Me.pmnuCut.Name = "pmnuCut"
        Me.pmnuCut.Size = New System.Drawing.Size(170, 22)
        Me.pmnuCut.Text = "Cut"
        '
        'pmnuCopy
        '
        Me.pmnuCopy.Name = "pmnuCopy"
        Me.pmnuCopy.Size = New System.Drawing.Size(170, 22)
        Me.pmnuCopy.Text = "Copy"
        '
        'pmnuPaste
        '
        Me.pmnuPaste.Name = "pmnuPaste"
        Me.pmnuPaste.Size = New System.Drawing.Size(170, 22)
        Me.pmnuPaste.Text = "Paste"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(167, 6)
        '
        'pmnuEditLine
        '
        Me.pmnuEditLine.Name = "pmnuEditLine"
        Me.pmnuEditLine.Size = New System.Drawing.Size(170, 22)
        Me.pmnuEditLine.Text = "Edit Line"
        '
        'pmnuInsertLine
        '
        Me.pmnuInsertLine.Name = "pmnuInsertLine"
        Me.pmnuInsertLine.Size = New System.Drawing.Size(170, 22)
        Me.pmnuInsertLine.Text = "Insert Line"
        '
        'pmnuDeleteLine
        '
        Me.pmnuDeleteLine.Name = "pmnuDeleteLine"
        Me.pmnuDeleteLine.Size = New System.Drawing.Size(170, 22)
        Me.pmnuDeleteLine.Text = "Delete Line"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(167, 6)
        '
        'mnuPrintSelText
        '
        Me.mnuPrintSelText.Name = "mnuPrintSelText"
        Me.mnuPrintSelText.Size = New System.Drawing.Size(170, 22)
        Me.mnuPrintSelText.Text = "&Print Selected Text"
        '
        'mnuSearch
        '
        Me.mnuSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFind, Me.mnuFindNext, Me.mnuGotoLine})
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Size = New System.Drawing.Size(54, 20)
        Me.mnuSearch.Text = "Search"
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuFind.Size = New System.Drawing.Size(144, 22)
        Me.mnuFind.Text = "&Find"
        '
        'mnuFindNext
        '
        Me.mnuFindNext.Name = "mnuFindNext"
        Me.mnuFindNext.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuFindNext.Size = New System.Drawing.Size(144, 22)
        Me.mnuFindNext.Text = "Find &Next"
        '
        'mnuGotoLine
        '
        Me.mnuGotoLine.Name = "mnuGotoLine"
        Me.mnuGotoLine.Size = New System.Drawing.Size(144, 22)
        Me.mnuGotoLine.Text = "Goto Line"
        '
        'mnuInsLine
        '
        Me.mnuInsLine.Name = "mnuInsLine"
        Me.mnuInsLine.Size = New System.Drawing.Size(48, 20)
        Me.mnuInsLine.Text = "&Insert"
        '
        'mnuDelLine
        '
        Me.mnuDelLine.Name = "mnuDelLine"
        Me.mnuDelLine.Size = New System.Drawing.Size(52, 20)
        Me.mnuDelLine.Text = "&Delete"
        '
        'mnuEditLine
        '
        Me.mnuEditLine.Name = "mnuEditLine"
        Me.mnuEditLine.Size = New System.Drawing.Size(39, 20)
        Me.mnuEditLine.Text = "&Edit"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsFont, Me.mnuRecomp, Me.mnuToolsReFormat, Me.mnuToolsSort, Me.mnuSendTroubleRpt, Me.mnuToolsUndo})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(46, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsFont
        '
        Me.mnuToolsFont.Name = "mnuToolsFont"
        Me.mnuToolsFont.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolsFont.Text = "Font"
        '
        'mnuRecomp
        '
        Me.mnuRecomp.Name = "mnuRecomp"
        Me.mnuRecomp.Size = New System.Drawing.Size(180, 22)
        Me.mnuRecomp.Text = "Recomp"
        Me.mnuRecomp.Visible = False
        '
        'mnuToolsReFormat
        '
        Me.mnuToolsReFormat.Name = "mnuToolsReFormat"
        Me.mnuToolsReFormat.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolsReFormat.Text = "Reformat"
        Me.mnuToolsReFormat.Visible = False
        '
        'mnuToolsSort
        '
        Me.mnuToolsSort.Name = "mnuToolsSort"
        Me.mnuToolsSort.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolsSort.Text = "Sorting"
        '
        'mnuSendTroubleRpt
        '
        Me.mnuSendTroubleRpt.Name = "mnuSendTroubleRpt"
        Me.mnuSendTroubleRpt.Size = New System.Drawing.Size(180, 22)
        Me.mnuSendTroubleRpt.Text = "Send Trouble Report"
        '
        'mnuToolsUndo
        '
        Me.mnuToolsUndo.Name = "mnuToolsUndo"
        Me.mnuToolsUndo.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolsUndo.Text = "Undo"
        '
        'mnuWrapText
        '
        Me.mnuWrapText.Name = "mnuWrapText"
        Me.mnuWrapText.Size = New System.Drawing.Size(71, 20)
        Me.mnuWrapText.Text = "&Wrap Text"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.TSmnuSep1, Me.mnuPUGoto, Me.mnuPUEditLine, Me.mnuPUInsertLine, Me.mnuPUDeleteLine, Me.TSmnuSep2, Me.mnuPUPrintSelText, Me.TSMenuSep3, Me.mnuDSbyPID, Me.Description, Me.mnuNeigbor, Me.mnuOPUS, Me.mnuParentText, Me.mnuPhotos, Me.mnuPlotPoint, Me.mnuPlotNeighbors, Me.mnuScanIDB, Me.mnuSynopticByPid, Me.mnuFmt70})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(202, 462)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'TSmnuSep1
        '
        Me.TSmnuSep1.Name = "TSmnuSep1"
        Me.TSmnuSep1.Size = New System.Drawing.Size(198, 6)
        '
        'mnuPUGoto
        '
        Me.mnuPUGoto.Name = "mnuPUGoto"
        Me.mnuPUGoto.Size = New System.Drawing.Size(201, 22)
        Me.mnuPUGoto.Text = "GoTo Line"
        '
        'mnuPUEditLine
        '
        Me.mnuPUEditLine.Name = "mnuPUEditLine"
        Me.mnuPUEditLine.Size = New System.Drawing.Size(201, 22)
        Me.mnuPUEditLine.Text = "Edit Line"
        '
        'mnuPUInsertLine
        '
        Me.mnuPUInsertLine.Name = "mnuPUInsertLine"
        Me.mnuPUInsertLine.Size = New System.Drawing.Size(201, 22)
        Me.mnuPUInsertLine.Text = "Insert Line"
        '
        'mnuPUDeleteLine
        '
        Me.mnuPUDeleteLine.Name = "mnuPUDeleteLine"
        Me.mnuPUDeleteLine.Size = New System.Drawing.Size(201, 22)
        Me.mnuPUDeleteLine.Text = "Delete Line"
        '
        'TSmnuSep2
        '
        Me.TSmnuSep2.Name = "TSmnuSep2"
        Me.TSmnuSep2.Size = New System.Drawing.Size(198, 6)
        '
        'mnuPUPrintSelText
        '
        Me.mnuPUPrintSelText.Name = "mnuPUPrintSelText"
        Me.mnuPUPrintSelText.Size = New System.Drawing.Size(201, 22)
        Me.mnuPUPrintSelText.Text = "Print Selected Text"
        '
        'TSMenuSep3
        '
        Me.TSMenuSep3.Name = "TSMenuSep3"
        Me.TSMenuSep3.Size = New System.Drawing.Size(198, 6)
        '
        'mnuDSbyPID
        '
        Me.mnuDSbyPID.Name = "mnuDSbyPID"
        Me.mnuDSbyPID.Size = New System.Drawing.Size(201, 22)
        Me.mnuDSbyPID.Text = "Datasheet"
        '
        'Description
        '
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(201, 22)
        Me.Description.Text = "Description"
        '
        'mnuNeigbor
        '
        Me.mnuNeigbor.Name = "mnuNeigbor"
        Me.mnuNeigbor.Size = New System.Drawing.Size(201, 22)
        Me.mnuNeigbor.Text = "Neighbor List"
        '
        'mnuOPUS
        '
        Me.mnuOPUS.Name = "mnuOPUS"
        Me.mnuOPUS.Size = New System.Drawing.Size(201, 22)
        Me.mnuOPUS.Text = "OPUS"
        '
        'mnuParentText
        '
        Me.mnuParentText.Name = "mnuParentText"
        Me.mnuParentText.Size = New System.Drawing.Size(201, 22)
        Me.mnuParentText.Text = "Parent Text"
        '
        'mnuPhotos
        '
        Me.mnuPhotos.Name = "mnuPhotos"
        Me.mnuPhotos.Size = New System.Drawing.Size(201, 22)
        Me.mnuPhotos.Text = "Photo List"
        '
        'mnuPlotPoint
        '
        Me.mnuPlotPoint.Name = "mnuPlotPoint"
        Me.mnuPlotPoint.Size = New System.Drawing.Size(201, 22)
        Me.mnuPlotPoint.Text = "Plot Point"
        '
        'mnuPlotNeighbors
        '
        Me.mnuPlotNeighbors.Name = "mnuPlotNeighbors"
        Me.mnuPlotNeighbors.Size = New System.Drawing.Size(201, 22)
        Me.mnuPlotNeighbors.Text = "Plot Neighbors"
        '
        'mnuSynopticByPid
        '
        Me.mnuSynopticByPid.Name = "mnuSynopticByPid"
        Me.mnuSynopticByPid.Size = New System.Drawing.Size(201, 22)
        Me.mnuSynopticByPid.Text = "Synoptic"
        '
        'mnuFmt70
        '
        Me.mnuFmt70.Name = "mnuFmt70"
        Me.mnuFmt70.Size = New System.Drawing.Size(201, 22)
        Me.mnuFmt70.Text = "Format To 70 Characters"
        '
        'sb
        '
        Me.sb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Panel1, Me.Panel2, Me.Panel3, Me.Panel4, Me.Panel5, Me.Panel6, Me.Panel7})
        Me.sb.Location = New System.Drawing.Point(0, 361)
        Me.sb.Name = "sb"
        Me.sb.Size = New System.Drawing.Size(693, 22)
        Me.sb.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.AutoSize = False
        Me.Panel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(78, 17)
        '
        'Panel2
        '
        Me.Panel2.AutoSize = False
        Me.Panel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(100, 17)
        '
        'Panel3
        '
        Me.Panel3.AutoSize = False
        Me.Panel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(100, 17)
        '
        'Panel4
        '
        Me.Panel4.AutoSize = False
        Me.Panel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(100, 17)
        '
        'Panel5
        '
        Me.Panel5.AutoSize = False
        Me.Panel5.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(100, 17)
        '
        'Panel6
        '
        Me.Panel6.AutoSize = False
        Me.Panel6.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(100, 17)
        '
        'Panel7
        '
        Me.Panel7.AutoSize = False
        Me.Panel7.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Panel7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(100, 17)
        '
        'pnlOkCancel
        '
        Me.pnlOkCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOkCancel.Controls.Add(Me.cmdCancel)
        Me.pnlOkCancel.Controls.Add(Me.cmdOkay)
        Me.pnlOkCancel.Location = New System.Drawing.Point(0, 337)
        Me.pnlOkCancel.Name = "pnlOkCancel"
        Me.pnlOkCancel.Size = New System.Drawing.Size(693, 25)
        Me.pnlOkCancel.TabIndex = 12
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(343, 0)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(350, 25)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOkay
        '
        Me.cmdOkay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdOkay.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOkay.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmdOkay.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkay.Location = New System.Drawing.Point(0, 0)
        Me.cmdOkay.Name = "cmdOkay"
        Me.cmdOkay.Size = New System.Drawing.Size(326, 25)
        Me.cmdOkay.TabIndex = 8
        Me.cmdOkay.Text = "Okay"
        Me.cmdOkay.UseVisualStyleBackColor = False
        '
        'mnuScanIDB
        '
        Me.mnuScanIDB.Name = "mnuScanIDB"
        Me.mnuScanIDB.Size = New System.Drawing.Size(201, 22)
        Me.mnuScanIDB.Text = "ScanIDB"
        '
        'frmEdit
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdFindCancel
        Me.ClientSize = New System.Drawing.Size(693, 383)
        Me.Controls.Add(Me.pnlOkCancel)
        Me.Controls.Add(Me.sb)
        Me.Controls.Add(Me.fraSearchNReplace)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "frmEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.fraSearchNReplace.ResumeLayout(False)
        Me.fraSearchNReplace.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.sb.ResumeLayout(False)
        Me.sb.PerformLayout()
        Me.pnlOkCancel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
