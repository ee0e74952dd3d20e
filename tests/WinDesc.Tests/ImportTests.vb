Imports System.IO
Imports WinDesc
Imports Xunit

Public Class ImportTests
    ''' <summary>
    ''' Each instance gets its own directory, so every job.des and input file stays apart from other
    ''' tests.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Public Sub New()
        UseProgramSupportFiles()
    End Sub

    ''' <summary>
    ''' Every call rewrites the same job.des; Mark and later reads go through DesFile, which these
    ''' tests rely on MakeDes setting.
    ''' </summary>
    Private Function Des(ParamArray marks() As String) As String
        Return MakeDes(Path.Combine(Dir, "job.des"), marks)
    End Function

    ''' <summary>
    ''' Lines are joined with CRLF and a closing CRLF is added, so with no lines the file holds a
    ''' single CRLF.
    ''' </summary>
    Private Function Text(ByVal name As String, ParamArray lines() As String) As String
        Dim f As String = Path.Combine(Dir, name)
        File.WriteAllText(f, String.Join(vbCrLf, lines) & vbCrLf)
        Return f
    End Function

    ''' <summary>
    ''' The record is read into the shared Desc, so callers can go on to check its other fields; a
    ''' nonzero status gives "(none)".
    ''' </summary>
    Private Shared Function Mark(ByVal ssn As Short) As String
        Dim st As Short
        ReadRecord(DesFile, st, ssn)
        Return If(st = 0, Trim(RemNull(Desc.Designation)), "(none)")
    End Function

    ''' <summary>A D-file: project records, then per mark "@" (SSN, PID, D/R code, designation, country
    ''' at 115, state, county), "L" position and "T" text.</summary>
    Private Function Dsc(ByVal name As String, ParamArray marks() As String) As String
        ' The header is a D line of 192 characters, an A line of 281 holding the project title,
        ' and a B line of 771.
        Dim s As String = "D" & Space(191) & vbCrLf & "A" & "SURVEY OF PORT".PadRight(280) & vbCrLf & "B" & Space(770) & vbCrLf
        For Each m As String In marks
            Dim p() As String = m.Split("|"c)
            ' "@", the 4-digit SSN, the 6-character PID, "R" and the designation padded to 50 make
            ' 62 characters; padding to 114 puts country "US" at 115, followed by state MD and the
            ' county.
            s &= ("@" & p(0) & p(1) & "R" & p(2).PadRight(50)).PadRight(114) & "USMDANNE ARUNDEL".PadRight(471) & vbCrLf
            ' The position line is "LN", the latitude padded to 12, "W" and the longitude, padded
            ' to 46.
            s &= ("LN" & p(3).PadRight(12) & "W" & p(4)).PadRight(46) & vbCrLf
            ' The text line is "T", the length as four digits, then the text: "MARK IS 2 M NORTH."
            ' gives "T0018MARK IS 2 M NORTH.".
            s &= "T" & p(5).Length.ToString("0000") & p(5) & vbCrLf
        Next
        Dim f As String = Path.Combine(Dir, name)
        File.WriteAllText(f, s)
        Return f
    End Function

    <Fact>
    Public Sub DscMarksOverwriteMatchingSsnAndAreAdded()
        Dim f As String = Des("7|AB1234|OLD NAME")
        Dim err As String = "", st As Short
        ' SSN 7 with PID AB1234 replaces OLD NAME, and the blank-PID mark at SSN 8 is added; False
        ' imports into the existing .des.
        ImportDFile(Dsc("in.dsc", "0007|AB1234|NEW NAME|385212.34567|0770123.45678|MARK IS 2 M NORTH.", "0008|      |SECOND|385300.00000|0770200.00000|NEW MARK."), f, False, err)
        Assert.Equal("", err)
        ReIndex(f, err)
        ' File length divided by record length counts the records: record 0 plus SSNs 7 and 8
        ' makes 3.
        Assert.Equal(3L, FileLen(f) \ Len(Desc))
        Assert.Equal("NEW NAME", Mark(7))
        Assert.Equal("385212.34567", Trim(Desc.Latitude))
        Assert.Equal("W", Desc.Hemi2)
        Assert.Equal("ANNE ARUNDEL", Trim(Desc.County))
        Assert.Equal("MARK IS 2 M NORTH.", Trim(RemNull(Desc.DescriptiveText)))
        Assert.Equal("SECOND", Mark(8))
        ' SSN 0 is the project record and must still be there after the import.
        ReadRecord(f, st, 0)
        Assert.Equal("PROJECT", Trim(RemNull(Desc.DescriptiveText)))
    End Sub

    <Fact>
    Public Sub OpenedDscBecomesANewDesThatReads()
        Dim f As String = Path.Combine(Dir, "in.des")
        Dim err As String = ""
        ' Putting f in parentheses passes a copy, so ImportDFile cannot change this local through
        ' ByRef.
        ImportDFile(Dsc("in.dsc", "0003|AB1234|ONE|385212.34567|0770123.45678|TEXT."), (f), True, err)
        Assert.Equal("", err)
        DesFile = f
        ' ReadFile loads the project globals that the next assertions check.
        ReadFile(f, err)
        Assert.Equal("", err)
        Assert.Equal("SURVEY OF PORT", gblProjTitle)
        Assert.Equal("MD", gblState)
        Assert.Equal("ONE", Mark(3))
    End Sub

    <Fact>
    Public Sub OpenedDscIsWrittenWithBlanksNotNulls()
        Dim f As String = Path.Combine(Dir, "blank.des"), err As String = ""
        ImportDFile(Dsc("in.dsc", "0003|AB1234|ONE|385212.34567|0770123.45678|TEXT."), f, True, err)
        Assert.Equal("", err)
        Assert.DoesNotContain(CByte(0), File.ReadAllBytes(f))
    End Sub

    <Fact>
    Public Sub CorruptedDesIsReportedAndRepaired()
        Dim f As String = Des("1|AA0001|ONE", "2|AA0002|TWO")
        Dim err As String = "", n As Integer, names As String = ""
        ' Three bytes added after the last record are enough for ReadFile to call the file
        ' corrupted.
        Using s As New FileStream(f, FileMode.Append) : s.Write(New Byte() {65, 66, 67}, 0, 3) : End Using
        ReadFile(f, err)
        Assert.Contains("corrupted", err)
        ' RepairFile works on the file just read and returns how many marks it kept and their
        ' SSNs, separated by spaces.
        RepairFile(n, names, err)
        Assert.Equal("", err)
        Assert.Equal(2, n)
        Assert.Equal("0001 0002", names)
        ReadFile(f, err)
        Assert.Equal("", err)
    End Sub

    <Fact>
    Public Sub FileThatIsNoDFileLeavesTheDesAsItWas()
        Dim f As String = Des("1|AA0001|ONE")
        Dim before() As Byte = File.ReadAllBytes(f), err As String = ""
        ' Both plain text and a file holding only a line break are rejected, and the byte
        ' comparison shows nothing was written.
        ImportDFile(Text("notes.dsc", "JUST SOME NOTES"), f, False, err)
        Assert.Contains("not a D-file", err)
        ImportDFile(Text("empty.dsc"), f, False, err)
        Assert.Contains("not a D-file", err)
        Assert.Equal(before, File.ReadAllBytes(f))
    End Sub

    <Fact>
    Public Sub UnifiedHaFileBecomesDes()
        ' Each line is a six-digit sequence number, a *code* record type, then fixed columns: *10*
        ' holds SSN 0012, position, height, state and county, *13* the setting, *20* the agencies,
        ' and *30* the text.
        BbkFile = Text("job.ha",
            "000010*32*GEODDESC NOS   NATIONAL OCEAN SERVICE                          20240101",
            "000020*00*N2011.00GRS8",
            "000030*01*SURVEY OF PORT",
            ("000040*10*0012RMN385212W0770123" & "12   M ").PadRight(46) & "MD" & "ANNE ARUNDEL".PadRight(20) & "P1  AB1234",
            "000050*13*BRASS DISK                               DD  I",
            ("000060*20*G/CGS".PadRight(32) & "1934CGS").PadRight(41) & "G/USPSQD".PadRight(22) & "20240105JDS  G",
            "000070*30*THE MARK IS 2 M NORTH",
            "000080*30*OF THE ROAD.")
        ' ImportBlueBook reads BbkFile and writes DesFile, both globals; gblCountry is set before
        ' the call.
        DesFile = Path.Combine(Dir, "job.des")
        gblCountry = "US"
        Dim err As String = "", st As Short
        ImportBlueBook(err)
        Assert.Equal("", err)
        Assert.Equal("BRASS DISK", Mark(12))
        Assert.Equal("AB1234", Desc.Pid)
        Assert.Equal("385212", Trim(Desc.Latitude))
        Assert.Equal("12", Trim(Desc.OHt))
        Assert.Equal("ANNE ARUNDEL", Trim(Desc.County))
        Assert.Equal("USPSQD", Trim(Desc.RcvrAgcySymbol))
        Assert.Equal("20240105", Desc.RcvrDate)
        Assert.Equal("CGS", Trim(Desc.MonAgcySymbol))
        ' The two *30* lines are joined into one descriptive text, with one space between them.
        Assert.Equal("THE MARK IS 2 M NORTH OF THE ROAD.", Trim(RemNull(Desc.DescriptiveText)))
        ReadRecord(DesFile, st, 0)
        ' The *01* project title is stored in record 0's descriptive text, 70 characters from
        ' column 140.
        Assert.Equal("SURVEY OF PORT", Trim(Mid(Desc.DescriptiveText, 140, 70)))
    End Sub

    ''' <summary>B-file lines as the GPS project export writes bfile.86.</summary>
    Private Function BFile(ByVal ssn As String, ByVal desig As String, ByVal ht As String) As String
        ' On the *80* line, the SSN and the designation padded to 30 are padded to 44 before the
        ' packed latitude and longitude; on the *86* line, the height is right-aligned in 7 after
        ' column 16.
        Return Text("b.bfl", "000010*32*HZTLOBS NOS",
            ("000020*80*" & ssn & desig.PadRight(30)).PadRight(44) & "38521234567N077012345678W       MD",
            ("000030*86*" & ssn).PadRight(16) & ht.PadLeft(7) & "GB1Y88NGS")
    End Function

    <Fact>
    Public Sub BFileBySsnUpdatesDesignationPositionAndHeight()
        Dim f As String = Des("1|AA0001|ONE", "2|AA0002|TWO")
        Dim nD, nP, nO As Integer, err As String = ""
        ImportBFile(BFile("0001", "ONE RESET", "12345"), "SSN", nD, nP, nO, err)
        Assert.Equal("", err)
        ' Matching by SSN updates the designation, the position and the height, each counted once.
        Assert.Equal({1, 1, 1}, {nD, nP, nO})
        Assert.Equal("ONE RESET", Mark(1))
        Assert.Equal("385212.34567", Trim(Desc.Latitude))
        Assert.Equal("0770123.45678", Trim(Desc.Longitude))
        ' The *86* height 12345 is read with three implied decimals, as 12.345.
        Assert.Equal("12.345", Trim(Desc.OHt))
        Assert.Equal("TWO", Mark(2))
    End Sub

    <Fact>
    Public Sub BFileByDesignationFindsTheMarkWhateverItsSsn()
        Dim f As String = Des("1|AA0001|ONE", "2|AA0002|TWO")
        Dim nD, nP, nO As Integer, err As String = ""
        ' SSN 0050 is not in the .des but the designation TWO is, so mark 2 gets a position and a
        ' height while the designation counter stays 0.
        ImportBFile(BFile("0050", "TWO", "2000"), "Designation", nD, nP, nO, err)
        Assert.Equal("", err)
        Assert.Equal({0, 1, 1}, {nD, nP, nO})
        Assert.Equal("TWO", Mark(2))
        Assert.Equal("385212.34567", Trim(Desc.Latitude))
        Assert.Equal("2.000", Trim(Desc.OHt))
        ' No record was added: record 0 plus the two marks.
        Assert.Equal(3L, FileLen(f) \ Len(Desc))
    End Sub

    <Fact>
    Public Sub BFileByDesignationAddsAnUnknownMarkUnderTheNextFreeSsn()
        Dim f As String = Des("1|AA0001|ONE", "2|AA0002|TWO")
        ' Heights follow the *86* SSN: 0099 goes to the mark found as TWO, and 0001 to NEW ONE,
        ' even though 0001 is ONE's SSN in the .des.
        Dim b As String = Text("b2.bfl", "000010*32*HZTLOBS NOS",
            ("000020*80*0099" & "TWO".PadRight(30)).PadRight(44) & "38521234567N077012345678W       MD",
            ("000030*80*0001" & "NEW ONE".PadRight(30)).PadRight(44) & "38521234567N077012345678W       MD",
            "000040*86*0099" & "   3000", "000050*86*0001" & "   4000")
        Dim nD, nP, nO As Integer, err As String = ""
        ImportBFile(b, "Designation", nD, nP, nO, err)
        Assert.Equal("", err)
        ' NEW ONE takes SSN 3, the next after the highest, and is the only designation counted.
        Assert.Equal({1, 2, 2}, {nD, nP, nO})
        Assert.Equal("TWO", Mark(2))
        Assert.Equal("3.000", Trim(Desc.OHt))
        Assert.Equal("NEW ONE", Mark(3))
        Assert.Equal("4.000", Trim(Desc.OHt))
    End Sub

    Private Function Sheet(ByVal pid As String, ByVal desig As String) As String()
        ' Each line begins with a space and the PID, in the fixed datasheet layout that
        ' GetMarkListing and GetDsht read.
        Return {
            " " & pid & " ***********************************************************************",
            " " & pid & "  DESIGNATION -  " & desig,
            " " & pid & "  PID         -  " & pid,
            " " & pid & "  STATE/COUNTY-  MD/ANNE ARUNDEL",
            " " & pid & "  COUNTRY     -  US",
            " " & pid & "* NAD 83(2011) POSITION- 38 52 12.34567(N) 077 01 23.45678(W)   ADJUSTED",
            " " & pid & "* NAVD 88 ORTHO HEIGHT -    12.345 (meters)     40.50  (feet) ADJUSTED",
            " " & pid & "  HISTORY     - 19340101 MONUMENTED       CGS",
            " " & pid & "                          STATION DESCRIPTION",
            " " & pid & "'DESCRIBED BY COAST AND GEODETIC SURVEY 1934",
            " " & pid & "'THE MARK IS 2 M NORTH OF THE ROAD."}
    End Function

    <Fact>
    Public Sub DsdataMarksAreListedIndexedAndLoaded()
        Dim lines As New List(Of String) From {"1        National Geodetic Survey,   Retrieval Date = JANUARY 5, 2024"}
        lines.AddRange(Sheet("AB1234", "FIRST"))
        lines.AddRange(Sheet("CD5678", "SECOND"))
        Dim dat As String = Text("marks.dat", lines.ToArray)
        Dim listing() As String = Nothing, arr() As String = Nothing, typ As String = "", err As String = ""
        GetMarkListing(dat, listing)
        ' The listing opens with an empty entry, then gives "PID designation" for each sheet in
        ' file order.
        Assert.Equal({"", "AB1234 FIRST", "CD5678 SECOND"}, listing)

        FTA(dat, arr, typ, err, False)
        Dim idx() As Integer = Nothing, pids() As String = Nothing, n As Short
        GetPIDIndex(arr, idx, pids, n)
        ' The PIDs are six characters each, so five leading spaces and InStr / 6 give the 1-based
        ' slot: CD5678 is found at 5 + 6 + 1 = 12, and 12 / 6 = 2.
        Dim k As Integer = CInt(InStr(1, Space(5) & Join(pids, ""), "CD5678") / 6)
        ClearDescVariable()
        ' With all four flags True, position, height and history text are loaded along with the
        ' designation.
        GetDsht("CD5678", arr, idx(k), True, True, True, True, err)
        Assert.Equal("", err)
        Assert.Equal("SECOND", Trim(Desc.Designation))
        Assert.Equal("ANNE ARUNDEL", Trim(Desc.County))
        ' "38 52 12.34567(N)" is packed to 385212.34567, and the longitude keeps three degree
        ' digits.
        Assert.Equal("385212.34567", Desc.Latitude)
        Assert.Equal("0770123.45678", Desc.Longitude)
        Assert.Equal("12.345", Desc.OHt)
        Assert.Contains("THE MARK IS 2 M NORTH OF THE ROAD.", Desc.HistoricalText)

        ClearDescVariable()
        ' With the first, second and fourth flags False, the position, height and history stay
        ' empty.
        GetDsht("AB1234", arr, idx(1), False, False, True, False, err)
        Assert.Equal("FIRST", Trim(Desc.Designation))
        Assert.Equal("", Desc.Latitude & Desc.OHt & Desc.HistoricalText)
    End Sub

    <Fact>
    Public Sub J11_FilesWithoutBluebookRecordsLeaveTheDesAsItWas()
        Dim f As String = Des("1|AA0001|ONE")
        Dim before() As Byte = File.ReadAllBytes(f), err As String = "", n As Integer
        BbkFile = Text("notes.ha", "JUST SOME NOTES")
        ImportBlueBook(err)
        Assert.Contains("no description (*10*) records", err)
        ' The same n takes all three counters, since only the error matters here.
        ImportBFile(BbkFile, "SSN", n, n, n, err)
        Assert.Contains("no *80* or *86* records", err)
        Assert.Equal(before, File.ReadAllBytes(f))
    End Sub

    <Fact>
    Public Sub FileWithoutDatasheetsListsNothing()
        ' The listing starts non-null, so the Null assertion shows GetMarkListing sets it to
        ' Nothing when it finds no datasheet.
        Dim listing() As String = {"x"}
        GetMarkListing(Text("notes.dat", "JUST SOME NOTES"), listing)
        Assert.Null(listing)
    End Sub

    <Fact>
    Public Sub SdfFileWithOneMark()
        Dim f As String = Des("1|AA0001|ONE")
        ' NAD_83_LAT and NAD_83_LON put the hemisphere letter first; it becomes Hemi1 and is
        ' dropped from Latitude.
        Dim sdf As String = Text("one.json", "{""marks"": [{""PID"": ""AB1234"", ""DESIGNATION"": ""SDF MARK"", ""NAD_83_LAT"": ""N385212.34567"", ""NAD_83_LON"": ""W0770123.45678"", ""STATE"": ""MD""}]}")
        Dim err As String = ""
        ImportSDFFile(sdf, f, False, err)
        Assert.Equal("", err)
        ReIndex(f, err)
        ' The imported mark takes SSN 2, after the existing ONE.
        Assert.Equal("SDF MARK", Mark(2))
        Assert.Equal("AB1234", Desc.Pid)
        Assert.Equal("N", Desc.Hemi1)
        Assert.Equal("385212.34567", Trim(Desc.Latitude))
        Assert.Equal("ONE", Mark(1))
    End Sub

    <Fact>
    Public Sub FileThatIsNoJsonLeavesTheDesAsItWas()
        Dim f As String = Des("1|AA0001|ONE")
        Dim before() As Byte = File.ReadAllBytes(f), err As String = ""
        ImportSDFFile(Text("notes.json", "JUST SOME NOTES"), f, False, err)
        ' Only a nonempty error is required; its wording is not checked.
        Assert.NotEqual("", err)
        Assert.Equal(before, File.ReadAllBytes(f))
    End Sub
    <Fact>
    Public Sub OpusNewAndRecoveryBlocksBecomeRecordsAfterTheHighestSsn()
        Des("0001|AB0001|FIRST")
        Dim x As String = Text("opus.xml", "<MARK_METADATA TYPE=""NEW"">", "  <designation>opus one</designation>",
            "  <MONUMENT_TYPE CODE=""D"">", "  <SETTING CODE=""7"">", "  <description>THE MARK IS 2 M N OF A POLE.</description>",
            "</MARK_METADATA>", "<MARK_METADATA TYPE=""RECOVERY"">", "  <PID>HV0047</PID>", "  <designation>tower base</designation>",
            "</MARK_METADATA>")
        Dim err As String = ""
        ' The highest SSN found is where numbering starts, so the NEW block lands at 2 and the
        ' RECOVERY block at 3.
        GetHighestSSN(err)
        ' Run gets an array so the private method's ByRef error argument can be read back from
        ' args(1).
        Dim args() As Object = {New String() {x}, err}
        Run(New frmMain, "ImportOpusFiles", args)
        Assert.Equal("", args(1))
        Dim st As Short
        ReadRecord(DesFile, st, 2)
        ' The designation is upper-cased, setting 7 is stored as "07", and a NEW block gets DR
        ' code D.
        Assert.Equal({"OPUS ONE", "D", "07", "D", "THE MARK IS 2 M N OF A POLE."}, {Trim(Desc.Designation), Desc.SurfCat, Desc.SurfSet, Desc.DRCode, Trim(Desc.DescriptiveText)})
        ReadRecord(DesFile, st, 3)
        ' A RECOVERY block keeps its PID and gets DR code R and record code M.
        Assert.Equal({"TOWER BASE", "HV0047", "R", "M"}, {Trim(Desc.Designation), Desc.Pid, Desc.DRCode, Desc.RecCode})
    End Sub
    <Fact>
    Public Sub OpusStampingOfTwoCharactersIsRead()
        Des("0001|AB0001|FIRST")
        Dim x As String = Text("opus2.xml", "<MARK_METADATA TYPE=""NEW"">", "  <designation>opus two</designation>",
            "  <stamping>A1</stamping>", "</MARK_METADATA>")
        Dim err As String = ""
        GetHighestSSN(err)
        Dim args() As Object = {New String() {x}, err}
        Run(New frmMain, "ImportOpusFiles", args)
        Assert.Equal("", args(1))
        Dim st As Short
        ReadRecord(DesFile, st, 2)
        Assert.Equal({"OPUS TWO", "A1"}, {Trim(Desc.Designation), Trim(Desc.Stamping)})
    End Sub
    <Fact>
    Public Sub PickedMarkOfAnotherDesIsCopiedUnderItsSsn()
        ' other.des holds SSNs 3 and 7; the job.des made next holds 3 and 5, and Mark reads from
        ' it.
        Dim other As String = MakeDes(Path.Combine(Dir, "other.des"), "0003|AB0003|OTHER THREE", "0007|AB0007|OTHER SEVEN")
        Des("0003|XY0003|OLD THREE", "0005|XY0005|FIVE")
        Dim m As New frmMain
        Dim args() As Object = {other, ""}
        ' The lines start with the four-digit SSN; blank entries are dropped before counting.
        Dim list() As String = CType(Run(m, "ListDesRecords", args), String()).Where(Function(l) Trim(l) <> "").ToArray
        Assert.Equal(2, list.Length)
        ' Only the 0007 line is picked; ImportDesRecords returns the number copied, and its error
        ' comes back in args(2).
        args = {other, list.Where(Function(l) l.StartsWith("0007")).ToArray, ""}
        Assert.Equal(1S, CShort(Run(m, "ImportDesRecords", args)))
        Assert.Equal("", args(2))
        ' SSN 3 keeps OLD THREE because only 7 was picked, and 7 arrives under its own SSN.
        Assert.Equal({"OLD THREE", "FIVE", "OTHER SEVEN"}, {Mark(3), Mark(5), Mark(7)})
    End Sub
End Class
