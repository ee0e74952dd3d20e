Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>The web jobs (checks against the IDB, WebTools > Get, discrepancies,
''' neighbors, 27 to 83, web recoveries, towns, updates, frmEdit's PID menu, frmPosition's keys)
''' through the program's handlers and routines against the NGS stand-in.</summary>
Public Class WebToolsTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder for the .des,
    ''' report and support files it writes.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    ''' <summary>
    ''' BaseUrl, gblAppDataFolder and gblTimeOut are globals shared by every test, so they are set
    ''' again here, and the support files are reset to the program's own.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        gblAppDataFolder = Dir & "/"
        gblTimeOut = 30
        UseProgramSupportFiles()
    End Sub

    ''' <summary>A .des of recovered marks ("SSN|PID|designation|recovery date"), state MD, county
    ''' WICOMICO, with text; it becomes DesFile.</summary>
    Private Function Recoveries(ByVal name As String, ParamArray marks() As String) As String
        ' Unlike the look-up tests' marks, these records carry no position. Each gets agency NGS
        ' and the recovery date from its spec, which the date check compares with the IDB
        ' recoveries.
        Dim f As String = MakeDes(Path.Combine(Dir, name))
        Dim err As String = "", isNew As Boolean
        For Each m As String In marks
            Dim p() As String = m.Split("|"c)
            ClearDescVariable()
            Desc.SSNum = CShort(p(0)).ToString("0000") : Desc.Pid = p(1) : Desc.Designation = p(2)
            Desc.DRCode = "R" : Desc.Condition = "G" : Desc.RcvrAgcySymbol = "NGS" : Desc.RcvrDate = p(3)
            Desc.State = "MD" : Desc.County = "WICOMICO" : Desc.DescriptiveText = "RECOVERED AS DESCRIBED."
            WriteRecord(f, CShort(p(0)), isNew, err)
        Next
        ReIndex(f, err)
        ' DtCkFile replaces ".des" with "-dt.txt", so "dates.des" gives "dates-dt.txt", the report
        ' the date check writes.
        DtCkFile = Strings.Left(f, Len(f) - 4) & "-dt.txt"
        Return f
    End Function

    ''' <summary>
    ''' Reads the record at ssn from DesFile into the shared Desc and returns it.
    ''' </summary>
    Private Function Mark(ByVal ssn As Short) As DescRecord
        Dim st As Short
        ReadRecord(DesFile, st, ssn)
        Return Desc
    End Function

    <Fact>
    Public Sub RecoveryDatesFlagTheSameYearAndStopLoadingADestroyedMark()
        Recoveries("dates.des", "1|HV0047|TOWER BASE|20100613", "2|HV0052|OLD CHURCH|20200101")
        Dim m As New frmMain
        ' HV0047's date of 20100613 falls in the same year as its IDB recovery of 20100612, which
        ' the report flags. HV0052 is expected to be reported destroyed and its record marked not
        ' to load.
        Run(m, "mnuChkLoadDates_Click", m.mnuChkLoadDates, EventArgs.Empty)
        Dim rep As String = File.ReadAllText(DtCkFile)
        Assert.Contains("20100612 - *** SAME YEAR AS IDB RECOVERY ***", rep)
        Assert.Contains("MARK PEVIOUSLY REPORTED DESTROYED", rep)
        Assert.Equal("N", Mark(2).LoadThisDesc)
        ' The flagged mark stays loadable, because a same-year warning does not set LoadThisDesc
        ' to "N".
        Assert.NotEqual("N", Mark(1).LoadThisDesc)
    End Sub

    <Fact>
    Public Sub PosAndAccTakesPositionEllipsoidHeightAndNetworkAccuracy()
        Recoveries("acc.des", "1|HV0047|TOWER BASE|20240101")
        Dim n As Short, msg As String = ""
        ' Fills HV0047's record from the service with latitude, ellipsoid height (EHt) and
        ' horizontal network accuracy (NRAHorz); n returns how many records were updated.
        GetPosElevAcc(DesFile, {"HV0047"}, "", n, gblTimeOut, msg)
        Assert.Equal("", msg)
        Assert.Equal(1S, n)
        Dim d As DescRecord = Mark(1)
        Assert.Equal("N382215.12345", d.Hemi1 & Trim(d.Latitude))
        Assert.Equal("-22.456", Trim(d.EHt))
        Assert.Equal("0.52", Trim(d.NRAHorz))
    End Sub

    <Fact>
    Public Sub GeoidHeightAndGravityComeFromTheStandInsModels()
        Dim ght As String = "", elev As String = "", grav As String = "", sig As String = "", msg As String = ""
        GeoidHt("382215.12345", "0753612.54321", elev, ght, gblTimeOut, msg)
        Assert.Equal("", msg)
        ' Only a range is checked for the geoid height, while gravity and its sigma are compared
        ' as exact strings.
        Assert.InRange(Val(ght), -40.0, -30.0)
        NAVDGravity("382215.12345", "0753612.54321", grav, sig, gblTimeOut, msg)
        Assert.Equal("", msg)
        Assert.Equal("980.0217", grav)
        Assert.Equal("0.01", sig)
    End Sub

    <Fact>
    Public Sub StatesAndCountiesAndSpcZoneOfPositions()
        ' Entry 0 is left blank, and positions are written as "dd-mm-ss.s_ddd-mm-ss.s". Each
        ' result holds the state in columns 1-2 and the county name in columns 4-28.
        Dim ll() As String = {"", "38-22-15.1_075-36-12.5", "10-00-00.0_010-00-00.0"}, stco(2) As String, msg As String = ""
        GetIntStCo(ll, stco, gblTimeOut, msg)
        Assert.Equal("", msg)
        Assert.Equal("MD", Strings.Left(stco(1), 2))
        Assert.Equal("WICOMICO", Trim(Mid(stco(1), 4, 25)))
        ' For a position outside any state, the slot keeps the service's own markup, so "</p>"
        ' stands where a county name would.
        Assert.Equal("</p>", Mid(stco(2), 4, 4))
        Dim st As String = "", co As String = "", z1 As String = "", z2 As String = ""
        GetStCoSPCZone("N", "382215.12", "W", "0753612.54", st, co, z1, z2, gblTimeOut, msg)
        Assert.Equal("", msg)
        ' The county comes back as its code: "045" for WICOMICO, as the Country.dat line in the
        ' update test lists it. The first SPC zone comes back as "1900".
        Assert.Equal({"MD", "045", "1900"}, {st, co, z1})
    End Sub

    <Fact>
    Public Sub DatasheetsForAllPidsWritesTheDsDataFile()
        Recoveries("ds.des", "1|HW0101|BEACH 1957|20240101", "2|HV0060|CANAL 2|20240101")
        Dim m As New frmMain
        Run(m, "ForAllPidsToolStripMenuItem_Click", m.ForAllPidsToolStripMenuItem, EventArgs.Empty)
        Dim txt As String = File.ReadAllText(Path.Combine(Dir, "ds-DSData.dat"))
        Assert.Contains(" HW0101  DESIGNATION -  BEACH 1957", txt)
        ' A PID with no published datasheet gets a marked line in the data file instead of being
        ' left out.
        Assert.Contains(" *** HV0060 - no published datasheet", txt)
    End Sub

    <Fact>
    Public Sub Convert27To83MovesTheNad27PositionByTheShift()
        Dim la As String = "382214.79345", lo As String = "0753613.61321", la83 As String = "", lo83 As String = "", msg As String = ""
        Nadcon2783(la, lo, la83, lo83, "MD", gblTimeOut, msg)
        Assert.Equal("", msg)
        ' The shift here is +0.33 seconds of latitude (382214.79345 to 382215.12345) and -1.07
        ' seconds of longitude (0753613.61321 to 0753612.54321).
        Assert.Equal("382215.12345", la83)
        Assert.Equal("0753612.54321", lo83)
        Nadcon2783(la, lo, la83, lo83, "", gblTimeOut, msg)
        ' msg is reused, and a blank state is refused with "State required!".
        Assert.Equal("State required!", msg)
    End Sub

    <Fact>
    Public Sub Convert27To83ListsANonNumericLatitudeAsBadParameters()
        Dim la As String = "38AB15.0", lo As String = "0753613.61321", la83 As String = "", lo83 As String = "", msg As String = ""
        Nadcon2783(la, lo, la83, lo83, "MD", gblTimeOut, msg)
        ' A latitude containing letters is answered with a message listing the bad parameters
        ' rather than a converted position.
        Assert.StartsWith("Bad or missing parameters:", msg)
    End Sub

    <Fact>
    Public Sub NeighborsForAllListTheNearerMarkFirst()
        Dim nb(1) As String, msg As String = ""
        ' nb holds one block of neighbor rows for each position, in the same index order as the
        ' latitudes and longitudes.
        GetNeighborsForAllJSON({"382215.12345", "382301.33"}, {"0753612.54321", "0753501.2"}, nb, msg, True)
        Assert.Equal("", msg)
        Dim rows() As String = Split(nb(1), vbCrLf)
        ' Rows start with "|", so field 0 is empty and field 1 is the PID, and a row has 17
        ' fields.
        Assert.Equal(16, UBound(Split(rows(0), "|")))
        Assert.Equal("HV0041", Split(rows(0), "|")(1))
        Assert.True(Split(nb(0), vbCrLf).Length > 4)
        ' The service answers "null" once; the retry 10 s later gets the neighbors.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        ' srv keeps the fixture address before BaseUrl is switched, so the thread forwards to the
        ' fixture server, not to itself.
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port, h As New Net.HttpListener, srv As String = BaseUrl
        l.Stop()
        h.Prefixes.Add("http://127.0.0.1:" & port & "/")
        h.Start()
        Dim th As New Threading.Thread(Sub()
                                           For k As Integer = 1 To 2
                                               Dim c As Net.HttpListenerContext = h.GetContext()
                                               ' The first request gets the text "null". The second
                                               ' is passed on to the fixture server with the same
                                               ' path and query, and its answer is returned.
                                               Dim b() As Byte = Text.Encoding.UTF8.GetBytes(If(k = 1, "null", New Net.WebClient().DownloadString(srv & c.Request.RawUrl)))
                                               c.Response.OutputStream.Write(b, 0, b.Length) : c.Response.Close()
                                           Next
                                       End Sub)
        th.Start()
        ' BaseUrl stays on this listener after the test; the constructor sets it again for the
        ' next one.
        BaseUrl = "http://127.0.0.1:" & port
        ' ReDim empties nb, so rows left by the first call cannot pass for the second call's.
        ReDim nb(1)
        GetNeighborsForAllJSON({"382215.12345", "382301.33"}, {"0753612.54321", "0753501.2"}, nb, msg, True)
        h.Stop()
        Assert.Equal("", msg)
        ' Passing shows the routine asked again after the "null" answer instead of keeping it as
        ' the result.
        Assert.StartsWith("|HV0041|", nb(1))
    End Sub

    <Fact>
    Public Sub NeighborsForAllFetchTheHundredAndFirstPosition()
        ' A second batch of one position: row 100 after a full batch of rows 0 to 99.
        Dim la(100) As String, lo(100) As String, nb(0) As String, msg As String = ""
        la(0) = "382215.12345" : lo(0) = "0753612.54321" : la(100) = "382301.33" : lo(100) = "0753501.2"
        GetNeighborsForAllJSON(la, lo, nb, msg, True)
        Assert.Equal("", msg)
        Assert.StartsWith("|HV0041|", nb(100))
    End Sub

    ''' <summary>Neighbor for all Marks: the CNT column of a mark without state and county stays
    ''' blank, not the county code of the mark listed before it; that mark has its own.</summary>
    <Fact>
    Public Sub NeighborsForAllLeaveTheCountyOfAMarkWithoutOneBlank()
        ' Mark 2 has no PID, state or county, only a position. Mark 1 is in WORCESTER, so a county
        ' code is listed just before mark 2's row.
        Dim f As String = MakeDes(Path.Combine(Dir, "cnt.des"), "1|HW0101|BEACH 1957", "2||NEW MARK")
        Dim st As Short, isNew As Boolean, err As String = ""
        ReadRecord(f, st, 1)
        Desc.State = "MD" : Desc.County = "WORCESTER" : Desc.Hemi1 = "N" : Desc.Latitude = "381952.20000" : Desc.Hemi2 = "W" : Desc.Longitude = "0750506.80000"
        WriteRecord(f, 1, isNew, err)
        ReadRecord(f, st, 2)
        Desc.Hemi1 = "N" : Desc.Latitude = "382215.12345" : Desc.Hemi2 = "W" : Desc.Longitude = "0753612.54321"
        WriteRecord(f, 2, isNew, err)
        ' NeighborsForAll returns True on success, and err carries the message shown if the
        ' assertion fails. The window it opens is closed so later searches of the open forms do
        ' not find it.
        Assert.True(New frmMain().NeighborsForAll(2, True, "", err), err)
        Application.OpenForms.OfType(Of frmEdit).Last(Function(v) v.Text = "Neighbors").Close()
        ' A mark's own row is the third line after its "Neighbors of ssn:" line; CNT is its 13th field.
        Dim l() As String = File.ReadAllLines(Path.ChangeExtension(f, ".nbr"))
        ' The header line is "Neighbors of ssn:" followed by two spaces and the four-digit SSN.
        Dim cnt = Function(ssn As String) Split(l(Array.IndexOf(l, "Neighbors of ssn:  " & ssn) + 3), "|")(12)
        Assert.Equal("047", cnt("0001"))
        ' The blank county is three spaces, the width of a code such as "047".
        Assert.Equal("   ", cnt("0002"))
    End Sub
    ''' <summary>Runs a frmEdit right-click item on the PID selected in its text; returns the text
    ''' of the report window it opens.</summary>
    Private Function EditMenu(ByVal item As String, ByVal pid As String) As String
        ' "MARKS: HV0047 " is 14 characters, so the selection starting at 14 covers exactly the
        ' PID appended after it, not the HV0047 before it.
        Dim e As New frmEdit
        e.txtEdit.Text = "MARKS: HV0047 " & pid
        e.txtEdit.SelectionStart = 14
        e.txtEdit.SelectionLength = pid.Length
        ' As with the datasheet helper, forms open beforehand are excluded, so only the window
        ' this menu item opened is read and closed.
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Run(e, item, Nothing, EventArgs.Empty)
        Dim opened As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) TypeOf f Is frmEdit And Not before.Contains(f))
        Assert.NotNull(opened)
        Dim txt As String = CType(opened, frmEdit).txtEdit.Text
        opened.Close()
        Return txt
    End Function

    <Fact>
    Public Sub EditMenuLooksUpTheSelectedPid()
        Assert.Contains("HV0048  1001048  TOWER BASE RM 1", EditMenu("mnuSynopticByPid_Click", "HV0048"))
        Assert.Contains("WATER TOWER", EditMenu("mnuParentText_Click", "HV0048"))
        Assert.Contains("Report Date: 19750612  Cond: S", EditMenu("DescByPid_Click", "HV0048"))
        Dim nb As String = EditMenu("mnuNeighbor_Click", "HV0048")
        ' The neighbor view lists HV0048's rows nearest first, so its pairing with HV0047 must
        ' come before the one with HV0041.
        Assert.True(InStr(nb, "HV0048|HV0047") < InStr(nb, "HV0048|HV0041"))
        ' Photos are asked for HV0047; its photo file name holds the PID, the designation with
        ' underscores and the date.
        Assert.Contains("HV0047-TOWER_BASE-1N-20100612.jpg", EditMenu("mnuPhotos_Click", "HV0047"))
        Assert.Contains(" HV0048  DESIGNATION -  TOWER BASE RM 1", EditMenu("mnuDSbyPID_Click", "HV0048"))
        Assert.Contains(" HV0048  DESIGNATION -  TOWER BASE RM 1", EditMenu("mnuScanIDB_Click", "HV0048"))
    End Sub

    <Fact>
    Public Sub UpdateContribAndCountryRewriteTheSupportFiles()
        Dim res As String = "", msg As String = ""
        ' The update routines write under SupportFilePath, so it is pointed at Dir. The Finally
        ' block restores the program's support files even when an assertion fails, so later tests
        ' read the usual files.
        SupportFilePath = Dir & "/"
        Try
            UpdateContribDatFile(res, gblTimeOut, msg)
            Assert.Equal("", msg)
            Assert.Contains("SMDSHA  MARYLAND STATE HIGHWAY ADMINISTRATION", File.ReadAllText(Dir & "/Contrib.dat"))
            UpdateCountryDatFile(res, gblTimeOut, msg)
            Assert.Equal("", msg)
            Assert.Contains("RC*;MD;045;WICOMICO", File.ReadAllText(Dir & "/Country.dat"))
            ' The names as they stand on disk are the ones the readers open.
            Assert.Equal({"Contrib.dat", "Country.dat"}, Directory.GetFiles(Dir, "*.dat").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        Finally
            UseProgramSupportFiles()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateProgramDownloadsUpdateTxtAndItsFilesByteExact()
        ' The download writes strHttpFile relative to the current directory, so the test moves
        ' into Dir and returns to the old directory in Finally.
        Dim cur As String = CurDir()
        ChDir(Dir)
        ' dlgHttp is held As Object, so its fields and StartHttpDownload are reached by late
        ' binding.
        Dim dlgHttp As Object = WinDesc.My.MyProject.Forms.dlgHttp
        Try
            dlgHttp.strURL = BaseUrl & "/web/tools/updates/windesc5/update.txt"
            dlgHttp.strHttpFile = "update.txt"
            Assert.True(dlgHttp.StartHttpDownload())
            ' The first line of update.txt is separated by a comma and a space, with f(0) the file
            ' to fetch and f(2) its length in bytes.
            Dim f() As String = Split(File.ReadAllLines("update.txt")(0), ", ")
            dlgHttp.strURL = BaseUrl & "/web/tools/updates/windesc5/" & f(0)
            dlgHttp.strHttpFile = "Temp"
            Assert.True(dlgHttp.StartHttpDownload())
            Assert.Equal(CLng(f(2)), New FileInfo("Temp").Length)
            ' Finding vbCrLf before "COUNTY SEATS" shows the line endings came through unchanged.
            Assert.Contains(vbCrLf & "COUNTY SEATS", File.ReadAllText("Temp"))
            ' A stopped server: the download fails and leaves no file.
            dlgHttp.strURL = "http://127.0.0.1:9/update.txt"
            dlgHttp.strHttpFile = "none.txt"
            Assert.False(dlgHttp.StartHttpDownload())
            Assert.False(File.Exists("none.txt"))
        Finally
            ChDir(cur)
        End Try
    End Sub

    <Fact>
    Public Sub PositionFunctionKeysFillTheFormFromTheServices()
        ' The form reads the PID and state from the default frmDescription instance, so they are
        ' set there first. Each FKP call fills the boxes named in the assertions that follow it.
        Dim f As New frmPosition
        WinDesc.My.MyProject.Forms.frmDescription.txtPid.Text = "HV0048"
        WinDesc.My.MyProject.Forms.frmDescription.cboState.Text = "MD"
        f.FKP("F2", False)
        Assert.Equal("N382215.47345", f.txtHemi1.Text & f.txtLatitude.Text)
        f.FKP("F4", False)
        Assert.Equal("12.101", f.txtOrthoHt.Text)
        Assert.Equal("980046.2", f.txtGravity.Text)
        ' F6 overwrites the gravity F4 wrote.
        f.FKP("F6", False)
        Assert.Equal("980021.7", f.txtGravity.Text)
        f.FKP("F8", False)
        Assert.InRange(Val(f.txtGeoidHt.Text), -40.0, -30.0)
        f.FKP("F11", False)
        Assert.Equal("MD", Strings.Left(f.cboZone_1.Text, 2))
        ' F10: the position of the reference mark from its parent's box score.
        f.txtLatitude.Text = ""
        f.FKP("F10", False)
        Assert.Equal("382215.47", Strings.Left(f.txtLatitude.Text, 9))
        ' F9 gives the NAD 27 position and F5 turns it into NAD 83.
        WinDesc.My.MyProject.Forms.frmDescription.txtPid.Text = "HV0047"
        ' F9 loads HV0047's NAD 27 latitude. With the datum set to 27, F5 applies the same shift
        ' as the 27-to-83 test, 382214.79345 to 382215.12345.
        f.FKP("F9", False)
        Assert.Equal("382214.79345", f.txtLatitude.Text)
        f.cboHDatum.Text = "27"
        f.FKP("F5", False)
        Assert.Equal("382215.12345", f.txtLatitude.Text)
    End Sub

    <Fact>
    Public Sub EastLongitudeLooksUpTheZoneOfItsWestEquivalent()
        ' 284°23'47.85679" east is the same meridian as 75°36'12.14321" west, that is, 360° minus
        ' it. Leaving the box turns the hemisphere to W before the zone is looked up.
        Dim f As New frmPosition
        WinDesc.My.MyProject.Forms.frmDescription.cboState.Text = "MD"
        f.txtHemi1.Text = "N" : f.txtLatitude.Text = "382215.47345"
        f.txtHemi2.Text = "E" : f.txtLongitude.Text = "2842347.85679"
        Run(f, "txtLongitude_Leave", f.txtLongitude, EventArgs.Empty)
        Assert.Equal("W", f.txtHemi2.Text)
        Assert.Equal("MD", Strings.Left(f.cboZone_1.Text, 2))
    End Sub

    <Fact>
    Public Sub DiscrepForAllReportsWhereTheDesDiffersFromTheIdb()
        ' HV0047's designation matches the IDB and HV0041's "MILL PONDS" does not, so only HV0041
        ' should get a designation line.
        Recoveries("dis.des", "1|HV0047|TOWER BASE|20240101", "2|HV0041|MILL PONDS|20240101")
        Dim m As New frmMain
        Run(m, "mnuDiscrepForAll_Click", m.mnuDiscrepForAll, EventArgs.Empty)
        Dim rep As String = File.ReadAllText(Path.Combine(Dir, "dis.dis"))
        Assert.Matches("DESIGNATION +MILL PONDS +MILL POND ", rep)
        Assert.DoesNotMatch("DESIGNATION +TOWER BASE", rep)
    End Sub

    <Fact>
    Public Sub StatesAndCountiesOfTwentyPositionsFillBothBatches()
        ' Entry 0 stays blank while entries 1 to 20 all hold one position. The check on entry 20
        ' shows the last batch was read too.
        Dim ll(20) As String, stco(20) As String, msg As String = ""
        For i As Integer = 1 To 20
            ll(i) = "38-22-15.1_075-36-12.5"
        Next
        GetIntStCo(ll, stco, gblTimeOut, msg)
        Assert.Equal("", msg)
        Assert.Equal("MD", Strings.Left(stco(20), 2))
    End Sub

    <Fact>
    Public Sub HeightsOf101PidsIncludeTheLastPid()
        ' The 101st PID starts a second batch of the height request.
        Dim pids(100) As String, vd() As String = Nothing, msg As String = ""
        For i As Integer = 0 To 99
            pids(i) = "HV0047"
        Next
        pids(100) = "HV0048"
        GetVDataForAll(pids, vd, gblTimeOut, msg, False)
        Assert.Equal("", msg)
        Assert.Equal("12.101", Split(vd(100), "|")(2))
    End Sub

    <Fact>
    Public Sub MarkDataOfAListWithABlankEntryIsFetched()
        ' The Web Recoveries import blanks the files not named by a PID, so the batch sends fewer PIDs than it holds.
        Dim idb() As String = Nothing, msg As String = ""
        ' idb(1) holds the third PID's line, so the blank entry takes no slot in the result.
        GetIDBDataForAllJson({"HV0047", "", "HV0048"}, idb, gblTimeOut, msg, False)
        Assert.Equal("", msg)
        Assert.Contains("|TOWER BASE RM 1|", idb(1))
    End Sub

    <Fact>
    Public Sub DiscrepForAllLeavesOutThePositionOfANad27Record()
        Recoveries("dis27.des", "1|HV0047|TOWER BASE|20240101")
        Dim st As Short, isNew As Boolean, err As String = ""
        ReadRecord(DesFile, st, 1)
        ' The record is switched to NAD 27 with the same NAD 27 position the 27-to-83 test
        ' converts.
        Desc.HDat = "27" : Desc.Hemi1 = "N" : Desc.Latitude = "382214.79345" : Desc.Hemi2 = "W" : Desc.Longitude = "0753613.61321"
        WriteRecord(DesFile, 1, isNew, err)
        Dim m As New frmMain
        Run(m, "mnuDiscrepForAll_Click", m.mnuDiscrepForAll, EventArgs.Empty)
        Dim rep As String = File.ReadAllText(Path.Combine(Dir, "dis27.dis"))
        Assert.Contains("Discrepancies for 0001", rep)
        ' The section for SSN 0001 is still written, and only its NAD 83 latitude and longitude
        ' lines are absent.
        Assert.DoesNotMatch("NAD 83 L(AT|ON)", rep)
    End Sub
End Class
