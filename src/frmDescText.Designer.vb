Partial Friend Class frmDescText
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents mnuAhead As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToTheStation As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsRefObj As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAccessCover As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScrewCap As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUnderWater As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoteUnstamp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoLogo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNote As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoDig As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUnableToLoc As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAreaRegraded As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoEvidence As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBrkPst As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPriedOff As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStructRem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStructReplaced As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRoadWidened As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewConstructed As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNotRec As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStandard As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCustom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMakeCustom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMkOwnTemp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTemplate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAutoFormat As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLearn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNumTowns As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuIncCoSeat As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUseMark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUseStation As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpDescText As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpToReach As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpRefObj As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpSpecNotes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpCreTemp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpUsingTemp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpFormatText As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpUndo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpSpell As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
#End Region
End Class
