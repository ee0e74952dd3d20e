' Menu handlers on frmMain export the open description file (DesFile) to other formats: a D-File
' (.dsc) that can then be checked against the IDB, GPX waypoints, a county listing, CSV, POI and a
' D-File of chosen marks. DesFile is read as random-access records of Len(Desc) bytes into the
' shared Desc buffer, and every loop starts at record 2. Called routines report failure by
' returning a non-empty FN. The handlers test FN and jump to ErrHand, which closes all files,
' resets the cursor, shows the message and logs it with SaveErrorInfo.
Imports System.IO
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the D-File from DesFile. It scans every mark for an SSN, a designation and whether
    ''' Neighbor, spelling and Discrep have been run, then warns, sorts and exports. It then offers
    ''' to check the new file against the IDB and the error rules in GetDRecords.
    ''' </summary>
    Public Sub mnuExpDFile_Click(ByVal sender As Object,
                                 ByVal e As System.EventArgs) Handles mnuExpDFile.Click
        Dim NumARec As Short
        Dim FN As String = ""
        Dim f2 As Short
        Dim FDate As Date
        Dim Msg As String = ""
        Dim TotRec As Integer
        Dim i As Integer
        Dim DateStr As String = ""
        Dim ByDot As Boolean
        Dim InXQuads As Boolean
        Dim Spell As Boolean
        Dim DRun As Boolean
        Dim NumPID As Short
        Dim SaveList() As String
        Dim Resp2 As Short
        Dim ISSNum As Short
        Dim BadList() As String
        Dim NumRec As Integer
        Dim PIDS() As String
        Dim OutFN As String = ""

        ' ByDot is captured before any work and only passed to GetDRecords for the check.
        ByDot = mnuSupThreeParChk.Checked
        ' Index 0 of each list stays unused; BadList is filled from index 1, one entry per counted
        ' mark.
        ReDim SaveList(0), PIDS(0), BadList(0)

        On Error GoTo ErrHand
        ' The last-write time is saved so it can be put back on both the invalid-date exit and the
        ' normal end of the check path.
        FDate = File.GetLastWriteTime(DesFile)
        Compress(DesFile, FN)
        If FN <> "" Then GoTo ErrHand
        NumRec = Len(Desc)
        ' Record count is file length over record length, e.g. 2560 bytes / 256 = 10 records. The
        ' loop starts at record 2, so a file of fewer than two records returns here with no
        ' message.
        TotRec = FileSystem.FileLen(DesFile) / NumRec
        If TotRec < 2 Then
            Exit Sub
        End If
        ' All three flags start True, and any single mark lacking the matching "Y" clears one, so
        ' each means "done on every counted mark".
        InXQuads = True
        Spell = True
        DRun = True
        f2 = FreeFile()
        FileSystem.FileOpen(f2, DesFile, OpenMode.Random, , , NumRec)
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' Loop through each desc in the des file.
        For i = 2 To TotRec
            FileSystem.FileGet(f2, Desc, i)
            ' Records whose SSNum is "0000" are neither counted nor exported.
            If Desc.SSNum <> "0000" Then
                NumARec = NumARec + 1
                ReDim Preserve BadList(NumARec)
                ' SSN is shared state; Val then "0000" formatting normalises it, e.g. " 12"
                ' becomes 12 and then "0012".
                SSN = Val(Desc.SSNum)
                If Desc.NeighborRun <> "Y" Then
                    InXQuads = False
                End If
                If Desc.SpellCheck <> "Y" Then
                    Spell = False
                End If
                ' Only marks with a non-blank PID (after RemNull) can clear DRun; marks without a
                ' PID never trigger the Discrep warning.
                If Trim(RemNull(Desc.Pid)) <> "" And Desc.DiscrepRun <> "Y" Then
                    DRun = False
                End If
                ' The entry is the 4-digit SSN, a space, then the designation, so the designation
                ' begins at character 6.
                BadList(NumARec) = SSN.ToString("0000") & " " & Desc.Designation
            End If
        Next
        FileSystem.FileClose(f2)
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        ' Files named with "-ma.des" skip the warnings, the sort and the later check, and get only
        ' the .dsc and a short message.
        If InStr(DesFile, "-ma.des") = 0 Then
            If InXQuads = False Then
                Msg = "Neighbor has not been run on all marks!"
            End If
            If Spell = False Then
                Msg = Msg & vbNewLine & "Spelling has not been checked on all marks!"
            End If
            If DRun = False Then
                Msg = Msg & vbNewLine & "Discrep has not been run on all marks with PIDs!"
            End If
            If Msg <> "" Then
                ' Answering No leaves before anything is written.
                Resp2 = MsgBox(Msg & vbNewLine & "Continue?", MsgBoxStyle.YesNo, My.Application.Info.Title)
                If Resp2 = vbNo Then
                    Exit Sub
                End If
            End If
            If mnuBySSN.Checked = True Then
                ISSNum = 1
                ' Key 1 sorts by SSN; key 6 sorts by designation, past the four SSN digits and the
                ' space.
                SortStringList(BadList, ISSNum)
            Else
                ISSNum = 6
                SortStringList(BadList, ISSNum)
            End If
        End If
        ' The last four characters (".des") are replaced with ".dsc", e.g. "C:\Job\Abc.des"
        ' becomes "c:\job\abc.dsc" after LCase, and then passes through FixFName.
        OutFN = Strings.Left(DesFile, Len(DesFile) - 4) & ".dsc"
        OutFN = LCase(OutFN)
        OutFN = FixFName(OutFN)
        ' BadList supplies both which marks go out and their order; the selected-marks export
        ' reuses this routine with a name list.
        Call ExportDscFile(DesFile, BadList, OutFN)
        PB.Visible = False
        Me.Refresh()

        If InStr(DesFile, "-ma.des") = 0 Then
            Resp2 = MsgBox("Would you like to check the D-File?", MsgBoxStyle.YesNo, "Create D-File")
            If Resp2 = vbYes Then
                ' The data-set start date is used if valid; otherwise the user is prompted with it
                ' as the default.
                DateStr = frmDataSet.txtDtStart.Text    ' Test if txtDtStart contains a valid date
                Dim vDate As Boolean    ' True if text in txtDtStart is a valid date
                vDate = isValidDate(DateStr)
                If Not vDate Then   ' If the text in txtDtStart was invalid, prompt
                    DateStr = InputBox("Enter the date of the first leveling/GPS observation (YYYYMMDD):", _
                                                  "Check D-File", frmDataSet.txtDtStart.Text)
                End If
                ' YYYYMMDD is rearranged to MM/DD/YYYY for IsDate, so input shorter than eight
                ' characters yields a string that fails here.
                DateStr = Mid(DateStr, 5, 2) & "/" & Mid(DateStr, 7, 2) & "/" & Strings.Left(DateStr, 4)
                If IsDate(DateStr) Then
                    dtFirstObs = CDate(DateStr)
                Else
                    ' The .dsc already written is kept; only the timestamp is restored before
                    ' leaving.
                    MsgBox("Invalid observation date!", MsgBoxStyle.OkOnly)
                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    System.IO.File.SetLastWriteTime(DesFile, FDate)
                    Exit Sub
                End If
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' PIDS and NumPID are read back from the written .dsc, not from DesFile.
                GetPIDsFromDFile(OutFN, PIDS, NumPID, FN)
                If FN <> "" Then GoTo ErrHand

                sbStatusBar.Items(0).Text = "Checking against IDB..."
                ' An empty PIDS(0) skips the IDB lookup, so the check runs with an empty SaveList.
                If PIDS(0) = "" Then
                    ReDim SaveList(0)
                Else
                    ' On an IDB failure the user may go on without IDB data (SaveList emptied) or
                    ' abort through ErrHand.
                    Call GetIDBDataForAllJson(PIDS, SaveList, gblTimeOut, FN, False)
                    If FN <> "" Then
                        ReDim SaveList(0)
                        Resp2 = MsgBox(FN & vbNewLine & "Continue?", MsgBoxStyle.YesNo, "Check D-File")
                        If Resp2 = vbNo Then GoTo ErrHand
                    End If
                End If
                Dim FNum2 As Short
                f2 = FreeFile()
                ' The error file is opened for Output, which truncates any earlier report.
                ' GetDRecords reads the .dsc and writes findings, and the shared NumErrs and
                ' NumWarn counts are reported below.
                FileSystem.FileOpen(f2, OutFN, OpenMode.Binary)
                FNum2 = FreeFile()
                FileSystem.FileOpen(FNum2, ErrFile, OpenMode.Output)
                Call GetDRecords(f2, FNum2, NumPID, OutFN, SaveList, ByDot)
                FileSystem.FileClose(f2, FNum2)
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                PB.Visible = False
                Me.Refresh()
                MsgBox("Checking complete." & vbNewLine & Str(NumPID) & " Descriptions checked." & vbNewLine & _
                    Str(NumErrs) & " Errors found" & vbNewLine & Str(NumWarn) & " Warnings found", _
                    MsgBoxStyle.OkOnly, "Check .dsc file")
                ' An empty report is deleted; otherwise it is shown to the user.
                If FileSystem.FileLen(ErrFile) = 0 Then
                    Kill(ErrFile)
                Else
                    ViewFile(ErrFile, True, 0, "D-File Errors", "N", False, False, False, "txt")
                End If
            Else
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End If
            ' This is reached whether or not the check above ran, and tests the shared NumErrs as
            ' it stands.
            If NumErrs = 0 And blnInHse Then
                Resp2 = MsgBox("Would you like to check recovery dates in the NGS IDB?", _
                               MsgBoxStyle.YesNo, "Create D-File")
                If Resp2 = vbYes Then mnuChkLoadDates_Click(mnuChkLoadDates, New System.EventArgs())
            End If
            System.IO.File.SetLastWriteTime(DesFile, FDate)
        Else
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("-ma.dsc file created.")
        End If
        Exit Sub
' FileClose with no argument closes every file opened with FileOpen, including f2 and FNum2 if the
' check failed midway.
ErrHand:
        FileSystem.FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox(FN & vbNewLine & Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, FN, Me.Name, sender.name)
    End Sub

    ''' <summary>
    ''' Any run-time error in ExportGPXFile lands in this handler's ErrHand, which closes all open
    ''' files.
    ''' </summary>
    Public Sub mnuExpGPX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExpGPX.Click
        Dim SaveErr1 As String = ""
        On Error GoTo ErrHand
        ExportGPXFile()
        MsgBox(".gpx file created!")
        Exit Sub
ErrHand:
        FileSystem.FileClose()
        MsgBox(Err.Description & vbNewLine & SaveErr1, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, SaveErr1, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of Export > GPS Exchange (.gpx): the marks of DesFile as the waypoints of
    ''' &lt;name&gt;.gpx beside it.</summary>
    Friend Sub ExportGPXFile()
        Dim GPXFile As Short
        Dim NumMrks As Integer
        Dim item As Short
        Dim iNow As Date
        Dim utc_now As Date
        Dim f As Short
        Dim GPXfName As String = ""
        Dim CountDesc As Integer
        Dim MaxLat As Double
        Dim MaxLng As Double
        Dim MinLng As Double
        Dim PhtOption As Double
        Dim Lats() As Double, Lons() As Double
        Dim MaxLat2 As Double, MinLat2 As Double
        Dim LatStr As String = "", LngStr As String = ""

        ' Room for 10,000 positions is made for GetLatLonLimits to fill.
        ReDim Lats(9999)
        ReDim Lons(9999)
        Call GetLatLonLimits(DesFile, MaxLat2, MinLng, MinLat2, MaxLng, PhtOption, LatStr, LngStr, Lats, Lons)
        ' For southern latitudes the bounds are negated and swapped, using MaxLat as a temporary.
        ' Example: max 40, min 30 become max -30, min -40.
        If LatStr = "S" Then
            MaxLat = MaxLat2
            MaxLat2 = -MinLat2
            MinLat2 = -MaxLat
        End If
        ' The same swap is applied to western longitudes: min 80, max 90 become min -90, max -80.
        If LngStr = "W" Then
            MaxLat = MinLng
            MinLng = -MaxLng
            MaxLng = -MaxLat
        End If

        ' The .gpx file goes beside DesFile with the same base name, and Output mode overwrites
        ' any existing file.
        GPXfName = Strings.Left(DesFile, Len(DesFile) - 4) & ".gpx"
        GPXFile = FreeFile()
        FileOpen(GPXFile, GPXfName, OpenMode.Output)
        GPXHeader(GPXFile)
        iNow = Now
        ' Local time is converted to UTC before GPXMetadata writes it with the bounds.
        utc_now = TimeZoneInfo.ConvertTimeToUtc(iNow)
        GPXMetadata(GPXFile, utc_now, MaxLat2, MinLat2, MinLng, MaxLng)
        f = FreeFile()
        NumMrks = Len(Desc)
        CountDesc = FileLen(DesFile) / NumMrks
        FileOpen(f, DesFile, OpenMode.Random, , , NumMrks)

        ' Every record from 2 onward becomes a waypoint; unlike the D-File export, there is no
        ' "0000" SSNum filter. The trimmed designation is passed for two parameters.
        For item = 2 To CountDesc
            FileGet(f, Desc, item)
            GPXWaypoint(GPXFile, Desc.Hemi1, Desc.Latitude, Desc.Hemi2, Desc.Longitude, _
                                        Desc.OHt, Desc.SSNum, Trim(Desc.Designation), _
                                        Trim(Desc.Designation), Desc.HOrder, Desc.VOrder)
        Next item
        FileSystem.FileClose(f)
        ' The closing tag must follow the last waypoint; GPXHeader and GPXMetadata wrote the
        ' opening part.
        Print(GPXFile, "</gpx>" & vbLf)
        FileSystem.FileClose(GPXFile)
    End Sub

    Public Sub mnuExportCounty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportCounty.Click
        On Error GoTo ErrHand
        ExportCountyFile()
        MsgBox("Done!")
        Exit Sub
