Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuDelMksCorrStab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeStabCodes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImpAllMksStCo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeInterval As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChkForDupPids As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemVMNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindHzNoText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenUsingBFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCentroid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetKmlHH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetPlaceNames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenumGFileUsingBFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecBGSFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnulistNAD27Positions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChMagCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChgRodPipeDepth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelNoLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanIDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelTempFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLIstNRLandmarks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewThumnails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetStateCounty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateGPSProjRpt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateSerfilFromBFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCheckPhotos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJApex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindDesignationProblems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindResetWOObs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindRodMarkProblems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMVFilesSubFold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExpMksWDiscrep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRepCharTxFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsertLoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertMkAttrForNRMksIntoDFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuListNRPids As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertAproxLocRM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemNulls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNGSToolsChgTidal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjecting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChgBlankSC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuListDiskPosMeth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuListExistTxToFmt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFormatUpdateGoText As System.Windows.Forms.ToolStripMenuItem
End Class
