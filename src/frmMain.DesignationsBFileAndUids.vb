' Menu handlers that rewrite records of the open random-access .des file (record length Len(Desc),
' records from 2 on) or a B-file, and report through message boxes or ViewFile. Shortening
' designations takes two steps: mnuRemAgcyNYrSet_Click previews the ShortDesi result for each
' record without writing, and only on confirmation does ChangeDesignations reopen the file, write
' the new designations and save the change list. Other handlers clear historical text, set country
' and county from the state, refresh UIDs from IDB data, check recovery texts, renumber B-file
' lines and import positions from an HZTLOBS file. Helper errors come back in a string argument
' that routes to each handler's ErrHand.
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a preview of designation changes without writing. For records 2 to X it computes
    ''' ShortDesi from the stored year, county, agency, stamping and logo code, and logs only the
    ''' records whose designation would change.
    ''' </summary>
    Private Sub mnuRemAgcyNYrSet_Click(sender As Object, e As EventArgs) Handles mnuRemAgcyNYrSet.Click
        Dim AllAgency, NewDes, County, Mark, Designation As String
        ' The .des extension is matched without regard to case and replaced, so Job.DES gives the
        ' report name Job-chgdes.rpt.
        Dim NewFile As String = Replace(DesFile, ".des", "-chgdes.rpt", , , CompareMethod.Text)
        Dim ChgLog As String = "SSN   Yr Set  Agency  Original Designation                               New Designation" & vbCrLf
        Dim Agency, MonStamping, YrSet As String
        Dim FNum As Short
        Dim I, X, Y As Integer

        On Error GoTo ErrHand
        ' AllAgency doubles as the error text, so with no file open the handler jumps straight to
        ' ErrHand with this message.
        If DesFile = "" Then AllAgency = "Open des file!" : GoTo ErrHand

        ' The record count is file length divided by record length and rounded to an Integer. For
        ' example, 12,000 bytes with 400-byte records gives X = 30.
        Y = Len(Desc) : X = FileLen(DesFile) / Y : FNum = FreeFile() : PB.Maximum = X : PB.Visible = True
        ToolStripStatusLabel1.Text = "Removing Agency and Yr Set ..."
        FileOpen(FNum, DesFile, OpenMode.Random, , , Y)
        ' Record 1 is skipped here and in every loop in this file.
        For I = 2 To X
            FileGet(FNum, Desc, I)
            'Fix some garbage that is sometimes in agency
            County = Trim(RemNull(Desc.County)) : Mark = Trim(RemNull(Desc.LogoAgcyCode)) : Designation = Trim(RemNull(Desc.Designation))
            ' YrSet is the first four characters of MonDate, taken before MonDate is trimmed.
            YrSet = Strings.Left(Desc.MonDate, 4) : Agency = Trim(RemNull(Desc.MonAgcySymbol)) : MonStamping = Trim(RemNull(Desc.Stamping))
            NewDes = ShortDesi(Designation, YrSet, County, Agency, MonStamping, Mark, False, False)
            ' These trims change only the in-memory record used for the report columns. Nothing is
            ' written back in this loop.
            Desc.MonDate = Trim(RemNull(Desc.MonDate)) : Desc.MonAgcySymbol = Trim(RemNull(Desc.MonAgcySymbol))
            If Designation <> NewDes Then
                ChgLog = ChgLog & Desc.SSNum & "  " & Fmt3(Desc.MonDate, 4) & "  " & Fmt3(Desc.MonAgcySymbol, 6) & "  " & Fmt3(Designation, 50) & "  " & Fmt3(NewDes, 50) & vbCrLf
            End If
        Next

        FileClose(FNum) : PB.Visible = False : ToolStripStatusLabel1.Text = ""
        If AllAgency <> "" Then GoTo ErrHand
        ViewFile(ChgLog, False, 0, "Proposed Changes", "P", False, False, False, "txt")
        frmEdit.Refresh()
        ' The file is modified only on Yes. ChangeDesignations recomputes every designation
        ' instead of reusing this preview, and it reuses FNum, which is free again after the close
        ' above.
        If MsgBox("Make changes to designations?", vbYesNo, "Remove Year and Agency") = vbYes Then
            ChangeDesignations(FNum, X, Y, Mark, NewFile, AllAgency)
            ' A failure to save the change list comes back in AllAgency, after the designations
            ' have already been written.
            If AllAgency <> "" Then GoTo ErrHand 'Save file - ChgLog
            ViewFile(NewFile, True, 0, "Designations Changed", "P", False, False, False, "txt")
        End If
        Exit Sub

ErrHand:
        ' FileClose with no arguments closes every file opened with FileOpen, so the handler does
        ' not need to know which file number was open.
        FileClose() : PB.Visible = False : ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & AllAgency, vbExclamation)
        SaveErrorInfo(Err.Description, AllAgency, Name, sender.name)
    End Sub

    ''' <summary>The work of Remove > Agency and Yr Set From Designation once confirmed: shortens each
    ''' designation (ShortDesi) in records 2 to X of the open .des and saves the list of changes as
    ''' NewFile; an error comes back in AllAgency.</summary>
    Friend Sub ChangeDesignations(ByVal FNum As Short, ByVal X As Integer, ByVal Y As Integer, ByVal Mark As String, ByVal NewFile As String, ByRef AllAgency As String)
        Dim NewDes, County, Designation As String
        Dim ChgLog As String
        Dim Agency, MonStamping, YrSet As String
        Dim I As Integer

        ' The viewer form is closed before writing. ChgLog is rebuilt from scratch with the same
        ' header and columns as the preview.
        CloseForm("frmViewIt", "Text") : ChgLog = "SSN   Yr Set  Agency  Original Designation                               New Designation" & vbCrLf
        FileOpen(FNum, DesFile, OpenMode.Random, , , Y)
        For I = 2 To X
            ClearDescVariable()
            FileGet(FNum, Desc, I)
            County = Trim(RemNull(Desc.County)) : Mark = Trim(RemNull(Desc.LogoAgcyCode)) : Designation = Trim(RemNull(Desc.Designation)) : Agency = Trim(RemNull(Desc.MonAgcySymbol))
            YrSet = Strings.Left(Desc.MonDate, 4) : MonStamping = Trim(RemNull(Desc.Stamping))
            NewDes = ShortDesi(Designation, YrSet, County, Agency, MonStamping, Mark, False, False)
            If Designation <> NewDes Then
                ChgLog = ChgLog & Desc.SSNum & "  " & Fmt3(Desc.MonDate, 4) & "  " & Fmt3(Desc.MonAgcySymbol, 6) & "  " & Fmt3(Designation, 50) & "  " & Fmt3(NewDes, 50) & vbCrLf
                ' Only changed records are written back, in place at the same record number.
                Desc.Designation = NewDes : FilePut(FNum, Desc, I)
            End If
        Next
        ' frmDescription.LoadSSNBox is called once the file is closed, and the log is saved to
        ' NewFile last. Any save error reaches the caller through AllAgency.
        FileClose(FNum) : frmDescription.LoadSSNBox() : PB.Visible = False : ToolStripStatusLabel1.Text = ""
        STF(NewFile, ChgLog, AllAgency)
    End Sub

    ''' <summary>
    ''' Blanks HistoricalText in every record from 2 to the end and writes each record back in
    ''' place.
    ''' </summary>
    Private Sub mnuRemHistTextForAll_Click(sender As Object, e As EventArgs) Handles mnuRemHistTextForAll.Click
        Dim I, Y, X As Integer
        Dim Recl As Short

        On Error GoTo ErrHand
        If System.IO.File.Exists(DesFile) = False Then MsgBox("Please open a .des file!") : Exit Sub

        X = Len(Desc)
        Y = FileLen(DesFile) / X
        PB.Maximum = Y : PB.Visible = True

        ' A file of at most one record is left untouched, but "Done!" is still shown.
        If Y > 1 Then
            Recl = FreeFile()
            FileOpen(Recl, DesFile, OpenMode.Random, , , X)
            For I = 2 To Y
                ClearDescVariable()
                FileGet(Recl, Desc, I)
                Desc.HistoricalText = ""
                FilePut(Recl, Desc, I)
                PB.Value = I
            Next I
            FileClose(Recl)
        End If
        PB.Visible = False : MsgBox("Done!")
        Exit Sub

