Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnulistNAD27Positions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCompressFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintSummary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportDat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpBfile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBFilebySSN = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBFilebyDesig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportOPUS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpUnified = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportFromDes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportFromDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportSDFFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpInt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImptCounty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportByCORSID = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImptByLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImptProjLim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportByProj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpIntPids = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpIntPidsPub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpIntPidsAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportWebRecoveries = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportDFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpDFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpSelMks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExportGPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAscii = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExpBBK = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportDat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportBBK = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpGPX = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHandHeld = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportPOI = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportsa6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsMerge = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsMergedes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsMergeDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelTempFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditProj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep30 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuChgLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelAllCurText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelAllHistTxt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelVMNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuadMaps = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemNulls = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenInd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGeographically = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenSer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenWSerfil = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenUsingBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRepData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRepText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdtTwns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewAccuracies = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewDisFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewDsd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewErr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewInx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewStaList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewNbr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOrthoDynGrav = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewPhotoAttrib = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListAllPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewThumnails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewRecIncx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewTxtFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChkDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChkLoadDates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpellCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsOpt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoClip = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotInGoogleEarth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgBkGrd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgProgDefaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTPTimeout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInxPos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInxQuad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBySSN = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnubyDesig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptDist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptUID = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSupPhotoRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSupThreeParChk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSup9000Chk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptViewPIDMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewPhotoList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewServerPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSearchAllText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchCOOPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGetPosFrom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPosDelFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPosGarmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetgpx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetkml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetKmlHH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPlaceNames = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPosOpusBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPIDsLd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPIDSRst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGeoInv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGPPC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDOStoUnix = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnixToDOS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMacToDOS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGarminToHH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvHHToDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConvToRecvr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRenPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenWODes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsRenumBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenumGFileUsingBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAutoResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAutolabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFindProbChar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuListBBKInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsListRINEXInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMVFilesSubFold = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsUpdtRinex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecBGSFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsChg30Codes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgBlankSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChMagCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProjecting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgRodPipeDepth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChangeStabCodes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsChgTidal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsChangeUdgMk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChkEmailRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckNewText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChkMkAttrib = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFixMTCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatUpdateGoText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsGet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsGetData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetFPR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetUIDs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetStateCounty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsImportMkAttribFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertMkAttrForNRMksIntoDFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJApex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListBlankCondCodes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListDiskPosMeth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListExistTxToFmt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListHHPosInHText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindHzNoText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHzMksNoSetDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListMkAttr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListMkAttrFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListMkAttrFromIDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLIstNRLandmarks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListNRPids = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListRecByAgcy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNGSToolsListStatesAndCounties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimeInterval = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListUIDsAndPIDs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindWordHistText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemAgcyNYrSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveAlias = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemCoOutUS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelNoLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemDup27Recs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemHistTextForAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemOrigSetData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemSetClassForLandmks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemStockPhrases = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemVMNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenByPid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanIDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestURLs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewGE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSelMks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAVMksByCty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAVNoCo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAerialViewNeighbors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAVT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAVTowns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAVFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebBrowzer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConv27To83 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateDesFromHgz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDiscrepForAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetDataSheets = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForAllPidsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForHorizPidsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetElevNGS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetGeiodHts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebToolsGrav = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetHistText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPosAcc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetCounties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetTownNGS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebToolsGNIS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListPhotosOnServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListPhotoIDBHardDrive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeighborForAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProjProp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdtcdat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpDtCountry = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdtCors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdateProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendTR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeveloperTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDevToolsAnalyze = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgCoByPoly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChgFiModDt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFixCounty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChkDestroyed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompRMPos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvGNISCsv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreCSVRestart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkDesFromRestart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateGPSProjRpt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateSerfilFromBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelMksCorrStab = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDevToolsExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportCounty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpHistText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpMksWDiscrep = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindDesignationProblems = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindResetWOObs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindRodMarkProblems = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDevToolsGet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetDesignationsForAllPids = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDevToolGetEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetEmailsDSWorldUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetEmailsWebUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPBUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetParent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPhotosFromIDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPidsByNeighbor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStaByPolygon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetSPCZones = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpAllMksStCo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertAproxLocRM = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListNeighborsByPID = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenNR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResetSpellCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestartNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitDescText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStaStateName = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdtBFileOrtho = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChkForDupPids = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCentroid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRepCharTxFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinDescHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusep19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.SFD1 = New System.Windows.Forms.SaveFileDialog()
        Me.PD1 = New System.Windows.Forms.PrintDialog()
        Me.ClrD1 = New System.Windows.Forms.ColorDialog()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.FtD1 = New System.Windows.Forms.FontDialog()
        Me.FBD1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.sbStatusBar = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.MainMenu1.SuspendLayout()
        Me.sbStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnulistNAD27Positions
        '
        Me.mnulistNAD27Positions.Name = "mnulistNAD27Positions"
        Me.mnulistNAD27Positions.Size = New System.Drawing.Size(248, 22)
        Me.mnulistNAD27Positions.Text = "NAD 27 / 83 Positions"
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuCheck, Me.mnuTools, Me.mnuNGSTools, Me.mnuWebTools, Me.mnuDeveloperTools, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(496, 24)
        Me.MainMenu1.TabIndex = 4
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuRecent, Me.mnusep1, Me.mnuSaveAs, Me.mnuSep2, Me.mnuCompressFile, Me.mnuPrint, Me.mnuPlot, Me.mnusep3, Me.mnuImport, Me.mnuExport, Me.mnuToolsMerge, Me.mnuDelTempFiles, Me.mnuSep4, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(192, 22)
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(192, 22)
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuRecent
        '
        Me.mnuRecent.Name = "mnuRecent"
        Me.mnuRecent.Size = New System.Drawing.Size(192, 22)
        Me.mnuRecent.Text = "Recent"
        '
        'mnusep1
        '
        Me.mnusep1.Name = "mnusep1"
        Me.mnusep1.Size = New System.Drawing.Size(189, 6)
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(192, 22)
        Me.mnuSaveAs.Text = "&Save as"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(189, 6)
        '
        'mnuCompressFile
        '
        Me.mnuCompressFile.Name = "mnuCompressFile"
        Me.mnuCompressFile.Size = New System.Drawing.Size(192, 22)
        Me.mnuCompressFile.Text = "&Compress"
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintDesc, Me.mnuPrintSummary})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(192, 22)
        Me.mnuPrint.Text = "&Print"
        '
        'mnuPrintDesc
        '
        Me.mnuPrintDesc.Name = "mnuPrintDesc"
        Me.mnuPrintDesc.Size = New System.Drawing.Size(147, 22)
        Me.mnuPrintDesc.Text = "&Description(s)"
        '
        'mnuPrintSummary
        '
        Me.mnuPrintSummary.Name = "mnuPrintSummary"
        Me.mnuPrintSummary.Size = New System.Drawing.Size(147, 22)
        Me.mnuPrintSummary.Text = "&Mark List"
        '
        'mnuPlot
        '
        Me.mnuPlot.Name = "mnuPlot"
        Me.mnuPlot.Size = New System.Drawing.Size(192, 22)
        Me.mnuPlot.Text = "Plot"
        '
        'mnusep3
        '
        Me.mnusep3.Name = "mnusep3"
        Me.mnusep3.Size = New System.Drawing.Size(189, 6)
        '
        'mnuImport
        '
        Me.mnuImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportDat, Me.mnuImpBfile, Me.mnuImportOPUS, Me.mnuImpUnified, Me.mnuImportFromDes, Me.mnuImportFromDsc, Me.mnuImportSDFFile, Me.mnuImpInt, Me.mnuImportWebRecoveries})
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(192, 22)
        Me.mnuImport.Text = "&Import"
        '
        'mnuImportDat
        '
        Me.mnuImportDat.Name = "mnuImportDat"
        Me.mnuImportDat.Size = New System.Drawing.Size(193, 22)
        Me.mnuImportDat.Text = "&Dsdata (.dat)"
        '
        'mnuImpBfile
        '
        Me.mnuImpBfile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBFilebySSN, Me.mnuBFilebyDesig})
        Me.mnuImpBfile.Name = "mnuImpBfile"
        Me.mnuImpBfile.Size = New System.Drawing.Size(193, 22)
        Me.mnuImpBfile.Text = "&HZTLOBS (B-File)"
        '
        'mnuBFilebySSN
        '
        Me.mnuBFilebySSN.Name = "mnuBFilebySSN"
        Me.mnuBFilebySSN.Size = New System.Drawing.Size(152, 22)
        Me.mnuBFilebySSN.Text = "by SSN"
        '
        'mnuBFilebyDesig
        '
        Me.mnuBFilebyDesig.Name = "mnuBFilebyDesig"
        Me.mnuBFilebyDesig.Size = New System.Drawing.Size(152, 22)
        Me.mnuBFilebyDesig.Text = "by designation"
        '
        'mnuImportOPUS
        '
        Me.mnuImportOPUS.Name = "mnuImportOPUS"
        Me.mnuImportOPUS.Size = New System.Drawing.Size(193, 22)
        Me.mnuImportOPUS.Text = "OPUS (.xml)"
        '
        'mnuImpUnified
        '
        Me.mnuImpUnified.Name = "mnuImpUnified"
        Me.mnuImpUnified.Size = New System.Drawing.Size(193, 22)
        Me.mnuImpUnified.Text = "&Unified (.ha, .lst)"
        '
        'mnuImportFromDes
        '
        Me.mnuImportFromDes.Name = "mnuImportFromDes"
        Me.mnuImportFromDes.Size = New System.Drawing.Size(193, 22)
        Me.mnuImportFromDes.Text = "From Another .des File"
        '
        'mnuImportFromDsc
        '
        Me.mnuImportFromDsc.Name = "mnuImportFromDsc"
        Me.mnuImportFromDsc.Size = New System.Drawing.Size(193, 22)
        Me.mnuImportFromDsc.Text = "From a .dsc File"
        '
        'mnuImportSDFFile
        '
        Me.mnuImportSDFFile.Name = "mnuImportSDFFile"
        Me.mnuImportSDFFile.Size = New System.Drawing.Size(193, 22)
        Me.mnuImportSDFFile.Text = "From a SDF .json File"
        '
        'mnuImpInt
        '
        Me.mnuImpInt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImptCounty, Me.mnuImportByCORSID, Me.mnuImptByLoc, Me.mnuImptProjLim, Me.mnuImportByProj, Me.mnuImpIntPids})
        Me.mnuImpInt.Name = "mnuImpInt"
        Me.mnuImpInt.Size = New System.Drawing.Size(193, 22)
        Me.mnuImpInt.Text = "From Internet"
        '
        'mnuImptCounty
        '
        Me.mnuImptCounty.Name = "mnuImptCounty"
        Me.mnuImptCounty.Size = New System.Drawing.Size(173, 22)
        Me.mnuImptCounty.Text = "By County"
        '
        'mnuImportByCORSID
        '
        Me.mnuImportByCORSID.Name = "mnuImportByCORSID"
        Me.mnuImportByCORSID.Size = New System.Drawing.Size(173, 22)
        Me.mnuImportByCORSID.Text = "By CORS ID"
        '
        'mnuImptByLoc
        '
        Me.mnuImptByLoc.Name = "mnuImptByLoc"
        Me.mnuImptByLoc.Size = New System.Drawing.Size(173, 22)
        Me.mnuImptByLoc.Text = "By Lat, Lon, Radius"
        '
        'mnuImptProjLim
        '
        Me.mnuImptProjLim.Name = "mnuImptProjLim"
        Me.mnuImptProjLim.Size = New System.Drawing.Size(173, 22)
        Me.mnuImptProjLim.Text = "By Project Limits"
        '
        'mnuImportByProj
        '
        Me.mnuImportByProj.Name = "mnuImportByProj"
        Me.mnuImportByProj.Size = New System.Drawing.Size(173, 22)
        Me.mnuImportByProj.Text = "By Project"
        '
        'mnuImpIntPids
        '
        Me.mnuImpIntPids.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImpIntPidsPub, Me.mnuImpIntPidsAll})
        Me.mnuImpIntPids.Name = "mnuImpIntPids"
        Me.mnuImpIntPids.Size = New System.Drawing.Size(173, 22)
        Me.mnuImpIntPids.Text = "By List of PIDs"
        '
        'mnuImpIntPidsPub
        '
        Me.mnuImpIntPidsPub.Name = "mnuImpIntPidsPub"
        Me.mnuImpIntPidsPub.Size = New System.Drawing.Size(95, 22)
        Me.mnuImpIntPidsPub.Text = "Pub"
        '
        'mnuImpIntPidsAll
        '
        Me.mnuImpIntPidsAll.Name = "mnuImpIntPidsAll"
        Me.mnuImpIntPidsAll.Size = New System.Drawing.Size(95, 22)
        Me.mnuImpIntPidsAll.Text = "All"
        '
        'mnuImportWebRecoveries
        '
        Me.mnuImportWebRecoveries.Name = "mnuImportWebRecoveries"
        Me.mnuImportWebRecoveries.Size = New System.Drawing.Size(193, 22)
        Me.mnuImportWebRecoveries.Text = "Web Recoveries"
        '
        'mnuExport
        '
        Me.mnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportDFile, Me.mnusep5, Me.mnuExportGPS, Me.mnuSep21, Me.mnuAscii, Me.mnuFileExpBBK, Me.mnuExportDat, Me.mnuExportBBK, Me.mnuExpGPX, Me.mnuHandHeld, Me.mnuExpIndex, Me.mnuExportCSV, Me.mnuExportPOI, Me.mnuExportsa6})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(192, 22)
        Me.mnuExport.Text = "&Export"
        '
        'mnuExportDFile
        '
        Me.mnuExportDFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExpDFile, Me.mnuExpSelMks})
        Me.mnuExportDFile.Name = "mnuExportDFile"
        Me.mnuExportDFile.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportDFile.Text = "D-file (.dsc)"
        '
        'mnuExpDFile
        '
        Me.mnuExpDFile.Name = "mnuExpDFile"
        Me.mnuExpDFile.Size = New System.Drawing.Size(153, 22)
        Me.mnuExpDFile.Text = "&All Marks"
        '
        'mnuExpSelMks
        '
        Me.mnuExpSelMks.Name = "mnuExpSelMks"
        Me.mnuExpSelMks.Size = New System.Drawing.Size(153, 22)
        Me.mnuExpSelMks.Text = "&Selected Marks"
        '
        'mnusep5
        '
        Me.mnusep5.Name = "mnusep5"
        Me.mnusep5.Size = New System.Drawing.Size(210, 6)
        '
        'mnuExportGPS
        '
        Me.mnuExportGPS.Name = "mnuExportGPS"
        Me.mnuExportGPS.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportGPS.Text = "GPS Project Files"
        '
        'mnuSep21
        '
        Me.mnuSep21.Name = "mnuSep21"
        Me.mnuSep21.Size = New System.Drawing.Size(210, 6)
        '
        'mnuAscii
        '
        Me.mnuAscii.Name = "mnuAscii"
        Me.mnuAscii.Size = New System.Drawing.Size(213, 22)
        Me.mnuAscii.Text = "&Ascii File of Text"
        '
        'mnuFileExpBBK
        '
        Me.mnuFileExpBBK.Name = "mnuFileExpBBK"
        Me.mnuFileExpBBK.Size = New System.Drawing.Size(213, 22)
        Me.mnuFileExpBBK.Text = "BBK File of *80*, *86* Recs "
        '
        'mnuExportDat
        '
        Me.mnuExportDat.Name = "mnuExportDat"
        Me.mnuExportDat.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportDat.Text = "&Dsdata (.dat)"
        '
        'mnuExportBBK
        '
        Me.mnuExportBBK.Name = "mnuExportBBK"
        Me.mnuExportBBK.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportBBK.Text = "&GEODDESC (.ha)"
        '
        'mnuExpGPX
        '
        Me.mnuExpGPX.Name = "mnuExpGPX"
        Me.mnuExpGPX.Size = New System.Drawing.Size(213, 22)
        Me.mnuExpGPX.Text = "GPS E&xchange (.gpx)"
        '
        'mnuHandHeld
        '
        Me.mnuHandHeld.Name = "mnuHandHeld"
        Me.mnuHandHeld.Size = New System.Drawing.Size(213, 22)
        Me.mnuHandHeld.Text = "&HandHeld Pos (hh.txt)"
        '
        'mnuExpIndex
        '
        Me.mnuExpIndex.Name = "mnuExpIndex"
        Me.mnuExpIndex.Size = New System.Drawing.Size(213, 22)
        Me.mnuExpIndex.Text = "&Index (.inx)"
        '
        'mnuExportCSV
        '
        Me.mnuExportCSV.Name = "mnuExportCSV"
        Me.mnuExportCSV.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportCSV.Text = "Index (.&csv)"
        '
        'mnuExportPOI
        '
        Me.mnuExportPOI.Name = "mnuExportPOI"
        Me.mnuExportPOI.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportPOI.Text = "POI (.csv)"
        '
        'mnuExportsa6
        '
        Me.mnuExportsa6.Name = "mnuExportsa6"
        Me.mnuExportsa6.Size = New System.Drawing.Size(213, 22)
        Me.mnuExportsa6.Text = "&Street Atlas (.txt)"
        '
        'mnuToolsMerge
        '
        Me.mnuToolsMerge.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsMergedes, Me.mnuToolsMergeDsc})
        Me.mnuToolsMerge.Name = "mnuToolsMerge"
        Me.mnuToolsMerge.Size = New System.Drawing.Size(192, 22)
        Me.mnuToolsMerge.Text = "&Merge"
        '
        'mnuToolsMergedes
        '
        Me.mnuToolsMergedes.Name = "mnuToolsMergedes"
        Me.mnuToolsMergedes.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsMergedes.Text = ".des Files"
        '
        'mnuToolsMergeDsc
        '
        Me.mnuToolsMergeDsc.Name = "mnuToolsMergeDsc"
        Me.mnuToolsMergeDsc.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsMergeDsc.Text = ".dsc Files"
        '
        'mnuDelTempFiles
        '
        Me.mnuDelTempFiles.Name = "mnuDelTempFiles"
        Me.mnuDelTempFiles.Size = New System.Drawing.Size(192, 22)
        Me.mnuDelTempFiles.Text = "&Delete Temporary Files"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(189, 6)
        Me.mnuSep4.Visible = False
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(192, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditProj, Me.mnuEditDesc, Me.mnusep30, Me.mnuChgLoad, Me.mnuDelete, Me.mnuDelAllCurText, Me.mnuDelAllHistTxt, Me.mnuDelVMNum, Me.mnuFormatAll, Me.mnuQuadMaps, Me.mnuRemNulls, Me.mnuRenumber, Me.mnuReplace, Me.mnuSep8, Me.mnuEdtTwns})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "E&dit"
        '
        'mnuEditProj
        '
        Me.mnuEditProj.Name = "mnuEditProj"
        Me.mnuEditProj.Size = New System.Drawing.Size(237, 22)
        Me.mnuEditProj.Text = "&Project Data"
        '
        'mnuEditDesc
        '
        Me.mnuEditDesc.Name = "mnuEditDesc"
        Me.mnuEditDesc.Size = New System.Drawing.Size(237, 22)
        Me.mnuEditDesc.Text = "&Descriptive Data"
        '
        'mnusep30
        '
        Me.mnusep30.Name = "mnusep30"
        Me.mnusep30.Size = New System.Drawing.Size(234, 6)
        '
        'mnuChgLoad
        '
        Me.mnuChgLoad.Name = "mnuChgLoad"
        Me.mnuChgLoad.Size = New System.Drawing.Size(237, 22)
        Me.mnuChgLoad.Text = "&Change Load Status"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(237, 22)
        Me.mnuDelete.Text = "Delete &Descriptions"
        '
        'mnuDelAllCurText
        '
        Me.mnuDelAllCurText.Name = "mnuDelAllCurText"
        Me.mnuDelAllCurText.Size = New System.Drawing.Size(237, 22)
        Me.mnuDelAllCurText.Text = "Delete All Current Text"
        '
        'mnuDelAllHistTxt
        '
        Me.mnuDelAllHistTxt.Name = "mnuDelAllHistTxt"
        Me.mnuDelAllHistTxt.Size = New System.Drawing.Size(237, 22)
        Me.mnuDelAllHistTxt.Text = "Delete All &Historical Text"
        '
        'mnuDelVMNum
        '
        Me.mnuDelVMNum.Name = "mnuDelVMNum"
        Me.mnuDelVMNum.Size = New System.Drawing.Size(237, 22)
        Me.mnuDelVMNum.Text = "Delete All VM Numbers"
        '
        'mnuFormatAll
        '
        Me.mnuFormatAll.Name = "mnuFormatAll"
        Me.mnuFormatAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuFormatAll.Size = New System.Drawing.Size(237, 22)
        Me.mnuFormatAll.Text = "&Format All Descriptions"
        '
        'mnuQuadMaps
        '
        Me.mnuQuadMaps.Name = "mnuQuadMaps"
        Me.mnuQuadMaps.Size = New System.Drawing.Size(237, 22)
        Me.mnuQuadMaps.Text = "&Get Quad Names"
        '
        'mnuRemNulls
        '
        Me.mnuRemNulls.Name = "mnuRemNulls"
        Me.mnuRemNulls.Size = New System.Drawing.Size(237, 22)
        Me.mnuRemNulls.Text = "Remove Nulls in .des File"
        '
        'mnuRenumber
        '
        Me.mnuRenumber.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRenInd, Me.mnuGeographically, Me.mnuRenSer, Me.mnuRenWSerfil, Me.mnuRenUsingBFile})
        Me.mnuRenumber.Name = "mnuRenumber"
        Me.mnuRenumber.Size = New System.Drawing.Size(237, 22)
        Me.mnuRenumber.Text = "&Renumber"
        '
        'mnuRenInd
        '
        Me.mnuRenInd.Name = "mnuRenInd"
        Me.mnuRenInd.Size = New System.Drawing.Size(153, 22)
        Me.mnuRenInd.Text = "Individually"
        '
        'mnuGeographically
        '
        Me.mnuGeographically.Name = "mnuGeographically"
        Me.mnuGeographically.Size = New System.Drawing.Size(153, 22)
        Me.mnuGeographically.Text = "Geographically"
        '
        'mnuRenSer
        '
        Me.mnuRenSer.Name = "mnuRenSer"
        Me.mnuRenSer.Size = New System.Drawing.Size(153, 22)
        Me.mnuRenSer.Text = "Series"
        '
        'mnuRenWSerfil
        '
        Me.mnuRenWSerfil.Name = "mnuRenWSerfil"
        Me.mnuRenWSerfil.Size = New System.Drawing.Size(153, 22)
        Me.mnuRenWSerfil.Text = "Using Serfil"
        '
        'mnuRenUsingBFile
        '
        Me.mnuRenUsingBFile.Name = "mnuRenUsingBFile"
        Me.mnuRenUsingBFile.Size = New System.Drawing.Size(153, 22)
        Me.mnuRenUsingBFile.Text = "Using BFile"
        '
        'mnuReplace
        '
        Me.mnuReplace.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRepData, Me.mnuRepText})
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.Size = New System.Drawing.Size(237, 22)
        Me.mnuReplace.Text = "&Search && Replace"
        '
        'mnuRepData
        '
        Me.mnuRepData.Name = "mnuRepData"
        Me.mnuRepData.Size = New System.Drawing.Size(98, 22)
        Me.mnuRepData.Text = "&Data"
        '
        'mnuRepText
        '
        Me.mnuRepText.Name = "mnuRepText"
        Me.mnuRepText.Size = New System.Drawing.Size(98, 22)
        Me.mnuRepText.Text = "&Text"
        '
        'mnuSep8
        '
        Me.mnuSep8.Name = "mnuSep8"
        Me.mnuSep8.Size = New System.Drawing.Size(234, 6)
        '
        'mnuEdtTwns
        '
        Me.mnuEdtTwns.Name = "mnuEdtTwns"
        Me.mnuEdtTwns.Size = New System.Drawing.Size(237, 22)
        Me.mnuEdtTwns.Text = "&Towns.txt File"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewAccuracies, Me.mnuViewDisFile, Me.mnuViewDsd, Me.mnuViewErr, Me.mnuViewInx, Me.mnuViewStaList, Me.mnuViewNbr, Me.mnuOrthoDynGrav, Me.mnuViewPhoto, Me.mnuViewRecIncx, Me.mnusep22, Me.mnuViewTxtFile})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewAccuracies
        '
        Me.mnuViewAccuracies.Name = "mnuViewAccuracies"
        Me.mnuViewAccuracies.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewAccuracies.Text = "Accuracies"
        '
        'mnuViewDisFile
        '
        Me.mnuViewDisFile.Name = "mnuViewDisFile"
        Me.mnuViewDisFile.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewDisFile.Text = "Discrepancy File"
        '
        'mnuViewDsd
        '
        Me.mnuViewDsd.Name = "mnuViewDsd"
        Me.mnuViewDsd.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewDsd.Text = "&Dsdata File"
        '
        'mnuViewErr
        '
        Me.mnuViewErr.Name = "mnuViewErr"
        Me.mnuViewErr.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewErr.Text = "&Error File"
        '
        'mnuViewInx
        '
        Me.mnuViewInx.Name = "mnuViewInx"
        Me.mnuViewInx.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewInx.Text = "&Index File"
        '
        'mnuViewStaList
        '
        Me.mnuViewStaList.Name = "mnuViewStaList"
        Me.mnuViewStaList.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewStaList.Text = "&Mark Listing"
        '
        'mnuViewNbr
        '
        Me.mnuViewNbr.Name = "mnuViewNbr"
        Me.mnuViewNbr.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewNbr.Text = "&Neighbor File"
        '
        'mnuOrthoDynGrav
        '
        Me.mnuOrthoDynGrav.Name = "mnuOrthoDynGrav"
        Me.mnuOrthoDynGrav.Size = New System.Drawing.Size(216, 22)
        Me.mnuOrthoDynGrav.Text = "Ortho, Dynam, Grav, Geoid"
        '
        'mnuViewPhoto
        '
        Me.mnuViewPhoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewPhotoAttrib, Me.mnuListAllPhotos, Me.mnuViewThumnails})
        Me.mnuViewPhoto.Name = "mnuViewPhoto"
        Me.mnuViewPhoto.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewPhoto.Text = "Photo"
        '
        'mnuViewPhotoAttrib
        '
        Me.mnuViewPhotoAttrib.Name = "mnuViewPhotoAttrib"
        Me.mnuViewPhotoAttrib.Size = New System.Drawing.Size(188, 22)
        Me.mnuViewPhotoAttrib.Text = "Attrubutes"
        '
        'mnuListAllPhotos
        '
        Me.mnuListAllPhotos.Name = "mnuListAllPhotos"
        Me.mnuListAllPhotos.Size = New System.Drawing.Size(188, 22)
        Me.mnuListAllPhotos.Text = "List on Hard Drive"
        '
        'mnuViewThumnails
        '
        Me.mnuViewThumnails.Name = "mnuViewThumnails"
        Me.mnuViewThumnails.Size = New System.Drawing.Size(188, 22)
        Me.mnuViewThumnails.Text = "Thumbnails on Server"
        '
        'mnuViewRecIncx
        '
        Me.mnuViewRecIncx.Name = "mnuViewRecIncx"
        Me.mnuViewRecIncx.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewRecIncx.Text = "&Record Index"
        '
        'mnusep22
        '
        Me.mnusep22.Name = "mnusep22"
        Me.mnusep22.Size = New System.Drawing.Size(213, 6)
        '
        'mnuViewTxtFile
        '
        Me.mnuViewTxtFile.Name = "mnuViewTxtFile"
        Me.mnuViewTxtFile.Size = New System.Drawing.Size(216, 22)
        Me.mnuViewTxtFile.Text = "Text (.txt) File"
        '
        'mnuCheck
        '
        Me.mnuCheck.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChkDsc, Me.mnuChkLoadDates, Me.mnuSpellCheckAll})
        Me.mnuCheck.Name = "mnuCheck"
        Me.mnuCheck.Size = New System.Drawing.Size(52, 20)
        Me.mnuCheck.Text = "&Check"
        '
        'mnuChkDsc
        '
        Me.mnuChkDsc.Name = "mnuChkDsc"
        Me.mnuChkDsc.Size = New System.Drawing.Size(260, 22)
        Me.mnuChkDsc.Text = "&D-File (.dsc File)"
        '
        'mnuChkLoadDates
        '
        Me.mnuChkLoadDates.Name = "mnuChkLoadDates"
        Me.mnuChkLoadDates.Size = New System.Drawing.Size(260, 22)
        Me.mnuChkLoadDates.Text = "Recovery Dates For All Marks"
        '
        'mnuSpellCheckAll
        '
        Me.mnuSpellCheckAll.Name = "mnuSpellCheckAll"
        Me.mnuSpellCheckAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuSpellCheckAll.Size = New System.Drawing.Size(260, 22)
        Me.mnuSpellCheckAll.Text = "Spe&ll Check All Descriptions"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsOpt, Me.mnuSep9, Me.mnuSearchAllText, Me.mnuSearchCOOPS, Me.mnusep15, Me.mnuGetPosFrom, Me.mnuGetPIDsLd, Me.mnuGetPIDSRst, Me.mnusep10, Me.mnuGeoInv, Me.mnuGPPC, Me.mnusep12, Me.mnuConvert, Me.mnuSep17, Me.mnuRenPhoto, Me.mnuRenWODes, Me.mnuToolsRenumBFile, Me.mnuRenumGFileUsingBFile, Me.mnuToolsAutoResize, Me.mnuAutoCrop, Me.mnuToolsAutolabel, Me.mnuSep18, Me.mnuFindProbChar, Me.mnuSep6, Me.mnuListBBKInfo, Me.mnuToolsListRINEXInfo, Me.mnuMVFilesSubFold, Me.mnuToolsUpdtRinex, Me.mnuRecBGSFiles})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(46, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsOpt
        '
        Me.mnuToolsOpt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoClip, Me.mnuPlotInGoogleEarth, Me.mnuChgBkGrd, Me.mnuChgProgDefaults, Me.mnuChgFont, Me.mnuFTPTimeout, Me.mnuInxPos, Me.mnuInxQuad, Me.mnuBySSN, Me.mnubyDesig, Me.mnuOptDist, Me.mnuOptUID, Me.mnuSupPhotoRename, Me.mnuSupThreeParChk, Me.mnuSup9000Chk, Me.mnuOptViewPIDMsg, Me.mnuViewPhotoList, Me.mnuViewServerPhotos})
        Me.mnuToolsOpt.Name = "mnuToolsOpt"
        Me.mnuToolsOpt.Size = New System.Drawing.Size(266, 22)
        Me.mnuToolsOpt.Text = "&Options"
        '
        'mnuAutoClip
        '
        Me.mnuAutoClip.Name = "mnuAutoClip"
        Me.mnuAutoClip.Size = New System.Drawing.Size(272, 22)
        Me.mnuAutoClip.Text = "Auto Clipboard"
        Me.mnuAutoClip.ToolTipText = "Automatically copies the PID to the clipboard"
        '
        'mnuPlotInGoogleEarth
        '
        Me.mnuPlotInGoogleEarth.Name = "mnuPlotInGoogleEarth"
        Me.mnuPlotInGoogleEarth.Size = New System.Drawing.Size(272, 22)
        Me.mnuPlotInGoogleEarth.Text = "Auto Plot"
        '
        'mnuChgBkGrd
        '
        Me.mnuChgBkGrd.Name = "mnuChgBkGrd"
        Me.mnuChgBkGrd.Size = New System.Drawing.Size(272, 22)
        Me.mnuChgBkGrd.Text = "Background Picture"
        '
        'mnuChgProgDefaults
        '
        Me.mnuChgProgDefaults.Name = "mnuChgProgDefaults"
        Me.mnuChgProgDefaults.Size = New System.Drawing.Size(272, 22)
        Me.mnuChgProgDefaults.Text = "Change Program Defaults"
        '
        'mnuChgFont
        '
        Me.mnuChgFont.Name = "mnuChgFont"
        Me.mnuChgFont.Size = New System.Drawing.Size(272, 22)
        Me.mnuChgFont.Text = "Change Text Font"
        '
        'mnuFTPTimeout
        '
        Me.mnuFTPTimeout.Name = "mnuFTPTimeout"
        Me.mnuFTPTimeout.Size = New System.Drawing.Size(272, 22)
        Me.mnuFTPTimeout.Text = "FTP Timeout"
        '
        'mnuInxPos
        '
        Me.mnuInxPos.Checked = True
        Me.mnuInxPos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuInxPos.Name = "mnuInxPos"
        Me.mnuInxPos.Size = New System.Drawing.Size(272, 22)
        Me.mnuInxPos.Text = "Index-Position"
        '
        'mnuInxQuad
        '
        Me.mnuInxQuad.Name = "mnuInxQuad"
        Me.mnuInxQuad.Size = New System.Drawing.Size(272, 22)
        Me.mnuInxQuad.Text = "Index-Quad"
        '
        'mnuBySSN
        '
        Me.mnuBySSN.Name = "mnuBySSN"
        Me.mnuBySSN.Size = New System.Drawing.Size(272, 22)
        Me.mnuBySSN.Text = "List by SSN"
        '
        'mnubyDesig
        '
        Me.mnubyDesig.Name = "mnubyDesig"
        Me.mnubyDesig.Size = New System.Drawing.Size(272, 22)
        Me.mnubyDesig.Text = "List by Designation"
        '
        'mnuOptDist
        '
        Me.mnuOptDist.Checked = True
        Me.mnuOptDist.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuOptDist.Name = "mnuOptDist"
        Me.mnuOptDist.Size = New System.Drawing.Size(272, 22)
        Me.mnuOptDist.Text = "Neighbor with Distance and Direction"
        '
        'mnuOptUID
        '
        Me.mnuOptUID.Name = "mnuOptUID"
        Me.mnuOptUID.Size = New System.Drawing.Size(272, 22)
        Me.mnuOptUID.Text = "Neighbor With UID"
        '
        'mnuSupPhotoRename
        '
        Me.mnuSupPhotoRename.Name = "mnuSupPhotoRename"
        Me.mnuSupPhotoRename.Size = New System.Drawing.Size(272, 22)
        Me.mnuSupPhotoRename.Text = "Suppress Photo Rename Prompt"
        '
        'mnuSupThreeParChk
        '
        Me.mnuSupThreeParChk.Name = "mnuSupThreeParChk"
        Me.mnuSupThreeParChk.Size = New System.Drawing.Size(272, 22)
        Me.mnuSupThreeParChk.Text = "Suppress 3-Paragraph Check"
        '
        'mnuSup9000Chk
        '
        Me.mnuSup9000Chk.Name = "mnuSup9000Chk"
        Me.mnuSup9000Chk.Size = New System.Drawing.Size(272, 22)
        Me.mnuSup9000Chk.Text = "Suppress 9000 Check"
        '
        'mnuOptViewPIDMsg
        '
        Me.mnuOptViewPIDMsg.Name = "mnuOptViewPIDMsg"
        Me.mnuOptViewPIDMsg.Size = New System.Drawing.Size(272, 22)
        Me.mnuOptViewPIDMsg.Text = "View PIDs Message on Startup"
        '
        'mnuViewPhotoList
        '
        Me.mnuViewPhotoList.Name = "mnuViewPhotoList"
        Me.mnuViewPhotoList.Size = New System.Drawing.Size(272, 22)
        Me.mnuViewPhotoList.Text = "View Photo List on Server"
        '
        'mnuViewServerPhotos
        '
        Me.mnuViewServerPhotos.Name = "mnuViewServerPhotos"
        Me.mnuViewServerPhotos.Size = New System.Drawing.Size(272, 22)
        Me.mnuViewServerPhotos.Text = "View Server Photos"
        '
        'mnuSep9
        '
        Me.mnuSep9.Name = "mnuSep9"
        Me.mnuSep9.Size = New System.Drawing.Size(263, 6)
        '
        'mnuSearchAllText
        '
        Me.mnuSearchAllText.Name = "mnuSearchAllText"
        Me.mnuSearchAllText.Size = New System.Drawing.Size(266, 22)
        Me.mnuSearchAllText.Text = "&Search All Text For a Word"
        '
        'mnuSearchCOOPS
        '
        Me.mnuSearchCOOPS.Name = "mnuSearchCOOPS"
        Me.mnuSearchCOOPS.Size = New System.Drawing.Size(266, 22)
        Me.mnuSearchCOOPS.Text = "Search CO-OPS Database"
        '
        'mnusep15
        '
        Me.mnusep15.Name = "mnusep15"
        Me.mnusep15.Size = New System.Drawing.Size(263, 6)
        '
        'mnuGetPosFrom
        '
        Me.mnuGetPosFrom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGetPosDelFile, Me.mnuGetPosGarmin, Me.mnuGetgpx, Me.mnuGetkml, Me.mnuGetPosOpusBFile})
        Me.mnuGetPosFrom.Name = "mnuGetPosFrom"
        Me.mnuGetPosFrom.Size = New System.Drawing.Size(266, 22)
        Me.mnuGetPosFrom.Text = "Get Positions/Data From ..."
        '
        'mnuGetPosDelFile
        '
        Me.mnuGetPosDelFile.Name = "mnuGetPosDelFile"
        Me.mnuGetPosDelFile.Size = New System.Drawing.Size(179, 22)
        Me.mnuGetPosDelFile.Text = "a Delimited Text File"
        '
        'mnuGetPosGarmin
        '
        Me.mnuGetPosGarmin.Name = "mnuGetPosGarmin"
        Me.mnuGetPosGarmin.Size = New System.Drawing.Size(179, 22)
        Me.mnuGetPosGarmin.Text = "a &Garmin File"
        '
        'mnuGetgpx
        '
        Me.mnuGetgpx.Name = "mnuGetgpx"
        Me.mnuGetgpx.Size = New System.Drawing.Size(179, 22)
        Me.mnuGetgpx.Text = "a .gpx File"
        '
        'mnuGetkml
        '
        Me.mnuGetkml.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGetKmlHH, Me.mnuGetPlaceNames})
        Me.mnuGetkml.Name = "mnuGetkml"
        Me.mnuGetkml.Size = New System.Drawing.Size(179, 22)
        Me.mnuGetkml.Text = "a .kml File"
        '
        'mnuGetKmlHH
        '
        Me.mnuGetKmlHH.Name = "mnuGetKmlHH"
        Me.mnuGetKmlHH.Size = New System.Drawing.Size(143, 22)
        Me.mnuGetKmlHH.Text = "HH Positions"
        '
        'mnuGetPlaceNames
        '
        Me.mnuGetPlaceNames.Name = "mnuGetPlaceNames"
        Me.mnuGetPlaceNames.Size = New System.Drawing.Size(143, 22)
        Me.mnuGetPlaceNames.Text = "Place Names"
        '
        'mnuGetPosOpusBFile
        '
        Me.mnuGetPosOpusBFile.Name = "mnuGetPosOpusBFile"
        Me.mnuGetPosOpusBFile.Size = New System.Drawing.Size(179, 22)
        Me.mnuGetPosOpusBFile.Text = "an OPUS BFile"
        '
        'mnuGetPIDsLd
        '
        Me.mnuGetPIDsLd.Name = "mnuGetPIDsLd"
        Me.mnuGetPIDsLd.Size = New System.Drawing.Size(266, 22)
        Me.mnuGetPIDsLd.Text = "Get PIDs from Load File"
        '
        'mnuGetPIDSRst
        '
        Me.mnuGetPIDSRst.Name = "mnuGetPIDSRst"
        Me.mnuGetPIDSRst.Size = New System.Drawing.Size(266, 22)
        Me.mnuGetPIDSRst.Text = "Get PIDs from Restart File"
        '
        'mnusep10
        '
        Me.mnusep10.Name = "mnusep10"
        Me.mnusep10.Size = New System.Drawing.Size(263, 6)
        '
        'mnuGeoInv
        '
        Me.mnuGeoInv.Name = "mnuGeoInv"
        Me.mnuGeoInv.Size = New System.Drawing.Size(266, 22)
        Me.mnuGeoInv.Text = "Geodetic Forward/&Inverse"
        '
        'mnuGPPC
        '
        Me.mnuGPPC.Name = "mnuGPPC"
        Me.mnuGPPC.Size = New System.Drawing.Size(266, 22)
        Me.mnuGPPC.Text = "Geographic to State Plane and UTM"
        '
        'mnusep12
        '
        Me.mnusep12.Name = "mnusep12"
        Me.mnusep12.Size = New System.Drawing.Size(263, 6)
        '
        'mnuConvert
        '
        Me.mnuConvert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDOStoUnix, Me.mnuUnixToDOS, Me.mnuMacToDOS, Me.mnuSep14, Me.mnuGarminToHH, Me.mnuConvHHToDsc, Me.mnusep16, Me.mnuConvToRecvr})
        Me.mnuConvert.Name = "mnuConvert"
        Me.mnuConvert.Size = New System.Drawing.Size(266, 22)
        Me.mnuConvert.Text = "Convert"
        '
        'mnuDOStoUnix
        '
        Me.mnuDOStoUnix.Name = "mnuDOStoUnix"
        Me.mnuDOStoUnix.Size = New System.Drawing.Size(189, 22)
        Me.mnuDOStoUnix.Text = "File from DOS to Unix"
        '
        'mnuUnixToDOS
        '
        Me.mnuUnixToDOS.Name = "mnuUnixToDOS"
        Me.mnuUnixToDOS.Size = New System.Drawing.Size(189, 22)
        Me.mnuUnixToDOS.Text = "File from Unix to DOS"
        '
        'mnuMacToDOS
        '
        Me.mnuMacToDOS.Name = "mnuMacToDOS"
        Me.mnuMacToDOS.Size = New System.Drawing.Size(189, 22)
        Me.mnuMacToDOS.Text = "File from Mac to DOS"
        '
        'mnuSep14
        '
        Me.mnuSep14.Name = "mnuSep14"
        Me.mnuSep14.Size = New System.Drawing.Size(186, 6)
        '
        'mnuGarminToHH
        '
        Me.mnuGarminToHH.Name = "mnuGarminToHH"
        Me.mnuGarminToHH.Size = New System.Drawing.Size(189, 22)
        Me.mnuGarminToHH.Text = "Garmin to HH"
        '
        'mnuConvHHToDsc
        '
        Me.mnuConvHHToDsc.Name = "mnuConvHHToDsc"
        Me.mnuConvHHToDsc.Size = New System.Drawing.Size(189, 22)
        Me.mnuConvHHToDsc.Text = "HH to HH.dsc"
        '
        'mnusep16
        '
        Me.mnusep16.Name = "mnusep16"
        Me.mnusep16.Size = New System.Drawing.Size(186, 6)
        '
        'mnuConvToRecvr
        '
        Me.mnuConvToRecvr.Name = "mnuConvToRecvr"
        Me.mnuConvToRecvr.Size = New System.Drawing.Size(189, 22)
        Me.mnuConvToRecvr.Text = "All Desc to Recoveries"
        '
        'mnuSep17
        '
        Me.mnuSep17.Name = "mnuSep17"
        Me.mnuSep17.Size = New System.Drawing.Size(263, 6)
        '
        'mnuRenPhoto
        '
        Me.mnuRenPhoto.Name = "mnuRenPhoto"
        Me.mnuRenPhoto.Size = New System.Drawing.Size(266, 22)
        Me.mnuRenPhoto.Text = "Rename Photos Using .des File"
        '
        'mnuRenWODes
        '
        Me.mnuRenWODes.Name = "mnuRenWODes"
        Me.mnuRenWODes.Size = New System.Drawing.Size(266, 22)
        Me.mnuRenWODes.Text = "Rename Photos Without .des File"
        '
        'mnuToolsRenumBFile
        '
        Me.mnuToolsRenumBFile.Name = "mnuToolsRenumBFile"
        Me.mnuToolsRenumBFile.Size = New System.Drawing.Size(266, 22)
        Me.mnuToolsRenumBFile.Text = "Renumber BFile"
        '
        'mnuRenumGFileUsingBFile
        '
        Me.mnuRenumGFileUsingBFile.Name = "mnuRenumGFileUsingBFile"
        Me.mnuRenumGFileUsingBFile.Size = New System.Drawing.Size(266, 22)
        Me.mnuRenumGFileUsingBFile.Text = "Renumber GFile Using BFile"
        '
        'mnuToolsAutoResize
        '
        Me.mnuToolsAutoResize.Name = "mnuToolsAutoResize"
        Me.mnuToolsAutoResize.Size = New System.Drawing.Size(266, 22)
        Me.mnuToolsAutoResize.Text = "AutoResize Photos"
        '
        'mnuAutoCrop
        '
        Me.mnuAutoCrop.Name = "mnuAutoCrop"
        Me.mnuAutoCrop.Size = New System.Drawing.Size(266, 22)
        Me.mnuAutoCrop.Text = "AutoCrop Photos"
        '
        'mnuToolsAutolabel
        '
        Me.mnuToolsAutolabel.Name = "mnuToolsAutolabel"
        Me.mnuToolsAutolabel.Size = New System.Drawing.Size(266, 22)
        Me.mnuToolsAutolabel.Text = "AutoLabel Photos"
        '
        'mnuSep18
        '
        Me.mnuSep18.Name = "mnuSep18"
        Me.mnuSep18.Size = New System.Drawing.Size(263, 6)
        '
        'mnuFindProbChar
        '
        Me.mnuFindProbChar.Name = "mnuFindProbChar"
        Me.mnuFindProbChar.Size = New System.Drawing.Size(266, 22)
        Me.mnuFindProbChar.Text = "Find problem characters in a text file"
        '
        'mnuSep6
        '
        Me.mnuSep6.Name = "mnuSep6"
        Me.mnuSep6.Size = New System.Drawing.Size(263, 6)
        '
        'mnuListBBKInfo
        '
        Me.mnuListBBKInfo.Name = "mnuListBBKInfo"
        Me.mnuListBBKInfo.Size = New System.Drawing.Size(266, 22)
        Me.mnuListBBKInfo.Text = "List BBK Info"
        '
        'mnuToolsListRINEXInfo
        '
        Me.mnuToolsListRINEXInfo.Name = "mnuToolsListRINEXInfo"
        Me.mnuToolsListRINEXInfo.Size = New System.Drawing.Size(266, 22)
        Me.mnuToolsListRINEXInfo.Text = "List Rinex Info"
        '
        'mnuMVFilesSubFold
        '
        Me.mnuMVFilesSubFold.Name = "mnuMVFilesSubFold"
        Me.mnuMVFilesSubFold.Size = New System.Drawing.Size(266, 22)
        Me.mnuMVFilesSubFold.Text = "Move Files"
        '
        'mnuToolsUpdtRinex
        '
        Me.mnuToolsUpdtRinex.Name = "mnuToolsUpdtRinex"
        Me.mnuToolsUpdtRinex.Size = New System.Drawing.Size(266, 22)
        Me.mnuToolsUpdtRinex.Text = "Update Rinex Headers"
        '
        'mnuRecBGSFiles
        '
        Me.mnuRecBGSFiles.Name = "mnuRecBGSFiles"
        Me.mnuRecBGSFiles.Size = New System.Drawing.Size(266, 22)
        Me.mnuRecBGSFiles.Text = "Reconcile B/G/Ser Files"
        '
        'mnuNGSTools
        '
        Me.mnuNGSTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNGSToolsChange, Me.mnuChkEmailRec, Me.mnuCheckNewText, Me.mnuChkMkAttrib, Me.mnuCheckPhotos, Me.mnuFixMTCat, Me.mnuFormatUpdateGoText, Me.mnuNGSToolsGet, Me.mnuNGSToolsImport, Me.mnuInsertLoc, Me.InsertMkAttrForNRMksIntoDFileToolStripMenuItem, Me.mnuJApex, Me.mnuNGSToolsList, Me.mnuRemove, Me.mnuRenByPid, Me.mnuScanIDB, Me.mnuTestURLs})
        Me.mnuNGSTools.Name = "mnuNGSTools"
        Me.mnuNGSTools.Size = New System.Drawing.Size(72, 20)
        Me.mnuNGSTools.Text = "&NGS Tools"
        '
        'mnuNGSToolsChange
        '
        Me.mnuNGSToolsChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNGSToolsChg30Codes, Me.mnuChgBlankSC, Me.mnuChMagCode, Me.mnuProjecting, Me.mnuChgRodPipeDepth, Me.mnuChangeStabCodes, Me.mnuNGSToolsChgTidal, Me.mnuNGSToolsChangeUdgMk})
        Me.mnuNGSToolsChange.Name = "mnuNGSToolsChange"
        Me.mnuNGSToolsChange.Size = New System.Drawing.Size(261, 22)
        Me.mnuNGSToolsChange.Text = "Change"
        '
        'mnuNGSToolsChg30Codes
        '
        Me.mnuNGSToolsChg30Codes.Name = "mnuNGSToolsChg30Codes"
        Me.mnuNGSToolsChg30Codes.Size = New System.Drawing.Size(175, 22)
        Me.mnuNGSToolsChg30Codes.Text = "30 Codes"
        '
        'mnuChgBlankSC
        '
        Me.mnuChgBlankSC.Name = "mnuChgBlankSC"
        Me.mnuChgBlankSC.Size = New System.Drawing.Size(175, 22)
        Me.mnuChgBlankSC.Text = "Blank Setting Class"
        '
        'mnuChMagCode
        '
        Me.mnuChMagCode.Name = "mnuChMagCode"
        Me.mnuChMagCode.Size = New System.Drawing.Size(175, 22)
        Me.mnuChMagCode.Text = "Magnetic Codes"
        '
        'mnuProjecting
        '
        Me.mnuProjecting.Name = "mnuProjecting"
        Me.mnuProjecting.Size = New System.Drawing.Size(175, 22)
        Me.mnuProjecting.Text = "Projecting"
        '
        'mnuChgRodPipeDepth
        '
        Me.mnuChgRodPipeDepth.Name = "mnuChgRodPipeDepth"
        Me.mnuChgRodPipeDepth.Size = New System.Drawing.Size(175, 22)
        Me.mnuChgRodPipeDepth.Text = "Rod/Pipe Depth"
        '
        'mnuChangeStabCodes
        '
        Me.mnuChangeStabCodes.Name = "mnuChangeStabCodes"
        Me.mnuChangeStabCodes.Size = New System.Drawing.Size(175, 22)
        Me.mnuChangeStabCodes.Text = "Stability Codes"
        '
        'mnuNGSToolsChgTidal
        '
        Me.mnuNGSToolsChgTidal.Name = "mnuNGSToolsChgTidal"
        Me.mnuNGSToolsChgTidal.Size = New System.Drawing.Size(175, 22)
        Me.mnuNGSToolsChgTidal.Text = "Tidal Disk Type"
        '
        'mnuNGSToolsChangeUdgMk
        '
        Me.mnuNGSToolsChangeUdgMk.Name = "mnuNGSToolsChangeUdgMk"
        Me.mnuNGSToolsChangeUdgMk.Size = New System.Drawing.Size(175, 22)
        Me.mnuNGSToolsChangeUdgMk.Text = "Underground Mark"
        '
        'mnuChkEmailRec
        '
        Me.mnuChkEmailRec.Name = "mnuChkEmailRec"
        Me.mnuChkEmailRec.Size = New System.Drawing.Size(261, 22)
        Me.mnuChkEmailRec.Text = "Check Email/Recovery"
        '
        'mnuCheckNewText
        '
        Me.mnuCheckNewText.Name = "mnuCheckNewText"
        Me.mnuCheckNewText.Size = New System.Drawing.Size(261, 22)
        Me.mnuCheckNewText.Text = "Check for history duplications"
        '
        'mnuChkMkAttrib
        '
        Me.mnuChkMkAttrib.Name = "mnuChkMkAttrib"
        Me.mnuChkMkAttrib.Size = New System.Drawing.Size(261, 22)
        Me.mnuChkMkAttrib.Text = "Check Mk Attributes"
        '
        'mnuCheckPhotos
        '
        Me.mnuCheckPhotos.Name = "mnuCheckPhotos"
        Me.mnuCheckPhotos.Size = New System.Drawing.Size(261, 22)
        Me.mnuCheckPhotos.Text = "Check Photos for Loading"
        '
        'mnuFixMTCat
        '
        Me.mnuFixMTCat.Name = "mnuFixMTCat"
        Me.mnuFixMTCat.Size = New System.Drawing.Size(261, 22)
        Me.mnuFixMTCat.Text = "Fix Mk Type Cat"
        '
        'mnuFormatUpdateGoText
        '
        Me.mnuFormatUpdateGoText.Name = "mnuFormatUpdateGoText"
        Me.mnuFormatUpdateGoText.Size = New System.Drawing.Size(261, 22)
        Me.mnuFormatUpdateGoText.Text = "Format Update Go"
        Me.mnuFormatUpdateGoText.Visible = False
        '
        'mnuNGSToolsGet
        '
        Me.mnuNGSToolsGet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNGSToolsGetData, Me.mnuGetFPR, Me.mnuGetUIDs, Me.mnuGetStateCounty})
        Me.mnuNGSToolsGet.Name = "mnuNGSToolsGet"
        Me.mnuNGSToolsGet.Size = New System.Drawing.Size(261, 22)
        Me.mnuNGSToolsGet.Text = "Get"
        '
        'mnuNGSToolsGetData
        '
        Me.mnuNGSToolsGetData.Name = "mnuNGSToolsGetData"
        Me.mnuNGSToolsGetData.Size = New System.Drawing.Size(157, 22)
        Me.mnuNGSToolsGetData.Text = "Data for Update"
        '
        'mnuGetFPR
        '
        Me.mnuGetFPR.Name = "mnuGetFPR"
        Me.mnuGetFPR.Size = New System.Drawing.Size(157, 22)
        Me.mnuGetFPR.Text = "FPR"
        '
        'mnuGetUIDs
        '
        Me.mnuGetUIDs.Name = "mnuGetUIDs"
        Me.mnuGetUIDs.Size = New System.Drawing.Size(157, 22)
        Me.mnuGetUIDs.Text = "UIDs for all PIDs"
        '
        'mnuGetStateCounty
        '
        Me.mnuGetStateCounty.Name = "mnuGetStateCounty"
        Me.mnuGetStateCounty.Size = New System.Drawing.Size(157, 22)
        Me.mnuGetStateCounty.Text = "State/County"
        '
        'mnuNGSToolsImport
        '
        Me.mnuNGSToolsImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNGSToolsImportMkAttribFiles})
        Me.mnuNGSToolsImport.Name = "mnuNGSToolsImport"
        Me.mnuNGSToolsImport.Size = New System.Drawing.Size(261, 22)
        Me.mnuNGSToolsImport.Text = "Import"
        '
        'mnuNGSToolsImportMkAttribFiles
        '
        Me.mnuNGSToolsImportMkAttribFiles.Name = "mnuNGSToolsImportMkAttribFiles"
        Me.mnuNGSToolsImportMkAttribFiles.Size = New System.Drawing.Size(175, 22)
        Me.mnuNGSToolsImportMkAttribFiles.Text = "Mk Attribute File(s)"
        '
        'mnuInsertLoc
        '
        Me.mnuInsertLoc.Name = "mnuInsertLoc"
        Me.mnuInsertLoc.Size = New System.Drawing.Size(261, 22)
        Me.mnuInsertLoc.Text = "&Insert Approx Locations"
        '
        'InsertMkAttrForNRMksIntoDFileToolStripMenuItem
        '
        Me.InsertMkAttrForNRMksIntoDFileToolStripMenuItem.Name = "InsertMkAttrForNRMksIntoDFileToolStripMenuItem"
        Me.InsertMkAttrForNRMksIntoDFileToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.InsertMkAttrForNRMksIntoDFileToolStripMenuItem.Text = "Insert Mk Attr for NR mks into DFile"
        '
        'mnuJApex
        '
        Me.mnuJApex.Name = "mnuJApex"
        Me.mnuJApex.Size = New System.Drawing.Size(261, 22)
        Me.mnuJApex.Text = "JAPEX"
        '
        'mnuNGSToolsList
        '
        Me.mnuNGSToolsList.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuListBlankCondCodes, Me.mnuListDiskPosMeth, Me.mnuListExistTxToFmt, Me.mnuListHHPosInHText, Me.mnuFindHzNoText, Me.mnuHzMksNoSetDate, Me.mnuListMkAttr, Me.mnulistNAD27Positions, Me.mnuLIstNRLandmarks, Me.mnuListNRPids, Me.mnuListRecByAgcy, Me.mnuNGSToolsListStatesAndCounties, Me.mnuTimeInterval, Me.mnuListUIDsAndPIDs, Me.mnuFindWordHistText})
        Me.mnuNGSToolsList.Name = "mnuNGSToolsList"
        Me.mnuNGSToolsList.Size = New System.Drawing.Size(261, 22)
        Me.mnuNGSToolsList.Text = "List"
        '
        'mnuListBlankCondCodes
        '
        Me.mnuListBlankCondCodes.Name = "mnuListBlankCondCodes"
        Me.mnuListBlankCondCodes.Size = New System.Drawing.Size(248, 22)
        Me.mnuListBlankCondCodes.Text = "Blank Cond Codes"
        '
        'mnuListDiskPosMeth
        '
        Me.mnuListDiskPosMeth.Name = "mnuListDiskPosMeth"
        Me.mnuListDiskPosMeth.Size = New System.Drawing.Size(248, 22)
        Me.mnuListDiskPosMeth.Text = "Disk Type and Pos Method"
        '
        'mnuListExistTxToFmt
        '
        Me.mnuListExistTxToFmt.Name = "mnuListExistTxToFmt"
        Me.mnuListExistTxToFmt.Size = New System.Drawing.Size(248, 22)
        Me.mnuListExistTxToFmt.Text = "Exist Text To Format"
        '
        'mnuListHHPosInHText
        '
        Me.mnuListHHPosInHText.Name = "mnuListHHPosInHText"
        Me.mnuListHHPosInHText.Size = New System.Drawing.Size(248, 22)
        Me.mnuListHHPosInHText.Text = "HH in Historical Text"
        '
        'mnuFindHzNoText
        '
        Me.mnuFindHzNoText.Name = "mnuFindHzNoText"
        Me.mnuFindHzNoText.Size = New System.Drawing.Size(248, 22)
        Me.mnuFindHzNoText.Text = "Horz Marks With No Text"
        '
        'mnuHzMksNoSetDate
        '
        Me.mnuHzMksNoSetDate.Name = "mnuHzMksNoSetDate"
        Me.mnuHzMksNoSetDate.Size = New System.Drawing.Size(248, 22)
        Me.mnuHzMksNoSetDate.Text = "Horz Marks With No Set Date"
        '
        'mnuListMkAttr
        '
        Me.mnuListMkAttr.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuListMkAttrFromFile, Me.mnuListMkAttrFromIDB})
        Me.mnuListMkAttr.Name = "mnuListMkAttr"
        Me.mnuListMkAttr.Size = New System.Drawing.Size(248, 22)
        Me.mnuListMkAttr.Text = "Mark Attributes From"
        '
        'mnuListMkAttrFromFile
        '
        Me.mnuListMkAttrFromFile.Name = "mnuListMkAttrFromFile"
        Me.mnuListMkAttrFromFile.Size = New System.Drawing.Size(118, 22)
        Me.mnuListMkAttrFromFile.Text = "File"
        '
        'mnuListMkAttrFromIDB
        '
        Me.mnuListMkAttrFromIDB.Name = "mnuListMkAttrFromIDB"
        Me.mnuListMkAttrFromIDB.Size = New System.Drawing.Size(118, 22)
        Me.mnuListMkAttrFromIDB.Text = "NGS IDB"
        '
        'mnuLIstNRLandmarks
        '
        Me.mnuLIstNRLandmarks.Name = "mnuLIstNRLandmarks"
        Me.mnuLIstNRLandmarks.Size = New System.Drawing.Size(248, 22)
        Me.mnuLIstNRLandmarks.Text = "N/R Landmarks"
        '
        'mnuListNRPids
        '
        Me.mnuListNRPids.Name = "mnuListNRPids"
        Me.mnuListNRPids.Size = New System.Drawing.Size(248, 22)
        Me.mnuListNRPids.Text = "N/R Pids"
        '
        'mnuListRecByAgcy
        '
        Me.mnuListRecByAgcy.Name = "mnuListRecByAgcy"
        Me.mnuListRecByAgcy.Size = New System.Drawing.Size(248, 22)
        Me.mnuListRecByAgcy.Text = "Recoveries by Agency"
        '
        'mnuNGSToolsListStatesAndCounties
        '
        Me.mnuNGSToolsListStatesAndCounties.Name = "mnuNGSToolsListStatesAndCounties"
        Me.mnuNGSToolsListStatesAndCounties.Size = New System.Drawing.Size(248, 22)
        Me.mnuNGSToolsListStatesAndCounties.Text = "States and Counties"
        '
        'mnuTimeInterval
        '
        Me.mnuTimeInterval.Name = "mnuTimeInterval"
        Me.mnuTimeInterval.Size = New System.Drawing.Size(248, 22)
        Me.mnuTimeInterval.Text = "Time Interval Since Last Recovery"
        '
        'mnuListUIDsAndPIDs
        '
        Me.mnuListUIDsAndPIDs.Name = "mnuListUIDsAndPIDs"
        Me.mnuListUIDsAndPIDs.Size = New System.Drawing.Size(248, 22)
        Me.mnuListUIDsAndPIDs.Text = "UIDs and PIDs"
        '
        'mnuFindWordHistText
        '
        Me.mnuFindWordHistText.Name = "mnuFindWordHistText"
        Me.mnuFindWordHistText.Size = New System.Drawing.Size(248, 22)
        Me.mnuFindWordHistText.Text = "Word in Historical Text"
        '
        'mnuRemove
        '
        Me.mnuRemove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemAgcyNYrSet, Me.mnuRemoveAlias, Me.mnuRemCoOutUS, Me.mnuDelNoLoad, Me.mnuRemDup27Recs, Me.mnuRemHistTextForAll, Me.mnuRemOrigSetData, Me.mnuRemSetClassForLandmks, Me.mnuRemStockPhrases, Me.mnuRemVMNum})
        Me.mnuRemove.Name = "mnuRemove"
        Me.mnuRemove.Size = New System.Drawing.Size(261, 22)
        Me.mnuRemove.Text = "Remove"
        '
        'mnuRemAgcyNYrSet
        '
        Me.mnuRemAgcyNYrSet.Name = "mnuRemAgcyNYrSet"
        Me.mnuRemAgcyNYrSet.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemAgcyNYrSet.Text = "Agency and Yr Set From Designation"
        '
        'mnuRemoveAlias
        '
        Me.mnuRemoveAlias.Name = "mnuRemoveAlias"
        Me.mnuRemoveAlias.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemoveAlias.Text = "Alias"
        '
        'mnuRemCoOutUS
        '
        Me.mnuRemCoOutUS.Name = "mnuRemCoOutUS"
        Me.mnuRemCoOutUS.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemCoOutUS.Text = "County Outside US"
        '
        'mnuDelNoLoad
        '
        Me.mnuDelNoLoad.Name = "mnuDelNoLoad"
        Me.mnuDelNoLoad.Size = New System.Drawing.Size(266, 22)
        Me.mnuDelNoLoad.Text = "Delete Desc Marked No Load"
        '
        'mnuRemDup27Recs
        '
        Me.mnuRemDup27Recs.Name = "mnuRemDup27Recs"
        Me.mnuRemDup27Recs.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemDup27Recs.Text = "Duplicate *27* Records in Bfile"
        '
        'mnuRemHistTextForAll
        '
        Me.mnuRemHistTextForAll.Name = "mnuRemHistTextForAll"
        Me.mnuRemHistTextForAll.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemHistTextForAll.Text = "Historical Text for All Pids"
        '
        'mnuRemOrigSetData
        '
        Me.mnuRemOrigSetData.Name = "mnuRemOrigSetData"
        Me.mnuRemOrigSetData.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemOrigSetData.Text = "Original Setting Data"
        '
        'mnuRemSetClassForLandmks
        '
        Me.mnuRemSetClassForLandmks.Name = "mnuRemSetClassForLandmks"
        Me.mnuRemSetClassForLandmks.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemSetClassForLandmks.Text = "Setting Class for Landmarks"
        '
        'mnuRemStockPhrases
        '
        Me.mnuRemStockPhrases.Name = "mnuRemStockPhrases"
        Me.mnuRemStockPhrases.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemStockPhrases.Text = "Stock Phrases in Recovery Text"
        '
        'mnuRemVMNum
        '
        Me.mnuRemVMNum.Name = "mnuRemVMNum"
        Me.mnuRemVMNum.Size = New System.Drawing.Size(266, 22)
        Me.mnuRemVMNum.Text = "VM Numbers in .des File"
        '
        'mnuRenByPid
        '
        Me.mnuRenByPid.Name = "mnuRenByPid"
        Me.mnuRenByPid.Size = New System.Drawing.Size(261, 22)
        Me.mnuRenByPid.Text = "RenumberByPid"
        '
        'mnuScanIDB
        '
        Me.mnuScanIDB.Name = "mnuScanIDB"
        Me.mnuScanIDB.Size = New System.Drawing.Size(261, 22)
        Me.mnuScanIDB.Text = "Scan IDB"
        '
        'mnuTestURLs
        '
        Me.mnuTestURLs.Name = "mnuTestURLs"
        Me.mnuTestURLs.Size = New System.Drawing.Size(261, 22)
        Me.mnuTestURLs.Text = "Test URLs"
        '
        'mnuWebTools
        '
        Me.mnuWebTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAV, Me.mnuWebBrowzer, Me.mnuConv27To83, Me.mnuCreateDesFromHgz, Me.mnuDelPhotos, Me.mnuDiscrepForAll, Me.mnuGet, Me.mnuWebToolsGNIS, Me.mnuListPhotosOnServer, Me.mnuListPhotoIDBHardDrive, Me.mnuNeighborForAll, Me.mnuProjProp, Me.mnuUpdt, Me.mnuSendTR})
        Me.mnuWebTools.Name = "mnuWebTools"
        Me.mnuWebTools.Size = New System.Drawing.Size(70, 20)
        Me.mnuWebTools.Text = "&WebTools"
        '
        'mnuAV
        '
        Me.mnuAV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewGE, Me.mnuViewSelMks, Me.mnuAVMksByCty, Me.mnuAVNoCo, Me.mnuAerialViewNeighbors, Me.mnuAVT})
        Me.mnuAV.Name = "mnuAV"
        Me.mnuAV.Size = New System.Drawing.Size(266, 22)
        Me.mnuAV.Text = "Aerial View"
        '
        'mnuViewGE
        '
        Me.mnuViewGE.Name = "mnuViewGE"
        Me.mnuViewGE.Size = New System.Drawing.Size(189, 22)
        Me.mnuViewGE.Text = "All Marks"
        '
        'mnuViewSelMks
        '
        Me.mnuViewSelMks.Name = "mnuViewSelMks"
        Me.mnuViewSelMks.Size = New System.Drawing.Size(189, 22)
        Me.mnuViewSelMks.Text = "Select Marks"
        '
        'mnuAVMksByCty
        '
        Me.mnuAVMksByCty.Name = "mnuAVMksByCty"
        Me.mnuAVMksByCty.Size = New System.Drawing.Size(189, 22)
        Me.mnuAVMksByCty.Text = "Marks by county"
        Me.mnuAVMksByCty.Visible = False
        '
        'mnuAVNoCo
        '
        Me.mnuAVNoCo.Name = "mnuAVNoCo"
        Me.mnuAVNoCo.Size = New System.Drawing.Size(189, 22)
        Me.mnuAVNoCo.Text = "Marks with no county"
        Me.mnuAVNoCo.Visible = False
        '
        'mnuAerialViewNeighbors
        '
        Me.mnuAerialViewNeighbors.Name = "mnuAerialViewNeighbors"
        Me.mnuAerialViewNeighbors.Size = New System.Drawing.Size(189, 22)
        Me.mnuAerialViewNeighbors.Text = "Neighbors"
        '
        'mnuAVT
        '
        Me.mnuAVT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAVTowns, Me.mnuAVFromFile})
        Me.mnuAVT.Name = "mnuAVT"
        Me.mnuAVT.Size = New System.Drawing.Size(189, 22)
        Me.mnuAVT.Text = "Towns"
        '
        'mnuAVTowns
        '
        Me.mnuAVTowns.Name = "mnuAVTowns"
        Me.mnuAVTowns.Size = New System.Drawing.Size(123, 22)
        Me.mnuAVTowns.Text = "By State"
        '
        'mnuAVFromFile
        '
        Me.mnuAVFromFile.Name = "mnuAVFromFile"
        Me.mnuAVFromFile.Size = New System.Drawing.Size(123, 22)
        Me.mnuAVFromFile.Text = "From File"
        '
        'mnuWebBrowzer
        '
        Me.mnuWebBrowzer.Name = "mnuWebBrowzer"
        Me.mnuWebBrowzer.Size = New System.Drawing.Size(266, 22)
        Me.mnuWebBrowzer.Text = "Browser"
        '
        'mnuConv27To83
        '
        Me.mnuConv27To83.Name = "mnuConv27To83"
        Me.mnuConv27To83.Size = New System.Drawing.Size(266, 22)
        Me.mnuConv27To83.Text = "Convert 27 to 83 (HPGN)"
        '
        'mnuCreateDesFromHgz
        '
        Me.mnuCreateDesFromHgz.Name = "mnuCreateDesFromHgz"
        Me.mnuCreateDesFromHgz.Size = New System.Drawing.Size(266, 22)
        Me.mnuCreateDesFromHgz.Text = "Create .des File from Hgz"
        '
        'mnuDelPhotos
        '
        Me.mnuDelPhotos.Name = "mnuDelPhotos"
        Me.mnuDelPhotos.Size = New System.Drawing.Size(266, 22)
        Me.mnuDelPhotos.Text = "Delete Photos Already Loaded"
        '
        'mnuDiscrepForAll
        '
        Me.mnuDiscrepForAll.Name = "mnuDiscrepForAll"
        Me.mnuDiscrepForAll.Size = New System.Drawing.Size(266, 22)
        Me.mnuDiscrepForAll.Text = "Discrep for all PIDs"
        '
        'mnuGet
        '
        Me.mnuGet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGetDataSheets, Me.mnuGetElevNGS, Me.mnuGetGeiodHts, Me.mnuWebToolsGrav, Me.mnuGetHistText, Me.mnuPosAcc, Me.mnuGetPos, Me.mnuGetCounties, Me.mnuGetTownNGS})
        Me.mnuGet.Name = "mnuGet"
        Me.mnuGet.Size = New System.Drawing.Size(266, 22)
        Me.mnuGet.Text = "Get"
        '
        'mnuGetDataSheets
        '
        Me.mnuGetDataSheets.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ForAllPidsToolStripMenuItem, Me.ForHorizPidsToolStripMenuItem})
        Me.mnuGetDataSheets.Name = "mnuGetDataSheets"
        Me.mnuGetDataSheets.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetDataSheets.Text = "Datasheets for all PIDs"
        '
        'ForAllPidsToolStripMenuItem
        '
        Me.ForAllPidsToolStripMenuItem.Name = "ForAllPidsToolStripMenuItem"
        Me.ForAllPidsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ForAllPidsToolStripMenuItem.Text = "For All Pids"
        '
        'ForHorizPidsToolStripMenuItem
        '
        Me.ForHorizPidsToolStripMenuItem.Name = "ForHorizPidsToolStripMenuItem"
        Me.ForHorizPidsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ForHorizPidsToolStripMenuItem.Text = "For Horiz Pids"
        '
        'mnuGetElevNGS
        '
        Me.mnuGetElevNGS.Name = "mnuGetElevNGS"
        Me.mnuGetElevNGS.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetElevNGS.Text = "Elevations for all PIDs"
        '
        'mnuGetGeiodHts
        '
        Me.mnuGetGeiodHts.Name = "mnuGetGeiodHts"
        Me.mnuGetGeiodHts.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetGeiodHts.Text = "Geoid Hts for all marks"
        '
        'mnuWebToolsGrav
        '
        Me.mnuWebToolsGrav.Name = "mnuWebToolsGrav"
        Me.mnuWebToolsGrav.Size = New System.Drawing.Size(207, 22)
        Me.mnuWebToolsGrav.Text = "Gravity for all marks"
        '
        'mnuGetHistText
        '
        Me.mnuGetHistText.Name = "mnuGetHistText"
        Me.mnuGetHistText.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetHistText.Text = "Historical Text for all PIDs"
        '
        'mnuPosAcc
        '
        Me.mnuPosAcc.Name = "mnuPosAcc"
        Me.mnuPosAcc.Size = New System.Drawing.Size(207, 22)
        Me.mnuPosAcc.Text = "Pos && Acc for GPS PIDs"
        '
        'mnuGetPos
        '
        Me.mnuGetPos.Name = "mnuGetPos"
        Me.mnuGetPos.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetPos.Text = "Positions for all PIDs"
        '
        'mnuGetCounties
        '
        Me.mnuGetCounties.Name = "mnuGetCounties"
        Me.mnuGetCounties.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetCounties.Text = "States and Counties"
        '
        'mnuGetTownNGS
        '
        Me.mnuGetTownNGS.Name = "mnuGetTownNGS"
        Me.mnuGetTownNGS.Size = New System.Drawing.Size(207, 22)
        Me.mnuGetTownNGS.Text = "Towns"
        '
        'mnuWebToolsGNIS
        '
        Me.mnuWebToolsGNIS.Name = "mnuWebToolsGNIS"
        Me.mnuWebToolsGNIS.Size = New System.Drawing.Size(266, 22)
        Me.mnuWebToolsGNIS.Text = "GNIS"
        '
        'mnuListPhotosOnServer
        '
        Me.mnuListPhotosOnServer.Name = "mnuListPhotosOnServer"
        Me.mnuListPhotosOnServer.Size = New System.Drawing.Size(266, 22)
        Me.mnuListPhotosOnServer.Text = "List Photos on Server"
        '
        'mnuListPhotoIDBHardDrive
        '
        Me.mnuListPhotoIDBHardDrive.Name = "mnuListPhotoIDBHardDrive"
        Me.mnuListPhotoIDBHardDrive.Size = New System.Drawing.Size(266, 22)
        Me.mnuListPhotoIDBHardDrive.Text = "List Photos on Server and Hard Drive"
        '
        'mnuNeighborForAll
        '
        Me.mnuNeighborForAll.Name = "mnuNeighborForAll"
        Me.mnuNeighborForAll.Size = New System.Drawing.Size(266, 22)
        Me.mnuNeighborForAll.Text = "Neighbor for all Marks"
        '
        'mnuProjProp
        '
        Me.mnuProjProp.Name = "mnuProjProp"
        Me.mnuProjProp.Size = New System.Drawing.Size(266, 22)
        Me.mnuProjProp.Text = "Project Proposal Form"
        '
        'mnuUpdt
        '
        Me.mnuUpdt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUpdtcdat, Me.mnuUpDtCountry, Me.mnuUpdtCors, Me.mnuUpdateProgram})
        Me.mnuUpdt.Name = "mnuUpdt"
        Me.mnuUpdt.Size = New System.Drawing.Size(266, 22)
        Me.mnuUpdt.Text = "Update"
        '
        'mnuUpdtcdat
        '
        Me.mnuUpdtcdat.Name = "mnuUpdtcdat"
        Me.mnuUpdtcdat.Size = New System.Drawing.Size(158, 22)
        Me.mnuUpdtcdat.Text = "&Contrib.dat File"
        '
        'mnuUpDtCountry
        '
        Me.mnuUpDtCountry.Name = "mnuUpDtCountry"
        Me.mnuUpDtCountry.Size = New System.Drawing.Size(158, 22)
        Me.mnuUpDtCountry.Text = "Country.dat File"
        '
        'mnuUpdtCors
        '
        Me.mnuUpdtCors.Name = "mnuUpdtCors"
        Me.mnuUpdtCors.Size = New System.Drawing.Size(158, 22)
        Me.mnuUpdtCors.Text = "Cors.dat File"
        '
        'mnuUpdateProgram
        '
        Me.mnuUpdateProgram.Name = "mnuUpdateProgram"
        Me.mnuUpdateProgram.Size = New System.Drawing.Size(158, 22)
        Me.mnuUpdateProgram.Text = "Program"
        '
        'mnuSendTR
        '
        Me.mnuSendTR.Name = "mnuSendTR"
        Me.mnuSendTR.Size = New System.Drawing.Size(266, 22)
        Me.mnuSendTR.Text = "Send Trouble Report"
        '
        'mnuDeveloperTools
        '
        Me.mnuDeveloperTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDevToolsAnalyze, Me.mnuChange, Me.mnuChkDestroyed, Me.mnuCompRMPos, Me.mnuConvGNISCsv, Me.mnuCreate, Me.mnuDelMksCorrStab, Me.mnuDevToolsExport, Me.mnuFind, Me.mnuDevToolsGet, Me.mnuImpAllMksStCo, Me.mnuInsertAproxLocRM, Me.mnuListNeighborsByPID, Me.mnuRenNR, Me.mnuResetSpellCheck, Me.mnuRestartNo, Me.mnuSplitDescText, Me.mnuStaStateName, Me.mnuUpdtBFileOrtho, Me.mnuChkForDupPids, Me.mnuCentroid, Me.mnuRepCharTxFile})
        Me.mnuDeveloperTools.Name = "mnuDeveloperTools"
        Me.mnuDeveloperTools.Size = New System.Drawing.Size(66, 20)
        Me.mnuDeveloperTools.Text = "&DevTools"
        '
        'mnuDevToolsAnalyze
        '
        Me.mnuDevToolsAnalyze.Name = "mnuDevToolsAnalyze"
        Me.mnuDevToolsAnalyze.Size = New System.Drawing.Size(245, 22)
        Me.mnuDevToolsAnalyze.Text = "Analyze File"
        '
        'mnuChange
        '
        Me.mnuChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChgCoByPoly, Me.mnuChgFiModDt, Me.mnuFixCounty})
        Me.mnuChange.Name = "mnuChange"
        Me.mnuChange.Size = New System.Drawing.Size(245, 22)
        Me.mnuChange.Text = "Change"
        '
        'mnuChgCoByPoly
        '
        Me.mnuChgCoByPoly.Name = "mnuChgCoByPoly"
        Me.mnuChgCoByPoly.Size = New System.Drawing.Size(176, 22)
        Me.mnuChgCoByPoly.Text = "County By Polygon"
        '
        'mnuChgFiModDt
        '
        Me.mnuChgFiModDt.Name = "mnuChgFiModDt"
        Me.mnuChgFiModDt.Size = New System.Drawing.Size(176, 22)
        Me.mnuChgFiModDt.Text = "File Mod Date"
        '
        'mnuFixCounty
        '
        Me.mnuFixCounty.Name = "mnuFixCounty"
        Me.mnuFixCounty.Size = New System.Drawing.Size(176, 22)
        Me.mnuFixCounty.Text = "Fix County"
        '
        'mnuChkDestroyed
        '
        Me.mnuChkDestroyed.Name = "mnuChkDestroyed"
        Me.mnuChkDestroyed.Size = New System.Drawing.Size(245, 22)
        Me.mnuChkDestroyed.Text = "Check Destroyed"
        '
        'mnuCompRMPos
        '
        Me.mnuCompRMPos.Name = "mnuCompRMPos"
        Me.mnuCompRMPos.Size = New System.Drawing.Size(245, 22)
        Me.mnuCompRMPos.Text = "Compute RM Positions"
        '
        'mnuConvGNISCsv
        '
        Me.mnuConvGNISCsv.Name = "mnuConvGNISCsv"
        Me.mnuConvGNISCsv.Size = New System.Drawing.Size(245, 22)
        Me.mnuConvGNISCsv.Text = "Conv GNIS to Towns.txt"
        '
        'mnuCreate
        '
        Me.mnuCreate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCreCSVRestart, Me.mnuMkDesFromRestart, Me.mnuCreateGPSProjRpt, Me.mnuCreateSerfilFromBFile})
        Me.mnuCreate.Name = "mnuCreate"
        Me.mnuCreate.Size = New System.Drawing.Size(245, 22)
        Me.mnuCreate.Text = "Create"
        '
        'mnuCreCSVRestart
        '
        Me.mnuCreCSVRestart.Name = "mnuCreCSVRestart"
        Me.mnuCreCSVRestart.Size = New System.Drawing.Size(216, 22)
        Me.mnuCreCSVRestart.Text = "CSV File From a Restart File"
        '
        'mnuMkDesFromRestart
        '
        Me.mnuMkDesFromRestart.Name = "mnuMkDesFromRestart"
        Me.mnuMkDesFromRestart.Size = New System.Drawing.Size(216, 22)
        Me.mnuMkDesFromRestart.Text = ".des File From Restart File"
        '
        'mnuCreateGPSProjRpt
        '
        Me.mnuCreateGPSProjRpt.Name = "mnuCreateGPSProjRpt"
        Me.mnuCreateGPSProjRpt.Size = New System.Drawing.Size(216, 22)
        Me.mnuCreateGPSProjRpt.Text = "GPS Project Report"
        '
        'mnuCreateSerfilFromBFile
        '
        Me.mnuCreateSerfilFromBFile.Name = "mnuCreateSerfilFromBFile"
        Me.mnuCreateSerfilFromBFile.Size = New System.Drawing.Size(216, 22)
        Me.mnuCreateSerfilFromBFile.Text = "Serfil From BFile"
        '
        'mnuDelMksCorrStab
        '
        Me.mnuDelMksCorrStab.Name = "mnuDelMksCorrStab"
        Me.mnuDelMksCorrStab.Size = New System.Drawing.Size(245, 22)
        Me.mnuDelMksCorrStab.Text = "Delete Mks with Correct Stability"
        '
        'mnuDevToolsExport
        '
        Me.mnuDevToolsExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportCounty, Me.mnuExpHistText, Me.mnuExpMksWDiscrep})
        Me.mnuDevToolsExport.Name = "mnuDevToolsExport"
        Me.mnuDevToolsExport.Size = New System.Drawing.Size(245, 22)
        Me.mnuDevToolsExport.Text = "Export"
        '
        'mnuExportCounty
        '
        Me.mnuExportCounty.Name = "mnuExportCounty"
        Me.mnuExportCounty.Size = New System.Drawing.Size(176, 22)
        Me.mnuExportCounty.Text = "County File"
        '
        'mnuExpHistText
        '
        Me.mnuExpHistText.Name = "mnuExpHistText"
        Me.mnuExpHistText.Size = New System.Drawing.Size(176, 22)
        Me.mnuExpHistText.Text = "Hist Text"
        '
        'mnuExpMksWDiscrep
        '
        Me.mnuExpMksWDiscrep.Name = "mnuExpMksWDiscrep"
        Me.mnuExpMksWDiscrep.Size = New System.Drawing.Size(176, 22)
        Me.mnuExpMksWDiscrep.Text = "Marks With Discrep"
        Me.mnuExpMksWDiscrep.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mnuFind
        '
        Me.mnuFind.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFindDesignationProblems, Me.mnuFindResetWOObs, Me.mnuFindRodMarkProblems})
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Size = New System.Drawing.Size(245, 22)
        Me.mnuFind.Text = "Find"
        '
        'mnuFindDesignationProblems
        '
        Me.mnuFindDesignationProblems.Name = "mnuFindDesignationProblems"
        Me.mnuFindDesignationProblems.Size = New System.Drawing.Size(190, 22)
        Me.mnuFindDesignationProblems.Text = "Designation Problems"
        '
        'mnuFindResetWOObs
        '
        Me.mnuFindResetWOObs.Name = "mnuFindResetWOObs"
        Me.mnuFindResetWOObs.Size = New System.Drawing.Size(190, 22)
        Me.mnuFindResetWOObs.Text = "Resets Without Obs"
        '
        'mnuFindRodMarkProblems
        '
        Me.mnuFindRodMarkProblems.Name = "mnuFindRodMarkProblems"
        Me.mnuFindRodMarkProblems.Size = New System.Drawing.Size(190, 22)
        Me.mnuFindRodMarkProblems.Text = "Rod Mark Problems"
        '
        'mnuDevToolsGet
        '
        Me.mnuDevToolsGet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGetDesignationsForAllPids, Me.mnuDevToolGetEmail, Me.mnuGetParent, Me.mnuGetPhotosFromIDB, Me.mnuPidsByNeighbor, Me.mnuStaByPolygon, Me.mnuGetSPCZones})
        Me.mnuDevToolsGet.Name = "mnuDevToolsGet"
        Me.mnuDevToolsGet.Size = New System.Drawing.Size(245, 22)
        Me.mnuDevToolsGet.Text = "Get"
        '
        'mnuGetDesignationsForAllPids
        '
        Me.mnuGetDesignationsForAllPids.Name = "mnuGetDesignationsForAllPids"
        Me.mnuGetDesignationsForAllPids.Size = New System.Drawing.Size(239, 22)
        Me.mnuGetDesignationsForAllPids.Text = "Designations for All PIDs"
        '
        'mnuDevToolGetEmail
        '
        Me.mnuDevToolGetEmail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGetEmailsDSWorldUsers, Me.mnuGetEmailsWebUsers, Me.mnuGetPBUsers})
        Me.mnuDevToolGetEmail.Name = "mnuDevToolGetEmail"
        Me.mnuDevToolGetEmail.Size = New System.Drawing.Size(239, 22)
        Me.mnuDevToolGetEmail.Text = "Emails"
        '
        'mnuGetEmailsDSWorldUsers
        '
        Me.mnuGetEmailsDSWorldUsers.Name = "mnuGetEmailsDSWorldUsers"
        Me.mnuGetEmailsDSWorldUsers.Size = New System.Drawing.Size(170, 22)
        Me.mnuGetEmailsDSWorldUsers.Text = "DSWorld Users"
        '
        'mnuGetEmailsWebUsers
        '
        Me.mnuGetEmailsWebUsers.Name = "mnuGetEmailsWebUsers"
        Me.mnuGetEmailsWebUsers.Size = New System.Drawing.Size(170, 22)
        Me.mnuGetEmailsWebUsers.Text = "Web Users"
        '
        'mnuGetPBUsers
        '
        Me.mnuGetPBUsers.Name = "mnuGetPBUsers"
        Me.mnuGetPBUsers.Size = New System.Drawing.Size(170, 22)
        Me.mnuGetPBUsers.Text = "Peak Bagger Users"
        '
        'mnuGetParent
        '
        Me.mnuGetParent.Name = "mnuGetParent"
        Me.mnuGetParent.Size = New System.Drawing.Size(239, 22)
        Me.mnuGetParent.Text = "Parent"
        '
        'mnuGetPhotosFromIDB
        '
        Me.mnuGetPhotosFromIDB.Name = "mnuGetPhotosFromIDB"
        Me.mnuGetPhotosFromIDB.Size = New System.Drawing.Size(239, 22)
        Me.mnuGetPhotosFromIDB.Text = "Photos From the IDB"
        '
        'mnuPidsByNeighbor
        '
        Me.mnuPidsByNeighbor.Name = "mnuPidsByNeighbor"
        Me.mnuPidsByNeighbor.Size = New System.Drawing.Size(239, 22)
        Me.mnuPidsByNeighbor.Text = "Pids by Neighbor"
        '
        'mnuStaByPolygon
        '
        Me.mnuStaByPolygon.Name = "mnuStaByPolygon"
        Me.mnuStaByPolygon.Size = New System.Drawing.Size(239, 22)
        Me.mnuStaByPolygon.Text = "Stations for Points in a Polygon"
        '
        'mnuGetSPCZones
        '
        Me.mnuGetSPCZones.Name = "mnuGetSPCZones"
        Me.mnuGetSPCZones.Size = New System.Drawing.Size(239, 22)
        Me.mnuGetSPCZones.Text = "SPC Zone for all Marks"
        '
        'mnuImpAllMksStCo
        '
        Me.mnuImpAllMksStCo.Name = "mnuImpAllMksStCo"
        Me.mnuImpAllMksStCo.Size = New System.Drawing.Size(245, 22)
        Me.mnuImpAllMksStCo.Text = "Import All Mks by St and Co"
        '
        'mnuInsertAproxLocRM
        '
        Me.mnuInsertAproxLocRM.Name = "mnuInsertAproxLocRM"
        Me.mnuInsertAproxLocRM.Size = New System.Drawing.Size(245, 22)
        Me.mnuInsertAproxLocRM.Text = "Insert Approx Loc for R-M Desc"
        '
        'mnuListNeighborsByPID
        '
        Me.mnuListNeighborsByPID.Name = "mnuListNeighborsByPID"
        Me.mnuListNeighborsByPID.Size = New System.Drawing.Size(245, 22)
        Me.mnuListNeighborsByPID.Text = "Neighbors by PID"
        '
        'mnuRenNR
        '
        Me.mnuRenNR.Name = "mnuRenNR"
        Me.mnuRenNR.Size = New System.Drawing.Size(245, 22)
        Me.mnuRenNR.Text = "Renumber NR to 9000 series"
        '
        'mnuResetSpellCheck
        '
        Me.mnuResetSpellCheck.Name = "mnuResetSpellCheck"
        Me.mnuResetSpellCheck.Size = New System.Drawing.Size(245, 22)
        Me.mnuResetSpellCheck.Text = "Reset Spell Check Flags"
        '
        'mnuRestartNo
        '
        Me.mnuRestartNo.Name = "mnuRestartNo"
        Me.mnuRestartNo.Size = New System.Drawing.Size(245, 22)
        Me.mnuRestartNo.Text = "Restart=N"
        '
        'mnuSplitDescText
        '
        Me.mnuSplitDescText.Name = "mnuSplitDescText"
        Me.mnuSplitDescText.Size = New System.Drawing.Size(245, 22)
        Me.mnuSplitDescText.Text = "Split Desc Text"
        '
        'mnuStaStateName
        '
        Me.mnuStaStateName.Name = "mnuStaStateName"
        Me.mnuStaStateName.Size = New System.Drawing.Size(245, 22)
        Me.mnuStaStateName.Text = "SearchStaName"
        '
        'mnuUpdtBFileOrtho
        '
        Me.mnuUpdtBFileOrtho.Name = "mnuUpdtBFileOrtho"
        Me.mnuUpdtBFileOrtho.Size = New System.Drawing.Size(245, 22)
        Me.mnuUpdtBFileOrtho.Text = "Update BFile with Pub Ortho Hts"
        '
        'mnuChkForDupPids
        '
        Me.mnuChkForDupPids.Name = "mnuChkForDupPids"
        Me.mnuChkForDupPids.Size = New System.Drawing.Size(245, 22)
        Me.mnuChkForDupPids.Text = "Check .dsc for Dup Pids"
        '
        'mnuCentroid
        '
        Me.mnuCentroid.Name = "mnuCentroid"
        Me.mnuCentroid.Size = New System.Drawing.Size(245, 22)
        Me.mnuCentroid.Text = "Centroid"
        '
        'mnuRepCharTxFile
        '
        Me.mnuRepCharTxFile.Name = "mnuRepCharTxFile"
        Me.mnuRepCharTxFile.Size = New System.Drawing.Size(245, 22)
        Me.mnuRepCharTxFile.Text = "Replace Characters in Text File"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWinDescHelp, Me.mnusep19, Me.mnuHelpAbout, Me.mnuHelpRegister})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuWinDescHelp
        '
        Me.mnuWinDescHelp.Name = "mnuWinDescHelp"
        Me.mnuWinDescHelp.Size = New System.Drawing.Size(148, 22)
        Me.mnuWinDescHelp.Text = "WinDesc Help"
        '
        'mnusep19
        '
        Me.mnusep19.Name = "mnusep19"
        Me.mnusep19.Size = New System.Drawing.Size(145, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(148, 22)
        Me.mnuHelpAbout.Text = "&About"
        '
        'mnuHelpRegister
        '
        Me.mnuHelpRegister.Name = "mnuHelpRegister"
        Me.mnuHelpRegister.Size = New System.Drawing.Size(148, 22)
        Me.mnuHelpRegister.Text = "Register"
        '
        'PD1
        '
        Me.PD1.UseEXDialog = True
        '
        'ClrD1
        '
        Me.ClrD1.Color = System.Drawing.Color.White
        '
        'PB
        '
        Me.PB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB.Location = New System.Drawing.Point(0, 27)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(496, 23)
        Me.PB.TabIndex = 6
        Me.PB.Visible = False
        '
        'sbStatusBar
        '
        Me.sbStatusBar.AutoSize = False
        Me.sbStatusBar.BackColor = System.Drawing.SystemColors.Control
        Me.sbStatusBar.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4})
        Me.sbStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 301)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.Padding = New System.Windows.Forms.Padding(1, 0, 13, 0)
        Me.sbStatusBar.Size = New System.Drawing.Size(496, 20)
        Me.sbStatusBar.SizingGrip = False
        Me.sbStatusBar.TabIndex = 7
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(330, 15)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(50, 15)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(100, 15)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(80, 15)
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(496, 321)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "WinDesc"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.sbStatusBar.ResumeLayout(False)
        Me.sbStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
