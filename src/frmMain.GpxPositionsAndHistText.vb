' Menu handlers on the main form that bring outside data into the open .des file of fixed-size
' records: GPX waypoints become positions, downloaded recovery history becomes historical text,
' restart-file lines supply PIDs, and photos are saved to a folder. Every record edit goes through
' the shared Desc buffer. It is cleared or filled by a read call, its fields are changed, and then
' it is written back by SSN or by record number. Each handler sends failures to its ErrHand label,
' which closes all open files, shows Err.Description with sErrMsg, and logs both through
' SaveErrorInfo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a chosen GPX file and parses it into four parallel arrays of ids, latitudes,
    ''' longitudes and names that share one index. For each waypoint it finds or creates a record,
    ''' writes its position, and finally reports how many records were added and updated.
    ''' </summary>
    Public Sub mnuGetgpx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetgpx.Click
        Dim sErrMsg As String = ""
        Dim sDesFile As String = ""
        Dim nCommand As Short
        Dim sGpxText As String = ""
        Dim x As Integer
        Dim sHemi1 As String = ""
        Dim sHemi2 As String = ""
        Dim sLatitude As String = ""
        Dim sLongitude As String = ""
        Dim nAdded As Short
        Dim nUpdated As Short
        Dim sPiD As String = ""
        Dim sDesig As String = ""
        Dim nSSN As Short
        Dim dblLats() As Double
        Dim dblLongs() As Double
        Dim sPIDsFound() As String
        Dim sNames() As String
        ReDim sNames(0)
        ReDim dblLats(0)
        ReDim dblLongs(0)
        ReDim sPIDsFound(0)

        On Error GoTo ErrHand

        With OFD1
            .Filter = ".gpx Files (*.gpx)|*.gpx"
            .Title = "Open .gpx File"
            ' Starts the dialog in the directory saved under the LastDesDirectory setting.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "gpx"
            If .ShowDialog() = DialogResult.Cancel Then Exit Sub
        End With
        Cursor.Current = Cursors.WaitCursor
        sDesFile = OFD1.FileName
        Call FTS(sDesFile, sGpxText, sErrMsg)
        If sErrMsg <> "" Then
            GoTo ErrHand
        End If

        ' The loop below indexes all four arrays with x, so it relies on ParseGPX giving them the
        ' same bounds.
        Call ParseGPX(sGpxText, sPIDsFound, dblLats, dblLongs, sNames)

        For x = LBound(sPIDsFound) To UBound(sPIDsFound)
            Call DegToDMS(dblLats(x), sLatitude, 6, 1, True, False)
            ' The hemisphere is kept as a letter, so DegToDMS is handed a non-negative value:
            ' -35.5 gives "S" and 35.5. Latitude 0 counts as "N", but longitude 0 counts as "W"
            ' because that test is > 0.
            If dblLats(x) < 0 Then
                sHemi2 = "S"
                Call DegToDMS(-dblLats(x), sLatitude, 6, 1, True, False)
            Else
                sHemi2 = "N"
                Call DegToDMS(dblLats(x), sLatitude, 6, 1, True, False)
            End If
            If dblLongs(x) > 0 Then
                sHemi1 = "E"
                Call DegToDMS(dblLongs(x), sLongitude, 6, 1, True, True)
            Else
                sHemi1 = "W"
                Call DegToDMS(-dblLongs(x), sLongitude, 6, 1, True, True)
            End If

            ' Classifies the waypoint id. A valid PID keeps the waypoint name as the designation.
            ' An id containing "E" or "D" becomes the designation itself. A number from 1 to 9999
            ' is taken as an SSN with the name as the designation. Anything else becomes the
            ' designation.
            If isValidPID(sPIDsFound(x)) Then
                sPiD = sPIDsFound(x)
                sDesig = sNames(x)
            Else
                If InStr(1, sPIDsFound(x), "E") > 0 Or InStr(1, sPIDsFound(x), "D") > 0 Then
                    sPiD = ""
                    sDesig = sPIDsFound(x)
                Else
                    If IsNumeric(sPIDsFound(x)) And Val(sPIDsFound(x)) > 0 And Val(sPIDsFound(x)) < 10000 Then
                        sPiD = ""
                        nSSN = Val(sPIDsFound(x))
                        sDesig = sNames(x)
                    Else
                        sPiD = ""
                        sDesig = sPIDsFound(x)
                    End If
                End If
            End If

            ' A waypoint is processed only when it yields a designation, a PID or an SSN.
            If sDesig <> "" Or sPiD <> "" Or nSSN <> 0 Then
                Call ClearDescVariable()
                ' ReadRecPID leaves nCommand at 2 when no record was matched by PID. A designation
                ' match then turns the case into an update (0). A value still at 2 means a new
                ' record is created.
                Call ReadRecPID(nCommand, sPiD)
                If nCommand = 2 Then
                    Call ReadRecDesig(sDesig, sErrMsg)
                    If sErrMsg = "" Then
                        nCommand = 0
                    End If
                    ' A record matched by designation takes the waypoint's PID, if it has one.
                    If sPiD <> "" Then Desc.Pid = sPiD
                End If

                If nCommand = 0 Then
                    ' Updates keep the matched record's own SSN, so the write below replaces that
                    ' record in place.
                    nSSN = Val(Desc.SSNum)
                    nUpdated = nUpdated + 1
                Else
                    If nCommand = 2 Then
                        ' HighSSN is advanced so the next new waypoint gets the following number;
                        ' 57 is stored as "0057". New records start with the codes R, M and G.
                        nSSN = HighSSN + 1
                        HighSSN = nSSN
                        Desc.Pid = UCase(sPiD)
                        Desc.Designation = UCase(sDesig)
                        Desc.SSNum = nSSN.ToString("0000")
                        Desc.DRCode = "R"
                        Desc.RecCode = "M"
                        Desc.Condition = "G"
                        nAdded = nAdded + 1
                    End If
                End If
                Desc.HDat = "83"
                ' A record whose HSource is "A" keeps its stored position. The update counter is
                ' taken back, so nUpdated counts only records whose position was replaced.
                If Desc.HSource = "A" Then
                    nUpdated = nUpdated - 1
                Else
                    Desc.HDat = "83"
                    Desc.HSource = "O"
                    Desc.HTech = "W"
                    Desc.HOrder = "4"
                    ' Hemi1 receives the latitude letter and Hemi2 the longitude letter; the local
                    ' variable names are crossed.
                    Desc.Hemi1 = sHemi2
                    Desc.Hemi2 = sHemi1
                    Desc.Latitude = sLatitude
                    Desc.Longitude = sLongitude
                End If

                ' Both writes use the SSN chosen above and differ only in the third argument,
                ' which is True for a newly created record.
                If nCommand = 0 Then
                    Call WriteRecord(DesFile, nSSN, False, sErrMsg)
                    If sErrMsg <> "" Then
                        GoTo ErrHand
                    End If
                Else
                    If nCommand = 2 Then
                        Call WriteRecord(DesFile, nSSN, True, sErrMsg)
                        If sErrMsg <> "" Then
                            GoTo ErrHand
                        End If
                    End If
                End If

            End If
        Next

        ' Reloads the SSN list on the description form so that added records appear there.
        Call frmDescription.LoadSSNBox()
        Cursor.Current = Cursors.Default
        MsgBox(Str(nAdded) & " Points added." & vbNewLine & Str(nUpdated) & " Points updated.")
        Exit Sub

' FileClose with no argument closes every file opened by number. The sender is late-bound to read
' its name, which Option Strict Off allows.
ErrHand:
        FileClose()
        MsgBox(Err.Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, sErrMsg, Me.Name, CType(sender, Object).name)
    End Sub

    ''' <summary>
    ''' Asks whether matching descriptions should be deleted, backs up the .des file, and collects
    ''' the PIDs that still lack historical text. It then hands the download and merge to
    ''' WriteHistTextForAll and reports counts, or a warning if the download was partial.
    ''' </summary>
    Public Sub mnuGetHistText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetHistText.Click
        Dim sHRs() As String
        Dim sPids() As String

        Dim bDeleteMatches As Boolean
        Dim sErrMsg As String = ""
        Dim iTot As Integer
        Dim sWarnMsg As String = ""
        Dim sDes As String = ""
        Dim nDeleted As Short
        Dim nSum As Short

        ReDim sHRs(0)
        ReDim sPids(0)

        On Error GoTo ErrHand

        ' DefaultButton2 makes No the default, so deleting descriptions needs an explicit choice.
        If MsgBox("Delete descriptions that match existing recoveries?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Get Historical Text") = MsgBoxResult.Yes Then
            bDeleteMatches = True
        Else
            bDeleteMatches = False
        End If

        PB.Visible = True
        ' The backup is taken before any record is rewritten.
        Call BackUpFile(DesFile)
        ToolStripStatusLabel1.Text = "Retrieving data..."
        Call GetAllPids(DesFile, sPids, sHRs, sDes, sErrMsg, True)
        If sErrMsg <> "" Then
            GoTo ErrHand
        End If

        iTot = UBound(sHRs)
        ' An empty first element is read as nothing left to fetch.
        If sHRs(0) = "" Then
            PB.Visible = False
            MsgBox("All historical text already received.")
            Exit Sub
        Else
            sbStatusBar.Items(0).Text = "Get text for " & iTot.ToString & " Pids..."

            ' A False result carries its reason in sErrMsg, which the handler shows.
            If Not WriteHistTextForAll(sHRs, bDeleteMatches, sErrMsg, sWarnMsg, nSum, nDeleted) Then GoTo ErrHand

            If sWarnMsg = "" Then
                MsgBox(nSum.ToString & " Historical texts retrieved." & vbNewLine & nDeleted.ToString & " Matches deleted.")
            Else
                MsgBox(sWarnMsg)
            End If
        End If
        Exit Sub

