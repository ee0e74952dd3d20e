Partial Class frmImage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SFD1 = New System.Windows.Forms.SaveFileDialog()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelFromServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenOnServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMovePhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveNExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpldToServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuErase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlaArr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlAr_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlAr_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlAr_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlAr_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStdLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsLbl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLableVM = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLighten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBrightUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBrightDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContrast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIncContrast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDecContrast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop1024 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop450 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCropRectLandscape = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCropRec1024x768 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop800x600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCropRec640x480 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop600x400 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCropRectPortrait = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop768x1024 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop600x800 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop480x640 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCrop400x600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCropCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditMirror = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRSizeStd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRSizeCloseup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResizePercent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRot180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStretch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimBdrWhtSpc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasure = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasDist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasRotation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasurePixelData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuArrowColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTakingPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreTarget = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpNamPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpEditPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpLabelPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Picture2 = New System.Windows.Forms.PictureBox()
        Me.cboPicViewer = New System.Windows.Forms.ComboBox()
        Me.MainMenu1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuMeasure, Me.mnuPrint, Me.mnuProp, Me.mnuOptions, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(519, 24)
        Me.MainMenu1.TabIndex = 6
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileDelete, Me.mnuDelFromServer, Me.mnuSep0, Me.mnuFileRename, Me.mnuRenOnServer, Me.mnuMovePhoto, Me.mnuSep1, Me.mnuSave, Me.mnuSaveNExit, Me.mnuSaveAs, Me.mnuUpldToServer, Me.mnuSep2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileDelete
        '
        Me.mnuFileDelete.Name = "mnuFileDelete"
        Me.mnuFileDelete.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFileDelete.Size = New System.Drawing.Size(211, 22)
        Me.mnuFileDelete.Text = "&Delete"
        '
        'mnuDelFromServer
        '
        Me.mnuDelFromServer.Name = "mnuDelFromServer"
        Me.mnuDelFromServer.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDelFromServer.Size = New System.Drawing.Size(211, 22)
        Me.mnuDelFromServer.Text = "Delete From Server"
        '
        'mnuSep0
        '
        Me.mnuSep0.Name = "mnuSep0"
        Me.mnuSep0.Size = New System.Drawing.Size(208, 6)
        '
        'mnuFileRename
        '
        Me.mnuFileRename.Name = "mnuFileRename"
        Me.mnuFileRename.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuFileRename.Size = New System.Drawing.Size(211, 22)
        Me.mnuFileRename.Text = "&Rename"
        '
        'mnuRenOnServer
        '
        Me.mnuRenOnServer.Name = "mnuRenOnServer"
        Me.mnuRenOnServer.Size = New System.Drawing.Size(211, 22)
        Me.mnuRenOnServer.Text = "Rename On Server"
        '
        'mnuMovePhoto
        '
        Me.mnuMovePhoto.Name = "mnuMovePhoto"
        Me.mnuMovePhoto.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuMovePhoto.Size = New System.Drawing.Size(211, 22)
        Me.mnuMovePhoto.Text = "Move Photo"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(208, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(211, 22)
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveNExit
        '
        Me.mnuSaveNExit.Name = "mnuSaveNExit"
        Me.mnuSaveNExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSaveNExit.Size = New System.Drawing.Size(211, 22)
        Me.mnuSaveNExit.Text = "Save && Exit"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(211, 22)
        Me.mnuSaveAs.Text = "Save As..."
        '
        'mnuUpldToServer
        '
        Me.mnuUpldToServer.Name = "mnuUpldToServer"
        Me.mnuUpldToServer.Size = New System.Drawing.Size(211, 22)
        Me.mnuUpldToServer.Text = "Upload to Server"
        Me.mnuUpldToServer.Visible = False
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(208, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuExit.Size = New System.Drawing.Size(211, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectArea, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuSep3, Me.mnuErase, Me.mnuSep4, Me.mnuPlaArr, Me.mnuLabel, Me.mnuLighten, Me.mnuContrast, Me.mnuCrop, Me.mnuEditMirror, Me.mnuPaint, Me.mnuResize, Me.mnuRotate, Me.mnuStretch, Me.mnuTrim, Me.mnuSep5, Me.mnuUndo})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuSelectArea
        '
        Me.mnuSelectArea.Name = "mnuSelectArea"
        Me.mnuSelectArea.Size = New System.Drawing.Size(180, 22)
        Me.mnuSelectArea.Text = "Select"
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Size = New System.Drawing.Size(180, 22)
        Me.mnuCut.Text = "Cut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(180, 22)
        Me.mnuCopy.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Size = New System.Drawing.Size(180, 22)
        Me.mnuPaste.Text = "Paste"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(177, 6)
        '
        'mnuErase
        '
        Me.mnuErase.Name = "mnuErase"
        Me.mnuErase.Size = New System.Drawing.Size(180, 22)
        Me.mnuErase.Text = "Erase"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(177, 6)
        '
        'mnuPlaArr
        '
        Me.mnuPlaArr.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPlAr_1, Me.mnuPlAr_2, Me.mnuPlAr_3, Me.mnuPlAr_4})
        Me.mnuPlaArr.Name = "mnuPlaArr"
        Me.mnuPlaArr.Size = New System.Drawing.Size(180, 22)
        Me.mnuPlaArr.Text = "Place Arrow"
        '
        'mnuPlAr_1
        '
        Me.mnuPlAr_1.Name = "mnuPlAr_1"
        Me.mnuPlAr_1.Size = New System.Drawing.Size(105, 22)
        Me.mnuPlAr_1.Text = "Left"
        '
        'mnuPlAr_2
        '
        Me.mnuPlAr_2.Name = "mnuPlAr_2"
        Me.mnuPlAr_2.Size = New System.Drawing.Size(105, 22)
        Me.mnuPlAr_2.Text = "Right"
        '
        'mnuPlAr_3
        '
        Me.mnuPlAr_3.Name = "mnuPlAr_3"
        Me.mnuPlAr_3.Size = New System.Drawing.Size(105, 22)
        Me.mnuPlAr_3.Text = "Up"
        '
        'mnuPlAr_4
        '
        Me.mnuPlAr_4.Name = "mnuPlAr_4"
        Me.mnuPlAr_4.Size = New System.Drawing.Size(105, 22)
        Me.mnuPlAr_4.Text = "Down"
        '
        'mnuLabel
        '
        Me.mnuLabel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStdLabel, Me.mnuInsLbl, Me.mnuLableVM})
        Me.mnuLabel.Name = "mnuLabel"
        Me.mnuLabel.Size = New System.Drawing.Size(180, 22)
        Me.mnuLabel.Text = "Label"
        '
        'mnuStdLabel
        '
        Me.mnuStdLabel.Name = "mnuStdLabel"
        Me.mnuStdLabel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuStdLabel.Size = New System.Drawing.Size(161, 22)
        Me.mnuStdLabel.Text = "Standard"
        '
        'mnuInsLbl
        '
        Me.mnuInsLbl.Name = "mnuInsLbl"
        Me.mnuInsLbl.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuInsLbl.Size = New System.Drawing.Size(161, 22)
        Me.mnuInsLbl.Text = "Custom"
        '
        'mnuLableVM
        '
        Me.mnuLableVM.Name = "mnuLableVM"
        Me.mnuLableVM.Size = New System.Drawing.Size(161, 22)
        Me.mnuLableVM.Text = "NOS VM#"
        '
        'mnuLighten
        '
        Me.mnuLighten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBrightUp, Me.mnuBrightDown})
        Me.mnuLighten.Name = "mnuLighten"
        Me.mnuLighten.Size = New System.Drawing.Size(180, 22)
        Me.mnuLighten.Text = "Brightness"
        '
        'mnuBrightUp
        '
        Me.mnuBrightUp.Name = "mnuBrightUp"
        Me.mnuBrightUp.Size = New System.Drawing.Size(152, 22)
        Me.mnuBrightUp.Text = "Increase Ctrl ^"
        '
        'mnuBrightDown
        '
        Me.mnuBrightDown.Name = "mnuBrightDown"
        Me.mnuBrightDown.Size = New System.Drawing.Size(152, 22)
        Me.mnuBrightDown.Text = "Decrease Ctrl v"
        '
        'mnuContrast
        '
        Me.mnuContrast.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIncContrast, Me.mnuDecContrast})
        Me.mnuContrast.Name = "mnuContrast"
        Me.mnuContrast.Size = New System.Drawing.Size(180, 22)
        Me.mnuContrast.Text = "Contrast"
        '
        'mnuIncContrast
        '
        Me.mnuIncContrast.Name = "mnuIncContrast"
        Me.mnuIncContrast.Size = New System.Drawing.Size(154, 22)
        Me.mnuIncContrast.Text = "Increase Ctrl >"
        '
        'mnuDecContrast
        '
        Me.mnuDecContrast.Name = "mnuDecContrast"
        Me.mnuDecContrast.Size = New System.Drawing.Size(154, 22)
        Me.mnuDecContrast.Text = "Decrease Ctrl <"
        '
        'mnuCrop
        '
        Me.mnuCrop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCrop1024, Me.mnuCrop450, Me.mnuCrop600, Me.mnuCropRectLandscape, Me.mnuCropRectPortrait, Me.mnuCropCustom})
        Me.mnuCrop.Name = "mnuCrop"
        Me.mnuCrop.Size = New System.Drawing.Size(180, 22)
        Me.mnuCrop.Text = "Crop"
        '
        'mnuCrop1024
        '
        Me.mnuCrop1024.Name = "mnuCrop1024"
        Me.mnuCrop1024.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space), System.Windows.Forms.Keys)
        Me.mnuCrop1024.Size = New System.Drawing.Size(243, 22)
        Me.mnuCrop1024.Text = "to 1024 x 768"
        '
        'mnuCrop450
        '
        Me.mnuCrop450.Name = "mnuCrop450"
        Me.mnuCrop450.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space), System.Windows.Forms.Keys)
        Me.mnuCrop450.Size = New System.Drawing.Size(243, 22)
        Me.mnuCrop450.Text = "to 450 x 450 (Disks)"
        '
        'mnuCrop600
        '
        Me.mnuCrop600.Name = "mnuCrop600"
        Me.mnuCrop600.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.RButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space), System.Windows.Forms.Keys)
        Me.mnuCrop600.Size = New System.Drawing.Size(243, 22)
        Me.mnuCrop600.Text = "to 600 x 600 (Logo Caps)"
        '
        'mnuCropRectLandscape
        '
        Me.mnuCropRectLandscape.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCropRec1024x768, Me.mnuCrop800x600, Me.mnuCropRec640x480, Me.mnuCrop600x400})
        Me.mnuCropRectLandscape.Name = "mnuCropRectLandscape"
        Me.mnuCropRectLandscape.Size = New System.Drawing.Size(243, 22)
        Me.mnuCropRectLandscape.Text = "Rectangle (Landscape)"
        '
        'mnuCropRec1024x768
        '
        Me.mnuCropRec1024x768.Name = "mnuCropRec1024x768"
        Me.mnuCropRec1024x768.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
        Me.mnuCropRec1024x768.Size = New System.Drawing.Size(174, 22)
        Me.mnuCropRec1024x768.Text = "1024x768"
        '
        'mnuCrop800x600
        '
        Me.mnuCrop800x600.Name = "mnuCrop800x600"
        Me.mnuCrop800x600.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.mnuCrop800x600.Size = New System.Drawing.Size(174, 22)
        Me.mnuCrop800x600.Text = "800x600"
        '
        'mnuCropRec640x480
        '
        Me.mnuCropRec640x480.Name = "mnuCropRec640x480"
        Me.mnuCropRec640x480.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.mnuCropRec640x480.Size = New System.Drawing.Size(174, 22)
        Me.mnuCropRec640x480.Text = "640x480"
        '
        'mnuCrop600x400
        '
        Me.mnuCrop600x400.Name = "mnuCrop600x400"
        Me.mnuCrop600x400.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuCrop600x400.Size = New System.Drawing.Size(174, 22)
        Me.mnuCrop600x400.Text = "600x400"
        '
        'mnuCropRectPortrait
        '
        Me.mnuCropRectPortrait.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCrop768x1024, Me.mnuCrop600x800, Me.mnuCrop480x640, Me.mnuCrop400x600})
        Me.mnuCropRectPortrait.Name = "mnuCropRectPortrait"
        Me.mnuCropRectPortrait.Size = New System.Drawing.Size(243, 22)
        Me.mnuCropRectPortrait.Text = "Rectangle (Portrait)"
        '
        'mnuCrop768x1024
        '
        Me.mnuCrop768x1024.Name = "mnuCrop768x1024"
        Me.mnuCrop768x1024.Size = New System.Drawing.Size(122, 22)
        Me.mnuCrop768x1024.Text = "768x1024"
        '
        'mnuCrop600x800
        '
        Me.mnuCrop600x800.Name = "mnuCrop600x800"
        Me.mnuCrop600x800.Size = New System.Drawing.Size(122, 22)
        Me.mnuCrop600x800.Text = "600x800"
        '
        'mnuCrop480x640
        '
        Me.mnuCrop480x640.Name = "mnuCrop480x640"
        Me.mnuCrop480x640.Size = New System.Drawing.Size(122, 22)
        Me.mnuCrop480x640.Text = "480x640"
        '
        'mnuCrop400x600
        '
        Me.mnuCrop400x600.Name = "mnuCrop400x600"
        Me.mnuCrop400x600.Size = New System.Drawing.Size(122, 22)
        Me.mnuCrop400x600.Text = "400x600"
        '
        'mnuCropCustom
        '
        Me.mnuCropCustom.Name = "mnuCropCustom"
        Me.mnuCropCustom.Size = New System.Drawing.Size(243, 22)
        Me.mnuCropCustom.Text = "Custom"
        '
        'mnuEditMirror
        '
        Me.mnuEditMirror.Name = "mnuEditMirror"
        Me.mnuEditMirror.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuEditMirror.Size = New System.Drawing.Size(180, 22)
        Me.mnuEditMirror.Text = "Mirror"
        '
        'mnuPaint
        '
        Me.mnuPaint.Name = "mnuPaint"
        Me.mnuPaint.Size = New System.Drawing.Size(180, 22)
        Me.mnuPaint.Text = "Paint"
        '
        'mnuResize
        '
        Me.mnuResize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRSizeStd, Me.mnuRSizeCloseup, Me.mnuResizePercent})
        Me.mnuResize.Name = "mnuResize"
        Me.mnuResize.Size = New System.Drawing.Size(180, 22)
        Me.mnuResize.Text = "Resize"
        '
        'mnuRSizeStd
        '
        Me.mnuRSizeStd.Name = "mnuRSizeStd"
        Me.mnuRSizeStd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuRSizeStd.Size = New System.Drawing.Size(174, 22)
        Me.mnuRSizeStd.Text = "1024x768"
        '
        'mnuRSizeCloseup
        '
        Me.mnuRSizeCloseup.Name = "mnuRSizeCloseup"
        Me.mnuRSizeCloseup.Size = New System.Drawing.Size(174, 22)
        Me.mnuRSizeCloseup.Text = "450x450"
        '
        'mnuResizePercent
        '
        Me.mnuResizePercent.Name = "mnuResizePercent"
        Me.mnuResizePercent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuResizePercent.Size = New System.Drawing.Size(174, 22)
        Me.mnuResizePercent.Text = "Percentage"
        '
        'mnuRotate
        '
        Me.mnuRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRotLeft, Me.mnuRotRight, Me.mnuRot180})
        Me.mnuRotate.Name = "mnuRotate"
        Me.mnuRotate.Size = New System.Drawing.Size(180, 22)
        Me.mnuRotate.Text = "Rotate"
        '
        'mnuRotLeft
        '
        Me.mnuRotLeft.Name = "mnuRotLeft"
        Me.mnuRotLeft.Size = New System.Drawing.Size(124, 22)
        Me.mnuRotLeft.Text = "90 Deg Lt"
        '
        'mnuRotRight
        '
        Me.mnuRotRight.Name = "mnuRotRight"
        Me.mnuRotRight.Size = New System.Drawing.Size(124, 22)
        Me.mnuRotRight.Text = "90 Deg Rt"
        '
        'mnuRot180
        '
        Me.mnuRot180.Name = "mnuRot180"
        Me.mnuRot180.Size = New System.Drawing.Size(124, 22)
        Me.mnuRot180.Text = "180 Deg"
        '
        'mnuStretch
        '
        Me.mnuStretch.Name = "mnuStretch"
        Me.mnuStretch.Size = New System.Drawing.Size(180, 22)
        Me.mnuStretch.Text = "Stretch"
        '
        'mnuTrim
        '
        Me.mnuTrim.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrimBottom, Me.mnuTrimLeft, Me.mnuTrimRight, Me.mnuTrimTop, Me.mnuTrimBdrWhtSpc})
        Me.mnuTrim.Name = "mnuTrim"
        Me.mnuTrim.Size = New System.Drawing.Size(180, 22)
        Me.mnuTrim.Text = "Trim"
        '
        'mnuTrimBottom
        '
        Me.mnuTrimBottom.Name = "mnuTrimBottom"
        Me.mnuTrimBottom.Size = New System.Drawing.Size(214, 22)
        Me.mnuTrimBottom.Text = "Bottom"
        '
        'mnuTrimLeft
        '
        Me.mnuTrimLeft.Name = "mnuTrimLeft"
        Me.mnuTrimLeft.Size = New System.Drawing.Size(214, 22)
        Me.mnuTrimLeft.Text = "Left"
        '
        'mnuTrimRight
        '
        Me.mnuTrimRight.Name = "mnuTrimRight"
        Me.mnuTrimRight.Size = New System.Drawing.Size(214, 22)
        Me.mnuTrimRight.Text = "Right"
        '
        'mnuTrimTop
        '
        Me.mnuTrimTop.Name = "mnuTrimTop"
        Me.mnuTrimTop.Size = New System.Drawing.Size(214, 22)
        Me.mnuTrimTop.Text = "Top"
        '
        'mnuTrimBdrWhtSpc
        '
        Me.mnuTrimBdrWhtSpc.Name = "mnuTrimBdrWhtSpc"
        Me.mnuTrimBdrWhtSpc.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuTrimBdrWhtSpc.Size = New System.Drawing.Size(214, 22)
        Me.mnuTrimBdrWhtSpc.Text = "Border Whitespace"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        Me.mnuSep5.Size = New System.Drawing.Size(177, 6)
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(180, 22)
        Me.mnuUndo.Text = "&Undo"
        '
        'mnuMeasure
        '
        Me.mnuMeasure.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMeasDist, Me.mnuMeasRotation, Me.mnuMeasurePixelData})
        Me.mnuMeasure.Name = "mnuMeasure"
        Me.mnuMeasure.Size = New System.Drawing.Size(64, 20)
        Me.mnuMeasure.Text = "Measure"
        '
        'mnuMeasDist
        '
        Me.mnuMeasDist.Name = "mnuMeasDist"
        Me.mnuMeasDist.Size = New System.Drawing.Size(126, 22)
        Me.mnuMeasDist.Text = "Distance"
        '
        'mnuMeasRotation
        '
        Me.mnuMeasRotation.Name = "mnuMeasRotation"
        Me.mnuMeasRotation.Size = New System.Drawing.Size(126, 22)
        Me.mnuMeasRotation.Text = "Rotation"
        '
        'mnuMeasurePixelData
        '
        Me.mnuMeasurePixelData.Name = "mnuMeasurePixelData"
        Me.mnuMeasurePixelData.Size = New System.Drawing.Size(126, 22)
        Me.mnuMeasurePixelData.Text = "Pixel Data"
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(44, 20)
        Me.mnuPrint.Text = "Print"
        '
        'mnuProp
        '
        Me.mnuProp.Name = "mnuProp"
        Me.mnuProp.Size = New System.Drawing.Size(72, 20)
        Me.mnuProp.Text = "Properties"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArrowColor})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "Options"
        '
        'mnuArrowColor
        '
        Me.mnuArrowColor.Name = "mnuArrowColor"
        Me.mnuArrowColor.Size = New System.Drawing.Size(138, 22)
        Me.mnuArrowColor.Text = "Arrow Color"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTakingPhoto, Me.mnuCreTarget, Me.mnuHelpNamPhoto, Me.mnuHelpEditPhoto, Me.mnuHelpLabelPhoto})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpTakingPhoto
        '
        Me.mnuHelpTakingPhoto.Name = "mnuHelpTakingPhoto"
        Me.mnuHelpTakingPhoto.Size = New System.Drawing.Size(216, 22)
        Me.mnuHelpTakingPhoto.Text = "Taking Digital Photographs"
        '
        'mnuCreTarget
        '
        Me.mnuCreTarget.Name = "mnuCreTarget"
        Me.mnuCreTarget.Size = New System.Drawing.Size(216, 22)
        Me.mnuCreTarget.Text = "Creating a Target"
        '
        'mnuHelpNamPhoto
        '
        Me.mnuHelpNamPhoto.Name = "mnuHelpNamPhoto"
        Me.mnuHelpNamPhoto.Size = New System.Drawing.Size(216, 22)
        Me.mnuHelpNamPhoto.Text = "Naming the Photograph"
        '
        'mnuHelpEditPhoto
        '
        Me.mnuHelpEditPhoto.Name = "mnuHelpEditPhoto"
        Me.mnuHelpEditPhoto.Size = New System.Drawing.Size(216, 22)
        Me.mnuHelpEditPhoto.Text = "Editing the Photo"
        '
        'mnuHelpLabelPhoto
        '
        Me.mnuHelpLabelPhoto.Name = "mnuHelpLabelPhoto"
        Me.mnuHelpLabelPhoto.Size = New System.Drawing.Size(216, 22)
        Me.mnuHelpLabelPhoto.Text = "Labeling the Photo"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Picture2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboPicViewer, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(519, 418)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'Picture2
        '
        Me.Picture2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Picture2.Location = New System.Drawing.Point(3, 27)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(513, 388)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture2.TabIndex = 2
        Me.Picture2.TabStop = False
        '
        'cboPicViewer
        '
        Me.cboPicViewer.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboPicViewer.FormattingEnabled = True
        Me.cboPicViewer.Location = New System.Drawing.Point(3, 3)
        Me.cboPicViewer.Name = "cboPicViewer"
        Me.cboPicViewer.Size = New System.Drawing.Size(513, 22)
        Me.cboPicViewer.TabIndex = 1
        '
        'frmImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(519, 442)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "frmImage"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Picture Viewer"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
