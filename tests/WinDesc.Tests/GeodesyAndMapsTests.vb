Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports WinDesc
Imports Xunit

''' <summary>Geodesy, plot and maps: Geodetic Forward/Inverse, GPPC, File > Plot, Aerial View, the
''' browser and the CORS centroid. Reference values from PROJ (cs2cs, geod) on GRS 80.</summary>
Public Class GeodesyAndMapsTests
    ''' <summary>
    ''' Each instance gets its own directory from NewDir, so the .des, .kml and .tra files one test
    ''' writes stay apart from another's.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()
    Private Const Alpha As String = "1|ALPHA|381344.20065|0771154.16835"
    ''' <summary>
    ''' BRAVO is exactly 39-00-00 N, 076-30-00 W, so the forward result and the KML coordinates
    ''' below can be checked against 39.0 and -76.5.
    ''' </summary>
    Private Const Bravo As String = "2|BRAVO|390000.00000|0763000.00000"

    Public Sub New()
        ' xUnit builds a new instance for each test, so the support files are pointed at before
        ' every test.
        UseProgramSupportFiles()
    End Sub

    ''' <summary>A .des of marks "SSN|designation|lat|lon" (packed DMS, N and W) that becomes DesFile.</summary>
    Private Function MakePosDes(ByVal name As String, ParamArray marks() As String) As String
        Dim err As String = "", isNew As Boolean
        ' MakeDes gets only the path here, so every mark record comes from the loop below.
        Dim f As String = MakeDes(Path.Combine(Dir, name))
        For Each m As String In marks
            Dim p() As String = m.Split("|"c)
            ' Desc is one shared record; clearing it before each mark keeps fields from the
            ' previous iteration out of this write.
            ClearDescVariable()
            Desc.Designation = p(1)
            Desc.Latitude = p(2) : Desc.Hemi1 = "N"
            Desc.Longitude = p(3) : Desc.Hemi2 = "W"
            ' Records are addressed by a Short SSN; WriteRecord stores the shared Desc at that
            ' SSN.
            WriteRecord(f, CShort(p(0)), isNew, err)
        Next
        ' The index is rebuilt once, after all marks are written and before the default
        ' frmDescription reloads its SSN box.
        ReIndex(f, err)
        WinDesc.My.MyProject.Forms.frmDescription.LoadSSNBox()
        Return f
    End Function

    <Fact>
    Public Sub GeodeticInverseAndForwardBetweenTwoMarks()
        MakePosDes("geo.des", Alpha, Bravo)
        Dim g As New frmGeoInv
        g.OptInverse.Checked = True
        ' ALPHA is SSN 0001 and BRAVO 0002; Run invokes the private cbo_Leave handler as if focus
        ' had left each box, so the form loads that mark.
        g.cboSSN.Text = "0001" : Run(g, "cbo_Leave", g.cboSSN, EventArgs.Empty)
        g.cboToSSN.Text = "0002" : Run(g, "cbo_Leave", g.cboToSSN, EventArgs.Empty)
        ' Distance comes back in metres with thousands separators, and azimuths as D-M-S to a
        ' tenth of a second.
        Run(g, "cmdCompute_Click", Nothing, EventArgs.Empty)
        Assert.Equal("105,003.545", g.txtEllpDistM.Text)
        Assert.Equal("35-10-52.6", g.txtFdAz.Text)
        ' Forward + 180 would be 215-10-52.6; the back azimuth is about 26' more, roughly 0.698
        ' deg of longitude times sin 38.6 = 0.436 deg of meridian convergence.
        Assert.Equal("215-37-01.7", g.txtBkAz.Text)

        ' Forward from ALPHA with that course comes back to BRAVO, longitude with its 3 degree digits.
        g.OptForward.Checked = True
        ' The course is entered with hundredths of a second, finer than the inverse displayed.
        g.txtFdAz.Text = "35-10-52.59"
        Run(g, "cmdCompute_Click", Nothing, EventArgs.Empty)
        ' Seven places means 1e-7 degree, about a centimetre on the ground.
        Assert.Equal(39.0, DMSToDeg(g.txtToLat.Text), 7)
        Assert.Equal(76.5, DMSToDeg(g.txtToLon.Text), 7)
        ' A west longitude under 100 degrees keeps its leading zero.
        Assert.Equal("076", Strings.Left(g.txtToLon.Text, 3))
    End Sub

    <Fact>
    Public Sub InverseFromTheEquatorUpAMeridianHeadsNorth()
        Dim faz, baz, s As Double, msg As String = ""
        ' The arguments are latitude and longitude in radians for each end: equator to 1 N at the
        ' same longitude, a line along a meridian.
        GeoInv2(0, DMSToRad("0770000"), DMSToRad("010000"), DMSToRad("0770000"), faz, baz, s, msg)
        ' The azimuth is checked through sin and cos so that 0 and 2π both pass: north gives sin 0
        ' and cos 1, and the southward back azimuth gives cos -1.
        Assert.Equal(0.0, Math.Sin(faz), 9)
        Assert.Equal(1.0, Math.Cos(faz), 9)
        Assert.Equal(-1.0, Math.Cos(baz), 9)
    End Sub

    <Fact>
    Public Sub GppcShowsStatePlaneLambertAndTransverseMercatorAndUtm()
        ' DELTA, SSN 3, lies in another zone: ALPHA is computed in MD, DELTA in DE.
        MakePosDes("gppc.des", Alpha, "3|DELTA|391930.12345|0753112.34567")
        Dim g As New frmGPPC
        g.Show()
        g.cboSPCZone.Text = "MD"
        g.cboSource.Text = "0001"
        ' ComputeAll takes the zone and source SSN from the combo text and writes a fixed-width
        ' block to txtResults.
        Run(g, "ComputeAll")
        Assert.Contains("NORTHING     62,434.425 m    EASTING    382,629.883 m", g.txtResults.Text)

        g.cboSPCZone.Text = "DE"
        g.cboSource.Text = "0003"
        Run(g, "ComputeAll")
        Assert.Contains("NORTHING    147,095.179 m    EASTING    191,081.468 m", g.txtResults.Text)

        g.cboSource.Text = "0001"
        g.cboDestination.Text = "0003"
        ' ALPHA's UTM 4,233,502.353 N and 307,578.529 E match the Plot file row below once rounded
        ' to whole metres.
        g.cmdSPCUTM.PerformClick()
        Assert.Contains("NORTHING  4,233,502.353 m    EASTING    307,578.529 m", g.txtResults.Text)
        Assert.Equal("UTM zone 18", g.lblUTMZone.Text)
        g.Dispose()
    End Sub

    <Fact>
    Public Sub ObliqueMercatorZoneGoesBothWays()
        Dim abbr As String = "AK 1", code As String = "", par As String = ""
        Dim n, e, c, k, lat, lon As Double, msg As String = ""
        ' The lookup returns the zone code and the parameter string that GPPCZone and PCGPOM both
        ' take.
        GetZonePar(abbr, code, par)
        Assert.Equal("5001", code)
        ' Forward: 57-30 N, 134-30 W to northing and easting in metres, plus convergence c and
        ' scale k.
        GPPCZone(par, DMSToRad("573000"), DMSToRad("1343000"), n, e, c, k, msg)
        Assert.Equal(631079.6648, n, 3)
        Assert.Equal(768720.0822, e, 3)
        ' The inverse of the northing and easting just asserted must give back 57.5 and 134.5
        ' degrees to 1e-8; the longitude comes back positive.
        PCGPOM(par, lat, lon, 631079.6648, 768720.0822, c, k)
        Assert.Equal(57.5, RadToDeg(lat), 8)
        Assert.Equal(134.5, RadToDeg(lon), 8)
    End Sub

    <Fact>
    Public Sub PlotFileListsBothMarksInTheirUtmZone()
        MakePosDes("plot.des", Alpha, Bravo)
        ' CreateUTMFile clears msg on success, so it starts as "x" to show the clearing.
        Dim msg As String = "x"
        CreateUTMFile(msg)
        Assert.Equal("", msg)
        Dim lines() As String = File.ReadAllLines(gblAppDataFolder & "UTMCoords.dat")
        Assert.Equal(2, lines.Length)
        ' Each row holds the SSN right-aligned in five columns, northing and easting rounded to
        ' metres, then the designation; TrimEnd drops the padding.
        Assert.Equal("    1 4233502   307579 ALPHA", lines(0).TrimEnd)
        Assert.Equal("    2 4317847   370109 BRAVO", lines(1).TrimEnd)
    End Sub

    <Fact>
    Public Sub PlotTitleShowsTheNorthingOfTheViewCenter()
        MakePosDes("ptitle.des", Alpha, Bravo)
        Dim msg As String = ""
        CreateUTMFile(msg)
        Dim p As New frmPlot
        p.Show()
        p.Refresh()
        ' "North = 4,275,675  East = ...": halfway between 4233502 and 4317847.
        Dim north As Double = CDbl(Split(Mid(p.Text, 9), " ")(0))
        ' The form is closed before the assertion so a failure does not leave it open.
        p.Close()
        Assert.InRange(north, 4275673.0, 4275676.0)
    End Sub

    <Fact>
    Public Sub AerialViewWritesAPlacemarkPerMarkAndOpensIt()
        Dim f As String = MakePosDes("aerial.des", Alpha, Bravo)
        Dim m As New frmMain
        ' The handler writes a .kml beside DesFile and passes it to GoogleEarth, whose OpenedFiles
        ' list shows which file was opened.
        m.mnuViewGE_Click(Nothing, EventArgs.Empty)
        Dim kml As String = Path.ChangeExtension(f, ".kml")
        Assert.Equal(kml, GoogleEarth.OpenedFiles.Last)
        Dim doc As New XmlDocument
        doc.Load(kml)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ' The placemarks are in the KML 2.2 namespace, so the XPath needs a prefix bound to it.
        ns.AddNamespace("k", "http://www.opengis.net/kml/2.2")
        Dim pts As XmlNodeList = doc.SelectNodes("//k:Placemark", ns)
        Assert.Equal(2, pts.Count)
        Assert.Equal("BRAVO", pts(1).SelectSingleNode("k:name", ns).InnerText)
        ' KML coordinates are lon,lat,alt in decimal degrees with west negative: 076-30-00 W,
        ' 39-00-00 N becomes -76.5,39.0,0.
        Assert.Equal("-76.5,39.0,0", pts(1).SelectSingleNode("k:Point/k:coordinates", ns).InnerText)
    End Sub

    <Fact>
    Public Sub AerialViewDrawsTheTraverseLineBetweenMarksFrom1000On()
        ' The first record number of a line was read one column late, so 1000 became 0.
        Dim f As String = MakePosDes("tra.des", "1000|ALPHA|381344.20065|0771154.16835", "1001|BRAVO|390000.00000|0763000.00000")
        TraFileName = Path.Combine(Dir, "tra.tra")
        ' The line is "A" followed by the four-digit SSNs 1000 and 1001, which the KML names from
        ' their designations.
        File.WriteAllLines(TraFileName, {"A10001001"})
        Try
            Dim m As New frmMain
            m.mnuViewGE_Click(Nothing, EventArgs.Empty)
        Finally
            ' TraFileName is shared, so it is reset in Finally to keep later tests from drawing
            ' this traverse.
            TraFileName = ""
        End Try
        Assert.Contains("<name>ALPHA - BRAVO</name>", File.ReadAllText(Path.ChangeExtension(f, ".kml")))
    End Sub

    <Fact>
    Public Sub ProjectProposalOpensTheBrowserAtTheBaseUrl()
        Dim m As New frmMain, msg As String = ""
        m.CheckLoadFiles(msg)
        m.mnuProjProp_Click(Nothing, EventArgs.Empty)
        ' The handler does not return the browser, so it is found as the last open frmBrowser.
        Dim b As frmBrowser = Application.OpenForms.OfType(Of frmBrowser).Last
        Assert.Equal("HTTP://127.0.0.1:8085/project_tracking/surveyproposal", b.cboAddress.Text)
        b.Close()
    End Sub

    <Fact>
    Public Sub CorsCentroidOfTheStateSites()
        ' Case does not matter: "md" passes, while an unknown code fails.
        Assert.True(IsValidState("md"))
        Assert.False(IsValidState("XX"))
        ' In each row the state sits at columns 5-6 and the site ID at column 74 (4 + 2 + 67 + 1).
        Dim page As String = "    MD" & Space(67) & "ANP1" & Space(17) & "NULL" & vbLf &
                             "    VA" & Space(67) & "LOY2" & Space(17) & "NULL" & vbLf &
                             "    MD" & Space(67) & "SAL1" & Space(17) & "NULL" & vbLf
        Dim ids() As String = Nothing, msg As String = ""
        ParseHTMLCorsWebPage(page, "MD", ids, msg)
        ' Only MD rows are kept, in page order; the VA site is left out.
        Assert.Equal({"ANP1", "SAL1"}, ids)
        Dim lat() As Double = {DMSToRad("380000"), DMSToRad("390000")}, lon() As Double = {DMSToRad("0760000"), DMSToRad("0760000")}
        Dim latC, lonC As Double, az() As Double = Nothing, dist() As Double = Nothing
        ' Centroid also gives each site's azimuth and distance from the centre: for 38 N and 39 N
        ' on 76 W, the centre is 38.5 N, site 0 is due south (π) and site 1 is about 55.5 km away.
        Centroid(lat, lon, latC, lonC, az, dist, msg)
        Assert.Equal(38.5, RadToDeg(latC), 9)
        Assert.Equal(Math.PI, az(0), 9)
        Assert.Equal(55505.358, dist(1), 3)
    End Sub

    <Fact>
    Public Sub MagneticDeclinationIsTheWorldMagneticModels()
        ' 38 23 01 N, 075 35 01 W: WMM2025 (npm magvar) gives -11.37 on 2026-12-15, -11.33 in 2030.
        Dim dblDec As Double = MagneticDeclination(38 + 23 / 60 + 1 / 3600, -(75 + 35 / 60 + 1 / 3600))
        ' The half-degree window lets the declination drift over time.
        Assert.InRange(dblDec, -11.37 - 0.5, -11.37 + 0.5)
    End Sub