ErrHand:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, sErrMsg, Me.Name, CType(sender, Object).name)
    End Sub

    ''' <summary>The work of Get > Historical Text for all PIDs on the PIDs that lack text (sHRs):
    ''' downloads their recoveries and writes them into the records; False (with sErrMsg) when it
    ''' stops on an error.</summary>
    Friend Function WriteHistTextForAll(ByVal sHRs() As String, ByVal bDeleteMatches As Boolean, ByRef sErrMsg As String, ByRef sWarnMsg As String, ByRef nSum As Short, ByRef nDeleted As Short) As Boolean
        Dim sT() As String
        Dim ts() As String
        Dim i As Integer
        Dim sTemp As String = ""
        Dim sTempLine As String = ""
        Dim sPR As String = ""
        Dim nRecordSize As Integer
        Dim nRecordCount As Integer
        Dim desfilenum As Short
        Dim nDesig As Integer

        ReDim sT(0)

        ' A "Try again later." error only marks the result as partial; whatever was downloaded is
        ' still merged.
        Call GetIntHistTextForAll(sHRs, sT, gblTimeOut, sErrMsg, True)
        If InStr(sErrMsg, "Try again later.") > 0 Then
            sWarnMsg = "Not all historical text retrieved!"
        End If

        ' A zero upper bound is treated as no usable download, so the caller goes to its error
        ' path.
        If UBound(sT) = 0 Then Return False

        ' Keeps a copy of the downloaded lines in IDB_Text_Data.txt in the application data
        ' folder.
        ATF(gblAppDataFolder & "IDB_Text_Data.txt", sT, "DOS", sErrMsg, 0)

        nRecordSize = Len(Desc)
        ' The record count is derived from the file length divided by the record size. The loop
        ' starts at record 2, so record 1 is never changed.
        nRecordCount = FileLen(DesFile) / nRecordSize
        PB.Maximum = nRecordCount
        PB.Value = 0
        desfilenum = FreeFile()
        FileOpen(desfilenum, DesFile, OpenMode.Random, , , nRecordSize)
        For i = 2 To nRecordCount
            Call ClearDescVariable()
            FileGet(desfilenum, Desc, i)
            ' Only records that have a PID and empty historical text are rebuilt, and their
            ' RecHistory is rebuilt from the downloaded lines.
            If Trim(RemNull(Desc.Pid)) <> "" Then
                Desc.RecHistory = ""
                If Trim(RemNull(Desc.HistoricalText)) = "" Then
                    For nDesig = LBound(sT) To UBound(sT)
                        ' Each downloaded line starts with the 6-character PID and holds pipe
                        ' fields: 1 date, 2 condition, 3 agency, 4 COP, 5 text. The whole list is
                        ' scanned for every record.
                        If Desc.Pid = VB.Left(sT(nDesig), 6) Then
                            ts = Split(sT(nDesig), "|")
                            Desc.RecHistory = Desc.RecHistory & ts(1) & ts(2) & ts(3) & ts(4)
                            ' A "*" field becomes blanks of the field's width (8, 1, 6 and 3), so
                            ' an agency of "*" turns into six spaces. RecHistory was already built
                            ' before this step and keeps the "*".
                            If Trim(ts(1)) = "*" Then ts(1) = Space(8)
                            If ts(2) = "*" Then ts(2) = Space(1)
                            If Trim(ts(3)) = "*" Then ts(3) = Space(6)
                            If Trim(ts(4)) = "*" Then ts(4) = Space(3)
                            sPR = sPR & Fmt3(ts(1), 8) & Fmt3(ts(2), 1) & Fmt3(ts(3), 6) & Fmt3(ts(4), 3)

                            ' A recovery with the same date as the record's own recovery marks the
                            ' record not to be loaded.
                            If Desc.RcvrDate = ts(1) Then
                                sTemp = sTemp & Desc.SSNum & " " & Desc.Pid & " " & ts(1) & "  Recovery date matches - marked as no-load." & vbNewLine & vbNewLine
                                Desc.LoadThisDesc = "N"
                            End If

                            ' When the user chose deletion and a recovery's trimmed text equals
                            ' the record's descriptive text, that text is cleared and counted.
                            If Trim(ts(5)) <> "" And bDeleteMatches Then
                                If Trim(ts(5)) = Trim(RemNull(Desc.DescriptiveText)) Then
                                    sTemp = sTemp & Desc.SSNum & " " & Desc.Pid & " " & ts(1) & " " & Desc.DescriptiveText & vbNewLine & vbNewLine
                                    Desc.DescriptiveText = ""
                                    nDeleted = nDeleted + 1
                                End If
                            End If
                            ' Each recovery adds a header line with date, condition, agency and
                            ' COP, followed by its text when it has any.
                            sTempLine = sTempLine & "----- Report Date: " & ts(1) & "  Cond: " & ts(2)
                            sTempLine = sTempLine & "  Agency: " & ts(3) & "  COP: " & ts(4) & " -----" & vbNewLine
                            If ts(5) <> "" Then sTempLine = sTempLine & ts(5) & vbNewLine

                            ' Only in files whose name contains "-ma.des", recoveries with
                            ' condition S or Z set the monument fields. A later matching line
                            ' overwrites an earlier one.
                            If InStr(DesFile, "-ma.des") > 0 Then
                                If ts(2) = "S" Or ts(2) = "Z" Then
                                    Desc.MonDate = ts(1)
                                    Desc.MonAgcySymbol = ts(3)
                                    Desc.MonCOP = ts(4)
                                End If
                            End If

                        End If
                    Next
                    ' Keeps the last 4900 characters, dropping the oldest recoveries first.
                    If Len(sTempLine) > 4900 Then sTempLine = VB.Right(sTempLine, 4900)
                    ' Counts the records that actually gained text.
                    If Trim(RemNull(Desc.HistoricalText)) = "" And Trim(sTempLine) <> "" Then nSum = nSum + 1
                    Desc.HistoricalText = sTempLine
                    ' The record is written back at the same position, and sTempLine is reset
                    ' because it is shared across records.
                    FilePut(desfilenum, Desc, i)
                    sTempLine = ""
                End If
            End If
            PB.Value = i
        Next

        ' The file is closed before Compress, which works on the file by name.
        FileClose(desfilenum)
        Call Compress(DesFile, sErrMsg)
        If sErrMsg <> "" Then Return False
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default

        Return True
    End Function

    ''' <summary>
    ''' Prompts for a PID, uppercases it, and shows the parent designation and date that GetParent
    ''' returns, or its error text.
    ''' </summary>
    Public Sub mnuGetParent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetParent.Click
        Dim sErrMsg As String = ""
        Dim sPID As String = ""
        Dim sDesig As String = ""
        Dim sDate As String = ""

        On Error GoTo ErrHand

        sPID = UCase(InputBox("Enter PID", "Get Parent"))
        Call GetParent(sPID, sDesig, sDate, gblTimeOut, sErrMsg)
        If sErrMsg = "" Then
            MsgBox("Parent: " & sDesig & " " & sDate)
        Else
            MsgBox(sErrMsg)
        End If

        Exit Sub

ErrHand:
        FileClose()
        MsgBox(Err.Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, sErrMsg, Me.Name, CType(sender, Object).name)
    End Sub

    ''' <summary>
    ''' Makes sure a .des file is open and a photo folder has been chosen once per session. It then
    ''' fetches the photo list for every PID and downloads each listed photo into that folder.
    ''' </summary>
    Public Sub mnuGetPhotosFromIDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetPhotosFromIDB.Click
        Dim ts() As String
        Dim sResp() As String
        Dim sPids() As String
        Dim sNames() As String
        Dim sErrMsg As String = ""
        Dim x As Short
        Dim sPhotoUrl As String = ""
        Dim sPID As String = ""
        Dim sDes As String = ""

        ReDim sResp(0)
        ReDim sPids(0)
        ReDim sNames(0)

        On Error GoTo ErrHand

        ' Runs the File Open handler when no .des file is loaded yet.
        If DesFile = "" Then Call mnuFileOpen_Click(mnuFileOpen, New System.EventArgs())

        If Trim(RemNull(gblPhotoDir)) = "" Then
            gblPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "C:\")

            ' Falls back to the current directory when the saved folder no longer exists.
            If Not System.IO.Directory.Exists(gblPhotoDir) Then gblPhotoDir = My.Computer.FileSystem.CurrentDirectory & "\"

            With FBD1
                .Description = "Select Target Directory:"
                .SelectedPath = gblPhotoDir
                If .ShowDialog() = DialogResult.Cancel Then Exit Sub
            End With

            If FBD1.SelectedPath = "" Then Exit Sub

            ' A trailing backslash is added because gblPhotoDir is used as a path prefix.
            gblPhotoDir = FBD1.SelectedPath & "\"
            SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)
            My.Computer.FileSystem.CurrentDirectory = gblPhotoDir
        End If

        ' Here the PIDs are returned in sPids, which is then passed to the photo-list request.
        Call GetAllPids(DesFile, sNames, sPids, sDes, sErrMsg, False)
        If sErrMsg <> "" Then GoTo ErrHand
        Call GetIntPhotoListForAll(sPids, sResp, gblTimeOut, sErrMsg, True, False)
        If sErrMsg <> "" Then GoTo ErrHand

        ' The bar's maximum is the number of responses; only usable responses move it, to x + 1.
        PB.Maximum = UBound(sResp) + 1

        For x = LBound(sResp) To UBound(sResp)
            ts = Split(sResp(x), "|")
            ' Only responses with exactly five fields ("PID||date||file name") are used. Field 0
            ' is the PID and field 4 the photo's file name.
            If UBound(ts) = 4 Then
                sPhotoUrl = ts(4)
                sPID = ts(0)
                Call GetIntPhotoFile(sPID, gblPhotoDir, gblPhotoDir, sPhotoUrl, sErrMsg)
                PB.Value = x + 1
            End If
        Next

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox("Done!")
        Exit Sub

ErrHand:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, sErrMsg, Me.Name, CType(sender, Object).name)
    End Sub

    ''' <summary>
    ''' Reads a restart file of fixed-column lines. For each line whose SSN and designation match a
    ''' record, it flags that record for restart and fills in its PID and UID if the PID is empty.
    ''' If any PID was loaded, it also flags record 0 and sets blnRestart.
    ''' </summary>
    Public Sub mnuGetPIDSRst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetPIDSRst.Click
        Dim l As Short
        Dim sErrMsg As String = ""
        Dim sTempLine As String = ""
        Dim sDescLine As String = ""
        Dim nSSN As Short
        Dim sTempPID As String = ""
        Dim sTempName As String = ""
        Dim sTempUID As String = ""
        Dim sRestartFile As String = ""
        Dim bResp As Boolean
        Dim nLoaded As Short
        Dim i As Short
        Dim sGCLines() As String

        ReDim sGCLines(0)

        On Error GoTo ErrHand

        With OFD1
            .Filter = "Restart File (*.restart)|*.restart"
            .Title = "Load PIDs From Restart File"
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "restart"
            .ShowDialog()
        End With

        sRestartFile = OFD1.FileName
        Call FTA(sRestartFile, sGCLines, sDescLine, sErrMsg, False)
        If sErrMsg <> "" Then GoTo ErrHand

        For l = LBound(sGCLines) To UBound(sGCLines)
            sTempLine = sGCLines(l)
            ' Line layout: columns 1-4 SSN, 5-6 blank, 7-12 PID, 15-54 name, 67-74 UID. "0012
            ' AB1234  ..." gives SSN 12 and PID AB1234.
            If Trim(VB.Left(sTempLine, 4)) <> "" And Mid(sTempLine, 5, 2) = "  " And Trim(Mid(sTempLine, 7, 6)) <> "" Then
                nSSN = Val(VB.Left(sTempLine, 4))
                sTempPID = Mid(sTempLine, 7, 6)
                sTempName = Trim(Mid(sTempLine, 15, 40))
                sTempUID = Trim(Mid(sTempLine, 67, 8))
                Call ReadRecord(DesFile, i, nSSN)
                ' ReadRecord reports its status in i; a record is used only when i is 0 and both
                ' its SSN and its designation agree with the line.
                If Val(Desc.SSNum) = nSSN And Trim(RemNull(Desc.Designation)) = sTempName And i = 0 Then
                    Desc.Restart = "Y"
                    ' An existing PID is kept. Only empty PIDs are filled and counted, but the
                    ' Restart flag is set either way.
                    If Trim(RemNull(Desc.Pid)) = "" Then
                        Desc.Pid = sTempPID
                        Desc.UID = sTempUID
                        nLoaded = nLoaded + 1
                    End If
                    ' bResp is never assigned in this method, so False is passed here and below.
                    Call WriteRecord(DesFile, nSSN, bResp, sErrMsg)
                    If sErrMsg <> "" Then GoTo ErrHand
                End If
            End If
        Next

        ' Record 0 is flagged as well, but only when at least one PID was loaded.
        If nLoaded > 0 Then
            blnRestart = True
            Call ReadRecord(DesFile, i, 0)
            Desc.Restart = "Y"
            Call WriteRecord(DesFile, 0, bResp, sErrMsg)
            If sErrMsg <> "" Then GoTo ErrHand
        End If
        MsgBox(nLoaded.ToString & " PIDs updated in .des file!")
        Exit Sub

ErrHand:
        FileClose()
        MsgBox(Err.Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, sErrMsg, Me.Name, CType(sender, Object).name)
    End Sub
End Class