ErrHand:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Name, sender.name)
    End Sub

    ''' <summary>
    ''' Renumbers a B-file. Each non-blank line gets a six-digit sequence number, in steps of 10, in
    ''' place of its first six characters, and the lines are written back with ATF.
    ''' </summary>
    Private Sub RenumberBFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuToolsRenumBFile.Click
        Dim AllAgency As String = ""
        Dim UserSS As String = ""
        Dim BF, BFileName As String
        Dim I, TheNum, LastLine As Integer
        Dim BFline(0) As String
        Dim AllAgency1 As String = ""

        On Error GoTo ErrHand
        With OFD1
            .Filter = "BFile Files|Bfile; Bfile.86; Bfile.fnl; bfilehc.final"
            .Title = "Renumber Bfile"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With
        BFileName = OFD1.FileName
        ' FTA fills BFline with the file's lines, and its errors come back in AllAgency.
        FTA(BFileName, BFline, AllAgency1, AllAgency, False)

        If AllAgency <> "" Then GoTo ErrHand

        TheNum = 0
        For I = LBound(BFline) To UBound(BFline)
            If Trim(BFline(I)) <> "" Then
                ' UserSS is taken from characters 8 and 9 of the first non-blank line.
                If UserSS = "" Then UserSS = Mid(BFline(I), 8, 2)
                TheNum = TheNum + 10
                ' For example, the third non-blank line becomes 000030 followed by its old text
                ' from character 7 on, whatever its old number was.
                BFline(I) = Format(TheNum, "000000") & Mid(BFline(I), 7)
                LastLine = I
            End If
        Next
        ' If the last non-blank line lacks the first line's code at characters 8 and 9, a closing
        ' line numbered 10 past the last is added. After 25 lines, it reads 000260*XX* for the
        ' code XX.
        BF = Mid(BFline(LastLine), 8, 2)
        If BF <> UserSS Then
            ' ReDim Preserve to LastLine + 1 also drops any blank lines that followed the last
            ' non-blank one.
            ReDim Preserve BFline(LastLine + 1)
            BFline(LastLine + 1) = Format(TheNum + 10, "000000") & "*" & UserSS & "*"
        End If

        ATF(BFileName, BFline, AllAgency1, AllAgency, 0)
        MsgBox("Done!")
        ' "Done!" is shown before this check, so a write error from ATF appears afterwards through
        ' ErrHand.
        If AllAgency = "" Then Exit Sub

