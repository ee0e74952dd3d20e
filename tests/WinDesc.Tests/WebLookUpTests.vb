Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>Web look-ups: datasheets for horizontal PIDs, View > Discrepancy File and
''' Neighbor File, PIDs by neighbor, web recovery text, Fix County and an unknown PID, through the
''' program's handlers and routines against the NGS stand-in.</summary>
Public Class WebLookUpTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test writes its .des, .dis,
    ''' .nbr and DSData files into a folder of its own.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    ''' <summary>
    ''' BaseUrl, gblAppDataFolder and gblTimeOut are program-wide globals, so each test sets them
    ''' again. BaseUrl sends every lookup to the server the shared fixture started. The trailing
    ''' slash lets a path built by appending a file name land inside Dir.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        gblAppDataFolder = Dir & "/"
        gblTimeOut = 30
        UseProgramSupportFiles()
    End Sub

    ''' <summary>A .des of marks ("SSN|PID|designation|latitude"), state MD; it becomes DesFile
    ''' with its .dis and .nbr names.</summary>
    Private Function Marks(ByVal name As String, ParamArray mks() As String) As String
        ' MakeDes creates the empty .des file. Each mark is then written at the slot its SSN
        ' names, all with the same longitude, so only the latitude tells the marks' positions
        ' apart.
        Dim f As String = MakeDes(Path.Combine(Dir, name))
        Dim err As String = "", isNew As Boolean
        For Each m As String In mks
            Dim p() As String = m.Split("|"c)
            ' Desc is one shared record, so it is cleared before each mark; otherwise fields set
            ' for the previous mark would be written into this one.
            ClearDescVariable()
            ' The SSN is stored zero-padded, so "1" becomes "0001".
            Desc.SSNum = CShort(p(0)).ToString("0000") : Desc.Pid = p(1) : Desc.Designation = p(2)
            Desc.Hemi1 = "N" : Desc.Latitude = p(3) : Desc.Hemi2 = "W" : Desc.Longitude = "0753612.54321"
            Desc.DRCode = "R" : Desc.Condition = "G" : Desc.RcvrDate = "20240101"
            Desc.State = "MD" : Desc.County = "WICOMICO" : Desc.DescriptiveText = "RECOVERED AS DESCRIBED."
            WriteRecord(f, CShort(p(0)), isNew, err)
        Next
        ReIndex(f, err)
        DesFile = f
        ' The companion names replace the four-character ".des" suffix: "hz.des" gives "hz.dis"
        ' and "hz.nbr". Tests that view or write these files go through the globals.
        DisFile = Strings.Left(f, Len(f) - 4) & ".dis"
        NbrFile = Strings.Left(f, Len(f) - 4) & ".nbr"
        Return f
    End Function

    ''' <summary>Runs a frmMain handler; returns the text of the frmEdit window it opens.</summary>
    Private Function Shown(ByVal handler As String) As String
        ' The open forms are listed before the handler runs, so a frmEdit that was already open is
        ' never taken for the new window. LastOrDefault takes the newest match, and the assertion
        ' fails the test when the handler opened none.
        Dim m As New frmMain
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Run(m, handler, m.mnuViewDisFile, EventArgs.Empty)
        Dim opened As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) TypeOf f Is frmEdit And Not before.Contains(f))
        Assert.NotNull(opened)
        Dim txt As String = CType(opened, frmEdit).txtEdit.Text
        ' Closing the window removes it from Application.OpenForms, so a later search for an open
        ' frmEdit cannot pick it up.
        opened.Close()
        Return txt
    End Function

    <Fact>
    Public Sub DatasheetsForHorizPidsTakeOnlyAdjustedPositions()
        ' Both marks have horizontal PIDs. The first latitude has five decimal places and the
        ' second only two, and only the first is expected in the datasheet data file.
        Marks("hz.des", "1|HW0101|BEACH 1957|382215.12345", "2|HV0047|TOWER BASE|382215.12")
        Dim txt As String = Shown("ForHorizPidsToolStripMenuItem_Click")
        Assert.Contains(" HW0101  DESIGNATION -  BEACH 1957", txt)
        ' The data file is named from the .des base name: "hz.des" gives "hz-DSData.dat" in Dir,
        ' the app-data folder.
        Assert.DoesNotContain("HV0047", File.ReadAllText(Path.Combine(Dir, "hz-DSData.dat")))
    End Sub

    <Fact>
    Public Sub DiscrepancyFileIsMadeWhenMissingAndShown()
        Marks("vd.des", "1|HV0041|MILL PONDS|382215.12345")
        ' " +" in the pattern allows any run of spaces between the label, the .des designation and
        ' the IDB designation. Marks never writes DisFile, so the first view must build it.
        Assert.Matches("DESIGNATION +MILL PONDS +MILL POND ", Shown("mnuViewDisFile_Click"))
        Assert.True(File.Exists(DisFile))
        ' A line appended by hand that still shows in the second view proves the existing file is
        ' displayed as it stands, not rebuilt.
        File.AppendAllText(DisFile, "PLANTED LINE" & vbCrLf)
        Assert.Contains("PLANTED LINE", Shown("mnuViewDisFile_Click"))
    End Sub

    <Fact>
    Public Sub NeighborFileIsShown()
        Marks("vn.des", "1|HV0047|TOWER BASE|382215.12345")
        ' NbrFile is written directly, so the view must show its line unchanged.
        File.WriteAllText(NbrFile, "HV0047|HV0048|TOWER BASE RM 1" & vbCrLf)
        Assert.Contains("HV0047|HV0048|TOWER BASE RM 1", Shown("mnuViewNbr_Click"))
    End Sub

    <Fact>
    Public Sub PidByNeighborFindsTheMarkAtThePosition()
        Dim pid As String = "", msg As String = ""
        ' pid and msg come back through ByRef parameters, and an empty msg is how the routine
        ' reports success.
        GetPidFromLatLon("382215.12345", "0753612.54321", "TOWER BASE", "TOWER BASE 1975", pid, gblTimeOut, msg)
        Assert.Equal("", msg)
        Assert.Equal("HV0047", pid)
    End Sub

    <Fact>
    Public Sub WebRecoveryTextLosesTheStockPhraseAndGivesItsPosition()
        ' The text opens with a space and a stock sentence followed by two spaces, and the
        ' expected result keeps neither.
        Dim t As String = " THE MARK WAS FOUND IN GOOD CONDITION.  HANDHELD GPS N 38 22 15.1 W 075 36 12.5."
        RemoveStockPhrases(t)
        Assert.Equal("HANDHELD GPS N 38 22 15.1 W 075 36 12.5.", t)
        Dim la As String = "", lo As String = "", msg As String = ""
        ' The degrees, minutes and seconds are joined behind the hemisphere letter: "N 38 22 15.1"
        ' gives "N382215.1". The longitude keeps its three-digit degrees, so "W 075 36 12.5" gives
        ' "W0753612.5".
        GetLatLonFromText(t, la, lo, False, msg)
        Assert.Equal({"N382215.1", "W0753612.5"}, {la, lo})
    End Sub

    <Fact>
    Public Sub FixCountyTakesTheCountryOfTheState()
        Dim c As String = ""
        ' c is passed by reference and overwritten by each call, so the second assertion sees only
        ' the MD result.
        GetCountry("ON", c)
        Assert.Equal("CA", c)
        GetCountry("MD", c)
        Assert.Equal("US", c)
    End Sub

    <Fact>
    Public Sub UnknownPidGivesABlankRecord()
        Dim d() As String = Nothing, msg As String = ""
        ' A PID the service does not know gives no message but still a record of 38 fields (UBound
        ' 37), whose designation, field 2, is empty.
        GetIDBData("ZZ9999", d, gblTimeOut, msg)
        Assert.Equal("", msg)
        Assert.Equal(37, UBound(d))
        Assert.Equal("", d(2))
    End Sub

    <Fact>
    Public Sub GetPidsFromRestartFileFillsTheBlankPidOfTheMatchingMark()
        MakeDes(Path.Combine(Dir, "rs.des"), "1||TOWER BASE", "2||MILL POND")
        Dim rs As String = Path.Combine(Dir, "p.restart")
        ' Each restart line is "0001  HV0047  " (14 characters), then the designation padded to 52
        ' so it ends in column 66, then the UID. The first line's "TOWER BASE 2" differs from the
        ' .des designation "TOWER BASE" on purpose.
        File.WriteAllLines(rs, {"0001  HV0047  " & "TOWER BASE 2".PadRight(52) & "1001047", "0002  HV0041  " & "MILL POND".PadRight(52) & "1001041"})
        ' As Tools > Get PIDs from Restart File: SSN 1-4, PID 7-12, designation 15-54, UID 67-74.
        Dim lines() As String = Nothing, typ As String = "", err As String = "", st As Short, isNew As Boolean
        ' FTA reads the restart file into lines.
        FTA(rs, lines, typ, err, False)
        For Each l As String In lines
            ReadRecord(DesFile, st, CShort(Val(Left(l, 4))))
            ' A record gets the PID and UID only if it is read without error (st = 0) and its
            ' designation, with nulls removed and trimmed, equals the restart designation. Here
            ' SSN 2 matches ("MILL POND") and SSN 1 does not.
            If st = 0 And Trim(RemNull(Desc.Designation)) = Trim(Mid(l, 15, 40)) Then
                Desc.Pid = Mid(l, 7, 6) : Desc.UID = Trim(Mid(l, 67, 8))
                WriteRecord(DesFile, CShort(Val(Left(l, 4))), isNew, err)
            End If
        Next
        ReadRecord(DesFile, st, 1)
        ' SSN 1 keeps its blank PID because its restart designation carried the extra " 2".
        Assert.Equal("", Trim(RemNull(Desc.Pid)))
        ReadRecord(DesFile, st, 2)
        Assert.Equal({"HV0041", "1001041"}, {Desc.Pid, Trim(Desc.UID)})
    End Sub

    <Fact>
    Public Sub GetUidsDesignationsFprAndDataForUpdateFromTheIdb()
        ' HV0047 is stored as "TOWER", not as its IDB designation, so the later lookup by PID
        ' shows that the IDB value is read rather than the file's.
        Marks("get.des", "1|HV0047|TOWER|382215.12345", "2|HV0041|MILL POND|382301.33", "3|HW0101|BEACH 1957|381952.2")
        ' UIDs, FPR and Data for Update: the IDB lines of the file's PIDs, in its order.
        Dim keys() As String = Nothing, pids() As String = Nothing, extra As String = "", msg As String = ""
        ' pids come back in the order of the records in the file, which is the order the IDB lines
        ' are asserted in below.
        GetAllPids(DesFile, keys, pids, extra, msg, False)
        Dim idb() As String = Nothing
        GetIDBDataForAllJson(pids, idb, gblTimeOut, msg, True)
        Assert.Equal("", msg)
        ' Each IDB line is pipe-separated, with the PID in field 4 and the UID in field 1. For
        ' HW0101, fields 36 and 37 are checked as "P" and "10".
        Assert.Equal({"HV0047", "1001047"}, {Split(idb(0), "|")(4), Split(idb(0), "|")(1)})
        Assert.Equal({"HW0101", "P", "10"}, {Split(idb(2), "|")(4), Split(idb(2), "|")(36), Split(idb(2), "|")(37)})
        ' FPR without a code in the IDB: the height the recovery text gives, in centimetres.
        Desc.HistoricalText = "THE DISK PROJECTS 6 INCHES ABOVE THE GROUND."
        Dim fpr As String = ""
        GetFPRFromRecHistory(fpr)
        Assert.Equal("15", fpr)
        ' Designations: each PID of the records as V4Desc leaves them, looked up alone.
        Dim st As Short, rec() As String = Nothing
        ReadRecord(DesFile, st, 1)
        ' The PID is taken from the record as V4Desc returns it and looked up alone, so field 2
        ' shows the IDB designation "TOWER BASE".
        GetIDBData(V4Desc(Desc).Pid, rec, gblTimeOut, msg)
        Assert.Equal("TOWER BASE", rec(2))
        ' Data for Update flags the marks whose PID is in the photo list.
        Dim photos() As String = Nothing
        GetIntPhotoListForAll(pids, photos, 30, msg, True, False)
        Assert.Equal("", msg)
        ' A PID counts as flagged when it occurs anywhere in the space-joined photo list; HV0047
        ' and HW0101 are in it and HV0041 is not.
        Assert.Equal({True, False, True}, pids.Select(Function(p) InStr(Join(photos, " "), p) > 0).ToArray)
    End Sub

    <Fact>
    Public Sub ZeroFrpPidsAreWrittenThirtyToAFile()
        ' Get > FPR writes the PIDs of empty FPRs 30 to a file: 31 PIDs give 30 and 1.
        Dim pids() As String = Enumerable.Range(1, 31).Select(Function(n) "HV" & n.ToString("0000")).ToArray, err As String = ""
        ' With a limit of 30 lines a file, ATF writes ZeroFRPPids1.txt and ZeroFRPPids2.txt,
        ' numbering each part before the extension.
        ATF(Dir & "/ZeroFRPPids.txt", pids, "DOS", err, 30)
        Assert.Equal("", err)
        Assert.Equal(pids.Take(30), File.ReadAllLines(Dir & "/ZeroFRPPids1.txt"))
        Assert.Equal({"HV0031"}, File.ReadAllLines(Dir & "/ZeroFRPPids2.txt"))
    End Sub

    <Fact>
    Public Sub HistoricalTextIsWrittenAndADescriptionMatchingARecoveryDeleted()
        Marks("ht.des", "1|HV0047|TOWER BASE|382215.12345")
        Dim st As Short, isNew As Boolean, err As String = ""
        ReadRecord(DesFile, st, 1)
        ' The descriptive text is rewritten so the run has a recovery description to compare. The
        ' del count of 1 and the empty DescriptiveText below show it was removed.
        Desc.DescriptiveText = "RECOVERED IN GOOD CONDITION. THE DESCRIPTION IS ADEQUATE. A WITNESS POST WAS SET 1 M EAST OF THE MARK."
        WriteRecord(DesFile, 1, isNew, err)
        ' As the handler: the PIDs still without historical text, then the work on them.
        Dim pids() As String = Nothing, hrs() As String = Nothing, des As String = "", warn As String = "", n As Short, del As Short
        GetAllPids(DesFile, pids, hrs, des, err, True)
        ' n and del return the counts of marks given historical text and of descriptions deleted,
        ' and warn stays empty.
        Assert.True(New frmMain().WriteHistTextForAll(hrs, True, err, warn, n, del))
        Assert.Equal({1S, 1S, ""}, {n, del, warn})
        ReadRecord(DesFile, st, 1)
        ' Each report in the historical text opens with a header of report date, condition, agency
        ' and COP. The 1975 report comes first and the 2010 report follows later in the text.
        Assert.StartsWith("----- Report Date: 19750612  Cond: S  Agency: CGS     COP: JRM -----" & vbNewLine & "THE STATION IS LOCATED", Desc.HistoricalText)
        Assert.Contains("----- Report Date: 20100612  Cond: G  Agency: NGS     COP: ABC -----", Desc.HistoricalText)
        Assert.Equal("", Trim(RemNull(Desc.DescriptiveText)))
    End Sub

    <Fact>
    Public Sub DFileCheckReportsADesignationThatDiffersFromTheIdb()
        ' "TOWER BASE 2" is the designation the check must report, since the IDB holds "TOWER
        ' BASE".
        Marks("chk.des", "1|HV0047|TOWER BASE 2|382215.12345")
        Dim dsc As String = Path.Combine(Dir, "chk.dsc"), err As String = "", rpt As String = "", st As Short, isNew As Boolean
        ReadRecord(DesFile, st, 1)
        ' Marks leaves the recovering agency blank, so it is set before the D-file is exported.
        Desc.RcvrAgcySymbol = "NGS"
        WriteRecord(DesFile, 1, isNew, err)
        ' The list passed to ExportDscFile leaves entry 0 blank, and entry 1 names SSN 0001 with
        ' its designation.
        ExportDscFile(DesFile, {"", "0001 TOWER BASE 2"}, dsc)
        ' As the handler: the D-file's PIDs and their IDB lines, then the check.
        Dim pids() As String = Nothing, n As Short, idb() As String = Nothing
        GetPIDsFromDFile(dsc, pids, n, err)
        GetIDBDataForAllJson(pids, idb, gblTimeOut, err, False)
        Assert.Equal("", err)
        ' dtFirstObs is a global the check reads, so it is set before CheckDFile runs.
        dtFirstObs = #1/15/2024#
        Call New frmMain().CheckDFile(dsc, rpt, n, idb, False)
        ' The report path is the D-file's path with ".err" in place of ".dsc".
        Assert.Equal(Path.Combine(Dir, "chk.err"), rpt)
        Assert.Equal({"SSN 0001  HV0047  TOWER BASE 2", "    ERROR: Designation differs from the IDB [TOWER BASE]."}, File.ReadAllLines(rpt))
        ' NumErrs and NumWarn are globals the check counts into: one error and no warning for the
        ' one PID.
        Assert.Equal({1S, 1, 0}, {n, NumErrs, NumWarn})
    End Sub
End Class

''' <summary>The text window's F7: the mark's datasheet text from the NGS service, in the viewer.</summary>
Public Class DescTextDatasheetTests
    Implements IClassFixture(Of NgsServerFixture)

    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        gblTimeOut = 30
        UseProgramSupportFiles()
    End Sub

    <Fact>
    Public Sub F7ShowsTheDescriptionLinesOfTheDatasheet()
        ' The PID is set on the default frmDescription instance, not on frmDescText, because that
        ' is where the F7 handler looks for it.
        WinDesc.My.MyProject.Forms.frmDescription.txtPid.Text = "HV0047"
        Run(New frmDescText, "frmDescText_KeyDown", Nothing, New KeyEventArgs(Keys.F7))
        ' Last with a predicate throws when no window titled "View Datasheet" is open, which fails
        ' the test if F7 opened none.
        Dim v As frmEdit = Application.OpenForms.OfType(Of frmEdit).Last(Function(f) f.Text = "View Datasheet")
        Assert.StartsWith("DESCRIBED BY ", v.txtEdit.Text)
        v.Close()
    End Sub
End Class
