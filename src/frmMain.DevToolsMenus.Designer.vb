Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuProjProp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUpdtcdat As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUpDtCountry As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUpdtCors As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUpdateProgram As ToolStripMenuItem
    Public WithEvents mnuUpdt As ToolStripMenuItem
    Public WithEvents mnuWebTools As ToolStripMenuItem
    Public WithEvents mnuCompRMPos As ToolStripMenuItem
    Public WithEvents mnuConvGNISCsv As ToolStripMenuItem
    Public WithEvents mnuExportCounty As ToolStripMenuItem
    Public WithEvents mnuDevToolsExport As ToolStripMenuItem
    Public WithEvents mnuGetDesignationsForAllPids As ToolStripMenuItem
    Public WithEvents mnuGetParent As ToolStripMenuItem
    Public WithEvents mnuGetPhotosFromIDB As ToolStripMenuItem
    Public WithEvents mnuStaByPolygon As ToolStripMenuItem
    Public WithEvents mnuDevToolsGet As ToolStripMenuItem
    Public WithEvents mnuListNeighborsByPID As ToolStripMenuItem
    Public WithEvents mnuRenNR As ToolStripMenuItem
    Public WithEvents mnuRestartNo As ToolStripMenuItem
    Public WithEvents mnuSplitDescText As ToolStripMenuItem
    Public WithEvents mnuDeveloperTools As ToolStripMenuItem
    Public WithEvents mnuWinDescHelp As ToolStripMenuItem
    Public WithEvents mnusep19 As ToolStripSeparator
    Public WithEvents mnuHelpAbout As ToolStripMenuItem
    Public WithEvents mnuHelp As ToolStripMenuItem
    Public WithEvents MainMenu1 As MenuStrip
End Class
