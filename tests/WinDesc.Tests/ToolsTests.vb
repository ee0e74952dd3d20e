Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>The Tools jobs of positions from files, conversions and file repairs, run through the
''' program's own routines and forms on small files written here.</summary>
Public Class ToolsTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' Every instance of the class gets its own new temporary folder. xUnit creates a new instance
    ''' for each test, so no test sees another test's files.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    ''' <summary>
    ''' Runs before every test. It points the support-file path at the program's folder and BaseUrl
    ''' at the server that the class fixture started. Any routine that builds an NGS address from
    ''' BaseUrl then reaches that local process.
    ''' </summary>
    Public Sub New(ByVal srv As NgsServerFixture)
        UseProgramSupportFiles()
        BaseUrl = srv.Url
    End Sub

    ''' <summary>
    ''' Reads record ssn of the current DesFile into the global Desc, fails the test unless the
    ''' status is 0 (found), and returns Desc. Each call overwrites Desc, so a caller that edits the
    ''' result is editing the global that WriteRecord writes.
    ''' </summary>
    Private Function Mark(ByVal ssn As Short) As DescRecord
        Dim st As Short
        ReadRecord(DesFile, st, ssn)
        Assert.Equal(0S, st)
        Return Desc
    End Function

    <Fact>
    Public Sub OpusBFileUpdatesUnadjustedPositionsAndHeights()
        ' The project has two marks, SSN 1 (ALPHA) and SSN 2 (BRAVO), both with PIDs and no
        ' positions.
        MakeDes(Path.Combine(Dir, "opus.des"), "1|AB1234|ALPHA", "2|AB1235|BRAVO")
        Dim err As String = "", isNew As Boolean
        ' Mark 2 gets horizontal source "A" and latitude 380000. The B file below also carries a
        ' position for BRAVO, and the last assertion checks that this latitude survives, so a mark
        ' with source A is not overwritten.
        Desc = Mark(2) : Desc.HSource = "A" : Desc.Latitude = "380000" : WriteRecord(DesFile, 2, isNew, err)
        Dim b As String = Path.Combine(Dir, "opus.bfl")
        ' The *80* lines carry SSN, designation, latitude and longitude; the *86* line carries
        ' heights for SSN 1. Latitude 38300012345N becomes N383000.12345 (five decimals of
        ' seconds). Orthometric 12345 becomes 12.345 and geoid -33210 becomes -33.210, so both
        ' read as three implied decimals.
        File.WriteAllLines(b, {"000010*AA*HZTLOBS OPUS",
            "000020*80*0001ALPHA                         38300012345N077150067890W",
            "000030*86*0001    12345             -33210B   -20865",
            "000040*80*0002BRAVO                         38300012345N077150067890W"})
        Dim nPos, nOrtho, nGeoid, nEllip As Integer
        ' Each counter comes back as 1 because only mark 1 takes the position, orthometric, geoid
        ' and ellipsoid values.
        UpdatePosByOpusBfile(b, nPos, nOrtho, nGeoid, nEllip, err)
        Assert.Equal("", err)
        Assert.Equal({1, 1, 1, 1}, {nPos, nOrtho, nGeoid, nEllip})
        Dim d As DescRecord = Mark(1)
        Assert.Equal("N383000.12345", d.Hemi1 & Trim(d.Latitude))
        Assert.Equal("W0771500.67890", d.Hemi2 & Trim(d.Longitude))
        Assert.Equal("12.345", Trim(d.OHt))
        Assert.Equal("-33.210", Trim(d.GHt))
        ' BRAVO's latitude is still the value written above, not 383000.12345 from its *80* line.
        Assert.Equal("380000", Trim(Mark(2).Latitude))
    End Sub

    <Fact>
    Public Sub WaypointWithoutPidIsNotMatchedToAMarkWithoutPid()
        ' A .gpx waypoint named ECHO is looked up with an empty PID first; it used to update the
        ' first mark without a PID (CHARLIE) instead of becoming a new mark.
        MakeDes(Path.Combine(Dir, "gpx.des"), "1|AB1234|ALPHA", "3||CHARLIE")
        Dim st As Short, msg As String = ""
        ' A look-up by an empty PID must report status 2 (not found) rather than match CHARLIE,
        ' whose PID is empty.
        ReadRecPID(st, "")
        Assert.Equal(2S, st)
        ' A look-up by an empty designation also finds nothing.
        ReadRecDesig("", msg)
        Assert.Equal("Point Not Found", msg)
        ' The PID look-up ignores case: "ab1234" finds record 0001.
        ReadRecPID(st, "ab1234")
        Assert.Equal(0S, st)
        Assert.Equal("0001", Desc.SSNum)

        ' Each array starts with one empty element at index 0. ParseGPX puts the first waypoint at
        ' index 1, which the assertions below read.
        Dim names() As String = {""}, lats() As Double = {0}, lons() As Double = {0}, cmts() As String = {""}
        ParseGPX("<gpx><wpt lat=""38.75"" lon=""-77.5""><name>ECHO</name><cmt>NEW MARK</cmt></wpt></gpx>", names, lats, lons, cmts)
        Assert.Equal({"ECHO", "NEW MARK"}, {names(1), cmts(1)})
        Assert.Equal({38.75, -77.5}, {lats(1), lons(1)})
    End Sub

    <Fact>
    Public Sub DelimitedDialogMapsTheColumnsItsImportReads()
        ' The dialog reads its sample from strFile, so the file must exist before Show.
        Dim f As String = Path.Combine(Dir, "pts.csv")
        File.WriteAllText(f, "AB1234,N38.5,W077.25" & vbCrLf)
        Dim dlg As New dlgDelimAndType
        dlg.strFile = f
        dlg.Show()
        ClearTextBoxes(dlg)
        ' After ClearTextBoxes the sample box keeps the normal window background colour.
        Assert.Equal(Drawing.SystemColors.Window, dlg.txtSampleData.BackColor)
        dlg.txtSampleData.Text = "AB1234,N38.5,W077.25"
        dlg.cboDelimChar.Text = "Comma (,)"
        ' The Leave handler is private, so Run calls it through reflection. It splits the sample
        ' on the chosen comma, proposes PID for the first column and shows the second value,
        ' N38.5, in the second data box.
        Run(dlg, "cboDelimChar_Leave", Nothing, EventArgs.Empty)
        Assert.Equal("PID", dlg.cboDataType_00.Text)
        Assert.Equal("N38.5", dlg.txtFileData_1.Text)
        ' The chosen indices 2, 25 and 38 come back unchanged in arrDataTypes after OK. The
        ' delimiter itself is returned in Tag.
        dlg.cboDataType_00.SelectedIndex = 2
        dlg.cboDataType_01.SelectedIndex = 25
        dlg.cboDataType_02.SelectedIndex = 38
        dlg.OKButton.PerformClick()
        Assert.Equal(",", CStr(dlg.Tag))
        Assert.Equal(New Short() {2, 25, 38}, dlg.arrDataTypes)
        dlg.Dispose()
    End Sub

    <Fact>
    Public Sub LineEndingsAreConverted()
        Dim dos As String = Path.Combine(Dir, "dos.txt"), unix As String = Path.Combine(Dir, "unix.txt"), mac As String = Path.Combine(Dir, "mac.txt")
        File.WriteAllText(dos, "ONE" & vbCrLf & "TWO" & vbCrLf)
        File.WriteAllText(unix, "ONE" & vbLf & "TWO" & vbLf)
        File.WriteAllText(mac, "ONE" & vbCr & "TWO" & vbCr)
        ' e1 and e3 start as "x", so the assertion shows that DOSToUnix and MacToDOS reset the
        ' error text on success. e2 starts empty.
        Dim e1 As String = "x", e2 As String = "", e3 As String = "x"
        gblAppDataFolder = Dir & "/"
        DOSToUnix(dos, e1)
        UnixToDOS(unix, e2)
        MacToDOS(mac, e3)
        Assert.Equal({"", "", ""}, {e1, e2, e3})
        ' Each routine rewrites its file in place: CRLF becomes LF, LF becomes CRLF, and a lone CR
        ' becomes CRLF.
        Assert.Equal("ONE" & vbLf & "TWO" & vbLf, File.ReadAllText(dos))
        Assert.Equal("ONE" & vbCrLf & "TWO" & vbCrLf, File.ReadAllText(unix))
        Assert.Equal("ONE" & vbCrLf & "TWO" & vbCrLf, File.ReadAllText(mac))
    End Sub

    <Fact>
    Public Sub HandHeldFileBecomesADscAndListsItsBadLines()
        ' The NGS check goes to BASE URL, the stand-in.
        gblAppDataFolder = Dir & "/"
        ' DesFile names a project file that does not exist, so the conversion runs without a
        ' project.
        DesFile = Path.Combine(Dir, "none.des")
        Dim src As String = Path.Combine(Dir, "job-hh.txt"), dsc As String = Path.Combine(Dir, "job-hh.dsc")
        ' Each hand-held line has the form PID|designation|latitude|longitude|HH2|agency. The
        ' second line's PID has only four characters.
        File.WriteAllLines(src, {"AB1234|ALPHA|N383000.1|W0771500.2|HH2|GEOCAC", "AB12|BAD|N383000.1|W0771500.2|HH2|GEOCAC"})
        Dim errs As String = "", msg As String = ""
        ConvertHHToDsc(src, dsc, errs, 2, msg)
        Assert.Equal("", msg)
        ' The bad line is reported by its 1-based number in errs. The conversion still succeeds
        ' with an empty msg.
        Assert.Contains("Line 2: invalid PID", errs)
        Dim text As String = File.ReadAllText(dsc)
        Assert.Contains("AB1234", text)
        Assert.Contains("ALPHA", text)
        ' Only the valid line reaches the .dsc file, so the rejected designation BAD is absent.
        Assert.DoesNotContain("BAD", text)
    End Sub

    <Fact>
    Public Sub ProblemCharactersAreListedWithTheirLine()
        Dim f As String = Path.Combine(Dir, "text.txt"), rpt As String = Path.Combine(Dir, "text-rpt.txt")
        File.WriteAllBytes(f, {65, 13, 10, 66, 9, 200, 13, 10, 0, 67})
        FindProbChar(f, rpt)
        Dim lines() As String = File.ReadAllLines(rpt)
        ' Fmt3 lays out each report row as position, line and code in widths 12, 10 and 8. A zero
        ' byte also gets the word Null.
        Assert.Contains(lines, Function(l) l.StartsWith(Fmt3("6", 12) & Fmt3("2", 10) & Fmt3("200", 8)))
        Assert.Contains(lines, Function(l) l.StartsWith(Fmt3("9", 12) & Fmt3("3", 10) & Fmt3("0", 8) & "Null"))
        ' The summary counts 2, so the line breaks and the tab at position 5 are not counted as
        ' problems.
        Assert.Contains("2 problem characters", lines(lines.Length - 1))
    End Sub

    <Fact>
    Public Sub MoveFilesTakesMatchingFilesOutOfSubfolders()
        Dim main As String = Path.Combine(Dir, "main"), target As String = Path.Combine(Dir, "target")
        Directory.CreateDirectory(Path.Combine(main, "a"))
        Directory.CreateDirectory(Path.Combine(main, "b"))
        Directory.CreateDirectory(target)
        File.WriteAllText(Path.Combine(main, "a", "one.18o"), "1")
        File.WriteAllText(Path.Combine(main, "b", "two.18o"), "2")
        File.WriteAllText(Path.Combine(main, "b", "keep.txt"), "3")
        Dim msg As String = ""
        ' MoveFiles searches the subfolders of main and moves every file that matches the pattern
        ' into target. keep.txt does not match and stays where it is.
        MoveFiles(main, "*.18o", target, msg)
        Assert.Equal("", msg)
        Assert.True(File.Exists(Path.Combine(target, "one.18o")))
        Assert.True(File.Exists(Path.Combine(target, "two.18o")))
        Assert.True(File.Exists(Path.Combine(main, "b", "keep.txt")))
        ' With nothing left to move, the second call returns the "not found" message that names
        ' the pattern.
        MoveFiles(main, "*.18o", target, msg)
        Assert.Equal("No *.18o files found!", msg)
    End Sub
    <Fact>
    Public Sub RinexHeaderTakesTheNearbyCorsMarkAndTheReceiverRow()
        ' Update Rinex Headers after its two dialogs: the mark 6 m from APPROX POSITION XYZ gives
        ' MARKER NAME/NUMBER, the ReceiverAntenna.dat row of receiver 4702 the rest.
        Dim err As String = "", isNew As Boolean, st As Short
        ' Mark 3 (JA0134) becomes the nearby CORS mark; mark 1 has no position. The code after
        ' MakeDes gives mark 3 a position and the CORS ID KNT1.
        Dim f As String = MakeDes(Path.Combine(Dir, "rnx.des"), "1|HV0047|TOWER BASE", "3|JA0134|KENT ARP")
        ReadRecord(f, st, 3)
        Desc.Latitude = "390931.00000" : Desc.Hemi1 = "N" : Desc.Longitude = "0753129.00000" : Desc.Hemi2 = "W" : Desc.CORSID = "KNT1"
        WriteRecord(f, 3, isNew, err)
        ' The ReceiverAntenna.dat row is fixed-width. It holds observer (column 1), agency (5),
        ' receiver number (12), receiver type (48), antenna serial (66), antenna type (87) and
        ' antenna height (108). The assertions below show where each field lands in the header.
        Dim row As String = Space(113)
        Mid(row, 1) = "ABC" : Mid(row, 5) = "NGS" : Mid(row, 12) = "4702" : Mid(row, 48) = "NETR9"
        Mid(row, 66) = "5000123456" : Mid(row, 87) = "TRM59800.00     SCIS" : Mid(row, 108) = "1.5230"
        Dim recAnt As String = Path.Combine(Dir, "ReceiverAntenna.dat")
        File.WriteAllLines(recAnt, {row})
        Dim rnx As String = Path.Combine(Dir, "rinex"), obs As String = Path.Combine(rnx, "knt10010.20o")
        Directory.CreateDirectory(rnx)
        Dim hdr() As String = {"     2.11           OBSERVATION DATA    G (GPS)             RINEX VERSION / TYPE",
            "TEQC  2019Feb25                         20200101 00:00:00UTCPGM / RUN BY / DATE",
            "JDOE                OTHER                                   OBSERVER / AGENCY",
            "TEMP                                                        MARKER NAME",
            "9999                                                        MARKER NUMBER",
            "4702                TRIMBLE NETR5       4.85                REC # / TYPE / VERS",
            "1234                TRM41249.00     NONE                    ANT # / TYPE",
            "  1237870.7217 -4795025.1941  4005997.1611                  APPROX POSITION XYZ",
            "        0.0000        0.0000        0.0000                  ANTENNA: DELTA H/E/N",
            "  2020     1     1     0     0    0.0000000     GPS         TIME OF FIRST OBS",
            "  2020     1     1     0    59   30.0000000     GPS         TIME OF LAST OBS",
            "                                                            END OF HEADER"}
        ' The header is joined with CRLF and ends with CRLF, like a RINEX file written on Windows.
        File.WriteAllText(obs, String.Join(vbCrLf, hdr) & vbCrLf)
        UpdateRinexFolder(recAnt, rnx, err)
        Assert.Equal("", err)
        Dim lines() As String = File.ReadAllLines(obs)
        ' One comment line is inserted at index 2, after the program line, so every later header
        ' line sits one index lower than in hdr.
        Assert.StartsWith("THE FOLLOWING 5 LINES WERE EDITED BY WINDESC ", lines(2))
        ' Observer ABC and agency NGS fill the two 20-character fields of OBSERVER / AGENCY.
        Assert.Equal("ABC" & Space(17) & "NGS" & Space(17), Left(lines(3), 40))
        Assert.Equal("KNT1" & Space(56) & "MARKER NAME", lines(4))
        ' MARKER NAME takes the CORS ID KNT1. MARKER NUMBER takes the SSN of the matched mark, 3,
        ' zero-padded to 0003.
        Assert.Equal("0003" & Space(56) & "MARKER NUMBER", lines(5))
        ' The receiver line matched by number 4702 gets type NETR9 but keeps its version field,
        ' 4.85.
        Assert.Equal("4702" & Space(16) & "NETR9" & Space(15) & "4.85", Left(lines(6), 44))
        Assert.Equal("5000123456" & Space(10) & "TRM59800.00     SCIS", Left(lines(7), 40))
        ' Index 9 is ANTENNA: DELTA H/E/N, whose height becomes 1.5230 right-aligned in 14
        ' characters.
        Assert.Equal("        1.5230", Left(lines(9), 14))
    End Sub

    <Fact>
    Public Sub RinexHeaderOfASecondFileUsesItsOwnHeaderLines()
        ' The file in the subfolder is updated second; it has no MARKER NUMBER and no TIME OF LAST
        ' OBS, which the first file had on other lines.
        Dim err As String = "", isNew As Boolean, st As Short
        ' Only mark 3 exists here, with the same position and CORS ID as in the previous test.
        Dim f As String = MakeDes(Path.Combine(Dir, "rnx2.des"), "3|JA0134|KENT ARP")
        ReadRecord(f, st, 3)
        Desc.Latitude = "390931.00000" : Desc.Hemi1 = "N" : Desc.Longitude = "0753129.00000" : Desc.Hemi2 = "W" : Desc.CORSID = "KNT1"
        WriteRecord(f, 3, isNew, err)
        Dim recAnt As String = Path.Combine(Dir, "ReceiverAntenna2.dat")
        ' This row holds only observer, agency, receiver number and receiver type, at columns 1,
        ' 5, 12 and 48.
        File.WriteAllLines(recAnt, {"ABC NGS    4702" & Space(32) & "NETR9"})
        Dim rnx As String = Path.Combine(Dir, "rinex2"), a As String = Path.Combine(rnx, "a0010.20o"), b As String = Path.Combine(rnx, "sub", "b0010.20o")
        Directory.CreateDirectory(Path.Combine(rnx, "sub"))
        Dim hdr As New List(Of String) From {"     2.11           OBSERVATION DATA    G (GPS)             RINEX VERSION / TYPE",
            "JDOE                OTHER                                   OBSERVER / AGENCY",
            "TEMP                                                        MARKER NAME",
            "4702                TRIMBLE NETR5       4.85                REC # / TYPE / VERS",
            "  1237870.7217 -4795025.1941  4005997.1611                  APPROX POSITION XYZ",
            "  2020     1     1     0     0    0.0000000     GPS         TIME OF FIRST OBS",
            "                                                            END OF HEADER",
            " 20  1  1  0 59 30.0000000  0  1G01"}
        File.WriteAllLines(b, hdr)
        ' The insertions give file a both header lines that b lacks: MARKER NUMBER at index 3 and
        ' TIME OF LAST OBS at index 7.
        hdr.Insert(3, "9999                                                        MARKER NUMBER")
        hdr.Insert(7, "  2020     1     1     0    59   30.0000000     GPS         TIME OF LAST OBS")
        File.WriteAllLines(a, hdr)
        UpdateRinexFolder(recAnt, rnx, err)
        Assert.Equal("", err)
        Dim lines() As String = File.ReadAllLines(b)
        ' In b the receiver line sits at index 4, one line lower than written, and its type is
        ' updated.
        Assert.Equal("4702" & Space(16) & "NETR9", Left(lines(4), 25))
        ' b gets a TIME OF LAST OBS line at index 7, after TIME OF FIRST OBS. Its values come from
        ' b's last epoch line, " 20  1  1  0 59 30.0000000", with month, day and hour written as
        ' two digits.
        Assert.StartsWith("  2020    01    01    00    59   30.0000000     GPS         TIME OF LAST OBS", lines(7))
    End Sub

    <Fact>
    Public Sub RinexHeaderLeavesAnEmptyFileEmpty()
        ' The empty file in the subfolder is updated after a full one and must not get its lines.
        Dim err As String = ""
        MakeDes(Path.Combine(Dir, "rnx3.des"), "3|JA0134|KENT ARP")
        Dim recAnt As String = Path.Combine(Dir, "ReceiverAntenna3.dat")
        File.WriteAllLines(recAnt, {"ABC NGS    4702" & Space(32) & "NETR9"})
        Dim rnx As String = Path.Combine(Dir, "rinex3"), b As String = Path.Combine(rnx, "sub", "b0010.20o")
        Directory.CreateDirectory(Path.Combine(rnx, "sub"))
        File.WriteAllLines(Path.Combine(rnx, "a0010.20o"), {"     2.11           OBSERVATION DATA    G (GPS)             RINEX VERSION / TYPE",
            "JDOE                OTHER                                   OBSERVER / AGENCY",
            "TEMP                                                        MARKER NAME",
            "4702                TRIMBLE NETR5       4.85                REC # / TYPE / VERS",
            "  2020     1     1     0     0    0.0000000     GPS         TIME OF FIRST OBS",
            "                                                            END OF HEADER"})
        ' b is created empty.
        File.WriteAllText(b, "")
        UpdateRinexFolder(recAnt, rnx, err)
        ' The empty file stays at zero bytes after the full file a has been processed.
        Assert.Equal(0L, New FileInfo(b).Length)
    End Sub

    <Fact>
    Public Sub GFileStationsFollowTheBFileNumbersOfTheirSerials()
        ' Renumber GFile Using BFile after its two dialogs: serials 0101/0202 are numbers 10/20 in
        ' the BFile, so the C record 0001-0002 carrying them becomes 0010-0020.
        Dim b As String = Path.Combine(Dir, "job.bfl"), g As String = Path.Combine(Dir, "job.gfl")
        ' Each *25* line holds a station number at columns 11-14 and a serial at columns 21-24:
        ' number 10 for 0101 and number 20 for 0202.
        File.WriteAllLines(b, {"000010*25*0010      0101", "000020*25*0020      0202"})
        ' The C record holds the from and to station numbers at columns 2-5 and 6-9. It holds
        ' their serials at columns 65-68 and 75-78.
        Dim c As String = "C00010002" & Space(55) & "0101" & Space(6) & "0202"
        File.WriteAllLines(g, {"B first line", c})
        Dim m As New frmMain
        m.RenumGFileUsingBFile(b, g)
        Dim lines() As String = File.ReadAllLines(g)
        Assert.Equal("B first line", lines(0))
        ' Only the two station numbers change, from 0001/0002 to 0010/0020. Everything from column
        ' 10 on is kept, and the first line is left as it was.
        Assert.Equal("C00100020" & Mid(c, 10), lines(1))
        ' The report is written beside the G file as the G file's name plus _Renum.txt.
        Assert.Contains("2 C Records changed", File.ReadAllText(g & "_Renum.txt"))
    End Sub
    <Fact>
    Public Sub ReconcileListsNumbersWhoseSerialDiffersFromTheSerfil()
        ' Reconcile B/G/Ser Files after its three dialogs: the Serfil lists serial 0202 as number
        ' 21, so number 20 of the BFile and of the GFile's C record are mismatches.
        Dim b As String = Path.Combine(Dir, "rec.bfl"), g As String = Path.Combine(Dir, "rec.gfl"), ser As String = Path.Combine(Dir, "rec.ser")
        File.WriteAllLines(b, {"000010*25*0010      0101", "000020*25*0020      0202"})
        File.WriteAllLines(g, {"C00100020" & Space(55) & "0101" & Space(6) & "0202"})
        ' Each Serfil line holds a serial, then its number, then a name.
        File.WriteAllLines(ser, {"0101   0010 ONE", "0202   0021 TWO"})
        Dim m As New frmMain
        m.ReconcileBGSFiles(b, g, ser)
        ' The mismatches are shown in a frmEdit titled "Mismatches Found". The test takes the last
        ' open one because earlier tests may have left others open.
        Dim v As frmEdit = Application.OpenForms.OfType(Of frmEdit).Last(Function(f) f.Text = "Mismatches Found")
        Dim lines() As String = v.txtEdit.Lines.Where(Function(l) l.Trim <> "").ToArray
        ' Record numbers are 1-based. The second B-file line and the only G-file line both carry
        ' number 0020, which the Serfil gives as 0021.
        Assert.Equal({"Bfile/Serfil mismatch - BFile SSN: 0020  Bfile record number: 2",
                      "GFile/Serfil mismatch - GFile SSN: 0020  Gfile record number: 1"}, lines)
        v.Close()
    End Sub

    <Fact>
    Public Sub GarminGpxWaypointsBecomeHandHeldLines()
        ' Convert > Garmin to HH after its dialogs: each <cmt> writes the waypoint's PID, cleaned
        ' comment, position and agency.
        Dim gpx As String = Path.Combine(Dir, "way.gpx"), hh As String = Path.Combine(Dir, "way-hh.txt")
        ' The waypoint name is lower case, and the comment holds the word RESET and an RM number
        ' without a space.
        File.WriteAllLines(gpx, {"<gpx>", "<wpt lat=""38.5000278"" lon=""-77.2500278"">", "<name>ab1234</name>",
            "<cmt>SMITH RESET RM1</cmt>", "</wpt>", "</gpx>"})
        Dim typ As String = "HH", err As String = ""
        WriteGPXAsHH(gpx, hh, "GEOCAC", typ, err)
        Assert.Equal("", err)
        ' The PID is upper-cased. The comment becomes "SMITH RM 1": RESET is dropped and a space
        ' goes in after RM. Latitude 38.5000278 is 38° plus 0.5000278 × 60 = 30.0017', whose
        ' fraction × 60 gives 0.1", so it is written N383000.1. The longitude becomes W0771500.1
        ' the same way.
        Assert.Equal({"AB1234|SMITH RM 1|N383000.1|W0771500.1|HH2|GEOCAC"}, File.ReadAllLines(hh))
    End Sub

    <Fact>
    Public Sub SerfilIsWrittenFromTheBFileSerialsAndNames()
        ' Create > Serfil From BFile after its dialog: *25* serial and number, *80* name.
        Dim err As String = ""
        Dim m As New frmMain
        ' CreateSerfil takes the B-file lines and writes a file named serfil into the given
        ' folder.
        m.CreateSerfil({"000010*25*0010      0101", "000020*80*0010ALPHA", "000030*25*0020      0202"}, Dir & "/", err)
        Assert.Equal("", err)
        ' Each serial gets the number of its *25* line and the name of the *80* line with the same
        ' number. Serial 0202 has no *80*, so its line keeps the 12-space gap and ends there.
        Assert.Equal({"0101   0010" & Space(12) & "ALPHA", "0202   0020" & Space(12)}, File.ReadAllLines(Path.Combine(Dir, "serfil")))
    End Sub

    <Fact>
    Public Sub SerfilTakesANameNumberedAboveEverySerial()
        ' An *80* numbered past every *25* used to index past the name list and end in an error.
        Dim err As String = ""
        Dim m As New frmMain
        ' The *80* for number 0020 matches no *25* and is dropped without an error.
        m.CreateSerfil({"000010*25*0010      0101", "000020*80*0010ALPHA", "000030*80*0020BRAVO"}, Dir & "/", err)
        Assert.Equal("", err)
        Assert.Equal({"0101   0010" & Space(12) & "ALPHA"}, File.ReadAllLines(Path.Combine(Dir, "serfil")))
    End Sub

    <Fact>
    Public Sub Dup27RecordsAreRemovedAndTheBFileRenumbered()
        ' Remove > Duplicate *27* Records before its initials prompt.
        Dim err As String = ""
        ' The two *27* lines for 0001 differ only in case.
        Dim b() As String = {"000010*27*0001 mark", "000020*27*0001 MARK", "000035*25*0001"}
        Dim m As New frmMain
        ' One duplicate is removed, and the array is changed in place.
        Assert.Equal(1, m.RemoveDup27Records(b, err))
        ' The MARK line is kept under the first sequence number. The lines are renumbered in steps
        ' of 10, and the array keeps its length, so its last entry becomes an empty *27* line
        ' numbered 000030.
        Assert.Equal({"000010*27*0001 MARK", "000020*25*0001", "000030*27*"}, b)
    End Sub

    <Fact>
    Public Sub PublishedOrthoHeightGoesIntoTheBFile86Line()
        ' Update BFile with Pub Ortho Hts after its dialog: mark 1 has a published (A) height,
        ' mark 2 not.
        Dim err As String = "", isNew As Boolean, typ As String = ""
        MakeDes(Path.Combine(Dir, "ortho.des"), "1|AB1234|ALPHA", "2|AB1235|BRAVO")
        ' Mark 1 gets vertical source A (published) and height 12.345; mark 2 keeps no vertical
        ' data.
        Desc = Mark(1) : Desc.VSource = "A" : Desc.OHt = "12.345" : WriteRecord(DesFile, 1, isNew, err)
        Dim b As String = Path.Combine(Dir, "ortho.bfl"), fb() As String = Nothing
        ' Each *86* line ends with an X at column 35, which must stay in place.
        File.WriteAllLines(b, {"000010*86*0001" & Space(20) & "X", "000020*86*0002" & Space(20) & "X"})
        Dim m As New frmMain
        ' fb is filled with the updated B-file lines, and the return value counts the lines
        ' changed.
        Assert.Equal(1, m.UpdateBFileOrthoHts(b, fb, typ, err))
        Assert.Equal("", err)
        ' 12.345 is written as 12345 (three implied decimals), right-aligned in a 7-character
        ' field starting at column 17. The X keeps its column.
        Assert.Equal("000010*86*0001" & Space(2) & "  12345" & Space(11) & "X", fb(0))
        Assert.Equal("000020*86*0002" & Space(20) & "X", fb(1))
    End Sub

    <Fact>
    Public Sub BBKInfoListsEachOccupationWithItsEquipment()
        ' List BBK Info after its dialog: the *25* with its *70* receiver, *72* antenna, *80*
        ' designation and the start/stop records after it.
        Dim r25 As String = Space(40), r70 As String = Space(80), r72 As String = Space(64), r80 As String = Space(44)
        Dim rSt As String = Space(60), rSp As String = Space(60)
        ' The *25* holds number 0010 (columns 11-14), 1234A (16-20), CORS ID KNT1 (21-24),
        ' receiver R01 (28-30) and antenna A01 (33-35).
        Mid(r25, 1) = "000020*25*0010 1234AKNT1   R01  A01"
        Mid(r70, 1) = "000030*70*R01" : Mid(r70, 23) = "TRIMBLE NETR9" : Mid(r70, 71) = "5000123456"
        Mid(r72, 1) = "000040*72*A01" : Mid(r72, 17) = "TRM59800.00     SCIS" : Mid(r72, 45) = "1440901234"
        Mid(r80, 1) = "000050*80*0010ALPHA"
        ' The *27* start record holds the start time at column 21 and the height 1.500 at column
        ' 25. The value 1.523 sits at column 56. The *28* record gives the stop time at column 21.
        Mid(rSt, 1) = "000060*27*" : Mid(rSt, 21) = "09001.500" : Mid(rSt, 56) = "1.523"
        Mid(rSp, 1) = "000070*28*" : Mid(rSp, 21) = "1000"
        Dim b As String = Path.Combine(Dir, "info.bfl")
        File.WriteAllLines(b, {"000010*AA*HZTLOBS", r25, rSt, rSp, r70, r72, r80})
        Dim rpt As String = "", err As String = ""
        Dim m As New frmMain
        m.ListBBKInfo(b, rpt, err)
        Assert.Equal("", err)
        ' One report line per occupation, fields joined by two spaces. The designation is padded
        ' to 30 characters, and the times are cut to four digits, so 09001.500 yields 0900. The
        ' antenna type, antenna serial and receiver type are padded to 28, 20 and 48, and the
        ' receiver serial fills 10.
        Assert.Equal(Join({"ALPHA" & Space(25), "0010", "KNT1", "1234A", "0900", "1000", "TRM59800.00     SCIS" & Space(8),
                      "1440901234" & Space(10), "1.523", "1.500", "5000123456", "TRIMBLE NETR9" & Space(35)}, "  ") & vbCrLf, rpt)
    End Sub

    <Fact>
    Public Sub BBKInfoReadsTheTimesAfterTheOccupationWithoutAnEightyRecord()
        ' Without *80* records the start and stop times used to be read from the *25* itself.
        Dim r25 As String = Space(40), rSt As String = Space(60), rSp As String = Space(60)
        Mid(r25, 1) = "000020*25*0010 1234AKNT1   R01  A01"
        Mid(rSt, 1) = "000030*27*" : Mid(rSt, 21) = "09001.500" : Mid(rSt, 56) = "1.523"
        Mid(rSp, 1) = "000040*28*" : Mid(rSp, 21) = "1000"
        Dim b As String = Path.Combine(Dir, "no80.bfl")
        File.WriteAllLines(b, {"000010*AA*HZTLOBS", r25, rSt, rSp})
        Dim rpt As String = "", err As String = ""
        Dim m As New frmMain
        m.ListBBKInfo(b, rpt, err)
        Assert.Equal("", err)
        ' Without *70*, *72* and *80* records, the designation, antenna and receiver fields are
        ' blanks of the same widths, so the columns stay aligned.
        Assert.Equal(Join({Space(30), "0010", "KNT1", "1234A", "0900", "1000", Space(28), Space(20), "1.523", "1.500", Space(10), Space(48)}, "  ") & vbCrLf, rpt)
    End Sub

    <Fact>
    Public Sub GarminFileUpdatesMarksByPidAndAddsNewOnes()
        ' Get Positions From a Garmin File after its dialog: AB1234 is found by PID and updated,
        ' ECHO is new and appended after the highest SSN.
        MakeDes(Path.Combine(Dir, "garmin.des"), "1|AB1234|ALPHA", "2|AB1235|BRAVO")
        Dim err As String = ""
        ' Finds the highest SSN, 2, so new marks are numbered from 3.
        GetHighestSSN(err)
        Dim g As String = Path.Combine(Dir, "garmin.txt")
        ' A tab-separated Garmin text export: grid and datum lines, a header line, then one line
        ' per waypoint with name, description, type and position.
        File.WriteAllLines(g, {"Grid" & vbTab & "Lat/Lon hddd" & Chr(176) & "mm'ss.s""", "Datum" & vbTab & "NAD83",
            "Header" & vbTab & "Name" & vbTab & "Description" & vbTab & "Type" & vbTab & "Position",
            "Waypoint" & vbTab & "AB1234" & vbTab & "ALPHA" & vbTab & "User Waypoint" & vbTab & "N38 30 00.1 W077 15 00.2",
            "Waypoint" & vbTab & "ECHO" & vbTab & "echo" & vbTab & "User Waypoint" & vbTab & "N38 31 00.0 W77 16 00.0",
            "Waypoint" & vbTab & "AB9999" & vbTab & "15-DEC-26 10:31:00" & vbTab & "User Waypoint" & vbTab & "N38 32 00.0 W77 17 00.0"})
        Dim added, updated As Short, vStr As String = ""
        Dim m As New frmMain
        ' An empty return means success. Two marks are added (ECHO and AB9999) and one, AB1234, is
        ' updated.
        Assert.Equal("", m.GetPositionsFromGarmin(g, added, updated, vStr))
        Assert.Equal("", vStr)
        Assert.Equal({2S, 1S}, {added, updated})
        ' A new mark whose waypoint description is a date has no designation, not ECHO's.
        Assert.Equal({"AB9999", ""}, {Mark(4).Pid, Trim(RemNull(Mark(4).Designation))})
        Dim d As DescRecord = Mark(1)
        ' The updated mark gets horizontal source O and datum 83.
        Assert.Equal({"N383000.1", "W0771500.2", "O", "83"}, {d.Hemi1 & Trim(d.Latitude), d.Hemi2 & Trim(d.Longitude), d.HSource, d.HDat})
        d = Mark(3)
        ' ECHO becomes SSN 3 with its name as designation. Its two-digit longitude W77 is padded
        ' to W0771600.0.
        Assert.Equal({"ECHO", "N383100.0", "W0771600.0"}, {Trim(RemNull(d.Designation)), d.Hemi1 & Trim(d.Latitude), d.Hemi2 & Trim(d.Longitude)})
    End Sub

    <Fact>
    Public Sub KmlPlacemarksGiveHandHeldPositions()
        ' Get Positions From a .kml File > HH Positions after its dialog: ALPHA is found by name,
        ' ECHO becomes a new mark with the PID of its description.
        MakeDes(Path.Combine(Dir, "kml.des"), "1|AB1234|ALPHA", "2|AB1235|BRAVO")
        Dim k As String = Path.Combine(Dir, "pts.kml")
        ' ALPHA has no description; ECHO's description gives its PID.
        File.WriteAllLines(k, {"<kml><Document>", "<Placemark>", "<name>ALPHA</name>", "<coordinates>-77.2500278,38.5000278,0</coordinates>",
            "</Placemark>", "<Placemark>", "<name>ECHO</name>", "<description>PID - AB1239</description>",
            "<coordinates>-77.5,38.7500278,0</coordinates>", "</Placemark>", "</Document></kml>"})
        Dim added, updated As Short, err As String = ""
        Dim m As New frmMain
        ' False means no error. The counts are 1 added and 2 updated, as returned.
        Assert.False(m.GetKmlHHPositions(k, added, updated, err))
        Assert.Equal({1S, 2S}, {added, updated})
        Dim d As DescRecord = Mark(1)
        ' The updated mark gets horizontal source O and technique W. Its longitude, -77.2500278,
        ' rounds to W0771500.1.
        Assert.Equal({"N383000.1", "W0771500.1", "O", "W"}, {d.Hemi1 & Trim(d.Latitude), d.Hemi2 & Trim(d.Longitude), d.HSource, d.HTech})
        d = Mark(3)
        ' 38.7500278 becomes N384500.1 and -77.5 becomes W0773000.0.
        Assert.Equal({"ECHO", "AB1239", "N384500.1", "W0773000.0"}, {Trim(RemNull(d.Designation)), d.Pid, d.Hemi1 & Trim(d.Latitude), d.Hemi2 & Trim(d.Longitude)})
    End Sub

    <Fact>
    Public Sub KmlOfMoreThan32767LinesIsReadToTheEnd()
        ' A Short line counter used to overflow past line 32767, so no point was imported.
        MakeDes(Path.Combine(Dir, "big.des"), "1|AB1234|ALPHA")
        Dim lines As New List(Of String) From {"<kml><Document>"}
        For i As Integer = 1 To 8200
            lines.AddRange({"<Placemark>", "<name>AREA " & i & "</name>", "<description>no position</description>", "</Placemark>"})
        Next
        lines.AddRange({"<Placemark>", "<name>ALPHA</name>", "<coordinates>-77.2500278,38.5000278,0</coordinates>", "</Placemark>", "</Document></kml>"})
        Dim k As String = Path.Combine(Dir, "big.kml")
        File.WriteAllLines(k, lines)
        Dim added, updated As Short, err As String = ""
        Assert.False(New frmMain().GetKmlHHPositions(k, added, updated, err))
        ' The placemarks without coordinates add nothing; only ALPHA is updated.
        Assert.Equal({0S, 1S}, {added, updated})
        Assert.Equal("N383000.1", Mark(1).Hemi1 & Trim(Mark(1).Latitude))
    End Sub

    <Fact>
    Public Sub AnalyzeFileListsEveryCharacter()
        Dim f As String = Path.Combine(Dir, "an.txt"), rpt As String = Path.Combine(Dir, "an-rpt.txt")
        ' Three bytes: a letter, a tab and a zero byte.
        File.WriteAllBytes(f, {65, 9, 0})
        AnalyzeFile(f, rpt)
        Dim lines() As String = File.ReadAllLines(rpt)
        ' After a heading line, each row gives the byte's position, how it is shown, a name for
        ' control bytes, and its code.
        Assert.Equal({"1", "A", "65"}, lines(1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal({"2", "H", "Tab", "9"}, lines(2).Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal({"3", "Null", "0"}, lines(3).Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal("3" & Space(11) & "Characters checked.", lines(5))
    End Sub

    <Fact>
    Public Sub SpecialCharactersAreReplacedInPlace()
        ' Replace Characters in Text File after its dialog.
        Dim f As String = Path.Combine(Dir, "rep.txt")
        ' Bytes 192, 200, 130 and 239 are replaced by 65, 69, 44 and 32. Byte 150 and the plain
        ' letters are kept, and the file keeps its length.
        File.WriteAllBytes(f, {65, 192, 200, 130, 239, 150, 66})
        Dim m As New frmMain
        m.ReplaceCharsInTextFile(f)
        Assert.Equal(New Byte() {65, 65, 69, 44, 32, 150, 66}, File.ReadAllBytes(f))
    End Sub

    <Fact>
    Public Sub LongQuotedTextIsSplitInto255CharacterFields()
        ' Split Desc Text after its dialog.
        Dim f As String = Path.Combine(Dir, "split.csv")
        ' The first line's quoted field is 300 characters long; the second line has nothing
        ' quoted.
        File.WriteAllLines(f, {"1,""" & New String("x"c, 300) & """", "2,SHORT"})
        Dim err As String = ""
        Dim m As New frmMain
        m.SplitDescText(f, err)
        Assert.Equal("", err)
        ' The field is cut into a 255-character and a 45-character quoted field, separated by a
        ' comma. The short line is untouched.
        Assert.Equal({"1,""" & New String("x"c, 255) & """,""" & New String("x"c, 45) & """", "2,SHORT"}, File.ReadAllLines(f))
    End Sub

    ''' <summary>The nearest-mark look-ups behind List Rinex Info.</summary>
    <Fact>
    Public Sub RinexNeighborsStayOnTheRowOfTheirFile()
        ' List Rinex Info sends its position list with row 0 (the column header) blank; the
        ' neighbors of the first file came back on row 0 and the report showed them on no file.
        Dim lats() As String = {"", "382215.1200", "", "382301.3300"}
        ' Rows 0 and 2 are blank, so only rows 1 and 3 are looked up.
        Dim lons() As String = {"", "0753612.5400", "", "0753501.2000"}
        Dim nbrs() As String = {""}, err As String = ""
        GetNeighborsForAllJSON(lats, lons, nbrs, err, True)
        Assert.Equal("", err)
        ' nbrs is resized to the upper bound of the position lists, so each result stays on the
        ' row of its position.
        Assert.Equal(3, UBound(nbrs))
        Assert.True(String.IsNullOrEmpty(nbrs(0)))
        Assert.StartsWith("|HV0047|", nbrs(1))
        Assert.True(String.IsNullOrEmpty(nbrs(2)))
        ' Each neighbour row starts with the PID of the nearest mark between pipes.
        Assert.StartsWith("|HV0041|", nbrs(3))
    End Sub
End Class
