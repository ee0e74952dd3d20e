' Imports mark descriptions for a whole project from the web service. The user supplies a project
' ID, a starting SSN and import options; the code then downloads the project's mark list and
' extracts up to 1000 PIDs. Descriptions for those PIDs are fetched in one batch, and each PID
' found in that data becomes a record in DesFile, with SSNs numbered in sequence. Any PID missing
' from the batch gets the next free SSN and is fetched separately as JSON mark data, history text
' and vertical data before its record is built. Every helper reports failure through the strFile
' string, and both a non-empty strFile and a runtime error end at ErrHand.
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

	Public Sub mnuImportByProj_Click(sender As Object, e As EventArgs) Handles mnuImportByProj.Click
        Dim blnHstd As Boolean, intType As Short, vFMark As Boolean
        Dim blnPosYN, lngSSN As Short
        Dim blnEleYN As Boolean, intStat As Short
        Dim blnStampYN As Boolean, lngX As Short
        Dim strIDs() As String, arrIDs() As String, arrText() As String, arrV5data() As String, arrPos() As String, arrEle() As String
        Dim arrIntIxs() As Integer
        Dim strProjid As String, strNumPts As String, strResponse As String
        Dim strMarks As String, strFile As String
        Dim strURL As String
        Dim strPasteInfo As String

        ReDim arrIDs(0)
        ReDim strIDs(0)
        ReDim arrEle(0)
        ReDim arrPos(0)
        ReDim arrText(0)
        ReDim arrIntIxs(0)

        ' Runtime errors and the explicit GoTo jumps below share one handler, so cleanup and
        ' logging happen in a single place.
        On Error GoTo ErrHand

        strProjid = UCase(InputBox("Enter Project ID:" & vbCrLf & "Example: L26500/15", "Import From Internet by Project ID"))
        If strProjid = "" Then Exit Sub
        strProjid = UCase(strProjid)

        ' HighSSN is read right after this call, so it must be refreshed here before the prompt is
        ' built.
        GetHighestSSN(strFile)
        If strFile <> "" Then GoTo ErrHand
        strNumPts = "Enter Starting SSN:" & vbLf & "(Highest SSN used - " & Str(HighSSN) & ")"
        ' The suggested start is one past the highest SSN in use, or 1001 when none is in use. For
        ' example, HighSSN 1050 gives a suggestion of 1051.
        If HighSSN < 1 Then
            lngX = 1001
        Else
            lngX = HighSSN + 1
        End If
        ' A cancelled or non-numeric answer makes Val return 0, which ends the import.
        lngX = Val(InputBox(strNumPts, "Input From .dat", Str(lngX)))
        If lngX = 0 Then Exit Sub

        With dlgIntOpt
            .chkHeading.CheckState = CheckState.Checked
            .chkPosition.CheckState = CheckState.Checked
            .chkText.CheckState = CheckState.Checked
            dlgIntOpt.ShowDialog(Me)
            If .chkHeading.CheckState = CheckState.Checked Then
                blnHstd = True
            Else
                blnHstd = False
            End If
            If .chkPosition.CheckState = CheckState.Checked Then
                vFMark = True
            Else
                vFMark = False
            End If
            If .chkElevation.CheckState = CheckState.Checked Then
                blnEleYN = True
            Else
                blnEleYN = False
            End If
            If .chkText.CheckState = CheckState.Checked Then
                blnStampYN = True
            Else
                blnStampYN = False
            End If
        End With

        ' An empty Tag on either dialog ends the import before any download.
        If dlgIntOpt.Tag = "" Then Exit Sub
        If blnHstd = False And vFMark = False And blnStampYN = False Then Exit Sub

        dlgTypeControl.ShowDialog(Me)
        If dlgTypeControl.Tag = "" Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        ' The query combines the project ID, for example L26500/15, with the type code that
        ' dlgTypeControl left in its Tag.
        strURL = BaseUrl & "/cgi-bin/get_mark_list.prl?" & _
        "1=PROJECT" & "&2=" & strProjid & "&3=N&4=" & dlgTypeControl.Tag
        GetIntData(strURL, strResponse, gblTimeOut, 3, strFile)
        If strFile <> "" Then
            MsgBox(strFile)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' The raw list is shown to the user before it is parsed.
        ViewFile(strResponse, False, 0, "Pid List for" & strProjid, "P", False, False, False, "txt")

        strResponse = Replace(strResponse, vbCr, "")
        arrV5data = Split(strResponse, vbLf)

        Dim intv5data As Short
        intv5data = UBound(arrV5data)
        intStat = 0
        For intType = 0 To intv5data
            ' Characters 7 to 12 of each line are taken as the PID. Lines whose six characters
            ' fail isValidPID are skipped. arrIDs is filled from index 1, so index 0 stays unused.
            If isValidPID(Mid(arrV5data(intType), 7, 6)) = True Then
                intStat = intStat + 1
                ' The loop stops at the 1001st valid PID, which lets the check below tell an
                ' oversized project apart from one with exactly 1000 marks.
                If intStat > 1000 Then Exit For
                ReDim Preserve arrIDs(intStat)

                arrIDs(intStat) = Mid(arrV5data(intType), 7, 6)
            End If
        Next intType
        If intStat > 1000 Then
            MsgBox("Over 1000 marks found." & vbCrLf & "Select a smaller project!")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        If intStat = 0 Then
            MsgBox("No marks found!", MsgBoxStyle.Critical, "Import From Internet")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        blnPosYN = MsgBox(Str(intStat) & " marks found." & vbCrLf & "Continue?", _
        MsgBoxStyle.YesNo, "Get Descriptions from NGS")
        If blnPosYN = vbNo Or intStat = 0 Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        PB.Maximum = intStat
        PB.Value = 1
        PB.Visible = True

        ToolStripStatusLabel1.Text = "Retrieving data"

        'Get DS_DATA; then test to see if any data was returned
        GetIntDsdata1(arrIDs, strMarks, strPasteInfo, 240, strFile)
        If strFile <> "" Then GoTo ErrHand
        If strMarks = "" And strFile = "" Then
            strFile = "No data returned!"
            GoTo ErrHand
        End If
        strMarks = Replace(strMarks, vbCr, "")
        arrV5data = Split(strMarks, vbLf)   'load DS data to new array

        CreateDsData(arrV5data)

        ' For each found PID, arrIntIxs holds its position in arrV5data and strIDs holds its ID,
        ' both from index 1 up to lngSSN. An index of 0 means the PID has no description block and
        ' is skipped.
        GetPIDIndex(arrV5data, arrIntIxs, strIDs, lngSSN) ' get location of PID in DS_DATA array
        ToolStripStatusLabel1.Text = "Saving data to file"
        PB.Value = 0
        PB.Maximum = lngSSN
        For intType = 1 To lngSSN
            If arrIntIxs(intType) > 0 Then
                Call ClearDescVariable()
                ' lngX advances only after a successful write, so the saved records get
                ' consecutive SSNs. For example, 1051 becomes "1051" and 5 becomes "0005".
                Desc.SSNum = lngX.ToString("0000")
                GetDsht(strIDs(intType), arrV5data, arrIntIxs(intType), _
                vFMark, blnEleYN, blnHstd, blnStampYN, strFile)
                If strFile <> "" Then GoTo ErrHand
                ' With the heading option on, the record codes are overwritten after GetDsht has
                ' filled Desc.
                If blnHstd = True Then
                    Desc.DRCode = "R"
                    Desc.RecCode = "M"
                    Desc.RcvrDate = Space(8)
                    Desc.Condition = " "
                End If
                WriteRecord(DesFile, lngX, True, strFile)
                If strFile <> "" Then
                    strFile = "Problem writing data to file for point " & Desc.SSNum & vbCrLf & strFile
                    GoTo ErrHand
                End If
                lngX = lngX + 1
                PB.Value = intType
            End If
        Next intType

        'find any points not yet saved
        strResponse = Join(strIDs)
        For intType = 1 To UBound(arrIDs)
            If InStr(1, strResponse, arrIDs(intType)) > 0 Then
                arrIDs(intType) = ""
            Else
                arrIDs(intType) = arrIDs(intType) & " " & Format(lngX, "0000")
                lngX = lngX + 1
            End If
        Next intType
        Call RemDupsAndBlanksInArray(arrIDs, False, False)

        ' After blanks are removed, Nothing or a single empty element means every PID was already
        ' saved, so the extra fetches are skipped.
        If arrIDs Is Nothing = True Then
        ElseIf UBound(arrIDs) = 0 And arrIDs(0) = "" Then

        Else
            ToolStripStatusLabel1.Text = "Getting mark data..."
            ' The three fetches fill arrPos, arrText and arrEle from the same arrIDs list.
            ' CreateDescFromArrayData reads them together as parallel data.
            GetIDBDataForAllJson(arrIDs, arrPos, gblTimeOut, strFile, True)
            If strFile <> "" Then
                strFile = "Problem retrieving JSON mark data" & vbCrLf & strFile
                GoTo ErrHand
            End If
            ToolStripStatusLabel1.Text = "Getting hist text..."
            GetIntHistTextForAll(arrIDs, arrText, gblTimeOut, strFile, True)
            If strFile <> "" Then
                strFile = "Problem retrieving text" & vbCrLf & strFile
                GoTo ErrHand
            End If
            ToolStripStatusLabel1.Text = "Getting vertical data..."
            GetVDataForAll(arrIDs, arrEle, gblTimeOut, strFile, False)
            If strFile <> "" Then
                strFile = "Problem retrieving vertical data" & vbCrLf & strFile
                GoTo ErrHand
            End If
            ToolStripStatusLabel1.Text = "Writing data to file..."
            CreateDescFromArrayData(DesFile, arrIDs, arrPos, arrEle, arrText, strFile)
            If strFile <> "" Then
                strFile = "Problem creating descriptions" & vbCrLf & strFile
                GoTo ErrHand
            End If
        End If

        If strFile <> "" Then GoTo ErrHand

        ' The file is reindexed before the description form reloads its SSN list, so the list
        ' includes the new records.
        ReIndex(DesFile, strFile)
        If strFile <> "" Then GoTo ErrHand
        frmDescription.LoadSSNBox()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox("Done!")
        Exit Sub

' When ErrHand is reached by GoTo, Err.Description may be empty and strFile carries the message.
' FileClose with no arguments closes every file the program has open.
ErrHand:
        FileClose()
        Cursor.Current = Cursors.Default
        Me.PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & strFile, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ' sender.name is resolved late-bound, which Option Strict Off permits.
        SaveErrorInfo(Err.Description, strFile, Me.Name, sender.name)

    End Sub

End Class
