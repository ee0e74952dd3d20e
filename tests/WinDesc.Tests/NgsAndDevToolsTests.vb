Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>NGS Tools and DevTools jobs: the recoding rules, the mark-attribute
''' county codes, a .des from a leveling .hgz file, the restart flag, the QA scan for resets and
''' the e-mail lists, run through the program's own handlers and routines on small files.</summary>
Public Class NgsAndDevToolsTests
    Implements IClassFixture(Of NgsServerFixture)
    Private ReadOnly Dir As String = NewDir()

    ''' <summary>
    ''' The NgsServerFixture is shared by the whole class, but this constructor runs per test,
    ''' pointing the global BaseUrl at the fixture's server each time.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        UseProgramSupportFiles()
    End Sub

    ''' <summary>
    ''' ReadRecord fills the global Desc; the function asserts a zero status and returns that
    ''' record, so each call rereads the file as it now stands.
    ''' </summary>
    Private Function Mark(ByVal ssn As Short) As DescRecord
        Dim st As Short
        ReadRecord(DesFile, st, ssn)
        Assert.Equal(0S, st)
        Return Desc
    End Function

    ''' <summary>Sets fields ("Field=value") of one mark of DesFile and writes it back.</summary>
    Private Sub Edit(ByVal ssn As Short, ParamArray fields() As String)
        Dim err As String = "", isNew As Boolean
        ' DescRecord is a value type, so it is boxed here: FieldInfo.SetValue on the box changes
        ' the box itself, while SetValue on an unboxed local would change a temporary copy and
        ' lose every edit.
        Dim d As ValueType = Mark(ssn)
        For Each f As String In fields
            ' Only the first = splits name from value, so a value may itself contain =; the name
            ' must match a public field of DescRecord exactly.
            Dim i As Integer = f.IndexOf("="c)
            d.GetType().GetField(f.Substring(0, i)).SetValue(d, f.Substring(i + 1))
        Next
        Desc = CType(d, DescRecord)
        WriteRecord(DesFile, ssn, isNew, err)
        Assert.Equal("", err)
    End Sub

    Private Function Viewer(ByVal caption As String) As frmEdit
        ' The handlers show their reports in frmEdit windows; Last takes the most recently opened
        ' one with the caption.
        Return Application.OpenForms.OfType(Of frmEdit).Last(Function(v) v.Text = caption)
    End Function

    <Fact>
    Public Sub MagneticCodeRuleRecodesARodAndReportsIt()
        MakeDes(Path.Combine(Dir, "mag.des"), "1|AB1001|ROD ONE", "2|AB1002|DISK TWO")
        Edit(1, "SurfSet=16")
        Edit(2, "SurfMkr=DD", "SurfSet=16", "SurfMag=I")
        Dim m As New frmMain
        Run(m, "mnuChMagCode_Click", m.mnuChMagCode, EventArgs.Empty)
        Assert.Equal("I", Mark(1).SurfMag)
        ' Blank lines are dropped; what is left is a header line and one row, for mark 1, the only
        ' mark whose code changed, since mark 2 already had I.
        Dim lines() As String = Viewer("Proposed Changes").txtEdit.Lines.Where(Function(l) l.Trim <> "").ToArray
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("0001  ROD ONE", lines(1))
        Assert.EndsWith("16     I", lines(1).TrimEnd)
    End Sub

    <Fact>
    Public Sub TidalDiskTypeOnlyForNosTidalDesignations()
        MakeDes(Path.Combine(Dir, "tidal.des"), "1|AB1001|844 3970 A", "2|AB1002|TIDAL 5", "3|AB1003|K 123")
        For Each s As Short In {1S, 2S, 3S}
            Edit(s, "SurfMkr=DD", "LogoAgcyCode=" & If(s = 2, "USGS", "NOS"))
        Next
        Dim m As New frmMain
        Run(m, "mnuNGSToolsChgTidal_Click", m.mnuNGSToolsChgTidal, EventArgs.Empty)
        ' Only mark 1 becomes DJ: it is NOS with the designation 844 3970 A; mark 2 fails on its
        ' USGS agency and mark 3, K 123, on its designation.
        Assert.Equal({"DJ", "DD", "DD"}, {Mark(1).SurfMkr, Mark(2).SurfMkr, Mark(3).SurfMkr})
        Assert.Contains("0001  844 3970 A", Viewer("Change Tidal Disk Type").txtEdit.Text)
    End Sub

    <Fact>
    Public Sub ProjectingHeightIsReadFromTheHistory()
        MakeDes(Path.Combine(Dir, "proj.des"), "1|AB1001|POST", "2|AB1002|WALL")
        Edit(1, "SurfSet=07", "HistoricalText=THE MARK PROJECTS 2-1/2 INCHES ABOVE THE GROUND. ")
        Edit(2, "SurfSet=07", "HistoricalText=THE DISK IS FLUSH WITH THE WALL. ")
        Dim m As New frmMain
        Run(m, "mnuProjecting_Click", m.mnuProjecting, EventArgs.Empty)
        ' 2-1/2 inches is 2.5 × 2.54 = 6.35 cm, stored as 6 in centimetres with the projecting
        ' code P; the flush mark gets F.
        Assert.Equal("P6", Mark(1).RFP & Trim(Mark(1).RFPHeight))
        Assert.Equal("CM", Mark(1).RFPUnits)
        Assert.Equal("F", Mark(2).RFP)
    End Sub

    <Fact>
    Public Sub BlankSettingClassOfAZDiskBecomesZero()
        MakeDes(Path.Combine(Dir, "blanksc.des"), "1|AB1001|ZDISK", "2|AB1002|YDISK")
        ' The history is 40 X's followed by Z or Y, so the character at position 41 is all that
        ' separates the two marks; only Z gives setting class 00.
        Edit(1, "SurfMkr=DB", "HistoricalText=" & New String("X"c, 40) & "Z")
        Edit(2, "SurfMkr=DB", "HistoricalText=" & New String("X"c, 40) & "Y")
        Dim m As New frmMain
        Run(m, "mnuChgBlankSC_Click", m.mnuChgBlankSC, EventArgs.Empty)
        Assert.Equal({"00", "  "}, {Mark(1).SurfSet, Mark(2).SurfSet})
        Assert.Contains("0001  ZDISK", Viewer("BLanks SC Changed").txtEdit.Text)
    End Sub

    <Fact>
    Public Sub RodDepthFromTheHistoryInMetresAndItsSettingClass()
        MakeDes(Path.Combine(Dir, "rod.des"), "1|AB1001|SHALLOW", "2|AB1002|DEEP", "3|AB1003|FOUR FT")
        Edit(1, "SurfSet=46", "HistoricalText=STAINLESS ROD DRIVEN TO A DEPTH OF 8 FEET. ")
        Edit(2, "SurfSet=02", "HistoricalText=COPPER ROD DRIVEN TO A DEPTH OF 40 FT. ")
        Edit(3, "SurfSet=17", "HistoricalText=ROD SET TO A DEPTH OF 4 FEET. ")
        Dim m As New frmMain
        Run(m, "mnuChgRodPipeDepth_Click", m.mnuChgRodPipeDepth, EventArgs.Empty)
        ' 8 feet is 8 × 0.3048 = 2.4384 m, stored as 2.4 in a four-character field, hence the
        ' trailing space; setting class 46 becomes 15 with stability D.
        Assert.Equal({"2.4 ", "M ", "15", "D"}, {Mark(1).RPDepth, Mark(1).RPUnits, Mark(1).SurfSet, Mark(1).StabOver})
        Assert.Equal({"12.2", "46"}, {Mark(2).RPDepth, Mark(2).SurfSet})
        Assert.Equal({"16", "I", "    "}, {Mark(3).SurfSet, Mark(3).SurfMag, Mark(3).RPDepth})
        Assert.Contains("0003  FOUR FT", Viewer("Changes").txtEdit.Text)
    End Sub

    <Fact>
    Public Sub UndergroundDiskTakesTheSurfaceCodeUnlessReset()
        MakeDes(Path.Combine(Dir, "udg.des"), "1|AB1001|UDG", "2|AB1002|UDG RESET")
        Edit(1, "UdgMkr=DD", "SurfMkr=DS", "UdgSet=04")
        Edit(2, "UdgMkr=DD", "SurfMkr=DS", "UdgSet=66")
        Dim m As New frmMain
        Run(m, "mnuNGSToolsChangeUdgMk_Click", m.mnuNGSToolsChangeUdgMk, EventArgs.Empty)
        ' With UdgSet 04 the underground mark takes the surface code DS and stability D; UdgSet 66
        ' keeps DD with stability A and is left out of the report.
        Assert.Equal({"DS", "D"}, {Mark(1).UdgMkr, Mark(1).UdgStab})
        Assert.Equal({"DD", "A"}, {Mark(2).UdgMkr, Mark(2).UdgStab})
        Dim rpt As String = Viewer("Change Underground Mark Type").txtEdit.Text
        Assert.Contains("0001  UDG", rpt)
        Assert.DoesNotContain("RESET", rpt)
    End Sub

    <Fact>
    Public Sub AttributeFileCountyCodeGivesTheCountyName()
        ' The -ct.txt import turns a state and county code into the county name, and the county
        ' name back into its code.
        Dim county As String = "", code As String = "031"
        ' The state code is accepted in lower case; given a code, GetStateCo fills the county
        ' name, and given a name in any case, the code.
        GetStateCo("md", county, code)
        Assert.Equal("MONTGOMERY", county)
        county = "Montgomery" : code = ""
        GetStateCo("MD", county, code)
        Assert.Equal("031", code)
        county = "NOWHERE"
        ' An unknown county sets the code to empty, overwriting the 031 left by the previous call.
        GetStateCo("MD", county, code)
        Assert.Equal("", code)
    End Sub

    <Fact>
    Public Sub CountyPolygonFromThePlacesFileHoldsOnlyTheMarkInside()
        ' As County By Polygon does: the places file read by FTA, its last polygon, each mark's
        ' position in degrees tested against it.
        Dim kml As String = Path.Combine(Dir, "myplaces.kml")
        ' The placemark's ring is the square from longitude -77.5 to -76.5 and latitude 38.5 to
        ' 39.5, closed by repeating its first vertex.
        File.WriteAllLines(kml, {"<Placemark><Polygon><outerBoundaryIs><LinearRing><coordinates>",
                                 "-77.5,38.5,0 -76.5,38.5,0 -76.5,39.5,0 -77.5,39.5,0 -77.5,38.5,0",
                                 "</coordinates></LinearRing></outerBoundaryIs></Polygon></Placemark>"})
        Dim lines(0) As String, typ As String = "", err As String = ""
        Dim lon(0) As Double, lat(0) As Double, maxY As Double, maxX As Double
        FTA(kml, lines, typ, err, False)
        ' IsPtInPolygon is given only these arrays, whose element 0 is then set to the point; the
        ' polygon it tests against comes from this GetPolygon call.
        GetPolygon(lines, lon, lat, maxY, maxX, err)
        Assert.Equal("", err)
        ' 39°N 77°W lies inside the square; moving to 78°W puts it west of -77.5 and outside.
        lat(0) = DMSToDeg("390000.00000N") : lon(0) = DMSToDeg("0770000.00000W")
        Assert.True(IsPtInPolygon(lon, lat))
        lon(0) = DMSToDeg("0780000.00000W")
        Assert.False(IsPtInPolygon(lon, lat))
    End Sub

    <Fact>
    Public Sub DesFromTwoLineHgzHoldsBothMarks()
        Dim hgz As String = Path.Combine(Dir, "lev.hgz")
        ' Each line is a fixed-column record: sequence number, *30* record type, four-digit SSN,
        ' designation padded to 37 characters, height, and on the first line a PID.
        File.WriteAllLines(hgz, {"000010*30*0001" & "TOWER BASE".PadRight(37) & "12.34567  HV0047",
                                 "000020*30*0002" & "NEW BM 2".PadRight(37) & "5.00000"})
        Dim des As String = Path.Combine(Dir, "lev.des"), err As String = ""
        DesFile = ""
        CreateDesFromHgz(hgz, des, 30, err)
        RemNullInDesFile()
        Assert.Equal("", err)
        Assert.Equal(des, DesFile)
        Assert.DoesNotContain(CByte(0), File.ReadAllBytes(des))
        Assert.Equal(3 * Len(Desc), CInt(FileLen(des)))
        ReIndex(des, err)
        Assert.Equal("WICOMICO", Trim(Mark(1).County))
        Assert.Equal("12.34567", Trim(Mark(1).OHt))
        Assert.Equal({"NEW BM 2", "5.00000"}, {Trim(Mark(2).Designation), Trim(Mark(2).OHt)})
    End Sub

    <Fact>
    Public Sub RestartFlagOfTheHeaderIsReadWithTheFile()
        Dim f As String = MakeDes(Path.Combine(Dir, "rst.des"), "1|HV0047|TOWER BASE")
        Dim err As String = ""
        ReadFile(f, err)
        Assert.Equal("", err)
        Assert.False(blnRestart)
        ' SSN 0 is the header record, so this sets the header's Restart field before the file is
        ' read again.
        Edit(0, "Restart=Y")
        ReadFile(f, err)
        Assert.True(blnRestart)
        ' Cutting the file to one record plus 10 bytes leaves a partial second record, reported as
        ' corrupted.
        File.WriteAllBytes(f, File.ReadAllBytes(f).Take(Len(Desc) + 10).ToArray)
        ReadFile(f, err)
        Assert.Contains("corrupted", err)
    End Sub

    <Fact>
    Public Sub ResetsWithoutObservationsAreListed()
        ' Two marks are resets by designation and one is not; HV0041 is the only reset the server
        ' at BaseUrl leaves without observations.
        MakeDes(Path.Combine(Dir, "resets.des"), "1|HV0047|TOWER BASE RESET", "2|HV0041|MILL POND RESET", "3|HV0052|OLD CHURCH")
        For Each s As Short In {1S, 2S, 3S}
            Edit(s, "SurfMkr=DS")
        Next
        Dim m As New frmMain
        Run(m, "mnuFindResetWOObs_Click", m.mnuFindResetWOObs, EventArgs.Empty)
        Dim pids() As String = Viewer("Pids Without Obs").txtEdit.Lines.Where(Function(l) l.Trim <> "").ToArray
        Assert.Equal({"HV0041"}, pids)
    End Sub

    <Fact>
    Public Sub EmailListOfWebUsers()
        MakeDes(Path.Combine(Dir, "mail.des"), "1|AB1001|ONE", "2|AB1002|TWO", "3|AB1003|THREE", "4|AB1004|FOUR")
        ' Only marks with Software O are expected in the list, with ~ turned into @.
        Edit(1, "Software=O", "SubmitEmail=Zed~Example.com")
        Edit(2, "Software=O", "SubmitEmail=ann~example.com")
        Edit(3, "Software=D", "SubmitEmail=dee~example.com")
        Edit(4, "Software=O", "SubmitEmail=ANN~example.com")
        Dim m As New frmMain
        ' The caption checked below carries the name of this sender, the menu item, not of the
        ' handler.
        Run(m, "mnuGetEmailsDSWorldUsers_Click", m.mnuGetEmailsWebUsers, EventArgs.Empty)
        ' The list is lower-cased, sorted and free of repeats: ANN and ann give one entry, and Zed
        ' sorts after ann; mark 3, Software D, is left out.
        Assert.Equal({"ann@example.com", "zed@example.com"}, Viewer("mnuGetEmailsWebUsers Emails").txtEdit.Lines.Where(Function(l) l <> "").ToArray)
    End Sub

    <Fact>
    Public Sub StabilityCodesFollowTheSettingClassAndPhrase()
        MakeDes(Path.Combine(Dir, "stab.des"), "1|AB1001|DEEP ROD", "2|AB1002|BRIDGE", "3|AB1003|PIPE")
        Edit(1, "SurfMkr=F", "SurfSet=66")
        Edit(2, "SurfMkr=DD", "SurfSet=38", "StabOver=B")
        Edit(3, "SurfMkr=DD", "SurfSet=15", "SurfSetPhrase=SIPHON")
        Dim m As New frmMain, txt As String = ""
        ' The second argument is the record count, file length over record size, header included.
        m.ChangeStabCodes(txt, CInt(FileLen(DesFile) / Len(Desc)))
        ' Setting class 66 gives A; class 38 keeps its B and is not reported; class 15 with phrase
        ' SIPHON gives C and becomes class 32.
        Assert.Equal({"A", "B", "C", "32"}, {Mark(1).StabOver, Mark(2).StabOver, Mark(3).StabOver, Mark(3).SurfSet})
        Assert.Contains("DEEP ROD", txt)
        Assert.DoesNotContain("BRIDGE", txt)
    End Sub

    <Fact>
    Public Sub DeepRodOfSetting49GetsStabilityA()
        MakeDes(Path.Combine(Dir, "stab49.des"), "1|AB1001|DEEP ROD")
        Edit(1, "SurfSet=49", "RPDepth=5.0", "SleeveDepth=4.0", "StabOver=B")
        Dim m As New frmMain, txt As String = ""
        m.ChangeStabCodes(txt, CInt(FileLen(DesFile) / Len(Desc)))
        Assert.Equal("A", Mark(1).StabOver)
    End Sub

    <Fact>
    Public Sub MarkTypeCategoryFollowsTheMarkTypeAndAPedestalBecomesAPost()
        MakeDes(Path.Combine(Dir, "cat.des"), "1|AB1001|DISK", "2|AB1002|PEDESTAL", "3|AB1003|ROD")
        Edit(1, "SurfMkr=DD", "SurfCat=L")
        Edit(2, "SurfMkr=U", "SurfSetPhrase=PEDESTAL", "HistoricalText=THE PEDESTAL PROJECTS 30 CM ABOVE THE GROUND. ")
        Edit(3, "SurfMkr=F")
        Dim m As New frmMain, n As Integer
        m.FixMarkCategory(n)
        Assert.Equal(4, n)
        Assert.Equal({"D", "O", "R"}, {Mark(1).SurfCat, Mark(2).SurfCat, Mark(3).SurfCat})
        ' The pedestal becomes mark type Z with setting class 07, projecting code P and the height
        ' 30 taken from its history text.
        Assert.Equal({"Z", "07", "P", "30"}, {Trim(Mark(2).SurfMkr), Mark(2).SurfSet, Mark(2).RFP, Trim(Mark(2).RFPHeight)})
    End Sub

    <Fact>
    Public Sub AttributeFilesUpdateTheMarkAndAddANewOne()
        MakeDes(Path.Combine(Dir, "attr.des"), "1|AB1001|ONE")
        Dim mt As String = Path.Combine(Dir, "job-mt.txt"), ct As String = Path.Combine(Dir, "job-ct.txt")
        ' The # line is skipped, the lower-case do is stored as DO, and AB1009, absent from the
        ' file, is added as a new mark.
        File.WriteAllLines(mt, {"# mark types", "AB1001|MT|do", "AB1009|MT|DB"})
        ' The state and county code are the last two fields; 031 is turned into MONTGOMERY as
        ' GetStateCo does above.
        File.WriteAllLines(ct, {"AB1001|CT|US||MD|031"})
        Dim m As New frmMain, rpt As String = "", err As String = ""
        m.ImportMkAttribFiles({mt, ct}, True, rpt, err)
        Assert.Equal("", err)
        Assert.Equal({"DO", "D", "MD", "MONTGOMERY"}, {Trim(Mark(1).SurfMkr), Mark(1).SurfCat, Mark(1).State, Trim(Mark(1).County)})
        Assert.Equal({"AB1009", "D"}, {Mark(2).Pid, Mark(2).SurfCat})
        ' The report starts with the attribute file's path, then the created and updated counts.
        Assert.StartsWith(mt & vbCrLf & "1 Points created" & vbCrLf & "1 Points updated", rpt)
        Assert.DoesNotContain(vbNullChar, File.ReadAllText(DesFile))
    End Sub

    <Fact>
    Public Sub CheckDestroyedListsAMarkReportedAfterItsDestroyedReport()
        ' HV0052's stand-in history has a report after its destroyed (X) one; HV0047's has none.
        MakeDes(Path.Combine(Dir, "destroyed.des"), "1|HV0047|TOWER BASE", "2|HV0052|OLD CHURCH")
        gblAppDataFolder = Dir & "/" : gblTimeOut = 30
        Dim m As New frmMain
        Run(m, "mnuChkDestroyed_Click", m.mnuChkDestroyed, EventArgs.Empty)
        Assert.Equal({"HV0052 Previous destroyed report"}, Viewer("Text issues").txtEdit.Lines.Where(Function(l) l.Trim <> "").ToArray)
    End Sub

    <Fact>
    Public Sub DesignationsEndingInASpaceAreListed()
        ' HV0044 of the stand-in's marks has a designation that ends in a space.
        gblAppDataFolder = Dir & "/" : gblTimeOut = 30
        ' ChDir is needed because the results are written to ProbDesigPids.txt in the current
        ' directory.
        ChDir(Dir)
        Dim m As New frmMain, err As String = ""
        m.FindDesignationProblems("HV0040", err)
        Assert.Equal("", err)
        Assert.Equal({"HV0044"}, File.ReadAllLines(Path.Combine(Dir, "ProbDesigPids.txt")))
    End Sub

    <Fact>
    Public Sub RodDepthsInFeetAreListedInMetresWithTheRestartFilePid()
        ' The .dsc holds @-separated records: SSN 0001 has no PID and depths 10FT and 12FT; SSN
        ' 0002, HV0041, has depths already in metres.
        File.WriteAllText(Path.Combine(Dir, "job1.dsc"), "HEADER@0001" & Space(276) & "  10FT  12FT@0002HV0041" & Space(270) & " 1.5M   2M ")
        File.WriteAllText(Path.Combine(Dir, "job1.dsc.restart"), "0001  HV0047" & vbCrLf)
        ChDir(Dir)
        Dim m As New frmMain, rpt As String = "", att As String = "", err As String = ""
        m.FindRodMarkProblems({"job1.dsc"}, rpt, att, err)
        Assert.Equal("", err)
        ' Only the feet depths are listed: 10 ft is 3.048 m, written 3.0, and 12 ft is 3.6576 m,
        ' written 3.7, under the PID the restart file gives SSN 0001.
        Assert.Equal({"HV0047|3.0|3.7"}, File.ReadAllLines(Path.Combine(Dir, att)))
        ' rpt and att come back as file names relative to Dir; the report lists the .dsc and then
        ' the row as it stood.
        Assert.Equal({"job1.dsc", "  0001  HV0047    10FT  12FT"}, File.ReadAllLines(Path.Combine(Dir, rpt)))
    End Sub

    <Fact>
    Public Sub CountyFileListsTheMarksWithACountyAndTheirCountyCode()
        MakeDes(Path.Combine(Dir, "cty.des"), "1|AB1001|ONE", "2|AB1002|TWO")
        Edit(1, "State=MD", "County=MONTGOMERY", "Hemi1=N", "Latitude=390101.1", "Hemi2=W", "Longitude=0770202.2")
        CTFile = Path.Combine(Dir, "cty-ct.txt")
        Dim m As New frmMain
        m.ExportCountyFile()
        ' One line per mark with a county: PID|designation|latitude|longitude|state|county code;
        ' mark 2 has no county and is left out.
        Assert.Equal({"AB1001|ONE|N390101.1|W0770202.2|MD|031"}, File.ReadAllLines(CTFile))
    End Sub

    <Fact>
    Public Sub NeighborsByPidAreListedWithDistanceAndDirection()
        gblTimeOut = 30
        ' As the handler: the PID's IDB record, then the work on it.
        Dim pids() As String = Nothing, list As String = "", err As String = ""
        ' The PID's record comes back from the server in pids, as the menu handler would get it.
        GetIDBData("HV0047", pids, gblTimeOut, err)
        Dim m As New frmMain
        Assert.True(m.ListNeighborsByPID(pids, list, err))
        Dim v As frmEdit = Viewer("Neighbors For TOWER BASE")
        Assert.Equal(list, v.txtEdit.Text)
        ' A second query, with the viewer still open, lists into it.
        Assert.True(m.ListNeighborsByPID(pids, list, err))
        Assert.Equal(list, v.txtEdit.Text)
        v.Close()
        ' Rows under the second rule, nearest first, each as wide as the mark's own row above it.
        Dim rows() As String = Split(list, vbCrLf).Skip(5).ToArray
        Assert.Equal({"HV0047", "HV0048", "HV0049", "HV0050", "HV0052", "HV0041"}, rows.Select(Function(r) Left(r, 6)).ToArray)
        ' Row 1 shows the pipe-separated layout: PID, distance, direction, the designation padded
        ' to 50, then fixed-width fields and a 30-character end field.
        Assert.Equal("HV0048|0.015|041-58-42|" & "TOWER BASE RM 1".PadRight(50) & "|CGS   |19750612|DR|07|S|      |        |MD|045|" & "TOWER BASE NO 1 1975".PadRight(30), rows(1))
        Assert.All(rows, Sub(r) Assert.Equal(Split(list, vbCrLf)(3).Length, r.Length))
        ' An IDB reply with no record lists nothing and hands back the load's error.
        Assert.False(m.ListNeighborsByPID({""}, list, err))
        Assert.Equal("No IDB data!", err)
        ' A record with no position gets no neighbors, and says so.
        GetIDBData("HV0999", pids, gblTimeOut, err)
        Assert.False(m.ListNeighborsByPID(pids, list, err))
        Assert.Equal("No position(s) found for pid(s)", err)
    End Sub

    <Fact>
    Public Sub DesFromRestartFileTakesEachPidsIdbRecordAndHistory()
        gblTimeOut = 30
        Dim rs As String = Path.Combine(Dir, "job2.restart"), err As String = ""
        File.WriteAllLines(rs, {"0001  HV0047  TOWER BASE", "0002  HV0041  MILL POND", "HEADER LINE"})
        DesFile = Path.Combine(Dir, "job2.des")
        Assert.True(New frmMain().MakeDesFromRestart(rs, err))
        Dim d As DescRecord = Mark(1)
        ' Mark 1 keeps the restart file's SSN and designation, takes its latitude from the
        ' server's record, and is flagged as a restart mark with LoadThisDesc N.
        Assert.Equal({"0001", "TOWER BASE", "R", "M", "N", "382215.12345", "Y", "N"}, {d.SSNum, Trim(d.Designation), d.DRCode, d.RecCode, d.Hemi1, Trim(d.Latitude), d.Restart, d.LoadThisDesc})
        Assert.StartsWith("THE STATION IS LOCATED", d.HistoricalText)
        Assert.Contains(vbCrLf & vbCrLf & "RECOVERED IN GOOD CONDITION.", d.HistoricalText)
        Assert.Equal({"HV0041", "MILL POND"}, {Mark(2).Pid, Trim(Mark(2).Designation)})
        ' A .des that cannot be written is an error, not a file created.
        DesFile = Path.Combine(Dir, "gone", "job3.des")
        Assert.False(New frmMain().MakeDesFromRestart(rs, err))
        Assert.NotEqual("", err)
    End Sub

    <Fact>
    Public Sub GpsProjectReportWritesTheCentredTitlePage()
        Dim bf As String = Path.Combine(Dir, "bridge"), err As String = ""
        ' Line *10* holds the project title; the date field closes the *AA* line after the agency
        ' padded to 48 characters.
        File.WriteAllLines(bf, {"000010*AA*HZTLOBS GPS   " & "MARYLAND STATE HIGHWAY ADMIN".PadRight(48) & "20260315",
            "000020*10*Annapolis Bridge Survey (OP: GZ1001)", "000030*25*EDMI", "000040*80*V1", "000050*80*V2"})
        Assert.True(New frmMain().CreateGPSProjRpt(bf, err))
        Dim rpt() As String = File.ReadAllLines(bf & "-rpt.txt")
        ' Each heading is centred on 80 columns: the 23-character title gets (80 - 23) \ 2 = 28
        ' spaces, FINAL REPORT (12) gets 34, the 10-character date 35; the title is upper-cased
        ' and loses its (OP: ...) part.
        Assert.Contains(Space(28) & "ANNAPOLIS BRIDGE SURVEY", rpt)
        Assert.Contains(Space(34) & "FINAL REPORT", rpt)
        Assert.Contains(Space(35) & "03/15/2026", rpt)
        Assert.Contains("FINAL REPORT", Viewer("GPS Project Report").txtEdit.Text)
    End Sub

    <Fact>
    Public Sub DiscrepancyExportKeepsAnUpperCaseDesFile()
        ' An upper-case .DES name; the export must leave this file in place under the same name.
        Dim f As String = MakeDes(Path.Combine(Dir, "JOB.DES"))
        Dim m As New frmMain
        Run(m, "mnuExpMksWDiscrep_Click", m.mnuExpMksWDiscrep, EventArgs.Empty)
        Assert.True(File.Exists(f))
    End Sub
End Class
