Partial Friend Class frmEdit
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents cmdFindCancel As System.Windows.Forms.Button
    Public WithEvents txtFind As System.Windows.Forms.TextBox
    Public WithEvents txtReplace As System.Windows.Forms.TextBox
    Public WithEvents cmdFindNext As System.Windows.Forms.Button
    Public WithEvents cmdReplace As System.Windows.Forms.Button
    Public WithEvents cmdReplaceAll As System.Windows.Forms.Button
    Public WithEvents lblFind As System.Windows.Forms.Label
    Public WithEvents lblReplace As System.Windows.Forms.Label
    Public WithEvents fraSearchNReplace As System.Windows.Forms.GroupBox
    Public WithEvents txtEdit As System.Windows.Forms.RichTextBox
    Public WithEvents mnuSaveFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveAndExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCloseEditor As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pmnuCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents pmnuEditLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pmnuInsertLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pmnuDeleteLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintSelText As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnusep4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRecomp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsSort As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
#End Region
End Class
