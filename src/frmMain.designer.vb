Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents mnuEditProj As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuEditDesc As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnusep30 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuChgLoad As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDelAllHistTxt As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFormatAll As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuQuadMaps As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRenInd As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRenSer As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRenumber As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRepData As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRepText As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSep8 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuEdtTwns As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewDisFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewDsd As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewErr As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewInx As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewStaList As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewNbr As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOrthoDynGrav As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewRecIncx As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnusep22 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuViewTxtFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuChkDsc As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuChkLoadDates As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSpellCheckAll As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuCheck As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuChgBkGrd As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuChgProgDefaults As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFTPTimeout As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuInxPos As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuInxQuad As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuBySSN As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnubyDesig As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptDist As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptUID As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSupPhotoRename As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptViewPIDMsg As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuToolsOpt As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSep9 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuSearchAllText As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSearchCOOPS As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnusep15 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuGetPosDelFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuGetPosGarmin As System.Windows.Forms.ToolStripMenuItem
#End Region 
End Class
