' Two menu handlers of the main form that add description records to the open description file.
' The first reads recovery text files the user picks and builds each record from fixed columns of
' the file's leading lines. It adds fields from database lines fetched for all the files in one
' request, and writes a contributor report with per-agency tallies. The second asks for a center
' point and radius, fetches the marks inside it, keeps new stampings, downloads their data and
' writes one record per mark, numbered from a chosen starting SSN. Both share Desc, HighSSN,
' DesFile and the progress bar, and every failure goes to an ErrHandler that resets the UI, closes
' files and logs.
Imports System.Math
Imports System.IO
Imports Newtonsoft.Json


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuImportWebRecoveries_Click(sender As Object, e As EventArgs) Handles mnuImportWebRecoveries.Click
        Dim SaveDir As String = ""
        Dim Rec() As String = {""}
        Dim TempRec() As String = {""}
        Dim k() As String
        Dim mnuName As String = ""
        Dim RecFileNum As Short
        Dim CurPid As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim DesIndex As Integer
        Dim MaxIndex As Integer
        Dim DesText As String = ""
        Dim MarkCount As Integer
        Dim DesLines() As String = {""}
        Dim DsFile As String
        Dim USPSQDCount As Integer
        Dim GEOCACCount As Integer
        Dim USGSCount As Integer
        Dim NGSCount As Integer
        Dim OTHERCount As Integer
        Dim CurName As String = ""
        Dim NewLat As String = ""
        Dim NewLng As String = ""
        Dim SSN As Integer

        Dim tmp As String = ""
        Dim TSSN As Boolean


        On Error GoTo ErrHandler
        ' The report path is whatever GetPathFNameWOExt returns for DesFile with
        ' "-ContribList.rpt" appended, so each description file gets its own report.
        DsFile = GetPathFNameWOExt(DesFile) & "-ContribList.rpt"
        ' The remembered web-recovery folder is preselected only when the description file name
        ' contains "-rec.des"; otherwise the dialog keeps its current folder.
        If InStr(DesFile, "-rec.des") > 0 Then
            OFD1.InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "WebRecDir", "c:\")
        End If
        With OFD1
            .Filter = "Unix Files (*.*)|*.*"
            .DefaultExt = "*"
            .Multiselect = True
            .Title = "Select Recovery Files to Import:"
            If .ShowDialog() = DialogResult.Cancel Then Exit Sub
        End With
        ' The folder is the text before the last slash or backslash of the first selected file.
        ' Storing it lets the next import open in the same place.
        SaveDir = OFD1.FileName.Substring(0, OFD1.FileName.LastIndexOfAny("\/".ToCharArray))
        SaveSetting(My.Application.Info.Title, "Settings", "WebRecDir", SaveDir)

        RecFileNum = FreeFile()
        ' GetHighestSSN reports problems through tmp, and the record numbers assigned below
        ' continue from HighSSN.
        GetHighestSSN(tmp)
        If tmp <> "" Then GoTo ErrHandler

        'load pids
        PB.Maximum = UBound(OFD1.FileNames) + 1
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Importing file data"
        Cursor = Cursors.WaitCursor
        My.Application.DoEvents()
        Me.Refresh()
        ' TempRec has one slot per selected file at the same index. The second loop reads
        ' DesLines(i) for file i, so names without a valid PID are blanked rather than dropped to
        ' keep the positions aligned.
        ReDim TempRec(UBound(OFD1.FileNames))
        For i = LBound(OFD1.FileNames) To UBound(OFD1.FileNames)
            mnuName = FileIO.FileSystem.GetName(OFD1.FileNames(i))
            TempRec(i) = Strings.Left(mnuName, 6)
            If Not isValidPID(TempRec(i)) Then
                TempRec(i) = ""
            End If
        Next

        ' All PIDs go out in one request, so the per-file loop below needs no further lookups.
        GetIDBDataForAllJson(TempRec, DesLines, gblTimeOut, tmp, False)

        If tmp <> "" Then GoTo ErrHandler

        ' Output mode replaces any earlier report for this description file.
        FileOpen(RecFileNum, DsFile, OpenMode.Output)

        For i = LBound(OFD1.FileNames) To UBound(OFD1.FileNames)
            mnuName = FileIO.FileSystem.GetName(OFD1.FileNames(i))
            PB.Value += 1

            ' Empty files and names not starting with a valid PID are skipped. They still advance
            ' the progress bar.
            If FileLen(OFD1.FileNames(i)) <> 0 And isValidPID(Strings.Left(mnuName, 6)) Then

                FTA(OFD1.FileNames(i), Rec, CurName, tmp, False)
                If tmp <> "" Then GoTo ErrHandler

                ' The number is one above HighSSN. HighSSN only moves up once this file's record
                ' has been written, so the next file gets the next number.
                SSN = HighSSN + 1
                Call ClearDescVariable()
                DesText = ""
                Desc.RecFileName = mnuName
                Desc.Hardware = "T"
                Desc.Software = "O"
                For DesIndex = LBound(Rec) To UBound(Rec)
                    Select Case DesIndex
                        Case 0
                            DesText = ""
                        Case 1
                            Desc.RcvrCOP = GetFirstLetters(Mid(Rec(1), 14))
                            Desc.SubmitName = Mid(Rec(1), 14)
                        Case 2
                            Desc.SubmitEmail = Replace(Mid(Rec(2), 16), "@", "~", 1, , vbBinaryCompare)
                        Case 3
                            ' The SSN is padded to four digits, for example 57 becomes "0057".
                            Desc.SSNum = SSN.ToString("0000")
                            Desc.Pid = Strings.Left(Rec(DesIndex), 6)
                            Desc.Designation = Trim(Mid(Rec(DesIndex), 8, 30))
                            Desc.RcvrDate = Mid(Rec(DesIndex), 75, 8)
                            Desc.RcvrAgcySymbol = Mid(Rec(DesIndex), 84, 6)
                            If Trim(Mid(Rec(DesIndex), 91, 3)) <> "" Then
                                ' The column code replaces the name initials, except when the
                                ' initials are three characters and the code is shorter. For
                                ' example, initials "JQS" with code "JS" keep "JQS", while code
                                ' "ABC" replaces them.
                                If Len(Trim(Desc.RcvrCOP)) = 3 And (Len(Trim(Mid(Rec(DesIndex), 91, 3))) < 3) Then
                                Else
                                    Desc.RcvrCOP = Mid(Rec(DesIndex), 91, 3)
                                End If
                            End If
                            Desc.Condition = Mid(Rec(DesIndex), 95, 1)
                            Desc.Satellite = Mid(Rec(DesIndex), 72, 1)
                            ' A condition of "N" marks the record as not recovered. Any other
                            ' letter is treated as a recovery with codes "R" and "M".
                            If Desc.Condition = "N" Then
                                Desc.DRCode = "N"
                                Desc.RecCode = "N"
                            Else
                                Desc.DRCode = "R"
                                Desc.RecCode = "M"
                            End If

                            'from db contribution
                            k = Split(DesLines(i), "|")
                            If k(4) = Desc.Pid Then
                                Desc.UID = k(1)
                                Desc.Country = k(6)
                                Desc.State = k(7)
                                Desc.County = k(8)
                                Desc.SurfMkr = k(15)
                                Desc.SurfSet = k(18)
                                ' The marker code sets the category. "DB" gives "D", but "DP"
                                ' falls through every branch. Codes starting with "I" or "F" give
                                ' "R", all-numeric codes give "L", and anything else leaves
                                ' SurfCat unchanged.
                                If Strings.Left(k(15), 1) = "D" And k(15) <> "DP" Then
                                    Desc.SurfCat = "D"
                                ElseIf Strings.Left(k(15), 1) = "I" Or Strings.Left(k(15), 1) = "F" Then
                                    Desc.SurfCat = "R"
                                ElseIf IsNumeric(k(15)) Then
                                    Desc.SurfCat = "L"
                                End If
                                Select Case Desc.SurfSet
                                    ' Ranges here use string comparison. For the listed setting
                                    ' codes the setting phrase stays blank and the reference-point
                                    ' fields are taken, with CM units and a height only for "P" or
                                    ' "R".
                                    Case "07", "09", "15" To "17", "21", "46" To "50", "56" To "60", "66", "80"
                                        Desc.SurfSetPhrase = ""
                                        If k(36) <> "" Then
                                            Desc.RFP = k(36)
                                            If Desc.RFP = "P" Or Desc.RFP = "R" Then
                                                Desc.RFPUnits = "CM"
                                                Desc.RFPHeight = k(37)
                                            End If
                                        End If
                                    Case Else
                                        Desc.SurfSetPhrase = k(19)
                                End Select
                                Desc.SurfMag = k(16)
                                Desc.StabOver = k(17)
                                Desc.LogoAgcyCode = k(20)
                                Desc.Stamping = k(21)
                                ' When a coordinate ends in a period, every period in it is
                                ' removed. For example, "N401530." becomes "N401530" before the
                                ' hemisphere letter is split off.
                                If Strings.Right(k(31), 1) = "." Then
                                    k(31) = Replace(k(31), ".", "")
                                End If
                                If Strings.Right(k(32), 1) = "." Then
                                    k(32) = Replace(k(32), ".", "")
                                End If
                                Desc.HDat = "83"
                                ' The first character is the hemisphere letter and the rest is the
                                ' coordinate value. The datum is always set to "83".
                                Desc.Hemi1 = Strings.Left(k(31), 1)
                                Desc.Latitude = Mid(k(31), 2)
                                Desc.Hemi2 = Strings.Left(k(32), 1)
                                Desc.Longitude = Mid(k(32), 2)
                                Desc.HSource = k(33)
                                Desc.HOrder = k(34)
                                Desc.HTech = k(35)
                                Desc.HistoricalText = ""
                                Desc.VMNum = ""
                            End If

                        Case Else
                            ' Text lines are joined with two spaces after a line ending in a
                            ' period and one space otherwise.
                            If Strings.Right(Rec(DesIndex), 1) = "." Then
                                DesText = DesText & "  " & Rec(DesIndex)
                            Else
                                DesText = DesText & " " & Rec(DesIndex)
                            End If
                    End Select
                Next

                ' Stock phrases are removed before the coordinate search, so only the remaining
                ' text is scanned.
                Call RemoveStockPhrases(DesText)

                If DesText <> "" Then
                    ' Coordinates found in the text are appended in parentheses, and the report
                    ' line gets a "*" in column 100.
                    Call GetLatLonFromText(DesText, NewLat, NewLng, False, tmp)
                    If NewLat <> "" And NewLng <> "" And tmp = "" Then
                        DesText = DesText & " (" & NewLat & " " & NewLng & ")"
                    End If
                End If
                Call FormatText("", DesText, Desc.DescriptiveText, tmp)
                Call WriteRecord(DesFile, SSN, TSSN, tmp)

                Print(RecFileNum, mnuName & " " & Mid(Rec(3), 84, 6) & " ")
                Print(RecFileNum, Mid(Rec(1), 14), TAB(60), Mid(Rec(2), 16, 40))
                If NewLat <> "" And NewLng <> "" Then
                    PrintLine(RecFileNum, TAB(100), "*")
                Else
                    PrintLine(RecFileNum, "")
                End If
                ' Mid returns six fixed characters, so shorter agency symbols must match with
                ' their trailing spaces.
                Select Case Mid(Rec(3), 84, 6)
                    Case "USPSQD"
                        USPSQDCount += 1
                    Case "GEOCAC"
                        GEOCACCount += 1
                    Case "USGS  "
                        USGSCount += 1
                    Case "NGS   "
                        NGSCount += 1
                    Case Else
                        OTHERCount += 1
                End Select
                ' An error from the text or write steps is acted on only here, after this file's
                ' report line and tally have already been written.
                If tmp <> "" Then GoTo ErrHandler
                HighSSN = SSN
                MarkCount += 1
            End If
        Next

        ' The summary follows the per-file lines. Files that were skipped are not counted in any
        ' tally.
        PrintLine(RecFileNum, "")
        PrintLine(RecFileNum, "USPSQD: " & USPSQDCount)
        PrintLine(RecFileNum, "GEOCAC: " & GEOCACCount)
        PrintLine(RecFileNum, "USGS  : " & USGSCount)
        PrintLine(RecFileNum, "NGS   : " & NGSCount)
        PrintLine(RecFileNum, "OTHER : " & OTHERCount)
        FileClose(RecFileNum)

        ' The SSN list is reloaded so the new records show up.
        frmDescription.LoadSSNBox()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor = Cursors.Default

        MsgBox(MarkCount.ToString & " Marks imported and formatted.")


        Exit Sub
