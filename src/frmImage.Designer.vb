Partial Class frmImage
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        PicAlt = ""
        PicDate = ""
        picDesig = ""
        PicDirection = ""
        PicFName = ""
        PicLat = ""
        PicLon = ""
        PicNumber = ""
        PicPid = ""
        PicSize = 0
        PicTime = ""
        m_ArrowDir = ""
        m_Label = ""
        prntDoc = New System.Drawing.Printing.PrintDocument()
        blnMaintainRatio = False
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents mnuFileDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileRename As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSaveNExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuErase As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPlAr_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlAr_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlAr_3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlAr_4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlaArr As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsLbl As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLableVM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLabel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBrightUp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBrightDown As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLighten As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuIncContrast As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDecContrast As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuContrast As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCrop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuResize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTrimBottom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTrimLeft As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTrimRight As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTrimTop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTrim As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuArrowColor As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpTakingPhoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCreTarget As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpNamPhoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpEditPhoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpLabelPhoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
