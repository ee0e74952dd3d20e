' Menu handlers on the main form that build text listings of server photos and of a mark's
' neighbors, plus one that converts chosen files from Mac to DOS line endings. Each Click handler
' uses On Error GoTo and an ErrMsg string that helper calls fill; a non-empty ErrMsg jumps to a
' shared ErrHandler block that closes open files, shows the message and logs it with
' SaveErrorInfo. The neighbor path runs from the PID prompt to GetIDBData and then to
' ListNeighborsByPID, which fills the shared Desc record, downloads the neighbors, formats each
' row and shows the result in a frmEdit named "frmNeighbors". The photo path writes Temp.txt in
' the app data folder and opens it with ViewFile.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "List Menu"


    Public Sub mnuListAllPhotos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListAllPhotos.Click
        ' lists all photos on server (zero IDBs) for all PIDs in all loaded DESs  

        Dim ErrMsg As String = ""


        On Error GoTo ErrHandler

        ' The extra parentheses pass a copy of the menu's checked state, so ListAllPhotos can
        ' never change the check mark.
        Call ListAllPhotos((mnuBySSN.Checked), ErrMsg)
        ' A jump made only because of ErrMsg has no run-time error behind it, so Err.Description
        ' is empty and the message box shows just ErrMsg.
        If ErrMsg <> "" Then GoTo ErrHandler

        Exit Sub

ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen, so a failure partway
        ' through a write leaves no handle open.
        FileClose()
        MsgBox(Err.Description & vbCrLf & ErrMsg)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub

    Public Sub mnuListNeighborsByPID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListNeighborsByPID.Click
        ' gets prompted PID from server, loads IDB, lists its neighbors from server

        Dim PIDs() As String

        Dim ErrMsg As String = ""
        Dim PidList As String = ""
        Dim Selected As String = ""
        Dim St As String = ""
        Dim Cnty As String = ""

        ReDim PIDs(0)

        On Error GoTo ErrHandler

        ' UCase makes a lowercase PID typed at the prompt pass the same check as an uppercase one.
        Selected = UCase(InputBox("EnterPID", "Neighbor List by PID"))
        If isValidPID(Selected) Then
            Call GetIDBData(Selected, PIDs, gblTimeOut, ErrMsg)
            If ErrMsg <> "" Then GoTo ErrHandler
            ' A False result with an empty ErrMsg means the viewer was canceled, so the handler
            ' exits without a message.
            If Not ListNeighborsByPID(PIDs, PidList, ErrMsg) Then
                If ErrMsg <> "" Then GoTo ErrHandler
                Exit Sub
            End If
        Else
            MsgBox("Invalid PID.", vbExclamation)
        End If
        ' An invalid PID leaves PidList empty, so ViewFile runs only after a listing has been
        ' built.
        If PidList = "" Then Exit Sub
        Call ViewFile(PidList, False, 0, "Neighbors by PID", "N", False, False, False, "txt")

        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & ErrMsg, vbExclamation)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of DevTools > Neighbors by PID on the mark's IDB record (PIDs): loads
    ''' it, downloads its neighbors and lists them with distance and direction in a new viewer
    ''' (PidList holds the listing); False when the viewer was canceled or the record or its
    ''' neighbors did not load (ErrMsg).</summary>
    Friend Function ListNeighborsByPID(ByVal PIDs() As String, ByRef PidList As String, ByRef ErrMsg As String) As Boolean
        Dim Pt() As String
        Dim Nlats() As String
        Dim Nlons() As String
        Dim Neighbors() As String
        Dim Txt As String = ""
        Dim ReducedList() As String
        Dim i As Integer
        Dim Lat1 As Double
        Dim Lat2 As Double
        Dim Lon1 As Double
        Dim Lon2 As Double
        Dim UBnds As Integer
        Dim Dist As Double
        Dim Fwd As Double
        Dim Bck As Double
        Dim Nlat As String = ""
        Dim Nlon As String = ""
        Dim Line As String = ""
        Dim StCo As String = ""
        Dim fEdit As frmEdit

        ReDim Nlats(0)
        ReDim Nlons(0)
        ReDim Neighbors(0)
        ReDim ReducedList(0)

        ' PidList is first used to pass all PIDs as one bar-joined string; it is overwritten with
        ' the report header at 118 or 125.
        PidList = Join(PIDs, "|")
        Call LoadDescFromIDB(PidList, "", "", True, False, True, False, ErrMsg)
        If ErrMsg <> "" Then Return False

        ' The new viewer is named "frmNeighbors" so that the next query finds it by that name
        ' among the open forms.
        If Not IsFormLoaded("frmNeighbors") Then
            fEdit = New frmEdit
            fEdit.Name = "frmNeighbors"
        Else
            ' A later query lists into the viewer that is still open.
            fEdit = TryCast(System.Windows.Forms.Application.OpenForms("frmNeighbors"), frmEdit)
        End If

        ' The single-element arrays hold only the mark's own position, so GetNeighborsForAllJSON
        ' is asked about one point.
        Nlats(0) = Desc.Latitude
        Nlons(0) = Desc.Longitude

        ' The whole response comes back in Neighbors(0) as CRLF-separated lines, which are split
        ' apart at 141.
        Call GetNeighborsForAllJSON(Nlats, Nlons, Neighbors, ErrMsg, True)
        If ErrMsg <> "" Then Return False
        Lat1 = DMSToRad(Nlats(0))
        Lon1 = DMSToRad(Nlons(0))

        Call GetStateCo(Desc.State, Trim(Desc.County), StCo)

        ' mnuOptUID switches the second and third columns from KM and DIRECTION to VMNUM and UID.
        ' The mark's own row leaves those two columns blank in KM mode.
        If Not mnuOptUID.Checked Then
            PidList = "Neighbors of ssn:  " & Desc.SSNum _
& vbCrLf & "PID   | KM  |DIRECTION|" _
& Fmt3("DESIGNATION", 50) & "|SET BY|DATE SET|M |S |C|REC_BY|DATE REC|ST|CNT|" _
& "STAMPING" _
& vbCrLf & New String("-"c, 132) _
& vbCrLf & Desc.Pid & "|" & Space(5) & "|" & Space(9) & "|"
        Else
            PidList = "Neighbors of ssn:  " & Desc.SSNum _
& vbCrLf & "PID   |VMNUM |UID     |" _
& Fmt3("DESIGNATION", 50) & "|SET BY|DATE SET|M |S |C|REC_BY|DATE REC|ST|CNT|" _
& "STAMPING" _
& vbCrLf & New String("-"c, 132) _
& vbCrLf & Desc.Pid & "|" & Fmt3(Desc.VMNum, 6) & "|" & Fmt3(Desc.UID, 8) & "|"
        End If
        ' These column widths match the ones used for the neighbor rows at 163, so the mark's row
        ' lines up with its neighbors.
        PidList &= Fmt3(Desc.Designation, 50) & "|" & _
Fmt3(Desc.MonAgcySymbol, 6) & "|" & Fmt3(Desc.MonDate, 8) & "|" & _
Fmt3(Desc.SurfMkr, 2) & "|" & Fmt3(Desc.SurfSet, 2) & "|" & Fmt3(Desc.Condition, 1) & "|" & _
Fmt3(Desc.RcvrAgcySymbol, 6) & "|" & Fmt3(Desc.RcvrDate, 8) & "|" & _
Fmt3(Desc.State, 2) & "|" & Fmt3(StCo, 3) & "|" & _
Fmt3(Desc.Stamping, 30) _
& vbCrLf & New String("-"c, 132) & vbCrLf

        Txt = Neighbors(0)
        Neighbors = Split(Txt, vbCrLf)
        For i = LBound(Neighbors) To UBound(Neighbors)
            Pt = Split(Neighbors(i), "|")
            ' Only neighbor rows (17 fields, led by a "|") are reformatted. Other lines pass
            ' through unchanged, and blank ones are dropped later.
            If UBound(Pt) = 16 Then
                ' The first character of each coordinate field is a hemisphere letter and is
                ' dropped. Only "S" turns into a minus sign; longitudes get no sign here and are
                ' negated at 154 instead.
                Nlat = Mid(Pt(15), 2)
                If Strings.Left(Pt(15), 1) = "S" Then Nlat = "-" & Nlat
                Nlon = Mid(Pt(16), 2)
                Lat2 = DMSToRad(Nlat)
                Lon2 = DMSToRad(Nlon)

                If Not mnuOptUID.Checked Then
                    ' Dist is in meters, because it is divided by 1000 for the KM column. The
                    ' ErrMsg that GeoInv2 returns is not checked here.
                    Call GeoInv2(Lat1, -Lon1, Lat2, -Lon2, Fwd, Bck, Dist, ErrMsg)
                    Call RadToDMS(Fwd, Line, 3, 0, False, True)
                    ' A neighbor closer than 1 meter gets the fixed direction 000-00-00 instead of
                    ' a computed azimuth.
                    If Dist < 1 Then Line = "000-00-00"
                    ' Example: Dist 12345 becomes "12.345" in the KM column.
                    Neighbors(i) = Fmt3(Pt(1), 6) & "|" & _
(Dist / 1000).ToString("0.000") & "|" & _
Fmt3(Line, 9) & "|"
                Else
                    Neighbors(i) = Fmt3(Pt(1), 6) & "|" & Fmt3(Pt(2), 6) & "|" & Fmt3(Pt(3), 8) & "|"
                End If
                Neighbors(i) &= Fmt3(Pt(4), 50) & "|" & Fmt3(Pt(5), 6) & "|" & Fmt3(Pt(6), 8) & "|" & _
                Fmt3(Pt(7), 2) & "|" & Fmt3(Pt(8), 2) & "|" & Fmt3(Pt(9), 1) & "|" & _
                Fmt3(Pt(10), 6) & "|" & Fmt3(Pt(11), 8) & "|" & Fmt3(Pt(12), 2) & "|" & _
                Fmt3(Pt(13), 3) & "|" & Fmt3(Pt(14), 30)
            End If
        Next i

        ' Each row starts with a 6-character PID and a bar, so the sort below reads from character
        ' 8, where the distance begins. In UID mode, 8 is passed to SortStringList instead.
        Call RemBlanksInArray(Neighbors, ReducedList, ErrMsg)
        ' Distances are ordered by value (padded for the comparison only), so 12.345 comes after 2.000.
        If Not mnuOptUID.Checked Then Array.Sort(ReducedList, Function(a As String, b As String) String.CompareOrdinal(Format(Val(Mid(a, 8)), "00000.000") & Mid(a, 8), Format(Val(Mid(b, 8)), "00000.000") & Mid(b, 8))) Else Call SortStringList(ReducedList, 8)

        ' UBnds sets the viewer's height. Example: 20 rows give UBnds 19, and (19 + 13) * 15 =
        ' 480.
        UBnds = UBound(ReducedList)

        PidList &= Join(ReducedList, vbCrLf)

        ' The window state is set back to Normal first, so the new size also takes effect on a
        ' reused viewer that is minimized or maximized.
        fEdit.WindowState = FormWindowState.Normal
        fEdit.SizeForm(1188, (UBnds + 13) * 15, True, True, False)
        With fEdit
            .txtEdit.Text = PidList
            .EditFileMode = "PID"
            .EditFileName = ""
            ' The listing has no file behind it, so the file name is cleared and the text is
            ' marked as saved rather than as an unsaved edit.
            .ChangesNotSaved = False
            .Text = "Neighbors For " & Desc.Designation
            .Show()
            ' The viewer's Tag is read right after Show; "Canceled" makes the caller exit quietly.
            If .Tag = "Canceled" Then Return False
        End With

        Return True
    End Function

    Public Sub mnuListPhotoIDB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListPhotosOnServer.Click
        ' List all photos on the photo server for all loaded PIDs.

        Dim Fields() As String
        Dim PIDs() As String
        Dim ImageString() As String
        Dim DesRecs() As String
        Dim ErrMsg1 As String = ""
        Dim FNum As Integer
        Dim i As Integer
        Dim UBnds As Integer
        Dim ErrMsg2 As String = ""
        Dim RecStat As Integer

        ' The single-element arrays are passed to the helpers below for them to fill.
        Fields = New String(0) {}
        ImageString = New String(0) {}
        PIDs = New String(0) {}
        DesRecs = New String(0) {}

        On Error GoTo ErrHandler

        ' get list of desired PIDs

        Call GetAllPids(DesFile, DesRecs, PIDs, ErrMsg2, ErrMsg1, False)
        ' Only ErrMsg1 stops the run; ErrMsg2 from GetAllPids is never checked.
        If ErrMsg1 <> "" Then GoTo ErrHandler

        ' get single (1-element) array of images for all the PIDs in 1 call

        ToolStripStatusLabel1.Text = "Getting list..."
        Call GetIntPhotoListForAll(PIDs, ImageString, gblTimeOut, ErrMsg1, True, False)
        If ErrMsg1 <> "" Then GoTo ErrHandler

        ' Record 0 is read into Desc; the header text below is taken from fixed columns of its
        ' DescriptiveText, at characters 35–37, 38–45 and 46–49.
        Call ReadRecord(DesFile, RecStat, 0)

        ' The count is read before RecStat is checked, so a failed read still jumps to the handler
        ' before the count is used.
        UBnds = Val(Mid(Desc.DescriptiveText, 46, 4)) ' last image = # photos on server

        If RecStat <> 0 Then GoTo ErrHandler

        ' OpenMode.Output replaces the previous Temp.txt on every run.
        FNum = FreeFile()
        FileOpen(FNum, gblAppDataFolder & "Temp.txt", OpenMode.Output)
        ' Print writes no line ending, so the four pieces here and the time at 237 form a single
        ' title line.
        Print(FNum, Space(7) & "Photos in IDB for all PIDs ")
        Print(FNum, Trim(Mid(Desc.DescriptiveText, 35, 3)))
        Print(FNum, Trim(Mid(Desc.DescriptiveText, 38, 8)) & "/")
        Print(FNum, UBnds.ToString & " ")
        PrintLine(FNum, TimeOfDay.ToString("HH:mm:ss") & " " & Today.ToString("ddd dd MMMM yyyy"))
        PrintLine(FNum, "")

        ' TAB moves to the given column; the headings at 8, 16, 25 and 33 match the data rows
        ' below.
        PrintLine(FNum, "PID   ", TAB(8), "Image ID", TAB(16), "Load DT", TAB(25), "Size", TAB(33), "Filename")

        PrintLine(FNum, "")
        For i = LBound(ImageString) To UBound(ImageString)
            ' A line with a bar is split into five fields; a line with fewer than five raises an
            ' error that goes to ErrHandler. Lines without a bar are copied as they are.
            If InStr(ImageString(i), "|") > 0 Then
                Fields = Split(ImageString(i), "|")
                PrintLine(FNum, Fields(0), TAB(8), Fields(1), TAB(16), Fields(2), TAB(25), Fields(3), TAB(33), Fields(4))
            Else
                PrintLine(FNum, ImageString(i))
            End If
        Next i
        FileClose(FNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Call ViewFile(gblAppDataFolder & "Temp.txt", True, 0, "Photos", "N", False, False, False, "txt")

        Exit Sub
ErrHandler:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & ErrMsg1, vbExclamation)
        SaveErrorInfo(Err.Description, ErrMsg1, Me.Name, sender.name)
    End Sub

    Public Sub mnuMacToDOS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMacToDOS.Click
        'NOTE:  Renaming or splitting desc files into volumes can corrupt desc file names => don't do!

        Dim Cnt As Int16
        Dim ErrMsg As String = ""
        Dim FileNm As String = ""
        Dim Path As String = ""

        On Error GoTo ErrHandler

        With OFD1
            .Multiselect = True
            .Filter = "All Files (*.*)|*.*"
            .Title = "Select Files to Convert from MAC to DOS"
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With

        Path = System.IO.Path.GetDirectoryName(OFD1.FileName)
        ' Each selected file is handled on its own, and a message for one file is shown before the
        ' next file is tried.
        For Each FileNm In OFD1.FileNames

            ' InStr matches ".des" in any case anywhere in the full path, not only at the end.
            If InStr(1, FileNm, ".des", CompareMethod.Text) > 0 Then ' we don't allow converting .des files to avoid corrupting Desfile names
                ErrMsg = "Cannot convert .des file!"

            ElseIf InStr(1, FileNm, ".dsc", CompareMethod.Text) > 0 Then ' or .dsc files, being small and unlikely candidates
                ErrMsg = "Cannot convert .dsc file!"
            Else

                Call MacToDOS(FileNm, ErrMsg)
                If ErrMsg = "" Then Cnt += 1
            End If
            If ErrMsg <> "" Then MsgBox(ErrMsg)
        Next FileNm

        ' The count covers only files for which MacToDOS left ErrMsg empty.
        MsgBox(Cnt.ToString & " file(s) converted to DOS.")

        ' A message still in ErrMsg after the loop sends control to the handler, so LastCvtDir is
        ' saved only when the last file ended without one.
        If ErrMsg <> "" Then GoTo ErrHandler
        ' The folder is stored with a trailing backslash under the application's title, in the
        ' Settings section.
        SaveSetting(My.Application.Info.Title, "Settings", "LastCvtDir", System.IO.Path.GetDirectoryName(OFD1.FileName) & "\")
        Exit Sub

ErrHandler:
        FileClose()
        ' The cursor is reset so that a wait cursor does not stay on after a failed conversion.
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & ErrMsg, vbExclamation, "Convert Mac to DOS")
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub

#End Region

End Class