' The handler is reached through a runtime error or through GoTo with a message in tmp. In the
' GoTo case Err.Description is empty and only tmp is shown. FileClose with no arguments closes
' every file opened with FileOpen, including the report.
ErrHandler:
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor = Cursors.Default
        FileClose()
        MsgBox(Err.Description & vbCrLf & tmp, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, tmp, Me.Name, sender.name)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Imports every new stamping within a radius of a point and writes records with consecutive
    ''' SSNs starting at a number the user enters.
    ''' </summary>
    Public Sub mnuImptByLoc_Click(sender As Object, e As EventArgs) Handles mnuImptByLoc.Click
        Dim ErrNum As String = ""
        Dim ErrString As String = ""
        Dim response As String = ""
        Dim DsResponse As String = ""
        Dim NewSSN As Boolean
        Dim ds() As String = {""}
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim co As Short
        Dim pids() As String
        Dim RecJobType As Boolean 'true to import url
        Dim PidsGot As Boolean
        Dim ptr() As Integer = {0}
        Dim MaxIndex As Short
        Dim CurInv As Boolean

        Dim RadLat As String = ""
        Dim RadLng As String = ""
        Dim RadMi As String = ""
        Dim DsLines() As String
        Dim vars() As String = {""}
        Dim JsonData As String = ""

        On Error GoTo ErrHandler

        dlgLatLonRad.ShowDialog()
        ' An empty Tag on the dialog means it was cancelled.
        If dlgLatLonRad.Tag = "" Then Exit Sub
        RadLat = Trim(dlgLatLonRad.txtLat.Text)
        RadLng = Trim(dlgLatLonRad.txtLon.Text)
        RadMi = Trim(dlgLatLonRad.txtRadius.Text)

        ' Mid skips the leading hemisphere letter before validation; 90 and 360 are the limits
        ' passed for latitude and longitude.
        If Not IsValidDMS(Mid(RadLat, 2), 90) Then
            ErrString = "Invalid latitude!"
            GoTo ErrHandler
        End If
        If Not IsValidDMS(Mid(RadLng, 2), 360) Then
            ErrString = "Invalid longitude!"
            GoTo ErrHandler
        End If
        ' Only radii above 20 are rejected. Val returns 0 for text that is not a number, so such
        ' input passes this check.
        If Val(RadMi) > 20 Then
            ErrString = "Invalid Radius!"
            GoTo ErrHandler
        End If

        ' The four boxes are reset to checked on every run. Each one maps to a flag passed by
        ' position to GetDsht: Heading to RecJobType, Position to PidsGot, Elevation to NewSSN,
        ' and Text to CurInv.
        With dlgIntOpt
            'set initial checkstate - default values
            .chkHeading.CheckState = CheckState.Checked
            .chkPosition.CheckState = CheckState.Checked
            .chkElevation.CheckState = CheckState.Checked
            .chkText.CheckState = CheckState.Checked
            .ShowDialog()
            'obtain chk boxes values to be used in code 
            If .chkHeading.CheckState = CheckState.Checked Then
                RecJobType = True
            Else
                RecJobType = False
            End If
            If .chkPosition.CheckState = CheckState.Checked Then
                PidsGot = True
            Else
                PidsGot = False
            End If
            If .chkElevation.CheckState = CheckState.Checked Then
                NewSSN = True
            Else
                NewSSN = False
            End If
            If .chkText.CheckState = CheckState.Checked Then
                CurInv = True
            Else
                CurInv = False
            End If
        End With
        If dlgIntOpt.Tag = "" Then Exit Sub
        ' With Heading, Position and Text all unchecked there is nothing to import. The Elevation
        ' box alone does not count.
        If Not RecJobType And Not PidsGot And Not CurInv Then Exit Sub

        dlgTypeControl.ShowDialog()
        If dlgTypeControl.Tag = "" Then Exit Sub

        GetHighestSSN(ErrString)
        If ErrString <> "" Then GoTo ErrHandler
        Dim msg As String = "Enter Starting SSN:" & vbLf & "(Highest SSN used - " & Str(HighSSN) & ")"
        ' A cancelled prompt or non-numeric input gives 0 and ends the import. co is a Short, so
        ' an entry above 32767 raises an error that goes to the handler.
        co = Val(InputBox(msg, "Input From .dat", Str(HighSSN + 1)))

        If co = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        ' The Tag set by the type dialog is sent as parameter 5 of the request.
        Dim Murl As String = BaseUrl & "/cgi-bin/get_mark_list.prl?1=RADIUS&2=" & RadLat & "&3=" & RadLng & "&4=" & RadMi & "&5="
        Murl = Murl & dlgTypeControl.Tag

        GetIntData(Murl, response, gblTimeOut, 3, ErrString)
        If ErrString <> "" Then
            GoTo ErrHandler
        Else
            response = Replace(response, vbCr, "")
            pids = Split(response, vbLf)
            For i = 0 To UBound(pids) Step 1
                ' Only response lines with "|N" at characters 41-42 are kept, and the PID is taken
                ' from characters 7-12. ds(0) stays empty, so the PIDs start at index 1.
                If Mid(pids(i), 41, 2) = "|N" Then 'only pids of new stampings
                    j += 1
                    If j > 1000 Then Exit For
                    ReDim Preserve ds(j)
                    ds(j) = Mid(pids(i), 7, 6)
                End If
            Next
            ' The loop stops at the 1001st match, so reaching this point means more than 1000
            ' marks are in the radius.
            If j > 1000 Then
                ErrString = "Over 1000 marks found." & vbCrLf & "Select a smaller radius!"
                GoTo ErrHandler
            ElseIf j = 0 Then
                ErrString = "No marks found!"
                GoTo ErrHandler
            End If
        End If

        Dim result As Short = MsgBox(Str(j) & " marks found." & vbCrLf & "Continue?", MsgBoxStyle.YesNo, "Get Descriptions from NGS")
        If result = MsgBoxResult.No Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        PB.Value = 0
        PB.Maximum = j
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."
        GetIntDsdata1(ds, DsResponse, JsonData, 240, ErrString)

        If DsResponse = "" And ErrString = "" Then
            ErrString = "No data returned!"
            GoTo ErrHandler
        ElseIf ErrString <> "" Then
            GoTo ErrHandler
        Else
            DsResponse = Replace(DsResponse, vbCr, "")
            DsLines = Split(DsResponse, vbLf)

            PB.Value = 1
            PB.Visible = True
            ToolStripStatusLabel1.Text = "Saving data to file..."

            ' GetPIDIndex fills ptr and vars from index 1. A ptr entry of zero means that PID's
            ' data was not found, and that mark is skipped.
            CreateDsData(DsLines)
            GetPIDIndex(DsLines, ptr, vars, MaxIndex)
            PB.Maximum = MaxIndex
            For i = 1 To MaxIndex 'start at 1
                If ptr(i) > 0 Then
                    Call ClearDescVariable()
                    ' co advances only after a record is written, so skipped PIDs leave no gaps in
                    ' the SSNs.
                    Desc.SSNum = co.ToString("0000")
                    Call GetDsht(vars(i), DsLines, ptr(i), PidsGot, NewSSN, RecJobType, CurInv, ErrString)
                    If ErrString <> "" Then GoTo ErrHandler
                    ' With Heading checked, the record is forced to a recovery with a blank date
                    ' and condition, overriding whatever GetDsht set.
                    If RecJobType = True Then Desc.DRCode = "R" : Desc.RecCode = "M" : Desc.RcvrDate = Space(8) : Desc.Condition = " "
                    Call WriteRecord(DesFile, co, True, ErrString)
                    If ErrString <> "" Then GoTo ErrHandler
                    co = co + 1
                    PB.Value = i
                End If
            Next
            ' ReIndex runs once after all records are written, and its error is checked before the
            ' list is reloaded.
            ReIndex(DesFile, ErrString)
            If ErrString <> "" Then GoTo ErrHandler

            'reload ssn box with new marks added
            frmDescription.LoadSSNBox()
            PB.Visible = False
            ToolStripStatusLabel1.Text = ""
            Me.Refresh()
            Cursor.Current = Cursors.Default
            MsgBox("Done!")
        End If
        Exit Sub

' FileClose with no arguments closes any open files. For jumps through GoTo the message shows
' ErrString, and Err.Description is empty.
ErrHandler:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & ErrString, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, ErrString, Me.Name, sender.name)
        Exit Sub
    End Sub

End Class
