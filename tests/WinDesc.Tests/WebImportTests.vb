Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports WinDesc
Imports Xunit

''' <summary>The jobs that ask the NGS web services (File > Import > From Internet, the Dsdata web
''' button, the one-PID look-ups, Test URLs), run through the program's routines against the
''' stand-in, as BASE URL (upper-cased as the ini reader leaves it) points at it.</summary>
Public Class WebImportTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' A new folder for each test instance; it also becomes the app-data folder in the constructor.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()
    Private ReadOnly Srv As NgsServerFixture

    ''' <summary>
    ''' Every test starts from the fixture's URL, so a test that changes BaseUrl does not affect the
    ''' next one. The timeout is 30.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        Me.Srv = srv
        BaseUrl = srv.Url
        UseProgramSupportFiles()
        gblAppDataFolder = Dir & "/"
        gblTimeOut = 30
    End Sub

    ''' <summary>The DSDATA-list PIDs (columns 7-12 of "|....|" lines) of a get_mark_list reply.</summary>
    Private Function ListPids(ByVal query As String) As List(Of String)
        Dim reply As String = "", msg As String = ""
        ' Fetches the mark list from BaseUrl and drops CRs before splitting on LF. Only lines
        ' starting "|....|" are list rows, and each yields the 6 characters from column 7.
        GetIntData(BaseUrl & "/cgi-bin/get_mark_list.prl?" & query, reply, 30, 0, msg)
        Assert.Equal("", msg)
        Return Split(Replace(reply, vbCr, ""), vbLf).Where(Function(s) Strings.Left(s, 6) = "|....|").Select(Function(s) Mid(s, 7, 6)).ToList
    End Function

    ''' <summary>Writes the datasheets of the PIDs as the Pub/County/Radius imports do; returns the
    ''' number of records written from SSN 1 on.</summary>
    Private Function WriteDatasheets(ByVal pids() As String) As Integer
        Dim data As String = "", ver As String = "", msg As String = ""
        Dim idx() As Integer = Nothing, found() As String = Nothing, n As Short
        ' Fetches all datasheets in one text. GetPIDIndex then gives 1-based arrays of the found
        ' PIDs and their start lines, plus their count n.
        GetIntDsdata1(pids, data, ver, 30, msg)
        Assert.Equal("", msg)
        Dim lines() As String = Split(Replace(data, vbCr, ""), vbLf)
        GetPIDIndex(lines, idx, found, n)
        For k As Integer = 1 To n
            ClearDescVariable()
            Desc.SSNum = k.ToString("0000")
            ' Desc is cleared and given SSN k as four digits before each datasheet is parsed from
            ' its start line. The records therefore run 1..n in the order the datasheets were
            ' found.
            GetDsht(found(k), lines, idx(k), True, True, True, True, msg)
            WriteRecord(DesFile, CShort(k), True, msg)
        Next
        ' The index is rebuilt once, after all records are written.
        ReIndex(DesFile, msg)
        Return n
    End Function

    <Fact>
    Public Sub ImportByPidsAllTakesIdbRecordsHeightsTextsAndConvertsNad27()
        MakeDes(Path.Combine(Dir, "all.des"))
        Dim pids() As String = {"HV0047", "HV0060", "HU1234"}
        Dim idb() As String = Nothing, vd() As String = Nothing, hist() As String = Nothing, msg As String = ""
        ' Rows come back in the order of pids, so idb(i) belongs to pids(i).
        GetIDBDataForAllJson(pids, idb, 30, msg, True)
        Assert.Equal("", msg)
        GetVDataForAll(pids, vd, 30, msg, False)
        GetIntHistTextForAll(pids, hist, 30, msg, True)
        Dim f() As String = Split(idb(0), "|")
        Assert.Equal("TOWER BASE", f(2))
        Assert.Equal("N382215.12345", f(31))
        Assert.Equal("W0753612.54321", f(32))
        ' HV0060 has only a NAD 27 position: NCAT moves it by the nearest mark's datum shift.
        Assert.Equal("N382330", Split(idb(1), "|")(31))
        Assert.Equal("W0753420", Split(idb(1), "|")(32))
        ' The unknown PID HU1234 still gets a row, 38 empty fields, which keeps the rows aligned
        ' with pids.
        Assert.Equal(New String("|"c, 37), idb(2))
        ' The NAVD 88 row beats the older NGVD 29 row; rows come back in the order asked for.
        Assert.Equal("12.345", Split(vd(0), "|")(2))
        Assert.Equal("88", Split(vd(0), "|")(5))
        Assert.StartsWith("HV0060|", vd(1))
        ' The history rows carry their PID first, and three of them belong to the two known marks.
        Assert.Equal(3, hist.Count(Function(h) h.StartsWith("HV0047|") Or h.StartsWith("HV0060|")))
        Assert.Contains("WATER TOWER", hist(0))

        ' Only HV0047's history rows are joined with CRLF and passed with its IDB and height rows.
        LoadDescFromIDB(idb(0), vd(0), Join(hist.Where(Function(h) h.StartsWith("HV0047")).ToArray, vbCrLf), True, True, True, True, msg)
        WriteRecord(DesFile, 1, True, msg)
        ReIndex(DesFile, msg)
        Dim st As Short
        ReadRecord(DesFile, st, 1)
        Assert.Equal("382215.12345", Trim(Desc.Latitude))
        Assert.Equal("12.345", Trim(Desc.OHt))
        Assert.Contains("Report Date: 20100612  Cond: G", Desc.HistoricalText)
    End Sub

    <Fact>
    Public Sub ImportByPidsPubWritesPublishedDatasheetsOnly()
        MakeDes(Path.Combine(Dir, "pub.des"))
        ' The blank entry and HV0060, which has no datasheet, produce no record, so only 2 records
        ' are written.
        Assert.Equal(2, WriteDatasheets({"", "HW0101", "HV0060", "HW0102"}))
        Dim st As Short
        ReadRecord(DesFile, st, 1)
        Assert.Equal("HW0101", Desc.Pid)
        Assert.Equal("381952.20000", Trim(Desc.Latitude))
        Assert.Equal("W", Desc.Hemi2)
        Assert.Equal("2.101", Trim(Desc.OHt))
        Assert.Equal("P", Desc.RFP)
        Assert.Contains("RECOVERY NOTE BY NGS 1999", Desc.HistoricalText)
        ReadRecord(DesFile, st, 2)
        Assert.Equal("HW0102", Desc.Pid)
        Assert.Equal("8.5", Trim(Desc.RPDepth))
        Dim photos() As String = Nothing, msg As String = ""
        GetIntPhotoListForAll({"HW0101", "HW0102"}, photos, 30, msg, False)
        ' Each photo row holds PID, date and file name separated by doubled pipes. HW0102 has no
        ' photo.
        Assert.Equal({"HW0101||19990815||HW0101-BEACH_1957-1N-19990815.jpg"}, photos)
    End Sub

    <Fact>
    Public Sub ImportByCountyListsOnlyThatCountysMarks()
        Dim fips As String = ""
        ' Looks up the county code for a state and county name. The code goes into the third query
        ' field.
        GetStateCo("MD", "WORCESTER", fips)
        Assert.Equal({"HW0101", "HW0102"}, ListPids("1=COUNTY&2=MD&3=" & fips & "&4=X-0-0"))
        ' The county code for DE is given directly, and the last field is padded with spaces.
        Assert.Equal({"JA0134"}, ListPids("1=COUNTY&2=DE&3=001&4=COR  "))
    End Sub

    <Fact>
    Public Sub ImportByRadiusAndByProjectLimitsListOnlyMarksInside()
        ' Half a mile round HV0047 holds its reference and azimuth marks, not MILL POND 2 km away.
        Assert.Equal({"HV0047", "HV0048", "HV0049", "HV0050"}, ListPids("1=RADIUS&2=N382215&3=W0753612&4=0.5&5=X-0-0"))
        ' The box as the Project Limits job sends it: min corner, then max corner, hemisphere first.
        Assert.Equal({"HV0047", "HV0048", "HV0049", "HV0050", "HV0041", "HV0052"}, ListPids("1=MINMAX&2=N382100&3=W0753400&4=N382400&5=W0753700&6=X-0-0"))
        MakeDes(Path.Combine(Dir, "rad.des"))
        ' Every PID from the radius list has a datasheet, so all 4 are written.
        Assert.Equal(4, WriteDatasheets(ListPids("1=RADIUS&2=N382215&3=W0753612&4=0.5&5=X-0-0").ToArray))
    End Sub

    <Fact>
    Public Sub ImportByProjectTakesUnpublishedMarksFromTheIdb()
        Dim pids As List(Of String) = ListPids("1=PROJECT&2=L26500/15&3=N&4=X-0-0")
        Assert.Equal({"HV0047", "HV0041", "HV0060", "HW0101"}, pids)
        ' HV0060 has no datasheet, so the job fetches its IDB record, text and heights.
        Dim ids() As String = {"HV0060 0053"}, pos() As String = Nothing, ele() As String = Nothing, txt() As String = Nothing, msg As String = ""
        GetIDBDataForAllJson(ids, pos, 30, msg, True)
        GetIntHistTextForAll(ids, txt, 30, msg, True)
        GetVDataForAll(ids, ele, 30, msg, False)
        MakeDes(Path.Combine(Dir, "proj.des"))
        CreateDescFromArrayData(DesFile, ids, pos, ele, txt, msg)
        Assert.Equal("", msg)
        ReIndex(DesFile, msg)
        Dim st As Short
        ' The record is found under SSN 53 from the id entry.
        ReadRecord(DesFile, st, 53)
        Assert.Equal("CANAL 2", Trim(Desc.Designation))
        Assert.Equal("382330", Trim(Desc.Latitude))
        Assert.Contains("HEADWALL", Desc.HistoricalText)
    End Sub

    <Fact>
    Public Sub ImportByCorsIdReadsThePidFromLine21()
        Dim sheet As String = "", msg As String = ""
        GetCORSDataSheet("KNT1", sheet, msg)
        Assert.Equal("", msg)
        Dim lines() As String = Split(Replace(sheet, vbCr, ""), vbLf)
        ' The PID is on the 21st line (index 20), columns 2-7.
        Assert.Equal("JA0134", Mid(lines(20), 2, 6))
        ClearDescVariable()
        ' The datasheet is parsed from index 17 of the CORS sheet.
        GetDsht(Mid(lines(20), 2, 6), lines, 17, True, True, True, True, msg)
        Assert.Equal("KNT1", Trim(Desc.CORSID))
        Assert.Equal("390931.00000", Trim(Desc.Latitude))
    End Sub

    <Fact>
    Public Sub DsdataButtonFallsBackToTheIdbForAMarkWithoutDatasheet()
        Dim ret As String = "", msg As String = ""
        GetIntData(BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=HV0060", ret, 30, 3, msg)
        ClearDescVariable()
        GetDsht("HV0060", Split(ret, vbLf), 1, True, True, True, True, msg)
        ' HV0060 has no datasheet, so GetDsht reports "Data not found!".
        Assert.Equal("Data not found!", msg)
        Dim idb() As String = Nothing, hist As String = "", blnZ As Boolean, dt As String = ""
        GetIDBData("HV0060", idb, 30, msg)
        GetIntHistTextForOne("HV0060", hist, 30, blnZ, dt, msg)
        ' The IDB fields are rejoined with pipes, and the vertical data is empty.
        LoadDescFromIDB(Join(idb, "|"), "", hist, True, False, True, True, msg)
        Assert.Equal("", msg)
        Assert.Equal("CANAL 2", Trim(Desc.Designation))
        Assert.Equal("1001060", Trim(Desc.UID))

        ' The destroyed-mark warning: the connection probe goes to BASE URL, the IDB says X.
        Assert.True(IsWebConnected(BaseUrl))
        GetIDBData("HV0052", idb, 30, msg)
        ' Field 13 is the condition, X for this mark, and field 11 is its date.
        Assert.Equal("X", idb(13))
        Assert.Equal("20150301", idb(11))
    End Sub

    <Fact>
    Public Sub LookUpOnePidComputesRmPositionsAndFindsTheParent()
        Dim hh As String = "", msg As String = ""
        HHFromBoxScore("HV0047", hh, 30, msg)
        Assert.Equal("", msg)
        ' The box-score reply is CRLF-separated hand-held lines.
        Dim rm1 As String = Split(hh, vbCrLf).First(Function(s) s.StartsWith("HV0048"))
        ' Distance and azimuth from the box score put RM 1 back where the mark data have it.
        Assert.Equal("HV0048|TOWER BASE RM 1|N382215.47|W0753612.14|HH1|NGS", rm1)
        Dim parent As String = "", desig As String = ""
        GetParent("HV0049", parent, desig, 30, msg)
        Assert.Equal("", msg)
        Assert.Equal("HV0047", parent)
        Assert.Equal("TOWER BASE", desig)
    End Sub

    <Fact>
    Public Sub TestUrlsListsEachUrlsState()
        Dim f As New frmMain
        ' The private click handler is called with its menu item as sender. It writes URLTest.txt
        ' into the app-data folder.
        Run(f, "mnuTestURLs_Click", f.mnuTestURLs, EventArgs.Empty)
        Dim report As String = File.ReadAllText(gblAppDataFolder & "URLTest.txt")
        Assert.Equal(33, Split(report, "Status: ").Length - 1)
        ' Each entry is the URL, its description in parentheses, then the status, each on its own
        ' line.
        Assert.Contains("discreps?PIDS=HU1234" & vbCrLf & "(Discrep For up To 100 pids)" & vbCrLf & "Status: Okay", report)
        Assert.Contains("ds_mark.prl?PidBox=HV0047" & vbCrLf & "(Datasheet by PID retrieval)" & vbCrLf & "Status: Okay", report)
        Assert.Contains("Status: Problem - ", report)
    End Sub

    <Fact>
    Public Sub StoppedServerMeansNoConnection()
        ' Takes a free port and stops listening, so nothing answers there.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        BaseUrl = "HTTP://127.0.0.1:" & port
        Assert.False(IsWebConnected(BaseUrl))
        Dim ret As String = "", msg As String = ""
        GetIntData(BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=HV0047", ret, 30, 0, msg)
        Assert.Equal("Unable to connect to the remote server!", msg)
    End Sub

    <Fact>
    Public Sub DatasheetsOf101PidsIncludeTheLastPid()
        ' The 101st PID starts a second batch of the datasheet request.
        Dim pids(100) As String, data As String = "", ver As String = "", msg As String = ""
        For i As Integer = 0 To 99
            pids(i) = "HV0047"
        Next
        pids(100) = "HW0101"
        GetIntDsdata1(pids, data, ver, 30, msg)
        Assert.Equal("", msg)
        Assert.Contains(" HW0101  DESIGNATION -  BEACH 1957", data)
    End Sub

    <Fact>
    Public Sub DatasheetLinksKeepTheirTextAndACutOffLinkEndsIt()
        ' Run on another thread and waited for at most 5 seconds, so a call that never returns
        ' fails the test instead of blocking it.
        Dim t As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() RemoveHyperlink("SEE <a href=""ds?HV0041"">HV0041</a> AND <a href=""ds?HV00"))
        Assert.True(t.Wait(5000))
        ' The complete link is replaced by its text, and the unclosed tag and everything after it
        ' is dropped.
        Assert.Equal("SEE HV0041 AND ", t.Result)
    End Sub
End Class