ErrHand:
        MsgBox(Err.Description & vbCrLf & AllAgency, vbExclamation, "Renumber")
        SaveErrorInfo(Err.Description, AllAgency, Name, sender.name)
    End Sub

    ''' <summary>
    ''' Imports positions and heights from an HZTLOBS B-file, after a warning that its SSNs must
    ''' already match the description file.
    ''' </summary>
    Private Sub mnuGetPosOpusBFile_Click(sender As Object, e As EventArgs) Handles mnuGetPosOpusBFile.Click
        Dim Answer As Short
        Dim AllAgency As String = ""
        Dim AllAgency1 As String = ""
        Dim w As String
        Dim Y, X, I, P As Integer

        On Error GoTo ErrHand
        Answer = MsgBox("Warning!" & vbCrLf & "SSN's in the HZTLOBS file" & vbCrLf & _
                        "must match those of the description file." & vbCrLf & _
                        "Run renumber using OPUS serfil first." & vbCrLf & _
                        "Only descriptions with unadjusted positions will be updated." & vbCrLf & _
                        "Continue?", vbYesNo, "Import HZTLOBS file")
        If Answer <> vbYes Then Exit Sub
        With OFD1
            .Filter = "B-Files (*.bfl;*.txt;*.bbk; *.bfile)|*.bfl;*.txt;*.bbk;*.bfile|All Files (*.*)|*.*"
            .Title = "Open BFile"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastBFileName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", "")
            .DefaultExt = "bfl"
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With
        ' The chosen folder and file name are saved as defaults for the next dialog before the
        ' file's existence is checked.
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", Path.GetDirectoryName(OFD1.FileName))
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileName", OFD1.FileName)
        ' Here AllAgency holds the chosen path, and AllAgency1 carries the error text.
        AllAgency = OFD1.FileName

        If File.Exists(AllAgency) = False Then MsgBox("File not found!") : Exit Sub

        UpdatePosByOpusBfile(AllAgency, Y, X, I, P, AllAgency1)
        'For descriptions with unadjusted positions, get new positions from HZTLOBS
        If AllAgency1 <> "" Then GoTo ErrHand
        w = Y.ToString & " Positions updated." & vbCrLf & X.ToString & " Ortho hts updated." & vbCrLf
        w = w & I.ToString & " Geoid hts updated." & vbCrLf & P.ToString & " Ellipsoid hts updated."
        MsgBox(w)
        Exit Sub

