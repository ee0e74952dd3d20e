' Imports survey-mark descriptions from a web service into the description file, choosing marks
' either by state and county or by the coordinate limits kept in record 0, and also converts
' chosen files from DOS to Unix line endings and opens the description and project editors. Both
' import handlers follow one path. They read options from dialogs, request a mark list, collect at
' most 1000 six-character PIDs, fetch their datasheets with GetIntDsdata1, and split the reply
' into lines for CreateDsData and GetPIDIndex. Each indexed PID then fills the shared Desc record
' through GetDsht, and WriteRecord stores it under consecutive SSNs before ReIndex runs. Any
' failure or nonblank msg jumps to a handler that closes files, resets the progress bar and status
' text, and logs through SaveErrorInfo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuImptCounty_Click(sender As Object, e As EventArgs) Handles mnuImptCounty.Click
        Dim CntCt As Short
        Dim blnHead, blnElev, blnPos, blnText As Boolean
        Dim msg As String = ""
        Dim strCo, stateAbbr, county, stateFips As String
        Dim choice As String
        Dim csvData, pid(), dsData As String
        Dim strURL As String
        Dim PIDIndx() As Integer
        Dim i, ssn, j, strt, endx As Short
        Dim ndesgs() As String
        Dim ntmp() As String
        ReDim ntmp(0)
        ReDim ndesgs(0)
        ReDim PIDIndx(0)
        On Error GoTo 1


        CntCt = FreeFile()
        With frmOptions
            LoadComboRegion(.cboChoices, "State", "US")
            .cboChoices.Text = gblState
            .Text = "Select State:"
            .ShowDialog(Me)
        End With

        ' The state list entry is expected to begin with the two-letter abbreviation, which is
        ' then used to load that state's counties.
        stateAbbr = VB.Left(frmOptions.cboChoices.Text, 2)
        With frmOptions
            LoadComboRegion(.cboChoices, "County", stateAbbr)
            .cboChoices.Text = gblCounty
            .Text = "Select County:"
            .ShowDialog(Me)
        End With

        county = Trim(frmOptions.cboChoices.Text)
        GetStateCo(stateAbbr, county, stateFips)
        ' GetStateCo returns the FIPS code through stateFips; a blank or non-numeric result gives
        ' Val 0 and aborts.
        If Val(stateFips) = 0 Then
            msg = "Invalid Fips Code!"
            GoTo 1
        End If


        With dlgIntOpt
            .chkHeading.CheckState = 1
            .chkPosition.CheckState = 1
            .chkElevation.CheckState = 1
            .chkText.CheckState = 1
            dlgIntOpt.ShowDialog(Me)
            If .chkHeading.CheckState = 1 Then
                blnHead = True
            Else
                blnHead = False
            End If
            If .chkPosition.CheckState = 1 Then
                blnPos = True
            Else
                blnPos = False
            End If
            If .chkElevation.CheckState = 1 Then
                blnElev = True
            Else
                blnElev = False
            End If
            If .chkText.CheckState = 1 Then
                blnText = True
            Else
                blnText = False
            End If
        End With
        If dlgIntOpt.Tag = "" Then Exit Sub
        If blnHead = False And blnPos = False And blnText = False Then Exit Sub

        dlgTypeControl.ShowDialog(Me)
        If dlgTypeControl.Tag = "" Then Exit Sub


        ' The type choice from dlgTypeControl.Tag is sent as the fourth query parameter.
        strURL = BaseUrl + "/cgi-bin/get_mark_list.prl?1=COUNTY" + "&2=" + stateAbbr + "&3=" + stateFips + "&4=" & dlgTypeControl.Tag
        sbStatusBar.Items(0).Text = "Retrieving PID list...please wait"
        GetIntData(strURL, csvData, 270, 2, msg)
        sbStatusBar.Items(0).Text = ""
        If Not Trim(msg) = "" Then
            GoTo 1
        End If
        ' Carriage returns are removed before splitting on line feeds, so CRLF and LF replies
        ' yield the same lines.
        csvData = Replace(csvData, Chr(13), "")
        pid = Split(csvData, Chr(10))
        frmListings.lstChoices.Items.Clear()
        For i = LBound(pid) To UBound(pid)
            If VB.Left(pid(i), 6) = "|....|" Then
                frmListings.lstChoices.Items.Add(Mid(pid(i), 7, 6) + " " + Mid(pid(i), 78, 30))
            End If
        Next i
        Cursor.Current = Cursors.Default
        With frmListings
            .WindowState = FormWindowState.Normal
            .Width = 320
            .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) \ 2
            .lstChoices.SelectionMode = SelectionMode.MultiExtended
            .lstChoices.Width = frmListings.ClientRectangle.Width
            .SizeForm()
            .lstChoices.Top = 0
            .lstChoices.Left = 0
            .Text = "Select Station(s) to import:"
            .ShowDialog()
            .WindowState = FormWindowState.Normal
            If .WindowState = FormWindowState.Normal Then
                .Height = 82
            End If
        End With
        Cursor.Current = Cursors.WaitCursor
        endx = 0
        If frmListings.lstChoices.Items.Count() = 0 Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        Dim selitm As Object
        ' ntmp is filled from index 1, and slot 0 stays unset; endx ends as the count of selected
        ' stations.
        For Each selitm In frmListings.lstChoices.SelectedItems
            endx = endx + 1
            ReDim Preserve ntmp(endx)
            ntmp(endx) = VB.Left(selitm.ToString, 6)
        Next

        strt = endx
        ' More than 1000 selections are refused before anything is downloaded.
        If strt > 1000 Then
            msg = Str(strt) + " marks found." + vbCrLf + "Select fewer marks!"
            GoTo 1
        End If
        If strt = 0 Then
            msg = "No marks found/selected!"
            GoTo 1
        End If
        If MsgBox(Str(strt) + " marks found." + vbCrLf + "Continue?", vbYesNo, "Get Descriptions from NGS") = vbNo Then Exit Sub

        GetHighestSSN(msg)
        If Not msg = "" Then GoTo 1
        Dim inputSSN As String = "Enter Starting SSN:" + vbLf + "(Highest SSN used - " + HighSSN.ToString() + ")"
        ' Cancelling the input box gives an empty string, so Val returns 0 and the import stops. A
        ' value above 32767 overflows the Short and goes to the error handler.
        ssn = Val(InputBox(inputSSN, "Input From .dat", (HighSSN + 1).ToString()))
        If ssn = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        PB.Maximum = strt
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."

        ' All selected PIDs are fetched in one request with a 240 timeout argument; the reply
        ' comes back in dsData and any failure text in msg.
        GetIntDsdata1(ntmp, dsData, "", 240, msg)

        If Trim(dsData) = "" And msg = "" Then
            msg = "No data returned!"
            GoTo 1
        End If
        If Not msg = "" Then
            GoTo 1
        End If
        dsData = Replace(dsData, Chr(13), "")
        pid = Split(dsData, Chr(10))
        PB.Maximum = strt
        PB.Value = 0
        ToolStripStatusLabel1.Text = "Saving data to file..."

        CreateDsData(pid)

        ' GetPIDIndex returns the count in i. PIDIndx and ndesgs are then read from 1 to i, and a
        ' zero index means that PID has no datasheet and is skipped.
        GetPIDIndex(pid, PIDIndx, ndesgs, i)
        PB.Maximum = i
        For j = 1 To i
            If PIDIndx(j) > 0 Then
                ClearDescVariable()
                ' SSNs are zero-padded to four digits, for example 7 becomes "0007".
                Desc.SSNum = ssn.ToString("0000")
                GetDsht(ndesgs(j), pid, PIDIndx(j), blnPos, blnElev, blnHead, blnText, msg)
                If Not msg = "" Then GoTo 1
                ' When headings are imported, the code, receiver date and condition fields are
                ' overwritten with fixed values after GetDsht fills Desc.
                If blnHead = True Then
                    Desc.DRCode = "R"
                    Desc.RecCode = "M"
                    Desc.RcvrDate = Space(8)
                    Desc.Condition = " "
                End If
                WriteRecord(DesFile, ssn, True, msg)
                If Not msg = "" Then
                    GoTo 1
                End If
                ' ssn advances only for written records, so skipped PIDs leave no gaps. Starting
                ' at 12 with indexes 5, 0, 9 gives SSNs 12 and 13.
                ssn = ssn + 1
                PB.Value = j
            End If
        Next
        ' The index is rebuilt once after all writes, and the SSN box of the description form is
        ' reloaded from it.
        ReIndex(DesFile, msg)
        If Not msg = "" Then GoTo 1

        frmDescription.LoadSSNBox()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox("Done!")

        Exit Sub