ErrHand:
        FileSystem.FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    ''' <summary>The work of DevTools > Export > County File: one line a mark with a county, into CTFile.</summary>
    Friend Sub ExportCountyFile()
        Dim NumMrks As Integer
        Dim item As Integer
        Dim f As Short
        Dim TotRec As Integer
        Dim Introd As String = ""
        Dim RejFile As Short
        Dim offset As String = ""

        NumMrks = Len(Desc)
        TotRec = FileSystem.FileLen(DesFile) / NumMrks
        RejFile = FreeFile()
        ' CTFile is opened for Output, so each run replaces its earlier contents.
        FileOpen(RejFile, CTFile, OpenMode.Output)
        f = FreeFile()
        FileOpen(f, DesFile, OpenMode.Random, , , Len(Desc))

        For item = 2 To TotRec
            FileGet(f, Desc, item)
            ' Marks with a blank county, after RemNull, produce no line.
            If Trim(RemNull(Desc.County)) <> "" Then
                ' Get the offset for the County so that the CT rating can be extracted.
                Call GetStateCo(Desc.State, Trim(Desc.County), offset)
                ' The line format is
                ' PID|designation|hemisphere+latitude|hemisphere+longitude|two-letter state|offset
                ' returned by GetStateCo.
                Introd = Desc.Pid & "|" & Trim(Desc.Designation) & "|" & _
                Desc.Hemi1 & Trim(Desc.Latitude) & "|" & _
                Desc.Hemi2 & Trim(Desc.Longitude) & "|" & Strings.Left(Desc.State, 2) & _
                "|" & offset

                PrintLine(RejFile, Introd)
                ' Desc is cleared only after a written line; the next FileGet refills it either
                ' way.
                ClearDescVariable()
            End If
        Next item
        ' Closes both the input and CTFile.
        FileSystem.FileClose()
    End Sub

    Public Sub mnuExportCSV_Click(ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles mnuExportCSV.Click
        Dim FN As String = ""
        Dim UseInxQuad As Boolean
        Dim Resp As Short

        On Error GoTo ErrHand
        ' The question is asked before any work; Yes passes True to ExportCSV for decimal degrees.
        Resp = MsgBox("Include Decimal Degrees for Lat/Lon?", MsgBoxStyle.YesNo, "Export CSV File")
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' Photo status is updated in DesFile first, so the CSV reflects it; a non-empty FN stops
        ' the export.
        Call UpdtPhotoStatus(DesFile, FN)
        If FN <> "" Then GoTo ErrHand
        ' The InxQuad choice comes from the saved application settings and defaults to False.
        UseInxQuad = GetSetting(My.Application.Info.Title, "Settings", _
              "InxQuad", False)
        If Resp = vbYes Then
            Call ExportCSV(FN, UseInxQuad, True)
        Else
            Call ExportCSV(FN, UseInxQuad, False)
        End If

        If FN <> "" Then GoTo ErrHand
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox(".csv file created!")
        Exit Sub
ErrHand:
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox(Err.Description & vbNewLine & FN, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, FN, Me.Name, sender.name)
    End Sub

    Public Sub mnuExportPOI_Click(ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles mnuExportPOI.Click
        Dim FN As String = ""
        On Error GoTo ErrHand

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' ExportPOI reports failure only through FN, which sends control to ErrHand.
        Call ExportPOI(FN)

        If FN <> "" Then GoTo ErrHand
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox("POI file created!")
        Exit Sub
ErrHand:
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox(Err.Description & vbNewLine & FN, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, FN, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Compresses DesFile, asks for a target .dsc, lets the user pick marks in frmListings, and
    ''' exports only those marks.
    ''' </summary>
    Public Sub mnuExpSelMks_Click(ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles mnuExpSelMks.Click
        Dim FN As String = ""
        Dim Resp As Short
        Dim i As Short
        Dim SaveHeight As Long
        Dim j As Short
        Dim MkNames() As String
        Dim NewDir As String = ""

        ReDim MkNames(0)
        On Error GoTo ErrHand
        Call Compress(DesFile, FN)
        If FN <> "" Then GoTo ErrHand
        With SFD1
            .FileName = "SelectedMarks.dsc"
            .Filter = "D-Files (*.dsc)|*.dsc"
            .Title = "Create D-File of Select Marks"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", _
                "LastDesDirectory", "")
            .DefaultExt = "dsc"
            ' The dialog's own prompt is turned off because an existing file is confirmed below
            ' and then sent to the Recycle Bin.
            .OverwritePrompt = False
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        End With
        If File.Exists(SFD1.FileName) Then
            Resp = MsgBox("File exists.  Overwrite?", MsgBoxStyle.YesNo, "NEW D-FILE")
            If Resp = vbNo Then Exit Sub
            My.Computer.FileSystem.DeleteFile(SFD1.FileName, _
                FileIO.UIOption.OnlyErrorDialogs, _
                FileIO.RecycleOption.SendToRecycleBin)
        End If
        NewDir = SFD1.FileName
        Call frmDescription.LoadSSNBox()
        Me.Cursor = Windows.Forms.Cursors.Default
        With frmListings.lstChoices
            .SelectionMode = Windows.Forms.SelectionMode.MultiExtended
        End With
        With frmListings
            .WindowState = FormWindowState.Normal
            .Width = 352
            ' The height is saved before SizeForm resizes the shared listing form, and restored
            ' after the dialog closes.
            SaveHeight = .Height
            Call .SizeForm()
            .cmdOkay.Top = .lstChoices.Height + 1
            .Text = "Select Mark(s) to Export"
        End With
        Call frmListings.ShowDialog(Me)
        With frmListings
            .WindowState = FormWindowState.Normal
            .Height = SaveHeight
        End With
        ' An empty Tag or an empty list sets FN, and the code falls through to ErrHand, so "No
        ' marks selected." is shown and logged like an error.
        If frmListings.Tag = "" Or frmListings.lstChoices.Items.Count = 0 Then
            FN = "No marks selected."
        Else
            j = 0
            For i = 0 To frmListings.lstChoices.Items.Count - 1
                If frmListings.lstChoices.GetSelected(i) Then
                    j = j + 1
                    ' Names are stored from index 1, matching the list convention ExportDscFile
                    ' gets from the D-File export.
                    ReDim Preserve MkNames(j)
                    MkNames(j) = frmListings.lstChoices.Items.Item(i)
                End If
            Next i
            If j = 0 Then
                FN = "No marks selected."
            Else
                Call ExportDscFile(DesFile, MkNames, NewDir)
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                MsgBox("D-File created!", , My.Application.Info.Title)
                Exit Sub
            End If
        End If
' Reached both on run-time errors and on an empty selection; in the latter case Err.Description is
' blank and FN carries the message.
ErrHand:
        FileSystem.FileClose()
        Me.Refresh()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox(Err.Description & vbNewLine & FN, MsgBoxStyle.Exclamation, "Export Selected Marks")
        SaveErrorInfo(Err.Description, FN, Me.Name, sender.name)

    End Sub
End Class