End Class

''' <summary>DevTools &gt; Centroid on the stand-in's CORS lists (the handler's state box and folder
''' dialog are modal; the FTP download is left to the GUI run). Reference values from PROJ's geod.</summary>
Public Class CorsCentroidTests
    Implements IClassFixture(Of NgsServerFixture)

    Public Sub New(ByVal srv As NgsServerFixture)
        ' BaseUrl is shared, so pointing it at the fixture's server sends every download below
        ' there.
        BaseUrl = srv.Url
        UseProgramSupportFiles()
    End Sub

    <Fact>
    Public Sub CentroidOfTheStandInsDelawareCorsSites()
        Dim page As String = "", msg As String = "", sites() As String = Nothing
        GetIntData(BaseUrl & "/CORS/sort_sites.shtml", page, gblTimeOut, 3, msg)
        ParseHTMLCorsWebPage(page, "DE", sites, msg)
        Assert.Equal({"KNT1", "NWK1"}, sites)

        ' The handler's PID: the 6 characters 15 before the site ID in the state's list.
        GetIntData(BaseUrl & "/retrieveMarkData/corspid?st=DE", page, gblTimeOut, 3, msg)
        ' InStr is 1-based, and Mid from 15 characters before the site ID's first hit takes the
        ' 6-character PID.
        Dim pids() As String = sites.Select(Function(s) Mid(page, InStr(1, page, s) - 15, 6)).ToArray
        Assert.Equal({"JA0134", "JA0140"}, pids)

        Dim rows() As String = Nothing
        GetIDBDataForAllJson(pids, rows, gblTimeOut, msg, False)
        Assert.Equal("", msg)
        ' Fields 31 and 32 of each pipe-separated row hold latitude and longitude, each with a
        ' one-character prefix that Mid(..., 2) strips before DMSToRad.
        Dim f() As String = rows.Select(Function(r) r.Split("|"c)).Select(Function(a) a(31) & "|" & a(32)).ToArray
        Dim lat() As Double = f.Select(Function(s) DMSToRad(Mid(s.Split("|"c)(0), 2))).ToArray
        Dim lon() As Double = f.Select(Function(s) DMSToRad(Mid(s.Split("|"c)(1), 2))).ToArray
        Dim latC, lonC As Double, az() As Double = Nothing, dist() As Double = Nothing
        Centroid(lat, lon, latC, lonC, az, dist, msg)
        Assert.Equal(39.4197222, RadToDeg(latC), 6)
        Assert.Equal(161.219, RadToDeg(az(0)), 3)
        Assert.Equal(30612.533, dist(0), 3)
        Assert.Equal(30602.016, dist(1), 3)
    End Sub