ErrHand:
        FileClose()
        MsgBox(Err.Description & vbCrLf & AllAgency1, vbExclamation)
        SaveErrorInfo(Err.Description, AllAgency1, Name, sender.name)
    End Sub

    ''' <summary>
    ''' Fetches the recovery histories of all PIDs in the open .des file and passes them to
    ''' CheckIfAlreadyDestroyed. Any text it returns in TextIssues is shown in a viewer.
    ''' </summary>
    Private Sub mnuChkDestroyed_Click(sender As Object, e As EventArgs) Handles mnuChkDestroyed.Click
        Dim DesLine() As String, SSOnly() As String
        Dim HistLine(0) As String
        Dim TextIssues As String = ""
        Dim AllAgency As String = ""
        Dim PrevS As String = ""

        On Error GoTo ErrHand
        ' GetAllPids fills DesLine, which is what the history request is built from.
        GetAllPids(DesFile, SSOnly, DesLine, PrevS, AllAgency, False)
        If AllAgency <> "" Then GoTo ErrHand
        ' The recovery history of the file's PIDs, one "PID|date|status|..." line a report.
        GetIntHistTextForAll(DesLine, HistLine, gblTimeOut, AllAgency, True)
        If AllAgency <> "" Then GoTo ErrHand
        CheckIfAlreadyDestroyed(HistLine, TextIssues)
        If TextIssues <> "" Then
            ViewFile(TextIssues, False, 0, "Text issues", "P", False, False, False, "txt")
        Else
            MsgBox("No text problems")
        End If
        Exit Sub

ErrHand:
        MsgBox(Err.Description & vbCrLf & AllAgency, vbExclamation)
        SaveErrorInfo(Err.Description, AllAgency, Name, sender.name)
    End Sub

    Private Sub mnuSup9000Chk_Click(sender As Object, e As EventArgs) Handles mnuSup9000Chk.Click
        ' Toggles the check mark and stores it as the string True or False under
        ' Suppress9000Check.
        If mnuSup9000Chk.Checked Then mnuSup9000Chk.Checked = False Else mnuSup9000Chk.Checked = True
        SaveSetting(My.Application.Info.Title, "Settings", "Suppress9000Check", CStr(mnuSup9000Chk.Checked))
    End Sub

    ''' <summary>
    ''' Sets each record's Country from GetCountry on its State, and logs and counts only the
    ''' records that change.
    ''' </summary>
    Private Sub mnuFixCounty_Click(sender As Object, e As EventArgs) Handles mnuFixCounty.Click
        Dim AllAgency As String = ""
        Dim Country As String = ""
        Dim MsgStr As String = "SSN  Designation                                        Orig  New" & vbCrLf
        Dim FNum As Short
        Dim NumCountyChanges, I, X, Y As Integer

        On Error GoTo ErrHand
        If DesFile = "" Then AllAgency = "Open des file!" : GoTo ErrHand

        Y = Len(Desc) : X = FileLen(DesFile) / Y : FNum = FreeFile() : PB.Maximum = X : PB.Visible = True
        ToolStripStatusLabel1.Text = "Changing country/county"
        FileOpen(FNum, DesFile, OpenMode.Random, , , Y)
        For I = 2 To X
            ClearDescVariable()
            FileGet(FNum, Desc, I)
            'Make sure country in desc agrees with the state name
            GetCountry(Desc.State, Country)
            If Country <> Desc.Country Then
                MsgStr = MsgStr & Desc.SSNum & Fmt3(Desc.Designation, 50) & Desc.Country & "  " & Country & vbCrLf
                Desc.Country = Country
                ' The county field is blanked only when the country is changed to CA or MX.
                ' Records whose country already matches keep their county.
                If Country = "CA" OrElse Country = "MX" Then
                    Desc.County = ""
                End If
                FilePut(FNum, Desc, I) : NumCountyChanges = NumCountyChanges + 1
            End If
        Next I
        FileClose(FNum) : PB.Visible = False : ToolStripStatusLabel1.Text = ""
        ViewFile(MsgStr, False, 0, "Change Country/County", "P", False, False, False, "txt")
        ' The count covers records whose country changed, whether or not their county was cleared.
        MsgBox(NumCountyChanges.ToString & " mark(s) changed.")
        Exit Sub

