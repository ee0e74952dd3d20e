<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlot
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public Cdl1Font As System.Windows.Forms.FontDialog
    Public WithEvents mnuPlot As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhotoMark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhotoMon As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhotoArea As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhotoArea2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhotoArea3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuVisDiag As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhotoWeb As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPhoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDSht As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGPPC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInverse As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuZoomIn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuZoomOut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintView As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintProj As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPltNum As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPltPID As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPltDes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPltGVectors As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlotGridTks As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPltTitle As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlotCities As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlotOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlot))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Cdl1Font = New System.Windows.Forms.FontDialog()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuPlot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotoMark = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotoMon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotoArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotoArea2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotoArea3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVisDiag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotoWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDSht = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGPPC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInverse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintProj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint85x11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint85x14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint1122 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPltNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPltPID = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPltDes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPltGVectors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotGridTks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPltTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotCities = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPPC = New System.Windows.Forms.ToolStripMenuItem()
        Me.Inverse = New System.Windows.Forms.ToolStripMenuItem()
        Me.Photo = New System.Windows.Forms.ToolStripMenuItem()
        Me.Closeup = New System.Windows.Forms.ToolStripMenuItem()
        Me.Eyelevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Horizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.Web = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DSPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSDSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSInverse = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSMkData = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSStaList = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSText = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSSep1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DSDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPlot, Me.mnuGoto, Me.mnuZoomIn, Me.mnuFind, Me.mnuZoomOut, Me.mnuPrint, Me.mnuOptions, Me.mnuHelp, Me.mnuExit})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(710, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'mnuPlot
        '
        Me.mnuPlot.Name = "mnuPlot"
        Me.mnuPlot.Size = New System.Drawing.Size(40, 20)
        Me.mnuPlot.Text = "Plot"
        '
        'mnuGoto
        '
        Me.mnuGoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuPhoto, Me.mnuDSht, Me.mnuGPPC, Me.mnuInverse, Me.mnuSep1, Me.mnuDelete})
        Me.mnuGoto.Name = "mnuGoto"
        Me.mnuGoto.Size = New System.Drawing.Size(45, 20)
        Me.mnuGoto.Text = "Goto"
        Me.mnuGoto.Visible = False
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(180, 22)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuPhoto
        '
        Me.mnuPhoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPhotoMark, Me.mnuPhotoMon, Me.mnuPhotoArea, Me.mnuPhotoArea2, Me.mnuPhotoArea3, Me.mnuVisDiag, Me.mnuPhotoWeb})
        Me.mnuPhoto.Name = "mnuPhoto"
        Me.mnuPhoto.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhoto.Text = "&Photo"
        '
        'mnuPhotoMark
        '
        Me.mnuPhotoMark.Name = "mnuPhotoMark"
        Me.mnuPhotoMark.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhotoMark.Text = "Mark"
        '
        'mnuPhotoMon
        '
        Me.mnuPhotoMon.Name = "mnuPhotoMon"
        Me.mnuPhotoMon.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhotoMon.Text = "Monument"
        '
        'mnuPhotoArea
        '
        Me.mnuPhotoArea.Name = "mnuPhotoArea"
        Me.mnuPhotoArea.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhotoArea.Text = "Area-1"
        '
        'mnuPhotoArea2
        '
        Me.mnuPhotoArea2.Name = "mnuPhotoArea2"
        Me.mnuPhotoArea2.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhotoArea2.Text = "Area-2"
        '
        'mnuPhotoArea3
        '
        Me.mnuPhotoArea3.Name = "mnuPhotoArea3"
        Me.mnuPhotoArea3.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhotoArea3.Text = "Area-3"
        '
        'mnuVisDiag
        '
        Me.mnuVisDiag.Name = "mnuVisDiag"
        Me.mnuVisDiag.Size = New System.Drawing.Size(180, 22)
        Me.mnuVisDiag.Text = "Vis Diag"
        '
        'mnuPhotoWeb
        '
        Me.mnuPhotoWeb.Name = "mnuPhotoWeb"
        Me.mnuPhotoWeb.Size = New System.Drawing.Size(180, 22)
        Me.mnuPhotoWeb.Text = "Web"
        '
        'mnuDSht
        '
        Me.mnuDSht.Name = "mnuDSht"
        Me.mnuDSht.Size = New System.Drawing.Size(180, 22)
        Me.mnuDSht.Text = "&D-Sheet"
        '
        'mnuGPPC
        '
        Me.mnuGPPC.Name = "mnuGPPC"
        Me.mnuGPPC.Size = New System.Drawing.Size(180, 22)
        Me.mnuGPPC.Text = "&GPPC"
        '
        'mnuInverse
        '
        Me.mnuInverse.Name = "mnuInverse"
        Me.mnuInverse.Size = New System.Drawing.Size(180, 22)
        Me.mnuInverse.Text = "&Inverse"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(177, 6)
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(180, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.Size = New System.Drawing.Size(64, 20)
        Me.mnuZoomIn.Text = "Zoom In"
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Size = New System.Drawing.Size(42, 20)
        Me.mnuFind.Text = "&Find"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.Size = New System.Drawing.Size(74, 20)
        Me.mnuZoomOut.Text = "Zoom Out"
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintView, Me.mnuPrintProj})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(44, 20)
        Me.mnuPrint.Text = "Print"
        '
        'mnuPrintView
        '
        Me.mnuPrintView.Name = "mnuPrintView"
        Me.mnuPrintView.Size = New System.Drawing.Size(180, 22)
        Me.mnuPrintView.Text = "&View"
        '
        'mnuPrintProj
        '
        Me.mnuPrintProj.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrint85x11, Me.mnuPrint85x14, Me.mnuPrint1122})
        Me.mnuPrintProj.Name = "mnuPrintProj"
        Me.mnuPrintProj.Size = New System.Drawing.Size(180, 22)
        Me.mnuPrintProj.Text = "&Project"
        '
        'mnuPrint85x11
        '
        Me.mnuPrint85x11.Name = "mnuPrint85x11"
        Me.mnuPrint85x11.Size = New System.Drawing.Size(180, 22)
        Me.mnuPrint85x11.Text = "8.5 x 11"
        '
        'mnuPrint85x14
        '
        Me.mnuPrint85x14.Name = "mnuPrint85x14"
        Me.mnuPrint85x14.Size = New System.Drawing.Size(180, 22)
        Me.mnuPrint85x14.Text = "8.5 x 14"
        '
        'mnuPrint1122
        '
        Me.mnuPrint1122.Name = "mnuPrint1122"
        Me.mnuPrint1122.Size = New System.Drawing.Size(180, 22)
        Me.mnuPrint1122.Text = "11 x 22"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPlotOptions})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuPlotOptions
        '
        Me.mnuPlotOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPltNum, Me.mnuPltPID, Me.mnuPltDes, Me.mnuPltGVectors, Me.mnuPlotGridTks, Me.mnuPltTitle, Me.mnuPlotCities})
        Me.mnuPlotOptions.Name = "mnuPlotOptions"
        Me.mnuPlotOptions.Size = New System.Drawing.Size(180, 22)
        Me.mnuPlotOptions.Text = "Plot"
        '
        'mnuPltNum
        '
        Me.mnuPltNum.Name = "mnuPltNum"
        Me.mnuPltNum.Size = New System.Drawing.Size(180, 22)
        Me.mnuPltNum.Text = "Point Numbers"
        '
        'mnuPltPID
        '
        Me.mnuPltPID.Name = "mnuPltPID"
        Me.mnuPltPID.Size = New System.Drawing.Size(180, 22)
        Me.mnuPltPID.Text = "PID's"
        '
        'mnuPltDes
        '
        Me.mnuPltDes.Name = "mnuPltDes"
        Me.mnuPltDes.Size = New System.Drawing.Size(180, 22)
        Me.mnuPltDes.Text = "Designations"
        '
        'mnuPltGVectors
        '
        Me.mnuPltGVectors.Name = "mnuPltGVectors"
        Me.mnuPltGVectors.Size = New System.Drawing.Size(180, 22)
        Me.mnuPltGVectors.Text = "G-File Vectors"
        '
        'mnuPlotGridTks
        '
        Me.mnuPlotGridTks.Name = "mnuPlotGridTks"
        Me.mnuPlotGridTks.Size = New System.Drawing.Size(180, 22)
        Me.mnuPlotGridTks.Text = "&Grid Ticks"
        '
        'mnuPltTitle
        '
        Me.mnuPltTitle.Name = "mnuPltTitle"
        Me.mnuPltTitle.Size = New System.Drawing.Size(180, 22)
        Me.mnuPltTitle.Text = "&Title"
        '
        'mnuPlotCities
        '
        Me.mnuPlotCities.Name = "mnuPlotCities"
        Me.mnuPlotCities.Size = New System.Drawing.Size(180, 22)
        Me.mnuPlotCities.Text = "&Cities and Towns"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(38, 20)
        Me.mnuExit.Text = "E&xit"
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Edit, Me.DSheet, Me.GPPC, Me.Inverse, Me.Photo, Me.Sep1, Me.Delete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(117, 158)
        '
        'Edit
        '
        Me.Edit.Name = "Edit"
        Me.Edit.Size = New System.Drawing.Size(116, 22)
        Me.Edit.Text = "Edit"
        '
        'DSheet
        '
        Me.DSheet.Name = "DSheet"
        Me.DSheet.Size = New System.Drawing.Size(116, 22)
        Me.DSheet.Text = "D-Sheet"
        '
        'GPPC
        '
        Me.GPPC.Name = "GPPC"
        Me.GPPC.Size = New System.Drawing.Size(116, 22)
        Me.GPPC.Text = "GPPC"
        '
        'Inverse
        '
        Me.Inverse.Name = "Inverse"
        Me.Inverse.Size = New System.Drawing.Size(116, 22)
        Me.Inverse.Text = "Inverse"
        '
        'Photo
        '
        Me.Photo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Closeup, Me.Eyelevel, Me.Horizontal, Me.Web})
        Me.Photo.Name = "Photo"
        Me.Photo.Size = New System.Drawing.Size(116, 22)
        Me.Photo.Text = "Photo"
        '
        'Closeup
        '
        Me.Closeup.Name = "Closeup"
        Me.Closeup.Size = New System.Drawing.Size(129, 22)
        Me.Closeup.Text = "Closeup"
        '
        'Eyelevel
        '
        Me.Eyelevel.Name = "Eyelevel"
        Me.Eyelevel.Size = New System.Drawing.Size(129, 22)
        Me.Eyelevel.Text = "Eye Level"
        '
        'Horizontal
        '
        Me.Horizontal.Name = "Horizontal"
        Me.Horizontal.Size = New System.Drawing.Size(129, 22)
        Me.Horizontal.Text = "Horizontal"
        '
        'Web
        '
        Me.Web.Name = "Web"
        Me.Web.Size = New System.Drawing.Size(129, 22)
        Me.Web.Text = "Web"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(116, 22)
        Me.Sep1.Text = "-"
        '
        'Delete
        '
        Me.Delete.Name = "Delete"
        Me.Delete.Size = New System.Drawing.Size(116, 22)
        Me.Delete.Text = "Delete"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DSPhoto, Me.DSDSheet, Me.DSInverse, Me.DSMkData, Me.DSStaList, Me.DSText, Me.DSSep1, Me.DSDelete})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(181, 202)
        '
        'DSPhoto
        '
        Me.DSPhoto.Name = "DSPhoto"
        Me.DSPhoto.Size = New System.Drawing.Size(180, 22)
        Me.DSPhoto.Text = "Photo"
        '
        'DSDSheet
        '
        Me.DSDSheet.Name = "DSDSheet"
        Me.DSDSheet.Size = New System.Drawing.Size(180, 22)
        Me.DSDSheet.Text = "D-Sheet"
        '
        'DSInverse
        '
        Me.DSInverse.Name = "DSInverse"
        Me.DSInverse.Size = New System.Drawing.Size(180, 22)
        Me.DSInverse.Text = "Inverse"
        '
        'DSMkData
        '
        Me.DSMkData.Name = "DSMkData"
        Me.DSMkData.Size = New System.Drawing.Size(180, 22)
        Me.DSMkData.Text = "Mark Data"
        '
        'DSStaList
        '
        Me.DSStaList.Name = "DSStaList"
        Me.DSStaList.Size = New System.Drawing.Size(180, 22)
        Me.DSStaList.Text = "Station List"
        '
        'DSText
        '
        Me.DSText.Name = "DSText"
        Me.DSText.Size = New System.Drawing.Size(180, 22)
        Me.DSText.Text = "Text"
        '
        'DSSep1
        '
        Me.DSSep1.Name = "DSSep1"
        Me.DSSep1.Size = New System.Drawing.Size(180, 22)
        Me.DSSep1.Text = "-"
        '
        'DSDelete
        '
        Me.DSDelete.Name = "DSDelete"
        Me.DSDelete.Size = New System.Drawing.Size(180, 22)
        Me.DSDelete.Text = "Delete"
        '
        'frmPlot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(710, 546)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmPlot"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Plot"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Photo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Closeup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Eyelevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Horizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPPC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Inverse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Web As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DSPhoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSDSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSInverse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSMkData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSStaList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DSSep1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint85x11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint85x14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint1122 As System.Windows.Forms.ToolStripMenuItem
End Class