End Class

''' <summary>The Aerial View of the neighbors and the editor's OPUS datasheet ("O") on the
''' stand-in's marks.</summary>
Public Class NeighborsMapAndOpusTests
    Implements IClassFixture(Of NgsServerFixture)
    Private ReadOnly Dir As String = NewDir()

    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        UseProgramSupportFiles()
    End Sub

    <Fact>
    Public Sub AerialViewOfNeighborsPlotsAndListsTheMarksAround()
        Dim err As String = "", isNew As Boolean, st As Short
        ' MakeDes takes "SSN|PID|designation"; each record is then read, given a position and
        ' written back, so its other fields stay.
        Dim f As String = MakeDes(Path.Combine(Dir, "nbr.des"), "1|HV0047|TOWER BASE", "2|HV0041|MILL POND")
        For Each p As String() In {({"1", "382215.12345", "0753612.54321"}), ({"2", "382301.33000", "0753501.20000"})}
            ReadRecord(f, st, CShort(p(0)))
            Desc.Latitude = p(1) : Desc.Hemi1 = "N" : Desc.Longitude = p(2) : Desc.Hemi2 = "W"
            WriteRecord(f, CShort(p(0)), isNew, err)
        Next
        ' The handler writes this .nbr beside the .des, and the file is read back below.
        NbrFile = Path.ChangeExtension(f, ".nbr")
        Dim m As New frmMain
        m.mnuAerialViewNeighbors_Click(Nothing, EventArgs.Empty)
        Dim kml As String = GoogleEarth.OpenedFiles.Last
        Assert.EndsWith("Neighbors.kml", kml)
        Dim doc As New XmlDocument
        doc.Load(kml)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("k", "http://www.opengis.net/kml/2.2")
        Dim names As List(Of String) = doc.SelectNodes("//k:Placemark/k:name", ns).Cast(Of XmlNode).Select(Function(n) n.InnerText).ToList
        Assert.Contains("TOWER BASE RM 1", names)
        Assert.Contains("MILL POND", names)
        Assert.Equal(names.Count, names.Distinct.Count)
        Dim rows() As String = File.ReadAllLines(NbrFile)
        Assert.Equal(names.Count + 3, rows.Length)
        Assert.Contains(rows, Function(r) r.StartsWith("HV0048|      |1001048|TOWER BASE RM 1 "))
    End Sub

    <Fact>
    Public Sub OpusButtonOpensTheMarksOpusDatasheetAtTheBaseUrl()
        Dim d As New frmDescription
        d.txtPid.Text = "HV0047"
        ' The private handler reads the PID from txtPid and opens a browser form named
        ' frmOPUSBrowser.
        Run(d, "cmdOpus_Click", d.cmdOpus, EventArgs.Empty)
        Dim b As frmBrowser = Application.OpenForms.OfType(Of frmBrowser).Last
        Assert.Equal("frmOPUSBrowser", b.Name)
        Assert.Equal(BaseUrl & "/OPUS/getDatasheet.jsp?PID=HV0047", b.cboAddress.Text)
        b.Close()
        d.Dispose()
    End Sub
End Class
