Imports System.IO
Imports System.Drawing.Printing
Imports WinDesc
Imports Xunit

''' <summary>File > Export, File > Merge and File > Print, run through the program's own routines.</summary>
Public Class ExportMergePrintTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' xUnit makes a new instance per test, so each test gets a fresh folder.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    ''' <summary>
    ''' Resets the web address, timeout and support files, which the export and server routines read
    ''' from globals.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        gblTimeOut = 30
        UseProgramSupportFiles()
    End Sub

    ''' <summary>The station list line of an SSN, as LoadSSNBox gives it to frmListings.</summary>
    Private Function ListLine(ByVal ssn As String) As String
        ' Reloads the station list so it reflects the current DesFile, then takes the first line
        ' starting with the SSN; First throws when none does.
        WinDesc.My.MyProject.Forms.frmDescription.LoadSSNBox()
        Return WinDesc.My.MyProject.Forms.frmListings.lstChoices.Items.Cast(Of Object).Select(Function(i) i.ToString).First(Function(l) l.StartsWith(ssn))
    End Function

    ''' <summary>A .des with a recovered mark with position and height (SSN 1) and a new mark without
    ''' position (SSN 2); it becomes DesFile and the export file names are set beside it.</summary>
    Private Function TwoMarks(ByVal name As String) As String
        ' "2||JONES" leaves the second mark's PID empty.
        Dim f As String = MakeDes(Path.Combine(Dir, name), "1|AB1234|SMITH", "2||JONES")
        Dim st As Short, isNew As Boolean, err As String = ""
        ReadRecord(f, st, 1)
        ' Mark 1 gets a recovery (DRCode R) with a full position, height and disk data.
        Desc.DRCode = "R" : Desc.Condition = "G" : Desc.State = "MD" : Desc.County = "HOWARD" : Desc.Country = "US"
        Desc.Hemi1 = "N" : Desc.Latitude = "391234.56789" : Desc.Hemi2 = "W" : Desc.Longitude = "0764512.34567"
        Desc.HDat = "83" : Desc.HSource = "A" : Desc.HOrder = "1" : Desc.OHt = "123.456" : Desc.VDatum = "88" : Desc.VSource = "A"
        Desc.VOrder = "2" : Desc.RcvrDate = "20200115" : Desc.RcvrAgcySymbol = "NGS" : Desc.RPDepth = "10" : Desc.RPUnits = "FT"
        Desc.SurfMkr = "DB" : Desc.Stamping = "SMITH 1934" : Desc.DescriptiveText = "RECOVERED AS DESCRIBED."
        WriteRecord(f, 1, isNew, err)
        ReadRecord(f, st, 2)
        ' Mark 2 gets a description (DRCode D) of a newly set mark, with no position and a
        ' three-line text.
        Desc.DRCode = "D" : Desc.Condition = "S" : Desc.State = "MD" : Desc.County = "HOWARD"
        Desc.MonDate = "20230301" : Desc.MonAgcySymbol = "NGS" : Desc.RcvrDate = "20230301" : Desc.RcvrAgcySymbol = "NGS"
        Desc.DescriptiveText = "THE MARK IS 1 KM NORTH OF TOWN." & vbCrLf & "IT IS A DISK." & vbCrLf & "SET IN ROCK."
        WriteRecord(f, 2, isNew, err)
        ' Reindexes after the writes so that lookups see both marks.
        ReIndex(f, err)
        ' Drops the four-character ".des", so d.des gives d.inx, d.csv, d_poi.csv, d-ct.txt and
        ' d.err beside it.
        Dim b As String = Strings.Left(f, Len(f) - 4)
        InxFile = b & ".inx" : CSVFile = b & ".csv" : POIFile = b & "_poi.csv" : CTFile = b & "-ct.txt" : ErrFile = b & ".err"
        Return f
    End Function

    Private Function Rec(ByVal f As String, ByVal ssn As Short) As DescRecord
        Dim st As Short
        ReadRecord(f, st, ssn)
        ' A nonzero status fails the test here instead of returning whatever Desc held before.
        Assert.Equal(0S, st)
        Return Desc
    End Function

    <Fact>
    Public Sub DFileExportReadsBackIntoAnEqualDes()
        Dim des As String = TwoMarks("d.des"), dsc As String = Path.Combine(Dir, "d.dsc"), err As String = ""
        ' The list holds a blank entry and then lines beginning with SSNs, in any order.
        ExportDscFile(des, {"", "0002 JONES", "0001 SMITH"}, dsc)
        Dim des2 As String = Path.Combine(Dir, "back.des")
        ImportDFile(dsc, des2, True, err)
        Assert.Equal("", err)
        ReIndex(des2, err)
        For Each s As Short In {1S, 2S}
            Dim a As DescRecord = Rec(des, s), b As DescRecord = Rec(des2, s)
            ' Every public field of DescRecord is compared after trimming trailing blanks, so a
            ' field added to the record type is checked too.
            For Each fi As Reflection.FieldInfo In GetType(DescRecord).GetFields()
                Assert.True(RTrim(RemNull(fi.GetValue(a))) = RTrim(RemNull(fi.GetValue(b))), fi.Name & ": " & fi.GetValue(b))
            Next
        Next
    End Sub

    <Fact>
    Public Sub SelectedMarksDFileHoldsOnlyThePickedListLine()
        Dim des As String = TwoMarks("sel.des"), dsc As String = Path.Combine(Dir, "sel.dsc")
        ' Only the 0002 list line is passed to the export.
        ExportDscFile(des, {"", ListLine("0002")}, dsc)
        Dim t As String = File.ReadAllText(dsc)
        ' Each exported mark starts with @ and its SSN.
        Assert.Contains("@0002", t)
        Assert.DoesNotContain("@0001", t)
    End Sub

    ''' <summary>GPS Project Files: its IDB refresh (GetAllPids and GetPosElevAcc, as Pos and Acc joins
    ''' them) updates every mark, and the station list it picks from holds horizontal order, vertical
    ''' order and height code in the columns (57, 59, 61) its constraint lists preselect on.</summary>
    <Fact>
    Public Sub GpsExportRefreshesEveryMarkAndListsTheColumnsItPreselectsOn()
        MakeDes(Path.Combine(Dir, "g.des"), "1|HV0047|TOWER BASE", "2|HW0101|BEACH 1957")
        Dim st, n As Short, isNew As Boolean, err As String = "", ssns() As String = Nothing, pids() As String = Nothing, lst As String = ""
        ReadRecord(DesFile, st, 2)
        ' Mark 2 gets horizontal order A, vertical order 2 and height code K, which its list line
        ' must show.
        Desc.HOrder = "A" : Desc.VOrder = "2" : Desc.OHC = "K"
        WriteRecord(DesFile, 2, isNew, err)
        GetAllPids(DesFile, ssns, pids, lst, err, False)
        ' Fetches positions, heights and accuracies for the PIDs from the server at BaseUrl; n
        ' counts the marks updated, both of them.
        GetPosElevAcc(DesFile, pids, lst, n, gblTimeOut, err)
        Assert.Equal("", err)
        Assert.Equal(2S, n)
        Assert.Equal("381952.20000", Trim(Rec(DesFile, 2).Latitude))
        Assert.Equal("-22.456", Trim(Rec(DesFile, 1).EHt))
        Dim l As String = ListLine("0002")
        ' Columns 57, 59 and 61 of the station list line must hold those three codes.
        Assert.Equal("A2K", Mid(l, 57, 1) & Mid(l, 59, 1) & Mid(l, 61, 1))
    End Sub

    <Fact>
    Public Sub DsdataExportReadsBackWithGetDsht()
        Dim des As String = TwoMarks("ds.des"), dat As String = Path.Combine(Dir, "ds.dat"), err As String = ""
        Dim a As DescRecord = Rec(des, 1)
        ' The DSDATA export writes temp.$$$ into this folder, and the test reads it back from
        ' there.
        gblAppDataFolder = Dir & "/"
        Dim p As New frmPlot
        ' SnapPt is private and is set by reflection before the menu handler runs.
        SetField(p, "SnapPt", 1S)
        p.mnuDSht_Click(p, EventArgs.Empty)
        Dim lines() As String = File.ReadAllLines(gblAppDataFolder & "temp.$$$")
        ' Clears Desc so the asserts see only what GetDsht parses.
        ClearDescVariable()
        GetDsht("AB1234", lines, 0, True, True, True, True, err)
        Assert.Equal("", err)
        For Each n As String In {"Pid", "Designation", "State", "County", "Latitude", "Hemi1", "Longitude", "Hemi2", "HSource", "HOrder", "OHt", "VDatum", "VSource", "VOrder", "RcvrDate", "RcvrAgcySymbol", "Condition", "DRCode", "RPDepth", "RPUnits", "SurfMkr", "Stamping"}
            Dim fi As Reflection.FieldInfo = GetType(DescRecord).GetField(n)
            Assert.True(Trim(RemNull(fi.GetValue(a))) = Trim(RemNull(fi.GetValue(Desc))), n & ": " & fi.GetValue(Desc))
        Next
        ' The recovery text must come back in the history.
        Assert.Contains("RECOVERED AS DESCRIBED.", Desc.HistoricalText)
    End Sub

    <Fact>
    Public Sub IndexListsBothMarks()
        TwoMarks("i.des")
        Dim err As String = ""
        Dim m As New frmMain
        ' The index file lists SSN, PID and designation; the mark without a PID shows blanks in
        ' its place.
        m.mnuViewInx_Click(m.mnuViewInx, EventArgs.Empty)
        Dim t As String = File.ReadAllText(InxFile)
        Assert.Contains("0001 AB1234 SMITH", t)
        Assert.Contains("0002        JONES", t)
        ' The CSV must hold a header plus two marks.
        ExportCSV(err, False, True)
        Dim c() As String = File.ReadAllLines(CSVFile)
        Assert.Equal(3, c.Length)
        ' Decimal degrees: 39 + 12/60 + 34.56789/3600 = 39.2096022 and 76 + 45/60 + 12.34567/3600
        ' = 76.7534294, negative for west.
        Assert.StartsWith("0001,AB1234,""SMITH"",N391234.56789,W0764512.34567,39.2096022,-76.7534294,", c(1))
    End Sub

    <Fact>
    Public Sub BbkFileReadsBackThroughTheBFileImport()
        Dim des As String = TwoMarks("b.des"), bbk As String = Path.Combine(Dir, "b_bbk.txt"), err As String = ""
        ExportBfl(bbk, {"0001", "0002"}, False, err)
        Assert.Equal("", err)
        Dim l() As String = File.ReadAllLines(bbk)
        ' The second line is mark 1's *80* record, with its position packed without decimal points
        ' and a hemisphere letter after each coordinate.
        Assert.Equal("*80*0001SMITH", Mid(l(1), 7, 13))
        Assert.Equal("39123456789N076451234567W", Mid(l(1), 45, 25))
        ' The height 123.456 is written as 123456.
        Assert.Equal("123456", Trim(Mid(l(2), 17, 7)))
        Dim st As Short, isNew As Boolean
        ReadRecord(des, st, 1)
        ' Blanks the position and height so that the import, matching records by SSN, must restore
        ' them.
        Desc.Latitude = "" : Desc.Longitude = "" : Desc.OHt = ""
        WriteRecord(des, 1, isNew, err)
        Dim n1, n2, n3 As Integer
        ImportBFile(bbk, "SSN", n1, n2, n3, err)
        Assert.Equal("", err)
        Dim a As DescRecord = Rec(des, 1)
        Assert.Equal("391234.56789", Trim(a.Latitude))
        Assert.Equal("0764512.34567", Trim(a.Longitude))
        Assert.Equal(123.456, Val(a.OHt), 3)
    End Sub

    ''' <summary>BBK File of *80*, *86* Recs answered Yes: a mark without an ellipsoid height gets the
    ''' one of the NGS IDB in its *86* record (columns 46-52, in mm), as its question says.</summary>
    <Fact>
    Public Sub BbkFileAnsweredYesCarriesTheIdbEllipsoidHeight()
        MakeDes(Path.Combine(Dir, "e.des"), "1|HV0047|TOWER BASE")
        Dim bbk As String = Path.Combine(Dir, "e_bbk.txt"), err As String = ""
        ' True answers the question Yes; both the returned flag and err are checked.
        Assert.True(New frmMain().ExportBBKRecs(bbk, {"0001"}, True, err), err)
        Dim l() As String = File.ReadAllLines(bbk)
        Assert.Equal("*86*0001", Mid(l(2), 7, 8))
        ' -22456 mm is the same -22.456 m ellipsoid height the GPS test reads from the server for
        ' this PID.
        Assert.Equal("-22456", Trim(Mid(l(2), 46, 7)))
    End Sub

    <Fact>
    Public Sub MergeAppendsTheMarksAndRenumbersThemWhenSSNsAreDisregarded()
        Dim other As String = MakeDes(Path.Combine(Dir, "other.des"), "1|CD5678|BROWN")
        Dim des As String = TwoMarks("m.des"), err As String = ""
        ' OpenDesMap returns the open file number that MergeFile appends through; it is closed
        ' before ReIndex reads the file.
        Dim fn As Integer = OpenDesMap(des, Nothing, 0)
        ' With False the incoming SSN 1 is not kept, and the merged mark is appended as 3, after
        ' the two marks.
        MergeFile(CShort(fn), other, False, err)
        FileSystem.FileClose(fn)
        Assert.Equal("", err)
        ReIndex(des, err)
        Assert.Equal("BROWN", Trim(Rec(des, 3).Designation))
        Assert.Equal("SMITH", Trim(Rec(des, 1).Designation))
        RenumberdesSSNs(Path.Combine(Dir, "m_Renum.txt"), err)
        Assert.Equal("", err)
        ' After renumbering, the highest SSN must be 3, so the marks run 1 to 3.
        Assert.Equal(3S, HighSSN)
    End Sub

    <Fact>
    Public Sub PrintReachesThePageEventWithEveryLine()
        Dim m As New frmMain
        Dim t As String = Path.Combine(Dir, "list.txt")
        File.WriteAllLines(t, Enumerable.Range(1, 60).Select(Function(i) "LINE " & i).ToArray)
        Dim arr() As String = Nothing, typ As String = "", err As String = ""
        ' FTA reads the file into arr, one line per element.
        FTA(t, arr, typ, err, False)
        m.arrPrint = arr
        m.PF = New System.Drawing.Font("Courier New", 12.0!)
        SetField(m, "intMaxLines", 50S)
        m.PrintDocument1.PrintController = New PreviewPrintController
        ' 60 lines at 50 per page need two pages, and the page event must reach the last array
        ' index.
        m.PrintDocument1.Print()
        Assert.Equal(CLng(UBound(arr)), CLng(m.GetType().GetField("intArrayIndex", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(m)))
        Assert.Equal(2S, CShort(m.GetType().GetField("intPgNum", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(m)))
    End Sub

    <Fact>
    Public Sub PrintedHeaderIsCenteredAcrossThePage()
        ' The header is the only text below the page's top quarter; a second header line stands
        ' apart from the first, as a second band of inked rows.
        For Each second As String In {"", "SECOND LINE"}
            Dim m As New frmMain, pc As New PreviewPrintController
            m.arrPrint = {"X"}
            m.strHeader1 = "PROJECT HEADER"
            m.strHeader2 = second
            m.PF = New System.Drawing.Font("Courier New", 12.0!)
            SetField(m, "intMaxLines", 50S)
            m.PrintDocument1.PrintController = pc
            m.PrintDocument1.Print()
            Dim b As New System.Drawing.Bitmap(pc.GetPreviewPageInfo()(0).Image)
            Dim xs As New List(Of Integer), ys As New List(Of Integer)
            ' Samples every second row from the top quarter down; the band count in the last
            ' assert relies on this step of 2.
            For y As Integer = b.Height \ 4 To b.Height - 1 Step 2
                For x As Integer = 0 To b.Width - 1
                    ' A pixel counts as ink when its brightness is below 0.5.
                    If b.GetPixel(x, y).GetBrightness < 0.5 Then xs.Add(x) : ys.Add(y)
                Next
            Next
            Assert.NotEmpty(xs)
            ' The midpoint of the leftmost and rightmost ink must lie within 45 to 55 percent of
            ' the page width.
            Assert.InRange((xs.Min + xs.Max) / 2 / b.Width, 0.45, 0.55)
            ' A sampled row starts a band when the row two above it has no ink, so the number of
            ' such rows is the number of separate bands.
            Assert.Equal(If(second = "", 1, 2), ys.Distinct.Count(Function(y) Not ys.Contains(y - 2)))
        Next
    End Sub

    <Fact>
    Public Sub WaypointExportsLeaveOutTheMarkWithoutPosition()
        TwoMarks("w.des")
        Dim err As String = ""
        ' Writes POIFile with longitude before latitude.
        ExportPOI(err)
        Assert.Equal("", err)
        Dim p() As String = File.ReadAllLines(POIFile)
        ' Only the mark with a position may be written.
        Assert.Equal(1, p.Length)
        Assert.StartsWith("-76.7534294,39.2096022,""SMITH""", p(0))
        Dim mxLat, mnLon, mnLat, mxLon, span As Double, ns As String = "", ew As String = ""
        Dim la(9999), lo(9999) As Double
        ' With one positioned mark, the limits come from mark 1. Longitude is returned as a
        ' magnitude, with its hemisphere in ew.
        GetLatLonLimits(DesFile, mnLat, mnLon, mxLat, mxLon, span, ns, ew, la, lo)
        Assert.Equal(39.2096022, mnLat, 6)
        Assert.Equal(76.7534294, mxLon, 6)
        Assert.Equal("W", ew)
    End Sub

    ''' <summary>GPS Exchange (.gpx): a waypoint for the mark with a position; the mark without one
    ''' is left out.</summary>
    <Fact>
    Public Sub GpxLeavesOutTheMarkWithoutPosition()
        Dim f As String = TwoMarks("g.des")
        Dim m As New frmMain
        m.ExportGPXFile()
        ' The .gpx name is taken from the .des name beside it.
        Dim t As String = File.ReadAllText(Path.Combine(Dir, "g.gpx"))
        Assert.Contains("<wpt lat=""39.2096022"" lon=""-76.7534294"">", t)
        Assert.DoesNotContain("JONES", t)
    End Sub

    ''' <summary>Ascii File of Text with its header: the project title and comment stand at the top.</summary>
    <Fact>
    Public Sub AsciiFileStartsWithTheProjectComment()
        Dim des As String = TwoMarks("c.des"), lst As String = "", st As Short, isNew As Boolean
        ReadRecord(des, st, 0)
        ' The header record's text carries the title from column 140, padded to 71, followed by
        ' the comment.
        Desc.DescriptiveText = Space(139) & Fmt3("TEST PROJECT", 71) & "FIRST COMMENT"
        WriteRecord(des, 0, isNew, lst)
        AscFile = Path.Combine(Dir, "c_t.txt")
        Dim m As New frmMain
        m.WriteAsciiFile(True, False, lst)
        Assert.Equal("", lst)
        Dim l() As String = File.ReadAllLines(AscFile)
        ' Runs of blanks are collapsed, so only the order of title and comment is checked; the
        ' third output line must be blank.
        Assert.Equal("TEST PROJECT FIRST COMMENT", System.Text.RegularExpressions.Regex.Replace(l(0) & " " & l(1), " +", " ").Trim)
        Assert.Equal("", l(2))
    End Sub

    ''' <summary>Ascii File of Text: each mark under its SSN and designation, its text under the
    ''' heading of its kind, wrapped at 78 columns and broken where the text has line breaks.</summary>
    <Fact>
    Public Sub AsciiFileHoldsEachMarkWithItsTextUnderItsHeading()
        Dim des As String = TwoMarks("t.des"), lst As String = "", st As Short, isNew As Boolean
        ReadRecord(des, st, 1)
        ' Twenty words make 99 characters. Fifteen take 74, and a sixteenth would reach 79, past
        ' 78, so the text must break after fifteen.
        Desc.DescriptiveText = String.Join(" ", Enumerable.Repeat("WORD", 20))
        WriteRecord(des, 1, isNew, lst)
        AscFile = Path.Combine(Dir, "t_t.txt")
        Dim m As New frmMain
        m.WriteAsciiFile(False, False, lst)
        Assert.Equal("", lst)
        ' The first three lines are the file header and are skipped.
        Dim l() As String = File.ReadAllLines(AscFile).Skip(3).ToArray
        ' Mark 1 (DRCode R) must fall under RECOVERY TEXT and mark 2 (DRCode D) under DESCRIPTIVE
        ' TEXT, with mark 2's own CR LF breaks kept.
        Assert.Equal({"SSN: 0001  SMITH", "", Space(32) & "RECOVERY TEXT", "", String.Join(" ", Enumerable.Repeat("WORD", 15)), "WORD WORD WORD WORD WORD",
            "", "", "SSN: 0002  JONES", "", Space(30) & "DESCRIPTIVE TEXT", "", "THE MARK IS 1 KM NORTH OF TOWN.", "IT IS A DISK.", "SET IN ROCK."}, l)
    End Sub

    ''' <summary>GEODDESC (.ha): the project records from the header as the project data window
    ''' leaves it, each mark's *10*..*30* records, and a *80* position record for a W (DGPS) mark.</summary>
    <Fact>
    Public Sub GeoddescFileHoldsTheProjectAndMarkRecords()
        Dim des As String = TwoMarks("h.des"), err As String = "", st As Short, isNew As Boolean
        ReadRecord(des, st, 0)
        ' The header record text is laid out as the project data window leaves it, with datum,
        ' agency, title and comment fields.
        Desc.DescriptiveText = Space(34) & "83 2010.00 GR80AAMNGS   " & Fmt3("NATIONAL GEODETIC SURVEY", 80) & "A" & Fmt3("TEST PROJECT", 71) & "FIRST COMMENT"
        WriteRecord(des, 0, isNew, err)
        ReadRecord(des, st, 1)
        ' HTech W makes mark 1 the DGPS mark that must get a *80* record in hpos.txt.
        Desc.HTech = "W" : Desc.SurfSet = "08"
        WriteRecord(des, 1, isNew, err)
        Dim m As New frmMain
        m.ExportGeoddescFiles(err)
        Assert.Equal("", err)
        Dim l() As String = File.ReadAllLines(Path.Combine(Dir, "h_ha.txt"))
        Assert.StartsWith("000010*AA*GEODDESCNGS   NATIONAL GEODETIC SURVEY ", l(0))
        Assert.Equal({"000020*00*82010.00GR80", "000030*01*TEST PROJECT", "000040*02*FIRST COMMENT"}, l.Skip(1).Take(3).ToArray)
        ' The *10* record must show the position cut to whole seconds and 123.456 as 123.4, then
        ' the state, county and PID.
        Assert.Equal("000050*10*0001R N391234W0764512123.4M         MDHOWARD                  AB1234", l(4))
        Assert.StartsWith("000080*26*07/", l(7))
        Assert.Equal("000110*30*RECOVERED AS DESCRIBED.", l(10))
        ' Records are numbered in steps of 10, and the file must end with an *AA* record.
        Assert.Equal({"000170*30*SET IN ROCK.", "000180*AA*"}, l.Skip(16).ToArray)
        Dim p() As String = File.ReadAllLines(Path.Combine(Dir, "hpos.txt"))
        Assert.Equal("000080*80*0001SMITH                         39123456   N076451234   W         4B", p(7))
        Assert.Equal("000090*AA*", p(8))
    End Sub

    <Fact>
    Public Sub HandHeldFileHoldsOnlyTheMarkWithPidAndGpsPosition()
        TwoMarks("hh.des")
        Dim m As New frmMain
        m.ExportHandHeld()
        ' Only mark 1 has both a PID and a position. 391234.56789 must come out as 391234.56 and
        ' 0764512.34567 as 0764512.34, so seconds are cut to two decimals.
        Assert.Equal({"AB1234|SMITH|N391234.56|W0764512.34|HH1|NGS"}, File.ReadAllLines(Path.Combine(Dir, "hh-hh.txt")))
    End Sub
End Class
