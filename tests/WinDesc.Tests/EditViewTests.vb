Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>The jobs of the Edit and View menus and the text viewer, run through the program's own code.</summary>
Public Class EditViewTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so each test gets its own folder
    ''' from NewDir and the .des files, reports and viewer outputs it writes never meet those of
    ''' another test.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    ''' <summary>
    ''' The program keeps its settings in shared globals, so each test resets them here before it
    ''' runs: the support files, the web base address from the shared server fixture, a timeout of
    ''' 30 and the application data folder.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        UseProgramSupportFiles()
        BaseUrl = srv.Url
        gblTimeOut = 30
        ' Ends with a backslash so that a file name appended to it by plain concatenation lands
        ' inside Dir.
        gblAppDataFolder = Dir & "\"
    End Sub

    ''' <summary>Three marks 0003, 0005 (not recovered) and 0007 along a meridian, with a setting code.</summary>
    Private Function Site() As String
        ' Each spec is "SSN|PID|designation". The file made here is the one the Designation helper
        ' later reads as DesFile. It holds a header record plus one record per mark, four in all.
        Dim f As String = MakeDes(Path.Combine(Dir, "site.des"), "3|AA0003|THREE", "5|AA0005|FIVE", "7|AA0007|SEVEN")
        ' st takes the read status and err any write error; neither is checked while the site is
        ' built.
        Dim st As Short, err As String = ""
        For Each s As Short In {3S, 5S, 7S}
            ' ReadRecord loads the mark into the shared Desc and WriteRecord stores Desc back, so
            ' the fields must be set between the two calls for the same SSN.
            ReadRecord(f, st, s)
            ' Latitude steps by 100 per SSN in ddmmss form: 3 gives 380300.00000, 5 gives
            ' 380500.00000 and 7 gives 380700.00000, two minutes apart on one meridian.
            Desc.Latitude = (380000 + s * 100).ToString & ".00000"
            Desc.Longitude = "0760000.00000"
            ' Only 0005 gets condition N, which makes it the not-recovered mark that RenumTo9000
            ' and the non-recovered listings pick.
            Desc.Condition = If(s = 5, "N", "G")
            ' Only 0007 gets setting code 99; the mark attribute check expects it alone to be
            ' named for a bad setting.
            Desc.SurfSet = If(s = 7, "99", "30")
            WriteRecord(f, s, False, err)
        Next
        Return f
    End Function

    ''' <summary>The site with accuracies, heights, e-mails and texts for the listings and quality checks:
    ''' 0003 has an e-mail off its agency's domain; 0005 repeats its history, which has a blank condition
    ''' code, "MARK IS " alone on a line and a handheld position; 0007 is adjusted with no text.</summary>
    Private Function CheckedSite() As String
        ' Starts from Site, so all three marks already have positions, conditions and setting
        ' codes before these fields are added.
        Dim f As String = Site()
        Dim st As Short, err As String = ""
        For Each s As Short In {3S, 5S, 7S}
            ReadRecord(f, st, s)
            ' Only 0005 gets surface marker code 3, which the disk type and position method
            ' listing shows after FIVE.
            Desc.SurfMkr = If(s = 5, "3", "")
            ' OHt is 10 plus the SSN, so 0007 gets 17.123, the value the height listing row looks
            ' for.
            Desc.NRANorth = "1.2" : Desc.NRAEast = "1.4" : Desc.OHt = CStr(10 + s) & ".123"
            ' 0003 alone gets an e-mail whose domain differs from the others', which the mismatch
            ' check is expected to catch.
            Desc.SubmitEmail = If(s = 3, "someone@gmail.com", "a@noaa.gov") : Desc.RcvrAgcySymbol = "NGS"
            ' Only 0007 has a horizontal source. With its short text, that makes it the one mark
            ' the adjusted-with-no-text listing expects.
            Desc.HSource = If(s = 7, "A", "")
            Desc.DescriptiveText = If(s = 5, "THE MARK IS 3 M NORTH OF THE ROAD AND 2 M EAST.", "SHORT")
            ' Choose picks by s \ 2 with integer division. 3 gives 1 ("X"); 5 gives 2, the history
            ' that repeats 0005's descriptive text; 7 gives 3, a dash and blank lines. ToString
            ' turns Choose's Object result into the String field.
            Desc.HistoricalText = Choose(s \ 2, "X", "THE MARK IS 3 M NORTH OF THE ROAD AND 2 M EAST." & vbCrLf & "-----" & vbCrLf & "Cond: * RECOVERED 1990" & vbCrLf & "MARK IS " & vbCrLf & "HH POS N38 05 12.3 W076 00 01.2", "-" & vbCrLf & vbCrLf).ToString
            WriteRecord(f, s, False, err)
        Next
        Return f
    End Function

    ''' <summary>
    ''' Application.OpenForms spans every test in the process, so Last takes the newest viewer with
    ''' the caption when earlier tests left one open; it throws when none matches.
    ''' </summary>
    Private Function Viewer(ByVal caption As String) As frmEdit
        Return Application.OpenForms.OfType(Of frmEdit).Last(Function(v) v.Text = caption)
    End Function

    ''' <summary>
    ''' A status of 0 means the record was read, and any other status gives "". So "" stands both
    ''' for an absent SSN and for a blank designation. The call also leaves that record in Desc,
    ''' which later asserts read directly.
    ''' </summary>
    Private Function Designation(ByVal ssn As Short) As String
        Dim st As Short
        ReadRecord(DesFile, st, ssn)
        Return If(st = 0, Trim(RemNull(Desc.Designation)), "")
    End Function

    ''' <summary>
    ''' LoadSSNBox fills the listings form's list, and each line must begin with the four-digit SSN,
    ''' in the order 0003, 0005, 0007.
    ''' </summary>
    <Fact>
    Public Sub LoadStatusListStartsWithEachSSN()
        Site()
        WinDesc.My.MyProject.Forms.frmDescription.LoadSSNBox()
        Assert.Equal({"0003", "0005", "0007"}, WinDesc.My.MyProject.Forms.frmListings.lstChoices.Items.Cast(Of Object).Select(Function(i) Strings.Left(i.ToString, 4)).ToArray)
    End Sub

    <Fact>
    Public Sub DeletedMarkIsCompressedAway()
        Site()
        WinDesc.My.MyProject.Forms.frmDescription.LoadSSNBox()
        Dim err As String = ""
        ' Deleting 0005 and then compressing drops its record, so the four records (header and
        ' three marks) become three. The length check counts them in units of Len(Desc), the fixed
        ' record size.
        DeleteRecord(DesFile, 5, err)
        Compress(DesFile, err)
        Assert.Equal("", err)
        Assert.Equal(3L * Len(Desc), FileLen(DesFile))
        ' 0007 must still read back after the records before it have moved.
        Assert.Equal("SEVEN", Designation(7))
        Assert.Equal("", Designation(5))
    End Sub

    <Fact>
    Public Sub QuadNumberFromRadians()
        ' 38°00'N 076°00'W is expected in quad 380762; moving to 38°45' and 076°10' must give
        ' 380761.
        Assert.Equal("380762", GetQuad(DMSToRad("380000.00000"), DMSToRad("0760000.00000")))
        Assert.Equal("380761", GetQuad(DMSToRad("384500.00000"), DMSToRad("0761000.00000")))
    End Sub

    <Fact>
    Public Sub RenumberByOffsetMovesEveryMark()
        Site()
        Dim err As String = "", rpt As String = Path.Combine(Dir, "site_Renum.txt")
        ' Adds 100 to every SSN, so 0003 becomes 0103 and 0007 becomes 0107. The file stays at
        ' four records, so the marks are renumbered in place rather than appended, and the old
        ' number 3 reads back as "".
        RenumberSSNByOffset(100, err, rpt)
        Assert.Equal("", err)
        Assert.Equal(4L * Len(Desc), FileLen(DesFile))
        Assert.Equal("THREE", Designation(103))
        Assert.Equal("SEVEN", Designation(107))
        Assert.Equal("", Designation(3))
        ' The report written beside the site counts the renumbered marks against all marks.
        Assert.Contains("3 of 3 marks renumbered.", File.ReadAllText(rpt))
    End Sub

    <Fact>
    Public Sub GeographicRenumberReportNamesTheRecord()
        ' Four marks whose latitudes are set out of SSN order, so the geographic order differs
        ' from the numeric one.
        Dim f As String = MakeDes(Path.Combine(Dir, "geo.des"), "1|AA0001|ONE", "2|AA0002|TWO", "3|AA0003|THREE", "4|AA0004|FOUR")
        Dim st As Short, err As String = ""
        For Each s As Short In {1S, 2S, 3S, 4S}
            ReadRecord(f, st, s)
            ' The offset array places 0001 at 38°00', 0002 at 38°04', 0003 at 38°01' and 0004 at
            ' 38°03' on one meridian. Along the line from 0001 to 0002, the order is therefore
            ' 0001, 0003, 0004, 0002.
            Desc.Latitude = (380000 + {0, 400, 100, 300}(s - 1)).ToString & ".00000"
            Desc.Longitude = "0760000.00000"
            WriteRecord(f, s, False, err)
        Next
        ' Along the line from 0001 to 0002 the marks lie in records 2, 4 (THREE), 5 and 3.
        Dim ln As Long = Len(Desc), tot As Integer = CInt(FileLen(f) / ln), rpt As String = Path.Combine(Dir, "geo_Renum.txt")
        ' Work arrays for values and keys, sized from the record count and handed to
        ' RenumberGeographically to fill.
        Dim v(tot) As Double, k(tot) As Short
        Assert.True(New frmMain().RenumberGeographically(1, 2, 0, ln, tot, v, k, rpt, err))
        ' The first space-separated field of THREE's report line must be its record number 4, not
        ' its SSN 3.
        Assert.Equal("4", File.ReadAllLines(rpt).First(Function(l) l.Contains("THREE")).Split(" "c)(0))
    End Sub

    <Fact>
    Public Sub GeographicRenumberStopsWhenEndsShareAPosition()
        ' Both marks get the same position, which leaves no direction for a line from start to
        ' end.
        Dim f As String = MakeDes(Path.Combine(Dir, "same.des"), "1|AA0001|ONE", "2|AA0002|TWO")
        Dim st As Short, err As String = ""
        For Each s As Short In {1S, 2S}
            ReadRecord(f, st, s)
            Desc.Latitude = "380000.00000"
            Desc.Longitude = "0760000.00000"
            WriteRecord(f, s, False, err)
        Next
        Dim ln As Long = Len(Desc), tot As Integer = CInt(FileLen(f) / ln)
        Dim v(tot) As Double, k(tot) As Short
        ' The routine must refuse with False and this message, and 0001 must keep its designation,
        ' so nothing is renumbered.
        Assert.False(New frmMain().RenumberGeographically(1, 2, 10, ln, tot, v, k, Path.Combine(Dir, "same_Renum.txt"), err))
        Assert.Equal("Problem found with starting and ending point positions!", err)
        Assert.Equal("ONE", Designation(1))
    End Sub

    <Fact>
    Public Sub NotRecoveredMarksGoTo9000()
        Site()
        Dim err As String = ""
        ' The not-recovered 0005 is expected at 9001, the first number of the 9000 block, while
        ' the recovered 0003 keeps its SSN.
        RenumTo9000(err, Path.Combine(Dir, "r.txt"))
        Assert.Equal("FIVE", Designation(9001))
        Assert.Equal("THREE", Designation(3))
    End Sub

    <Fact>
    Public Sub SerfilAndBFileGiveTheirNumbers()
        Site()
        Dim err As String = ""
        ' Each serfil line holds a leading field, the new number and the designation. THREE is SSN
        ' 3 although its line starts 0001, yet it is expected at 20 and SEVEN at 30. FIVE is not
        ' listed and stays at 5.
        RenumberSSNbySerfil({"0001   0020 THREE", "0002   0030 SEVEN"}, Path.Combine(Dir, "r.txt"), err)
        Assert.Equal("", err)
        Assert.Equal("THREE", Designation(20))
        Assert.Equal("SEVEN", Designation(30))
        Assert.Equal("FIVE", Designation(5))
        ' A single B-file *80* line carrying 0040 and FIVE must then move FIVE to 40.
        RenumberSSNbyBFile({"000010*80*0040FIVE"}, Path.Combine(Dir, "r.txt"), err)
        Assert.Equal("FIVE", Designation(40))
    End Sub

    <Fact>
    Public Sub GeographicOrderSortsWithKeys()
        ' Sorted ascending, the order is -2 (index 3), 0 (index 0), 0 (index 1), 3 (index 4) and
        ' 5.5 (index 2).
        Dim v() As Double = {0, 0, 5.5, -2, 3}
        Dim k() As Short = Nothing
        ' k comes in as Nothing, so SortNumbers must allocate it, with exactly one key per value
        ' for the sequence comparison to pass.
        SortNumbers(v, k)
        ' Only the first key and the last two are checked, so the order of the two equal zeros at
        ' places 1 and 2 is left open.
        Assert.Equal({3S, 0S, 1S, 4S, 2S}.Skip(3), k.Skip(3))
        Assert.Equal(3S, k(0))
    End Sub

    <Fact>
    Public Sub IndividualRenumberListAndCsv()
        Site()
        Dim lv As New frmListView
        lv.strFunction = "RenumberSSN"
        ' With strFunction RenumberSSN, the list view must show one row per mark, three for the
        ' site.
        lv.SetUpForm()
        Assert.Equal(3, lv.ListView1.Items.Count)
        ' The CSV export writes Data.csv to the current directory, so that directory is set to Dir
        ' first. The file must have four lines with SEVEN's row last, and the same text appears in
        ' a viewer.
        ChDir(Dir)
        Run(lv, "cmdCSVFile_Click", Nothing, EventArgs.Empty)
        Dim csv() As String = File.ReadAllLines(Path.Combine(Dir, "Data.csv"))
        Assert.Equal(4, csv.Length)
        Assert.Contains("SEVEN", csv(3))
        Assert.Contains("SEVEN", Viewer("Comma Separated Values").txtEdit.Text)
    End Sub

    <Fact>
    Public Sub CompareElevationsHoldsOnlyAMarkWithADesElevation()
        ' ALPHA's DES elevation is 0.02 below its HGZ one; BRAVO has none.
        Dim f As String = MakeDes(Path.Combine(Dir, "elev.des"), "1|AB1234|ALPHA", "2|AB1235|BRAVO")
        Dim st As Short, isNew As Boolean, err As String = ""
        ReadRecord(f, st, 1)
        Desc.VSource = "A" : Desc.OHt = "100.10000"
        WriteRecord(f, 1, isNew, err)
        ' BbkObsFile names the observation file the ChgElev list reads its heights from.
        BbkObsFile = Path.Combine(Dir, "elev.hgz")
        ' Each HGZ line holds the SSN, the designation padded to 37, the height right-aligned in
        ' 10 and the PID. ALPHA's 100.12000 here against its DES 100.10000 gives the 0.02 gap.
        File.WriteAllLines(BbkObsFile, {"000010*30*0001" & "ALPHA".PadRight(37) & "100.12000".PadLeft(10) & "AB1234", "000020*30*0002" & "BRAVO".PadRight(37) & "50.00000".PadLeft(10) & "AB1235"})
        Dim lv As New frmListView
        lv.strFunction = "ChgElev"
        lv.SetUpForm()
        lv.Show()
        ' Selecting BRAVO shifts nothing.
        lv.ListView1.Items(1).Selected = True
        ' BRAVO has no DES elevation, so selecting it must leave its HGZ height of 50.00000 in
        ' column 5.
        Assert.Equal("50.00000", Trim(lv.ListView1.Items(1).SubItems(5).Text))
        lv.ListView1.Items(1).Selected = False
        ' The CSV has every row; holding ALPHA afterwards still writes the new mean.
        ChDir(Dir)
        Run(lv, "cmdCSVFile_Click", Nothing, EventArgs.Empty)
        Assert.Equal(4, File.ReadAllLines(Path.Combine(Dir, "Data.csv")).Length)
        lv.ListView1.Items(0).Selected = True
        ' With ALPHA held, its DES value 100.10000 shows. BRAVO's column 5 becomes 50.00000 - 0.02
        ' = 49.98000, and the third row's column 7 reads 0.00000.
        Assert.Equal({"100.10000", "49.98000", "0.00000"}, {0, 1, 2}.Select(Function(i) Trim(lv.ListView1.Items(i).SubItems(If(i = 2, 7, 5)).Text)))
        lv.Hide()
    End Sub

    <Fact>
    Public Sub ReplaceDataListsCodesOfTheChosenType()
        Dim d As New dlgRepData
        d.cboDataTypes.Text = "Surf mkr mag code"
        ' Run calls the private Leave handler by name, as leaving the box would, and it must
        ' refill the change-to list with codes of the chosen type.
        Run(d, "cboDataTypes_Leave", Nothing, EventArgs.Empty)
        Assert.NotEmpty(d.cboChangeTo.Items)
        d.cboDataTypes.Text = "Recovering Agency"
        Run(d, "cboDataTypes_Leave", Nothing, EventArgs.Empty)
        Assert.Contains("NGS", d.cboChangeTo.Items.Cast(Of Object).Select(Function(i) Trim(i.ToString)))
    End Sub

    <Fact>
    Public Sub TownLineIsReadByApproximateLocation()
        Dim towns As String = "TestTowns.txt"
        Dim fn As Integer = FreeFile()
        ' A temporary town list is written into the support folder in fixed columns through Fmt3:
        ' name in 58, latitude in 6, longitude in 7, then flags, state and county.
        FileOpen(fn, SupportFilePath & towns, OpenMode.Output)
        ' FARAWAY lies at 45°N 090°W, far from the point and in another county.
        PrintLine(fn, Fmt3("FARAWAY", 58) & " " & Fmt3("450000", 6) & Fmt3("0900000", 7) & " " & " " & " " & "MD" & " " & "ALLEGANY")
        ' BAYTOWN lies ten minutes north of the point, in the county passed to ApproxLocation.
        PrintLine(fn, Fmt3("BAYTOWN", 58) & " " & Fmt3("381000", 6) & Fmt3("0760000", 7) & " " & "S" & " " & "MD" & " " & "TALBOT")
        FileClose(fn)
        Dim phrase As String = ""
        Dim t As New frmDescText
        t.ApproxLocation(DMSToRad("380000"), DMSToRad("0760000"), phrase, 3S, "TALBOT", "MD", towns)
        ' The list is deleted before the asserts, so a failing assert leaves no town list behind;
        ' an exception inside ApproxLocation would still leave it.
        File.Delete(SupportFilePath & towns)
        Assert.Contains("BAYTOWN", UCase(phrase))
        Assert.DoesNotContain("FARAWAY", UCase(phrase))
    End Sub

    <Fact>
    Public Sub TownNameTakesABlankAndUpperCase()
        Dim e As New KeyPressEventArgs(" "c)
        ' A blank must pass through unhandled, and a lower-case letter must come back upper-case
        ' in KeyChar.
        Run(New frmTwnsEdit, "frmTwnsEdit_KeyPress", Nothing, e)
        Assert.False(e.Handled)
        e = New KeyPressEventArgs("p"c)
        Run(New frmTwnsEdit, "frmTwnsEdit_KeyPress", Nothing, e)
        Assert.Equal("P"c, e.KeyChar)
    End Sub

    <Fact>
    Public Sub RecordIndexListsEveryMark()
        Site()
        Dim m As New frmMain
        ' The handler must open a viewer captioned Record Index, with the SSN, PID and designation
        ' on each line.
        m.mnuViewRecIncx_Click(m.mnuViewRecIncx, EventArgs.Empty)
        Dim v As frmEdit = Viewer("Record Index")
        Assert.Contains("0007  AA0007  SEVEN", v.txtEdit.Text)
        Assert.Equal(6, v.intRows)
    End Sub

    <Fact>
    Public Sub MarkAttributeCheckNamesABadSetting()
        Site()
        Dim m As New frmMain
        Run(m, "mnuChkMkAttrib_Click", m.mnuChkMkAttrib, EventArgs.Empty)
        ' Only lines naming a setting are kept. Exactly one must remain, and it must belong to
        ' 0007, the only mark given code 99.
        Dim bad() As String = Viewer("Error Report").txtEdit.Lines.Where(Function(l) l.Contains("setting")).ToArray
        Assert.Single(bad)
        Assert.StartsWith("0007", bad(0))
    End Sub

    <Fact>
    Public Sub TextFileViewerFindReplaceSave()
        Dim f As String = Path.Combine(Dir, "notes.txt")
        File.WriteAllText(f, "ALPHA" & vbCrLf & "BETA" & vbCrLf & "ALPHA" & vbCrLf)
        ' The True argument goes with a file path here; the viewer loads that file and later saves
        ' back to it.
        ViewFile(f, True, 2, "Text File", "N", False, False, False, "txt")
        Dim v As frmEdit = Viewer("Text File")
        v.txtFind.Text = "alpha"
        v.txtReplace.Text = "GAMMA"
        ' Searching for lower-case "alpha" must select the upper-case ALPHA at 0, so matching
        ' ignores case.
        v.cmdFindNext_Click(Nothing, EventArgs.Empty)
        Assert.Equal(0, v.txtEdit.SelectionStart)
        Run(v, "cmdReplace_Click", Nothing, EventArgs.Empty)
        ' After the replace, the next match is selected. 11 is 5 for GAMMA plus 1 plus 4 for BETA
        ' plus 1, with each line break counted as one character.
        Assert.Equal(11, v.txtEdit.SelectionStart)
        v.mnuSaveFile_Click(Nothing, EventArgs.Empty)
        ' Only the first ALPHA changes, and the CR LF breaks survive the save.
        Assert.Equal("GAMMA" & vbCrLf & "BETA" & vbCrLf & "ALPHA" & vbCrLf, File.ReadAllText(f))
        v.Close()
    End Sub

    <Fact>
    Public Sub ReplaceByALongerWordGoesOnToTheNextMatch()
        Dim f As String = Path.Combine(Dir, "longer.txt")
        File.WriteAllText(f, "A B A")
        ViewFile(f, True, 2, "Longer", "N", False, False, False, "txt")
        Dim v As frmEdit = Viewer("Longer")
        v.txtFind.Text = "a"
        v.txtReplace.Text = "AA"
        v.cmdFindNext_Click(Nothing, EventArgs.Empty)
        Run(v, "cmdReplace_Click", Nothing, EventArgs.Empty)
        ' The second replace must go past the inserted AA to the next original A; a match inside
        ' AA would not give "AA B AA".
        Run(v, "cmdReplace_Click", Nothing, EventArgs.Empty)
        v.mnuSaveFile_Click(Nothing, EventArgs.Empty)
        Assert.Equal("AA B AA", File.ReadAllText(f))
        v.Close()
    End Sub

    <Fact>
    Public Sub RecomputeAddsAX1AndBX1OnlyForTheLinesThatHaveThem()
        ' Mid assignment overwrites characters in place, so the line keeps its 104 columns, with
        ' fields at columns 1, 5, 27, 78 and 86.
        Dim s1 As String = Space(104)
        Mid(s1, 1, 1) = "S" : Mid(s1, 5, 8) = "10.00000" : Mid(s1, 27, 8) = "2.000000"
        Mid(s1, 78, 7) = "5.00000" : Mid(s1, 86, 7) = "1.00000"
        ' The third line is the same record cut at column 77, so it lacks the two fields that
        ' start at column 78 and later. Recompute rewrites the array in place, and the totals must
        ' land on the closing line.
        Dim lines() As String = {"B", s1, Strings.Left(s1, 77), "E"}
        Dim v As New frmEdit
        v.Recompute("levels.bok", lines)
        Assert.Contains("N BF = 8.00000  FB = 12.00000", lines(3))
    End Sub

    <Theory>
    <InlineData("mnuViewAccuracies_Click", "Accuracies", "357", "0003  AA0003  1.2     1.4")>
    <InlineData("mnuOrthoDynGrav_Click", "Orthometric, Dynamic, Geoid Heights and Gravity", "357", "17.123")>
    <InlineData("mnulistNAD27Positions_Click", "NAD 27/83 Positions", "357", "380700.00000  0760000.00000")>
    <InlineData("mnuNGSToolsListStatesAndCounties_Click", "States and Counties", "357", "0005 AA0005 FIVE")>
    <InlineData("mnuListUIDsAndPIDs_Click", "PIDs and UIDs", "357", "0007 AA0007 00000000 SEVEN")>
    <InlineData("mnuListMkAttrFromFile_Click", "Mark Attributes From File", "357", "99")>
    <InlineData("mnuListDiskPosMeth_Click", "Disk type and pos method", "357", "FIVE                            3")>
    <InlineData("mnuChkEmailRec_Click", "Recovering Agency / Email Mismatch", "3", "someone@gmail.com")>
    <InlineData("mnuListBlankCondCodes_Click", "Blank Condition Codes", "5", "0005 AA0005 FIVE")>
    <InlineData("mnuListExistTxToFmt_Click", "Pids Needing Formatting", "5", "AA0005")>
    <InlineData("mnuListHHPosInHText_Click", "HH Positions In Historical Text", "5", "AA0005|FIVE|N380512.3|W0760001.2|HH2")>
    <InlineData("mnuFindHzNoText_Click", "Adjusted Horizontal Stations With No Text", "7", "0007  AA0007")>
    <InlineData("mnuHzMksNoSetDate_Click", "Stations with no setting date", "7", "0007  SEVEN")>
    <InlineData("mnuLIstNRLandmarks_Click", "Non-recovered Landmark Stations", "5", "0005  FIVE")>
    <InlineData("NRPidsToolStripMenuItem_Click", "Non-recovered PIDs", "5", "AA0005")>
    Public Sub ListingNamesItsMarks(ByVal handler As String, ByVal caption As String, ByVal marks As String, ByVal line As String)
        ' Each row builds the checked site, runs one menu handler with a fresh menu item as
        ' sender, and reads the viewer by its caption.
        CheckedSite()
        Run(New frmMain, handler, New ToolStripMenuItem, EventArgs.Empty)
        Dim report As String = Viewer(caption).txtEdit.Text
        ' Joins the digits of the marks whose four-digit SSN appears in the report, so "357" means
        ' all three marks and "5" means 0005 alone.
        Assert.Equal(marks, String.Concat("357".Where(Function(c) report.Contains("000" & c))))
        Assert.Contains(line, report)
    End Sub

    <Fact>
    Public Sub IdbListingsReadTheServersMarks()
        Dim f As String = MakeDes(Path.Combine(Dir, "net.des"), "3|HV0047|ONE", "5|HV0048|TWO")
        Dim st As Short, err As String = ""
        ' Only 0003 gets a recovery date; the interval listing must show 10.00 between the date
        ' the server gives and this one.
        ReadRecord(f, st, 3)
        Desc.RcvrDate = "20200612"
        WriteRecord(f, 3, False, err)
        Dim m As New frmMain
        ' Both handlers ask the server at BaseUrl about the file's PIDs.
        Run(m, "mnuListMkAttrFromIDB_Click", m.mnuListMkAttrFromIDB, EventArgs.Empty)
        Run(m, "mnuTimeInterval_Click", m.mnuTimeInterval, EventArgs.Empty)
        ' HV0048 must show a state and county taken from the server, although its local record has
        ' neither.
        Assert.Contains("0005  HV0048  MD  WICOMICO", Viewer("Mark Attributes From NGS IDB").txtEdit.Text)
        Assert.Contains("0003  HV0047  ONE                             20100612       20200612 10.00", Viewer("Recovery Time Intervals").txtEdit.Text)
    End Sub

    <Fact>
    Public Sub ReportAfterADestroyedOneIsNamed()
        Dim rpt As String = ""
        ' Each line is PID|date|condition. Only AA0005 has an X report followed by a later report,
        ' and only it may be named; AA0007's only report is X.
        CheckIfAlreadyDestroyed({"AA0003|19900101|G", "AA0005|19900101|X", "AA0005|20010101|G", "AA0007|19900101|X"}, rpt)
        Assert.Equal("AA0005 Previous destroyed report" & vbNewLine, rpt)
    End Sub

    <Fact>
    Public Sub PlaceNameRowTakesProvinceAndPosition()
        Dim st As String = "", err As String = "", lat As String = "", lon As String = ""
        ' GetState takes the upper-cased province name and gives back its two-letter code.
        GetState(UCase("québec"), st, err)
        ' 45.7804° is 45°46.824', that is 45°46'49.44", shown as 454649. 74.0036° is 74°00'12.96",
        ' shown as 0740013. So seconds are rounded to whole numbers and longitude gets three
        ' degree digits.
        RadToDMS(DegToRad(45.7804), lat, 4, 0, False, False)
        RadToDMS(DegToRad(74.0036), lon, 4, 0, False, True)
        Assert.Equal("PQ", st)
        Assert.Equal("4546490740013", lat & lon)
    End Sub

    <Fact>
    Public Sub ViewerSortsOnTheChosenColumn()
        ' Here the first argument is the text itself, with False where the file tests pass True.
        ViewFile("0003  AA0009" & vbCrLf & "0005  AA0001" & vbCrLf & "0007  AA0005", False, 0, "Sort Test", "N", False, False, False, "txt")
        Dim v As frmEdit = Viewer("Sort Test")
        ' Splitting on LF leaves a CR on each line, which the final comparison trims away.
        Dim arrSort() As String = Split(v.txtEdit.Text, vbLf)
        ' The PID starts at column 7 of each line, so the lines must come out in PID order.
        SortStringList(arrSort, 7)
        v.txtEdit.Text = Join(arrSort, vbLf)
        Assert.Equal({"0005  AA0001", "0007  AA0005", "0003  AA0009"}, v.txtEdit.Lines.Select(Function(l) Trim(l.Replace(vbCr, ""))).ToArray)
        v.Close()
    End Sub

    <Fact>
    Public Sub OneSelectedLinePrintsOnOnePage()
        Dim m As New frmMain
        ' One line with up to 50 lines per page must print as page 1 alone; the preview controller
        ' keeps the job off any printer.
        m.arrPrint = {"0003  HV0047  ONE"}
        m.PF = New System.Drawing.Font("Courier New", 12.0!)
        SetField(m, "intMaxLines", 50S)
        m.PrintDocument1.PrintController = New System.Drawing.Printing.PreviewPrintController
        m.PrintDocument1.Print()
        ' intPgNum is private, so reflection reads it.
        Assert.Equal(1S, CShort(m.GetType().GetField("intPgNum", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(m)))
    End Sub

    <Fact>
    Public Sub NoLoadMarksAreBlanked()
        Dim f As String = Site()
        Dim st As Short, err As String = ""
        ReadRecord(f, st, 5)
        ' Marking 0005 not to be loaded makes it the one record DeleteNoLoadRecords must remove,
        ' hence the count of 1.
        Desc.LoadThisDesc = "N"
        WriteRecord(f, 5, False, err)
        Assert.Equal(1S, New frmMain().DeleteNoLoadRecords())
        Assert.Equal("", Designation(5))
        Assert.Equal("SEVEN", Designation(7))
    End Sub

    <Fact>
    Public Sub RemovalsBlankTheirFields()
        Dim f As String = CheckedSite()
        Dim st As Short, err As String = ""
        For Each s As Short In {3S, 5S, 7S}
            ReadRecord(f, st, s)
            ' Only 0003 gets an alias and only 0007 a designation carrying agency and year; all
            ' three marks get original setting data.
            Desc.Alias_Renamed = If(s = 3, "OLD NAME", "")
            Desc.MonAgcySymbol = "USGS" : Desc.MonDate = "19340615" : Desc.MonCOP = "XX" : Desc.County = "FREDERICK"
            If s = 7 Then Desc.Designation = "K 123 USGS 1934"
            WriteRecord(f, s, False, err)
        Next
        Dim m As New frmMain, rpt As String = Path.Combine(Dir, "site-chgdes.rpt")
        ' Every mark has descriptive text, so all 3 are cleared. One alias and one landmark's
        ' setting class are removed.
        Assert.Equal(3S, m.DeleteAllCurrentText())
        Assert.Equal(1, m.RemoveAllAliases())
        Assert.Equal(1, m.RemoveSettingClassForLandmarks())
        ' With an empty agency, the agency and year after 0007's designation must go, and the old
        ' designation must appear in the report.
        m.ChangeDesignations(FreeFile(), CInt(FileLen(f) / Len(Desc)), Len(Desc), "", rpt, err)
        m.RemoveOriginalSettingData()
        Assert.Equal("", err)
        Assert.Contains("K 123 USGS 1934", File.ReadAllText(rpt))
        Assert.Equal("K 123", Designation(7))
        ' Designation(7) has just left record 7 in Desc, so these asserts read 0007: it must keep
        ' setting 99 and lose its text and original setting data.
        Assert.Equal("99", Trim(RemNull(Desc.SurfSet)))
        Assert.Equal("", Trim(RemNull(Desc.DescriptiveText & Desc.MonAgcySymbol & Desc.MonDate & Desc.MonCOP)))
        ReadRecord(f, st, 5)
        ' 0005 must lose its setting code.
        Assert.Equal("", Trim(RemNull(Desc.SurfSet)))
        ReadRecord(f, st, 3)
        Assert.Equal("", Trim(RemNull(Desc.Alias_Renamed)))
    End Sub

    <Fact>
    Public Sub EachDesignationLosesItsOwnLogoAgency()
        Dim f As String = Site()
        Dim st As Short, err As String = ""
        For Each s As Short In {3S, 7S}
            ReadRecord(f, st, s)
            ' 0003's logo agency differs from the one passed in, and its designation must still
            ' lose it.
            Desc.LogoAgcyCode = If(s = 3, "NOAA", "USGS") : Desc.Designation = If(s = 3, "K 123 NOAA", "L 7")
            WriteRecord(f, s, False, err)
        Next
        Dim m As New frmMain
        m.ChangeDesignations(FreeFile(), CInt(FileLen(f) / Len(Desc)), Len(Desc), "USGS", Path.Combine(Dir, "site-chgdes.rpt"), err)
        Assert.Equal("K 123", Designation(3))
    End Sub

    <Fact>
    Public Sub RemoveVMNumbersBlanksEveryVMNumber()
        Dim f As String = Site()
        Dim st As Short, err As String = ""
        For Each s As Short In {3S, 5S, 7S}
            ReadRecord(f, st, s)
            ' VM numbers fill two fields for every mark and all four fields for 0007.
            Desc.VMNum = "123456" : Desc.VMNum2 = "234567" : Desc.VMNum3 = If(s = 7, "345678", "") : Desc.VMNum4 = If(s = 7, "456789", "")
            WriteRecord(f, s, False, err)
        Next
        Call New frmMain().RemoveVMNumbers()
        For Each s As Short In {3S, 5S, 7S}
            ReadRecord(f, st, s)
            Assert.Equal("", Trim(RemNull(Desc.VMNum & Desc.VMNum2 & Desc.VMNum3 & Desc.VMNum4)))
        Next
    End Sub

    <Fact>
    Public Sub WordInHistoryListsItsMarks()
        CheckedSite()
        ' Only 0005's history holds the word, so only 0005 may be listed.
        Call New frmMain().ListWordInHistText("RECOVERED")
        Dim report As String = Viewer("Word In Historical Text").txtEdit.Text
        Assert.Equal("5", String.Concat("357".Where(Function(c) report.Contains("000" & c))))
        Assert.Contains("AA0005  FIVE", report)
    End Sub

    <Fact>
    Public Sub HistoryDuplicationIsListed()
        Dim f As String = CheckedSite()
        ' Only 0005's history repeats its descriptive text; the routine returns the listing as a
        ' string.
        Assert.Equal("0005 AA0005 FIVE" & vbNewLine, New frmMain().ListHistoryDuplications(CInt(FileLen(f) / Len(Desc)), Len(Desc)))
    End Sub

    <Fact>
    Public Sub RecoveriesOfTheAgencyAreListed()
        Dim f As String = CheckedSite()
        Dim st As Short, err As String = ""
        ReadRecord(f, st, 5)
        ' Moving 0005 to another recovering agency leaves 0003 and 0007 under NGS.
        Desc.RcvrAgcySymbol = "USGS"
        WriteRecord(f, 5, False, err)
        Call New frmMain().ListRecoveriesByAgency("NGS")
        Dim report As String = Viewer("Recoveries by Agency").txtEdit.Text
        Assert.Equal("37", String.Concat("357".Where(Function(c) report.Contains("000" & c))))
        Assert.Contains("someone@gmail.com", report)
    End Sub

    <Fact>
    Public Sub ViewerReopensWhereItWasLeft()
        ' gblMonitors is set from the screens present before the location is saved and loaded.
        gblMonitors = Screen.AllScreens.Length
        Dim f As New frmEdit With {.Name = "frmViewItTest"}
        f.Top = 120 : f.Left = 100
        SaveFormLocationSize(f)
        ' The same Name makes the second form read what the first saved.
        Dim g As New frmEdit With {.Name = "frmViewItTest"}
        LoadFormLocationSize(g)
        Assert.Equal(120, g.Top)
        Assert.Equal(100, g.Left)
    End Sub
End Class