1:
        ' FileClose with no arguments closes every file opened through FileOpen. When the handler
        ' is reached by GoTo, Err.Description is empty and only msg is shown.
        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description + vbCrLf + msg, MsgBoxStyle.Exclamation)
        modFU.SaveErrorInfo(Err.Description, msg, Name, sender.name)
    End Sub

    Public Sub mnuImptProjLim_Click(sender As Object, e As EventArgs) Handles mnuImptProjLim.Click
        Dim blnHead, blnElev, blnPos, blnText As Boolean
        Dim latDMS, ht, lonDMS, latHemi, lonHemi, chsdLat, chsdLon As String
        Dim CntCt, csvLoc, StartSSN, choice As Short
        Dim csvData, PIDStr(), dsData As String
        Dim quadId, strURL As String
        Dim PIDIndx() As Integer
        Dim i, ssn, j As Short
        Dim ndesgs() As String
        Dim mapQuad, inputSSN As String
        Dim msg As String = ""
        Dim casData, ht2 As String
        Dim locY As String
        Dim ntmp() As String
        ReDim ntmp(0)
        ReDim PIDIndx(0)
        ReDim ndesgs(0)
        On Error GoTo 1

        'get project limits
        ReadRecord(DesFile, j, 0)
        ' Record 0 of the description file holds the project limits; the code continues only when
        ' j comes back as 0. The limit values are read from fixed positions in DescriptiveText
        ' plus the latitude, longitude and hemisphere fields.
        If j = 0 Then
            latDMS = Trim(Mid(Desc.DescriptiveText, 1191, 1))
            lonDMS = Trim(Mid(Desc.DescriptiveText, 1192, 6))
            latHemi = Trim(Mid(Desc.DescriptiveText, 1204, 1))
            lonHemi = Trim(Mid(Desc.DescriptiveText, 1205, 7))
            chsdLat = VB.Left(Trim(Desc.Latitude), 6)
            ht = Trim(Desc.Hemi1)
            chsdLon = VB.Left(Trim(Desc.Longitude), 7)
            ht2 = Trim(Desc.Hemi2)
        Else
            MsgBox("Invalid project limits!", MsgBoxStyle.OkOnly, "Import From Internet")
            Exit Sub
        End If
        If Not IsValidDMS(lonDMS, 90) Or Not IsValidDMS(lonHemi, 360) Or Not IsValidDMS(chsdLat, 90) Or Not IsValidDMS(chsdLon, 360) Then
            MsgBox("Invalid project limits!", MsgBoxStyle.OkOnly, "Import From Internet")
            Exit Sub
        End If

        With dlgIntOpt
            .chkHeading.CheckState = 1
            .chkPosition.CheckState = 1
            .chkElevation.CheckState = 1
            .chkText.CheckState = 1
            .ShowDialog()
            If .chkHeading.CheckState = 1 Then
                blnHead = True
            Else
                blnHead = False
            End If
            If .chkElevation.CheckState = 1 Then
                blnElev = True
            Else
                blnElev = False
            End If
            If .chkPosition.CheckState = 1 Then
                blnPos = True
            Else
                blnPos = False
            End If
            If .chkText.CheckState = 1 Then
                blnText = True
            Else
                blnText = False
            End If
        End With
        If dlgIntOpt.Tag = "" Then Exit Sub
        If blnHead = False And blnPos = False And blnText = False Then Exit Sub

        dlgTypeControl.ShowDialog()
        If dlgTypeControl.Tag = "" Then Exit Sub

        GetHighestSSN(msg)
        If Not msg = "" Then GoTo 1
        inputSSN = "Enter Starting SSN:" + vbLf + "(Highest SSN used - " + Str(HighSSN) + ")"
        ssn = Val(InputBox(inputSSN, "Input From .dat", Str(HighSSN + 1)))
        If ssn = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        ' The MINMAX query joins each hemisphere field to its coordinate, followed by the other
        ' limit strings and the type choice from dlgTypeControl.Tag.
        casData = BaseUrl + "/cgi-bin/get_mark_list.prl?1=MINMAX&2=" + ht + chsdLat + "&3=" + ht2 + chsdLon + "&4=" + latDMS + lonDMS + "&5=" + latHemi + lonHemi + "&6=" & dlgTypeControl.Tag
        GetIntData(casData, locY, gblTimeOut, 3, msg)
        If Not msg = "" Then GoTo 1

        locY = Replace(locY, Chr(13), "")
        PIDStr = Split(locY, Chr(10))

        For i = 0 To UBound(PIDStr)
            ' Only reply lines with "|N" at columns 41 and 42 are counted, and the PID is taken
            ' from columns 7 to 12.
            If Mid(PIDStr(i), 41, 2) = "|N" Then
                StartSSN = StartSSN + 1
                ReDim Preserve ntmp(StartSSN)
                If StartSSN > 1000 Then
                    Exit For
                End If
                ntmp(StartSSN) = Mid(PIDStr(i), 7, 6)
            End If
        Next

        If StartSSN > 1000 Then
            msg = "Over 1000 marks found." + vbCrLf + "Select a smaller area!"
            GoTo 1
        End If
        If StartSSN = 0 Then
            msg = "No marks found!"
            GoTo 1
        End If

        choice = MsgBox(Str(StartSSN) + " marks found." + vbCrLf + "Continue?", vbYesNo, "Get Descriptions from NGS")
        If choice = vbNo Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        PB.Maximum = StartSSN
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."

        GetIntDsdata1(ntmp, dsData, "", 240, msg)

        ' Unlike the county import, this empty check does not trim the reply.
        If dsData = "" And msg = "" Then
            msg = "No data returned!"
            GoTo 1
        End If
        If Not msg = "" Then
            GoTo 1
        End If
        dsData = Replace(dsData, Chr(13), "")
        PIDStr = Split(dsData, Chr(10))
        PB.Maximum = StartSSN
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Saving data to file..."

        CreateDsData(PIDStr)

        ' Here j receives the PID count from GetPIDIndex, and i walks the 1-based arrays, the
        ' reverse of the county handler.
        GetPIDIndex(PIDStr, PIDIndx, ndesgs, j)
        PB.Maximum = j
        For i = 1 To j
            If PIDIndx(i) > 0 Then
                ClearDescVariable()
                Desc.SSNum = ssn.ToString("0000")

                GetDsht(ndesgs(i), PIDStr, PIDIndx(i), blnPos, blnElev, blnHead, blnText, msg)
                If Not msg = "" Then GoTo 1

                If blnHead = True Then
                    Desc.DRCode = "R"
                    Desc.RecCode = "M"
                    Desc.RcvrDate = Space(8)
                    Desc.Condition = " "
                End If
                WriteRecord(DesFile, ssn, True, msg)
                If Not msg = "" Then
                    GoTo 1
                End If
                ssn = ssn + 1
                PB.Value = i
            End If
        Next

        ReIndex(DesFile, msg)
        If Not msg = "" Then GoTo 1

        frmDescription.LoadSSNBox()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default
        MsgBox("Done!")

        Exit Sub
1:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description + vbCrLf + msg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        modFU.SaveErrorInfo(Err.Description, msg, Name, sender.name)
    End Sub

    Sub mnuDOStoUnix_Click(sender As Object, e As EventArgs) Handles mnuDOStoUnix.Click

        Dim ErrString As String = ""
        Dim AllFiles As String = ""
        Dim ChangeDir As String = ""
        Dim fCt, i As Short

        On Error GoTo ErrHandler

        With OFD1
            .Multiselect = True
            .Filter = "All Files (*.*)|*.*"
            .Title = "Select Files to Convert from DOS to UNIX"
            If (.ShowDialog() = DialogResult.Cancel) Then Exit Sub
        End With
        ChangeDir = System.IO.Path.GetDirectoryName(OFD1.FileName)

        For Each AllFiles In OFD1.FileNames
            ' InStr uses binary comparison, so any path containing ".des" or ".dsc" in lower case
            ' is refused rather than converted.
            If InStr(1, AllFiles, ".des") > 0 Then
                ErrString = "Cannot convert .des file!"
            Else
                If InStr(1, AllFiles, ".dsc") > 0 Then
                    ErrString = "Cannot convert .dsc file!"
                Else
                    ' DOSToUnix reports problems through ErrString; only a blank result counts the
                    ' file as converted.
                    DOSToUnix(AllFiles, ErrString)
                    If ErrString = "" Then
                        fCt = fCt + 1
                    End If
                End If
            End If
            If Not ErrString = "" Then
                MsgBox(ErrString)
            End If
        Next
        MsgBox(fCt.ToString() & " file(s) converted to UNIX.")
        If Not ErrString = "" Then
            MsgBox(ErrString)
        End If
        ' After the loop, AllFiles holds the last selected file, so its folder, with a trailing
        ' backslash, is saved as the last conversion directory.
        SaveSetting(My.Application.Info.Title, "Settings", "LastCvtDir", Path.GetDirectoryName(AllFiles) & "\")

        Exit Sub

ErrHandler:

        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        MsgBox(Err.Description + vbCrLf + ErrString, MsgBoxStyle.Exclamation, "Convert Unix to DOS")
        modFU.SaveErrorInfo(Err.Description, ErrString, Name, sender.name)
    End Sub

    Public Sub mnuEditDesc_Click(sender As Object, e As EventArgs) Handles mnuEditDesc.Click
        My.Application.DoEvents()
        ' Errors in this handler are ignored, so a missing form or list item cannot stop the
        ' description form from opening.
        On Error Resume Next
        If IsFormLoaded("frmDescription") = False Then frmDescription.LoadSSNBox()
        With frmDescription
            .Clearform()
            Dim item As Object
            Dim i As Integer
            If LastSSN > 0 Then
                ' LastSSN is formatted to four digits, for example 42 becomes "0042", and matched
                ' against the first four characters of each list item.
                .cboSSN.Text = Fmt(LastSSN, "0000")
                For Each item In frmDescription.cboSSN.Items
                    If VB.Left(item, 4) = .cboSSN.Text Then
                        ' intCurItem receives the position of the first matching item; if none
                        ' matches, it keeps its previous value.
                        .intCurItem = i
                        Exit For
                    End If
                    i = i + 1
                Next
            End If
            .Show()
        End With
        Me.Hide()
    End Sub

    Sub mnuEditProj_Click(sender As Object, e As EventArgs) Handles mnuEditProj.Click
        ' The data-set form is set up for the "des" type before it is shown.
        frmDataSet.SetUpForm("des")
        frmDataSet.Show()
    End Sub

End Class