ErrHand:
        FileClose()
        PB.Visible = False : ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & AllAgency, vbExclamation)
        SaveErrorInfo(Err.Description, AllAgency, Name, sender.name)
    End Sub

    ''' <summary>
    ''' Replaces each record's UID with the one from IDB data for the file's PIDs, and reports how
    ''' many were changed.
    ''' </summary>
    Private Sub mnuGetUIDs_Click(sender As Object, e As EventArgs) Handles mnuGetUIDs.Click
        Dim DesLine(), IDBData(), SSOnly() As String
        Dim PrevN As Integer
        Dim NumUIDsChged As Short
        Dim Ans() As String
        Dim dtNow As DateTime = Now
        Dim dtCreation As DateTime
        Dim AllAgency As String = ""
        Dim DesFileNum As Short
        Dim NumRecs, I, X As Integer
        Dim p2 As String = ""
        Dim PrevS As String = ""

        On Error GoTo ErrHand
        X = Len(Desc) : NumRecs = FileLen(DesFile) / X : DesFileNum = FreeFile() 'Open des file
        PB.Visible = True : ToolStripStatusLabel1.Text = "Loading data ..."
        GetAllPids(DesFile, SSOnly, DesLine, PrevS, AllAgency, False)
        If AllAgency <> "" Then GoTo ErrHand
        ' A cached NGS_IDB_Data.txt is reused only if it was created less than 10 minutes ago;
        ' otherwise the data is fetched again. For example, created 9:55 and now 10:03 gives 8
        ' minutes, so the cache is reused.
        If File.Exists(gblAppDataFolder & "NGS_IDB_Data.txt") Then
            dtCreation = System.IO.File.GetCreationTime(gblAppDataFolder & "NGS_IDB_Data.txt")
            If DateDiff(DateInterval.Minute, dtCreation, dtNow) < 10 Then
                FTA(gblAppDataFolder & "NGS_IDB_Data.txt", IDBData, p2, AllAgency, False) : If AllAgency <> "" Then GoTo ErrHand
            Else
                GetIDBDataForAllJson(DesLine, IDBData, gblTimeOut, AllAgency, True) : If AllAgency <> "" Then GoTo ErrHand
            End If
        Else
            GetIDBDataForAllJson(DesLine, IDBData, gblTimeOut, AllAgency, True) : If AllAgency <> "" Then GoTo ErrHand
        End If

        PB.Maximum = NumRecs
        FileOpen(DesFileNum, DesFile, OpenMode.Random, , , X)
        For I = 2 To NumRecs
            PB.Value = I
            ClearDescVariable() : FileGet(DesFileNum, Desc, I)
            If Trim(Desc.Pid) <> "" Then
                ' IDBData is walked in step with the records. PrevN advances once per record with
                ' a non-blank PID, so line n pairs with the nth such record; field 4 holds the PID
                ' and field 1 the UID.
                Ans = Split(IDBData(PrevN), "|")
                'Compare pid and uid, replace uid if different
                If Ans(4) = Desc.Pid Then
                    ' Only records whose UID differs are written back and counted.
                    If Desc.UID <> Ans(1) Then Desc.UID = Ans(1) : FilePut(DesFileNum, Desc, I) : NumUIDsChged = NumUIDsChged + 1S
                End If
                PrevN = PrevN + 1
            End If
            PB.Value = I
        Next
        FileClose(DesFileNum) : PB.Visible = False : ToolStripStatusLabel1.Text = ""
        Me.Refresh() : Cursor.Current = Cursors.Default
        MsgBox(NumUIDsChged.ToString & " UIDs added/changed")
        Exit Sub

ErrHand:
        ' All files opened with FileOpen are closed, including the .des file if the error struck
        ' inside the loop.
        FileClose()
        PB.Visible = False : ToolStripStatusLabel1.Text = ""
        Me.Refresh() : Cursor.Current = Cursors.Default
        MsgBox("Error getting UIDs! " & vbCrLf & Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, AllAgency, Name, sender.name)
    End Sub

End Class
