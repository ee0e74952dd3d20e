Imports System.IO
Imports WinDesc
Imports Xunit

''' <summary>Descriptive text: frmDescText, frmRefObj, frmDescEdit and the whole-file text jobs.</summary>
Public Class DescTextTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own new
    ''' folder. Support files, .des files and Locations.txt written below stay apart from other
    ''' tests.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()
    ''' <summary>
    ''' Default form instances shared by the program. Text that frmDescription loads and saves goes
    ''' through the same frmDescText instance that the tests read here.
    ''' </summary>
    Private ReadOnly Fm As WinDesc.My.MyProject.MyForms = WinDesc.My.MyProject.Forms

    Public Sub New()
        ' Support files are found by joining SupportFilePath and a file name, so the separator
        ' must already end the path.
        SupportFilePath = Dir & Path.DirectorySeparatorChar
        ' Abbreviation lines are fixed-width: the short form sits in the first 20 columns ("ABT"
        ' plus 17 blanks) and the long form starts at column 21. FormatText then turns "ABT" into
        ' "ABOUT".
        File.WriteAllText(SupportFilePath & "Abbreviations.txt", "ABT" & Space(17) & "ABOUT" & vbCrLf)
        Dim twn As String = ""
        For Each t As String In {"ANNAPOLIS|385842|0762930|S|ANNE ARUNDEL", "CROFTON|390007|0764048| |ANNE ARUNDEL", "SEVERNA PARK|390414|0763242| |ANNE ARUNDEL", "DOVER|390928|0753127| |KENT"}
            Dim p() As String = t.Split("|"c)
            ' Builds a fixed-column town line. For example, ANNAPOLIS is padded to 58 characters,
            ' then comes a blank, the two numeric fields joined with no gap (columns 60–72), a
            ' blank, the flag ("S" or blank) in column 74, and the state in columns 76–77. The
            ' county starts at column 79. Only DOVER gets DE; every other town gets MD.
            twn &= p(0).PadRight(58) & " " & p(1) & p(2) & " " & p(3) & " " & If(p(0) = "DOVER", "DE", "MD") & " " & p(4) & vbCrLf
        Next
        ' The same town list is written under both names, because ApproxLocation takes the file
        ' name as an argument and the tests use both.
        File.WriteAllText(SupportFilePath & "USTowns.txt", twn)
        File.WriteAllText(SupportFilePath & "Towns.txt", twn)
        ' With METERS, FormatText writes metric first and puts the feet in parentheses, as in "3.7
        ' M (12 FT)".
        gblUnits = "METERS"
        ' mnuTurnByTurn_Click writes Locations.txt into this folder (see
        ' TurnByTurnWordsTheLegsFromHandheldPositions).
        gblAppDataFolder = SupportFilePath
    End Sub

    ''' <summary>A .des whose marks (SSN 1..n) carry the given descriptive texts; mark 1 is at 39N 76-35W in MD.</summary>
    Private Function Des(ParamArray texts() As String) As String
        Dim marks As New List(Of String)
        For i As Integer = 1 To texts.Length
            ' Each mark line is "SSN|PID|designation", so mark 2 becomes "2|AB0002|MARK 2". Every
            ' call uses the same path t.des, so each call replaces the previous file.
            marks.Add(i & "|AB000" & i & "|MARK " & i)
        Next
        Dim f As String = MakeDes(Path.Combine(Dir, "t.des"), marks.ToArray)
        Dim isNew As Boolean, err As String = "", st As Short
        For i As Short = 1 To CShort(texts.Length)
            ' ReadRecord fills the shared Desc record. The fields set below change that record,
            ' and WriteRecord writes it back to slot i.
            ReadRecord(f, st, i)
            Desc.DescriptiveText = texts(i - 1)
            ' Every mark gets the same position and county. ApproxLocation tests that read
            ' positions from the file rely on this.
            Desc.Latitude = "390000.00" : Desc.Longitude = "0763500.00" : Desc.Hemi1 = "N" : Desc.Hemi2 = "W"
            Desc.State = "MD" : Desc.County = "ANNE ARUNDEL" : Desc.Country = "US" : Desc.DRCode = "D" : Desc.RecCode = " "
            ' A VM number is set so that DeleteVMNum has something to clear.
            Desc.VMNum = "12"
            WriteRecord(f, i, isNew, err)
        Next
        Return f
    End Function

    Private Function TextOf(ByVal ssn As Short, Optional ByVal hist As Boolean = False) As String
        Dim st As Short
        ' Reads from DesFile, not from a path given as an argument. Tests call Des or MakeDes
        ' first and expect DesFile to name the file just written.
        ReadRecord(DesFile, st, ssn)
        ' RemNull and Trim are applied so that fixed-width padded fields can be compared with
        ' plain strings.
        Return Trim(RemNull(If(hist, Desc.HistoricalText, Desc.DescriptiveText)))
    End Function

    <Fact>
    Public Sub FormatTextAppliesAbbreviationUnitsAndThe70CharLayout()
        Dim outText As String = "", err As String = ""
        ' Traced through: "abt" becomes ABOUT; "12 feet" becomes 3.7 M (12 FT), since 12 × 0.3048
        ' = 3.66; "north" becomes N; "pole.set" gets two blanks after the period; and a final
        ' period is added.
        FormatText("", "the mark is abt 12 feet north of a power pole.set in concrete", outText, err)
        Assert.Equal("", err)
        Assert.Equal("THE MARK IS ABOUT 3.7 M (12 FT) N OF A POWER POLE.  SET IN CONCRETE.", outText)
        Dim lines() As String = Nothing
        ' The formatted sentence is 67 characters, so the doubled text joined by one blank is 135
        ' characters. That has to split into two lines.
        FormatTextTo70Char(outText & " " & outText, lines, "", "")
        Assert.Equal(2, lines.Length)
        Assert.All(lines, Sub(l) Assert.True(Len(l) <= 70))
        ' Joining with one blank gives back the input exactly. So each break falls on a blank that
        ' is dropped, and no word is cut.
        Assert.Equal(outText & " " & outText, Join(lines, " "))
    End Sub

    <Fact>
    Public Sub DescTextIsFormattedAndSavedWithTheMark()
        Dim f As String = Des("THE MARK IS ABT 3 FEET EAST OF A FENCE")
        Dim st As Short
        ReadRecord(f, st, 1)
        ' LoadForm fills the editor and the Text window from the record that ReadRecord just put
        ' in Desc.
        Fm.frmDescription.LoadForm()
        Assert.Equal("THE MARK IS ABT 3 FEET EAST OF A FENCE", Fm.frmDescText.txtViewFile.Text)
        ' The handler is called by name through Run. Here 3 FEET becomes 0.9 M (3 FT), since 3 ×
        ' 0.3048 = 0.91.
        Run(Fm.frmDescText, "cmdFormat_Click", Nothing, EventArgs.Empty)
        Assert.Equal("THE MARK IS ABOUT 0.9 M (3 FT) E OF A FENCE.", Fm.frmDescText.txtViewFile.Text)
        ' Formatting the text leaves the heading fields as loaded.
        Assert.Equal("MARK 1", Fm.frmDescription.txtDesignation.Text)
        Fm.frmDescText.cmdClose_Click(Nothing, EventArgs.Empty)
        Fm.frmDescription.cboSSN.Text = "0001"
        ' The SSN is set before SaveData so that the formatted text is written to record 1, which
        ' TextOf reads back.
        Fm.frmDescription.SaveData()
        Assert.Equal("THE MARK IS ABOUT 0.9 M (3 FT) E OF A FENCE.", TextOf(1))
    End Sub

    <Fact>
    Public Sub EditMenuShortensFlipsAndTurnsApostrophesToFeet()
        Dim t As New frmDescText
        t.blnUseMark = True
        t.txtViewFile.Text = "TO REACH GO NORTH." & vbCrLf & vbCrLf & "THE MARK IS 12' N OF A POLE." & vbCrLf & vbCrLf & "THE MARK IS 6"" BELOW THE ROAD."
        ' With blnUseMark set, later paragraphs that begin "THE MARK IS" are joined to the first
        ' such paragraph with ", ". The "TO REACH" paragraph and its blank line stay as they were.
        t.mnuRepTheStaIs_Click(Nothing, EventArgs.Empty)
        Assert.Equal("TO REACH GO NORTH." & vbCrLf & vbCrLf & "THE MARK IS 12' N OF A POLE, 6"" BELOW THE ROAD.", t.txtViewFile.Text)
        ' 12' becomes 3.7 M (12 FT) and 6" becomes 15 CM (6 IN), since 6 × 2.54 = 15.24.
        Run(t, "mnuAposToFT_Click", Nothing, EventArgs.Empty)
        Assert.Contains("THE MARK IS 3.7 M (12 FT) N OF A POLE, 15 CM (6 IN) BELOW THE ROAD.", t.txtViewFile.Text)
        Dim s As String = t.txtViewFile.Text
        ' FlipDirection works on a copy of the text, so the Text window is unchanged. Here N
        ' becomes S.
        FlipDirection(s, 0)
        Assert.Contains("(12 FT) S OF A POLE", s)
    End Sub

    <Fact>
    Public Sub ShortenJoinsTypedParagraphsEndingInLfAlone()
        Dim t As New frmDescText
        t.blnUseMark = False
        ' Paragraphs end in bare LF, so the join has to find paragraph breaks without CR. With
        ' blnUseMark off, the word is STATION.
        t.txtViewFile.Text = "TO REACH GO NORTH." & vbLf & vbLf & "THE STATION IS 12 M N OF A POLE." & vbLf & vbLf & "THE STATION IS 3 M BELOW THE ROAD."
        t.mnuRepTheStaIs_Click(Nothing, EventArgs.Empty)
        Assert.Equal("TO REACH GO NORTH." & vbLf & vbLf & "THE STATION IS 12 M N OF A POLE, 3 M BELOW THE ROAD.", t.txtViewFile.Text)
    End Sub

    <Fact>
    Public Sub InsertPhrasesFollowMarkOrStation()
        Dim t As New frmDescText
        t.blnUseMark = False
        t.txtViewFile.Text = "A.  B."
        ' Position 4 falls just after "A.  ". The phrase goes in there with no blank added before
        ' "B.".
        t.txtViewFile.SelectionStart = 4
        t.mnuConAirPtMan_Click(Nothing, EventArgs.Empty)
        Assert.Equal("A.  CONTACT THE AIRPORT MANAGER AT ___ TO OBTAIN PERMISSION TO ACCESS THE STATION.B.", t.txtViewFile.Text)
        t.txtViewFile.Text = ""
        ' Because blnUseMark is off, the whole word MARK becomes STATION, but MARKER is left
        ' alone.
        t.InsertTextString("THE MARKER IS NEAR THE MARK.")
        Assert.Equal("THE MARKER IS NEAR THE STATION.", t.txtViewFile.Text)
    End Sub

    <Fact>
    Public Sub InsertKeepsTheTextAfterTheCaretWhenTheTextBeginsWithBlanks()
        Dim t As New frmDescText
        t.blnUseMark = True
        t.txtViewFile.Text = "  A.  B."
        ' Position 4 in "  A.  B." falls just after "  A.", so the leading blanks must not shift
        ' where the inserted text lands.
        t.txtViewFile.SelectionStart = 4
        t.InsertTextString("C.")
        Assert.Equal("  A.C.  B.", t.txtViewFile.Text)
    End Sub

    <Fact>
    Public Sub CopyAndCutWithNothingSelectedKeepTheText()
        Dim t As New frmDescText
        t.txtViewFile.Text = "THE MARK."
        ' Nothing is selected, so neither copy nor cut changes the text.
        t.mnuCopy_Click(Nothing, EventArgs.Empty)
        t.mnuCut_Click(Nothing, EventArgs.Empty)
        Assert.Equal("THE MARK.", t.txtViewFile.Text)
    End Sub

    <Fact>
    Public Sub OwnershipAndCustomTemplatesAreInserted()
        Dim t As New frmDescText
        t.txtViewFile.Text = "OWNERSHIP--CITY PARK."
        t.txtViewFile.SelectionStart = 0
        ' The template is read from the support folder. It is inserted at position 0 with its
        ' CRLF, ahead of the existing line.
        File.WriteAllText(SupportFilePath & "OwnershipTemp.txt", "OWNERSHIP--_." & vbCrLf)
        t.mnuInsOwnerTemplate_Click(Nothing, EventArgs.Empty)
        Assert.StartsWith("OWNERSHIP--_." & vbCrLf & "OWNERSHIP--CITY PARK.", t.txtViewFile.Text)
        t.txtViewFile.Text = ""
        ' A template file with no line end is inserted exactly as it is.
        File.WriteAllText(SupportFilePath & "CustomTemp.txt", "THE STATION IS A _.")
        t.mnuCustom_Click(Nothing, EventArgs.Empty)
        Assert.Equal("THE STATION IS A _.", t.txtViewFile.Text)
    End Sub

    <Fact>
    Public Sub ApproxLocationNamesTheNearestTownsNearestLast()
        Dim t As New frmDescText
        t.blnUseMark = True
        Dim phrase As String = "", n As Short = 2
        ' Takes the n = 2 nearest towns in the given county and state and lists them nearest last.
        ' Crofton (8.4 km) comes before Annapolis (8.3 km).
        t.ApproxLocation(DMSToRad("390000"), DMSToRad("0763500"), phrase, n, "ANNE ARUNDEL", "MD", "USTowns.txt")
        Assert.Equal("THE MARK IS LOCATED ABOUT 8.4 KM (5.2 MI) EAST OF CROFTON AND 8.3 KM (5.2 MI) WEST-NORTHWEST OF ANNAPOLIS.  ", phrase)
        t.ApproxLocation(DMSToRad("390000"), DMSToRad("0763500"), phrase, n, "KENT", "DE", "USTowns.txt")
        ' KENT, DE has only DOVER, so one town is named even though n is 2. 93.3 km is 58.0 mi,
        ' since 93.3 / 1.609 = 57.98.
        Assert.Equal("THE MARK IS LOCATED ABOUT 93.3 KM (58.0 MI) WEST OF DOVER.  ", phrase)
        t.ApproxLocation(DMSToRad("390000"), DMSToRad("0763500"), phrase, n, "X", "VA", "USTowns.txt")
        ' When no town matches the county and state, the phrase is "No towns" and not a sentence.
        Assert.Equal("No towns", phrase)
        t.mnuIncCoSeat.Checked = True
        ' The county seat comes first, once, and then the n nearest other places.
        t.ApproxLocation(DMSToRad("390000"), DMSToRad("0763500"), phrase, n, "ANNE ARUNDEL          ", "MD", "USTowns.txt")
        Assert.Equal("THE MARK IS LOCATED ABOUT 8.3 KM (5.2 MI) WEST-NORTHWEST OF ANNAPOLIS, 8.5 KM (5.3 MI) SOUTH-SOUTHWEST OF SEVERNA PARK AND 8.4 KM (5.2 MI) EAST OF CROFTON.  ", phrase)
    End Sub

    <Fact>
    Public Sub RefObjBuildsTheSentenceInMetric()
        Dim r As New frmRefObj
        ' The form is shown first, which raises its Load event before any field is set.
        r.Show()
        r.OptMetric.Checked = True
        r.txtDist_0.Text = "3" : r.cboDirection_0.Text = "ESE" : r.cboObject_0.Text = "FIRE HYDRANT"
        r.txtDist_1.Text = "12.5" : r.cboDirection_1.Text = "N" : r.cboObject_1.Text = "POWER POLE"
        r.cmdOkay.PerformClick()
        ' The sentence lists the filled rows from the last to the first, so row 1 comes before row
        ' 0. The result comes back in Tag.
        Assert.Equal("IT IS 12.5 M N OF POWER POLE, 3 M ESE OF FIRE HYDRANT.", CStr(r.Tag))
        Dim s As String = "", err As String = ""
        FormatText("", CStr(r.Tag), s, err)
        ' FormatText adds feet to metric distances: 12.5 m is 41.0 ft (12.5 / 0.3048 = 41.01), and
        ' 3 m is 9.8 ft.
        Assert.Equal("IT IS 12.5 M (41.0 FT) N OF POWER POLE, 3 M (9.8 FT) ESE OF FIRE HYDRANT.", s)
        r.Close()
    End Sub

    <Fact>
    Public Sub RefObjWithNoDistanceRowsKeepsItsOpeningWords()
        Dim r As New frmRefObj
        r.Show()
        ' Only txtDist_7 and the shape are filled, and none of the numbered reference rows. The
        ' sentence still starts with its opening words and the size.
        r.txtDist_7.Text = "6" : r.cboShape.Text = "ROUND"
        r.cmdOkay.PerformClick()
        Assert.StartsWith("IT IS SET IN THE TOP OF A 6-", CStr(r.Tag))
        r.Close()
    End Sub

    <Fact>
    Public Sub SearchAndReplaceInOneTextHandsItBack()
        Dim e As New frmDescEdit
        ' The shared Text window is cleared so that the check below can only pass if the closed
        ' editor hands its text back.
        Fm.frmDescText.txtViewFile.Text = ""
        e.txtViewFile.Text = "ABT 3 FT. ABT 4 FT."
        e.txtFind.Text = "ABT" : e.txtReplace.Text = "ABOUT"
        e.Show()
        Run(e, "cmdFindNext_Click", Nothing, EventArgs.Empty)
        ' The first Find Next selects the "ABT" at position 0.
        Assert.Equal(0, e.txtViewFile.SelectionStart)
        Run(e, "cmdReplaceAll_Click", Nothing, EventArgs.Empty)
        Run(e, "btnClose_Click", Nothing, EventArgs.Empty)
        Assert.Equal("ABOUT 3 FT. ABOUT 4 FT.", Fm.frmDescText.txtViewFile.Text)
    End Sub

    <Fact>
    Public Sub FormatAllChangesEveryRecordsText()
        Dim f As String = Des("abt 3 feet north", "set in conc. 2 meters east")
        For i As Short = 1 To 2
            Dim st As Short, s As String = "", err As String = ""
            ReadRecord(f, st, i)
            ' This mirrors the whole-file job: each record's text is trimmed and put in upper
            ' case, formatted, and written back to the same slot.
            FormatText("", UCase(Trim(Desc.DescriptiveText)), s, err)
            Assert.Equal("", err)
            Desc.DescriptiveText = s
            WriteRecord(f, i, False, err)
        Next
        Assert.Equal("ABOUT 0.9 M (3 FT) N.", TextOf(1))
        ' "CONC." gets two blanks after its period, and 2 m is 6.6 ft (2 / 0.3048 = 6.56).
        Assert.Equal("SET IN CONC.  2 M (6.6 FT) E.", TextOf(2))
    End Sub

    <Fact>
    Public Sub ReplaceTextOverAllDescriptionsWritesEachRecord()
        Dim f As String = Des("NEAR AN OAK", "NO TREE", "AN OAK AND AN OAK")
        Dim e As New frmDescEdit
        ' With this Tag, the editor searches and replaces across every record in the file, not
        ' just in one text.
        e.Tag = "All Descriptions"
        e.CurrentWord = ""
        e.txtFind.Text = "OAK" : e.txtReplace.Text = "ELM"
        e.Show()
        ' Replace before any Find Next leaves the record in Desc alone.
        Dim st As Short
        ReadRecord(f, st, 2)
        Run(e, "cmdReplace_Click", Nothing, EventArgs.Empty)
        Assert.Equal("NO TREE", TextOf(2))
        ' The search starts at record 1, whose text holds OAK.
        Run(e, "cmdFindNext_Click", Nothing, EventArgs.Empty)
        Assert.Equal("NEAR AN OAK", e.txtViewFile.Text)
        Run(e, "cmdReplace_Click", Nothing, EventArgs.Empty)
        ' The replace writes record 1 to the file and moves the view to record 3, skipping record
        ' 2, which has no OAK.
        Assert.Equal("NEAR AN ELM", TextOf(1))
        Assert.Equal("AN OAK AND AN OAK", e.txtViewFile.Text)
        Run(e, "cmdFindNext_Click", Nothing, EventArgs.Empty)
        ' In "AN OAK AND AN OAK", position 14 is the second OAK.
        Assert.Equal(14, e.txtViewFile.SelectionStart)
        ' Record 2 was never changed by any of the steps.
        Assert.Equal("NO TREE", TextOf(2))
        e.Close()
    End Sub

    <Fact>
    Public Sub FindAWordFindsTwoOfThree()
        Dim f As String = Des("A FENCE POST.", "NO POSTS HERE.", "THE POST, NORTH")
        Dim found() As String = Nothing
        ' The search is case-blind ("post" finds POST). POSTS in record 2 is not counted as the
        ' word.
        FindAWord("post", found)
        ' UBound 2 with two hits means the hits sit in slots 1 and 2.
        Assert.Equal(2, UBound(found))
        SortStringList(found, 6)
        ' Each hit starts with the four-digit SSN and the designation, padded within the first 35
        ' columns.
        Assert.Equal("0001 MARK 1", RTrim(Strings.Left(found(1), 35)))
        Assert.StartsWith("0003 MARK 3", found(2))
    End Sub

    <Fact>
    Public Sub InsertApproxLocationsPrefixesTheTextAsTheMenuDoes()
        Dim f As String = Des("THE MARK IS A DISK.", "THE MARK IS LOCATED ABOUT 1 KM N OF X.")
        Dim loc As String = "", n As Short = 1
        For i As Short = 1 To 2
            Dim st As Short
            ReadRecord(f, st, i)
            Dim t As String = Trim(Desc.DescriptiveText)
            ' Records whose text already starts with the 19-character "THE MARK IS LOCATED" are
            ' skipped, so running the job again does not add a second location phrase.
            If Strings.Left(t, 19) <> "THE MARK IS LOCATED" Then
                Fm.frmDescText.ApproxLocation(DMSToRad(Desc.Latitude), DMSToRad(Desc.Longitude), loc, n, Desc.County, Desc.State, "Towns.txt")
                ' The location phrase goes in front of the old text, separated by a blank line.
                Desc.DescriptiveText = loc & vbCrLf & vbCrLf & t
                WriteRecord(f, i, False, "")
            End If
        Next
        Assert.EndsWith("WEST-NORTHWEST OF ANNAPOLIS.  " & vbCrLf & vbCrLf & "THE MARK IS A DISK.", TextOf(1))
        Assert.Equal("THE MARK IS LOCATED ABOUT 1 KM N OF X.", TextOf(2))
    End Sub

    <Fact>
    Public Sub ConvertToRecoveriesMovesTextToHistory()
        Dim f As String = Des("NEW MARK TEXT.", "")
        Dim err As String = ""
        ' The record with empty text is converted too, and no error is raised.
        ConvToRecvr(f, err)
        Assert.Equal("", err)
        Assert.Equal("", TextOf(1))
        Assert.Equal("NEW MARK TEXT.", TextOf(1, True))
        ' Desc still holds record 1 from the TextOf call just above.
        Assert.Equal("R", Desc.DRCode)
    End Sub

    <Fact>
    Public Sub ClearJobsRemoveVMNumbersStockPhrasesAndAgencyYear()
        Dim f As String = Des("THE STATION WAS RECOVERED IN GOOD CONDITION. IT IS 3 FT N OF A POLE.")
        Assert.True(DeleteVMNum())
        ' This call only reloads record 1 into Desc, so VMNum is checked as it was written to the
        ' file.
        TextOf(1)
        Assert.Equal("", Trim(RemNull(Desc.VMNum)))
        Dim t As String = TextOf(1)
        ' The stock recovery sentence and the blank after it are removed, and the rest is kept.
        RemoveStockPhrases(t)
        Assert.Equal("IT IS 3 FT N OF A POLE.", t)
        ' The agency and the year of the date (USGS 1934) are dropped from the end of the
        ' designation.
        Assert.Equal("K 123", ShortDesi("K 123 USGS 1934", "19340615", "FREDERICK", "USGS", "", "", False, False))
    End Sub

    <Fact>
    Public Sub RouteFromKmlGivesToReachLines()
        Dim kml As String = Path.Combine(Dir, "myplaces.kml")
        File.WriteAllText(kml, "<kml><Document><name>My Places</name><Folder><name>Directions from Crofton, MD to MARK 1</name>" & vbLf &
            "<Placemark><name>Head north on Main St</name><description><![CDATA[Go 0.4&#160;mi]]></description><Point><coordinates>-76.6,39,0</coordinates></Point></Placemark>" & vbLf &
            "<Placemark><name>Turn right onto Oak Rd</name><Point><coordinates>-76.6,39.1,0</coordinates></Point></Placemark>" & vbLf &
            "<Placemark><name>Route</name><LineString><coordinates>-76.6,39,0 -76.6,39.1,0</coordinates></LineString></Placemark></Folder></Document></kml>" & vbLf)
        Dim lines() As String = Nothing, dirs() As String = Nothing, typ As String = "", err As String = ""
        ' FTA reads the KML file into lines for the parser.
        FTA(kml, lines, typ, err, False)
        ParseGoogleRoute("MARK 1", lines, dirs, err)
        Assert.Equal("", err)
        ' The folder name "Directions from X to MARK 1" gives the start point. "Go 0.4&#160;mi"
        ' becomes "FOR 0.4 MI", and the last step ends "TO THE MARK.". The "Route" placemark with
        ' a LineString adds no line.
        Assert.Equal({"TO REACH FROM CROFTON, MD,", "HEAD NORTH ON MAIN ST FOR 0.4 MI,", "TURN RIGHT ONTO OAK RD TO THE MARK."}, dirs)
        ' When no folder names MARK 2, dirs is not built and an error is returned.
        ParseGoogleRoute("MARK 2", {"<kml><Document><name>My Places</name></Document></kml>"}, dirs, err)
        Assert.Equal("No saved route found for MARK 2!", err)
    End Sub

    <Fact>
    Public Sub TurnByTurnWordsTheLegsFromHandheldPositions()
        Dim t As New frmDescText
        t.blnUseMark = True
        ' frmPosition holds the mark's own position.
        Fm.frmPosition.txtLatitude.Text = "390110.00" : Fm.frmPosition.txtLongitude.Text = "0763900.00"
        Dim pos As String = "39-00-00.0 076-40-00.0 I ROUTE 2 AND MAIN ST" & vbCrLf & "39-01-00.0 076-40-00.0 I OAK RD" & vbCrLf & "39-01-00.0 076-39-00.0 M"
        t.txtViewFile.Text = Replace(pos, vbCrLf, vbLf) ' as lines typed into the box come on Mono
        t.mnuTurnByTurn_Click(Nothing, EventArgs.Empty)
        ' One arc-minute north is 1.85 km. One arc-minute east at about 39°01' is 1.852 × cos 39°
        ' ≈ 1.44 km. Going north and then east is a right turn, and the mark lies north of the
        ' road, which is to the left.
        Assert.Equal("TO REACH FROM THE INTERSECTION OF ROUTE 2 AND MAIN ST, GO NORTH ON MAIN ST FOR 1.85 KM (1.15 MI) TO AN INTERSECTION.  " &
                     "TURN RIGHT AND GO EAST ON OAK RD FOR 1.44 KM (0.90 MI) TO THE MARK ON THE LEFT." & vbCrLf & vbCrLf, t.txtViewFile.Text)
        ' The positions are saved with CRLF line ends even though they were typed with LF,
        ' followed by a blank line.
        Assert.Equal(pos & vbCrLf & vbCrLf, File.ReadAllText(gblAppDataFolder & "Locations.txt"))
    End Sub

    <Fact>
    Public Sub TurnByTurnTakesTheMarkLatitudeTypedWithDashes()
        Dim t As New frmDescText
        t.blnUseMark = True
        ' A latitude typed with dashes gives the same legs as the packed form used in the test
        ' above.
        Fm.frmPosition.txtLatitude.Text = "39-01-10.00" : Fm.frmPosition.txtLongitude.Text = "0763900.00"
        t.txtViewFile.Text = "39-00-00.0 076-40-00.0 I ROUTE 2 AND MAIN ST" & vbLf & "39-01-00.0 076-40-00.0 I OAK RD" & vbLf & "39-01-00.0 076-39-00.0 M"
        t.mnuTurnByTurn_Click(Nothing, EventArgs.Empty)
        Assert.EndsWith("GO EAST ON OAK RD FOR 1.44 KM (0.90 MI) TO THE MARK ON THE LEFT." & vbCrLf & vbCrLf, t.txtViewFile.Text)
    End Sub
End Class
