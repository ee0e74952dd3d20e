' Menu handlers on the main form that work on the open description file (DesFile) and on B-files.
' DesFile is read as fixed-length random-access records into the shared Desc structure, and record
' 1 is treated as a head record and skipped. The handlers check mark attributes into a report
' file, list attributes or blank condition codes in a viewer, blank the setting class of landmarks
' in place, and put published ortho heights into a B-file's *86* lines. Listings sort on position
' 6 or 1 depending on mnubyDesig. Each handler's On Error path closes all FileOpen files, hides
' PB, shows the message and logs it with SaveErrorInfo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuUpdtBFileOrtho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdtBFileOrtho.Click
        Dim fb() As String
        Dim NumChanged As Integer
        Dim BFileName As String = ""
        Dim ErrFile As String = ""
        Dim strFileType As String = ""

        On Error GoTo ErrHandler

        With OFD1
            .Filter = "B-Files (*.bfl;*.txt;*.bbk; *.bfile)|*.bfl;*.txt;*.bbk;*.bfile|All Files (*.*)|*.*"
            .Title = "Open BFile"
            ' The dialog starts from the last B-file name and directory stored in the
            ' application's settings.
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastBFileName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", "")
            .DefaultExt = "bfl"
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        End With

        BFileName = OFD1.FileName
        NumChanged = UpdateBFileOrthoHts(BFileName, fb, strFileType, ErrFile)
        ' A non-empty ErrFile jumps to the handler, where Err.Description may be blank, so the
        ' message mostly carries ErrFile.
        If ErrFile <> "" Then GoTo ErrHandler

        'write the file array to disk
        ATF(BFileName, fb, strFileType, ErrFile, 0)
        ' ATF runs only after UpdateBFileOrthoHts has finished cleanly, so a read error from FTA
        ' leaves the file on disk unchanged.
        If ErrFile <> "" Then GoTo ErrHandler

        MsgBox(NumChanged.ToString & " Ortho Hts Updated.")
        Exit Sub

ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen, including any left
        ' open by the failing call.
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & ErrFile, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrFile, Me.Name, sender.name) 'always log the error 8-21-2014
    End Sub

    ''' <summary>The work of Update BFile with Pub Ortho Hts after its file dialog: reads BFileName into fb
    ''' and puts the published ortho heights into its *86* lines; returns how many. FTA's message comes
    ''' back in ErrFile.</summary>
    Friend Function UpdateBFileOrthoHts(ByVal BFileName As String, ByRef fb() As String, ByRef strFileType As String, ByRef ErrFile As String) As Integer
        Dim NumChanged As Integer
        Dim RecErr As Integer
        Dim OrthoHt As Double
        Dim i, RecNumber As Integer
        Dim newVal As String = ""

        ' FTA fills fb and strFileType, and the caller later passes both to ATF to write the file
        ' back in the same type.
        FTA(BFileName, fb, strFileType, ErrFile, False)

        If ErrFile <> "" Then
            Exit Function
        End If

        CapAllText(fb)

        Dim n1 As Integer = LBound(fb)
        Dim n2 As Integer = UBound(fb)

        For i = n1 To n2
            ' An *86* line carries its marker in columns 7-10 and a DesFile record number in
            ' columns 11-14, so "xxxxxx*86*0012..." loads record 12; text that is not a number
            ' gives Val 0.
            If VB.Mid(fb(i), 7, 4) = "*86*" Then
                RecNumber = CInt(Val(VB.Mid(fb(i), 11, 4)))
                ReadRecord(DesFile, RecErr, RecNumber) 'reads record RecNumber into Desc
                If RecErr = 0 Then
                    ' Records that fail to read or lack a published height (VSource "A") leave the
                    ' line untouched and are not counted.
                    If Desc.VSource = "A" Then 'only when vertical height is published
                        OrthoHt = Val(Desc.OHt)
                        ' The height is scaled by 1000 into whole thousandths, so an OHt of 12.345
                        ' becomes 12345 before Fmt formats it for columns 17-23.
                        OrthoHt = OrthoHt * 1000
                        newVal = Fmt(OrthoHt, "###0000")
                        Mid(fb(i), 17, 7) = newVal
                        NumChanged = NumChanged + 1
                    End If 'not vh
                End If 'not found
            End If '86 rec
        Next i
        Return NumChanged
    End Function

    Private Sub mnuUpdtRinexFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsUpdtRinex.Click

        Dim ErrFile As String = ""

        ' Only the error text from UpdateRinexHeaders is acted on here; a blank ErrFile shows
        ' nothing.
        UpdateRinexHeaders(ErrFile)
        If ErrFile <> "" Then
            MsgBox(ErrFile, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Reads every DesFile record after the head record, lets CheckMarkAttributes write its
    ''' findings to updt.rpt in the DesFile folder, and opens that report only when something was
    ''' written.
    ''' </summary>
    Private Sub mnuChkMkAttrib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChkMkAttrib.Click
        Dim sline As String = ""
        Dim NumRecs As Integer
        Dim i As Integer
        Dim ReadFin, outfin As Short
        Dim RecLen As Integer
        Dim ErrPath, partialPath As String

        On Error GoTo ErrHandler

        If DesFile = "" Then
            MsgBox("Please open des file!")
            Exit Sub 'need DesFile to check
        End If

        sbStatusBar.Items(0).Text = "Checking mark attributes..."
        PB.Visible = True
        Me.Refresh()

        'construct file names
        partialPath = System.IO.Path.GetDirectoryName(DesFile) & "\"
        ErrPath = partialPath & "updt.rpt"
        RecLen = Len(Desc) 'only have to do once
        ' The record count is the file length divided by the Desc record length, so a 20000-byte
        ' file with 2000-byte records gives 10.
        NumRecs = CInt(FileLen(DesFile) / RecLen)
        PB.Maximum = NumRecs

        'open the des file
        ReadFin = FreeFile()
        FileOpen(ReadFin, DesFile, OpenMode.Random, , , Len(Desc))

        '****open an ERRORs file 
        outfin = FreeFile()
        ' Output mode starts updt.rpt empty, so each run's report holds only that run's findings.
        FileOpen(outfin, ErrPath, OpenMode.Output)

        ' Starting at 2 skips the head record; PB.Maximum was set to NumRecs, so PB.Value stays in
        ' range.
        For i = 2 To NumRecs
            PB.Value = i
            ClearDescVariable()
            FileGet(ReadFin, Desc, i)
            ' FileGet has just loaded record i into the shared Desc, which CheckMarkAttributes
            ' checks and reports on through outfin.
            CheckMarkAttributes(outfin, False)
        Next

        ' Closing the report before FileLen makes the written lines count in its size.
        FileClose()

        sbStatusBar.Items(0).Text = "" 'look better
        PB.Visible = False
        Me.Refresh()

        If FileLen(ErrPath) > 0 Then
            ViewFile(ErrPath, True, 0, "Error Report", "N", False, False, False, "txt")
        End If

        Exit Sub


ErrHandler:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & sline, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, sline, Me.Name, sender.name) 'always log the error
        Exit Sub
    End Sub
    Private Sub mnuToolsListRINEXInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsListRINEXInfo.Click
        Dim ErrFile As String = ""

        ' Only the error text from ListRinexInfo is acted on here.
        ListRinexInfo(ErrFile)

        If ErrFile <> "" Then
            MsgBox(ErrFile, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
    End Sub
    Private Sub mnuListBlankCondCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListBlankCondCodes.Click
        Dim sline As String = ""
        Dim i, NumRecs, RecLen As Integer, FinNum As Short
        ' sArr starts with one element and grows by ReDim Preserve, so with no matches it still
        ' joins to one empty line under the header.
        Dim sArr(0) As String
        Dim cnt As Integer

        On Error GoTo ErrHandler

        RecLen = Len(Desc) 'only have to do once
        NumRecs = CInt(FileLen(DesFile) / RecLen)
        ' A file holding one record or fewer has only the head record and shows nothing.
        If NumRecs <= 1 Then Exit Sub 'just the head record

        Cursor = Cursors.WaitCursor
        FinNum = FreeFile()
        FileOpen(FinNum, DesFile, OpenMode.Random, , , RecLen)

        sline = "SSN  PID    DESIGNATION" & vbCrLf
        For i = 2 To NumRecs
            FileGet(FinNum, Desc, i)
            ' A record is listed when its historical text holds either "Cond: *" or "Cond *".
            If InStr(Desc.HistoricalText, "Cond: *") > 0 Or InStr(Desc.HistoricalText, "Cond *") > 0 Then
                ReDim Preserve sArr(cnt)
                sArr(cnt) = Desc.SSNum & " " & Desc.Pid & " " & VB.Left(Desc.Designation, 30)
                cnt = cnt + 1
            End If
        Next

        FileClose(FinNum)

        Cursor = Cursors.Default

        If mnubyDesig.Checked = True Then
            ' mnubyDesig picks sort position 6 instead of 1 for the listing.
            SortStringList(sArr, 6)
        Else
            SortStringList(sArr, 1)
        End If

        sline = sline & Join(sArr, vbCrLf)

        ' The second argument is False here, while the report viewer call above passes True with a
        ' path, so sline goes in as text.
        ViewFile(sline, False, 0, "Blank Condition Codes", "N", False, False, False, "txt")
        Exit Sub

ErrHandler:
        FileClose()
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name) 'always log the error
        Exit Sub

    End Sub

    ''' <summary>
    ''' Lists the attributes of every DesFile record after the head record in columns under a
    ''' header, sorted the same way as the blank condition code list.
    ''' </summary>
    Private Sub mnuListMkAttrFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListMkAttrFromFile.Click
        Dim Sline As String = "", x() As String
        Dim fin As Short
        Dim RecNum, NumRecs, RecLen As Integer

        On Error GoTo ErrHandler

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        RecLen = Len(Desc) 'only have to do once
        NumRecs = CInt(FileLen(DesFile) / RecLen)
        If NumRecs <= 1 Then Exit Sub 'just the head record

        fin = FreeFile()
        FileOpen(fin, DesFile, OpenMode.Random, , , RecLen)

        Sline = "SSN   PID     ST  COUNTY" & Space(21) & "DESIGNATION" & Space(21) & _
                    "MT  SC  M  S  SPEC Set PHRASE                   LOGO    STAMPING                                             ROD UNIT  SL   FPR DIST Alias" & _
                    Space(27) & "MK  SC  M  S  Date" & vbCrLf

        For RecNum = 2 To NumRecs 'skip the first record
            FileGet(fin, Desc, RecNum)
            ' x grows one element per record, so record 2 lands in x(0).
            ReDim Preserve x(RecNum - 2) 'x starts at 0
            ' Fields follow the header order: surface marker group, setting phrase, logo,
            ' stamping, rod and sleeve depths, reference point, alias, underground marker group,
            ' then setting date and discrepancy.
            x(RecNum - 2) = Desc.SSNum & "  " & Desc.Pid & "  " & _
                            Fmt3(Desc.State, 2) & "  " & Fmt3(Desc.County, 25) & "  " & _
                            Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfMkr, 2) & "  " & Fmt3(Desc.SurfSet, 2) & "  " & Fmt3(Desc.SurfMag, 1) & "  " & Fmt3(Desc.StabOver, 1) & "  " & _
                            Fmt3(Desc.SurfSetPhrase, 32) & "  " & Fmt3(Desc.LogoAgcyCode, 6) & "  " & _
                            Fmt3(Desc.Stamping, 50) & "  " & Fmt4(Desc.RPDepth, "##.#") & "  " & Fmt3(Desc.RPUnits, 2) & "    " & Fmt4(Desc.SleeveDepth, "##.#") & "  " & Fmt3(Desc.RFP, 1) & "  " & Fmt3(Desc.RFPHeight, 3) & "  " & Fmt3(Desc.Alias_Renamed, 30) & "  " & _
                            Fmt3(Desc.UdgMkr, 2) & "  " & Fmt3(Desc.UdgSet, 2) & "  " & Fmt3(Desc.UdgMag, 1) & "  " & Fmt3(Desc.UdgStab, 1) & "  " & Desc.UdgSetDate & "  " & Desc.Discrepancy
        Next RecNum

        FileClose(fin)

        If mnubyDesig.Checked = True Then
            SortStringList(x, 6)
        Else
            SortStringList(x, 1)
        End If

        ' RemNull is applied to the whole joined text, so null characters in fixed-length fields
        ' do not reach the viewer.
        Sline = RemNull(Sline & Join(x, vbCrLf))
        ViewFile(Sline, False, 0, "Mark Attributes From File", "N", False, False, False, "txt")

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name) 'always log the error
        Exit Sub

    End Sub

    ''' <summary>
    ''' Gets the PIDs of DesFile, fetches their IDB records within gblTimeOut, and lays each
    ''' returned record out in the same columns as the file listing.
    ''' </summary>
    Private Sub mnuListMkAttrFromIDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListMkAttrFromIDB.Click
        Dim i As Integer
        Dim Sline As String = "", s() As String
        Dim ErrFile As String = ""
        Dim x(), y(), b() As String

        On Error GoTo ErrHandler

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        GetAllPids(DesFile, x, y, "", ErrFile, False)

        If ErrFile <> "" Then GoTo ErrHandler

        ' s is filled from y, and the loop below pairs s(i) with x(i) by index, so both arrays
        ' must keep the same order.
        GetIDBDataForAllJson(y, s, gblTimeOut, ErrFile, False)

        If ErrFile <> "" Then
            GoTo ErrHandler
        End If

        Sline = "SSN   PID     ST  COUNTY" & Space(21) & "DESIGNATION" & Space(21) & _
            "MT  SC  M  S  SPEC Set PHRASE                   LOGO    STAMPING                                             ROD  SL   FPR DIST Alias" & _
            Space(27) & "MK  SC  M  S  Date" & vbCrLf

        For i = LBound(s) To UBound(s)
            ' An empty s(i) has no returned record and is left out of the listing.
            If s(i) <> "" Then
                ' Fields are taken by position in the "|"-separated record, and b(4) goes next to
                ' x(i) at the start of the line.
                b = Split(s(i), "|")

                Sline = Sline & x(i) & "  " & b(4) & "  " & Fmt3(b(7), 2) & "  " & Fmt3(b(8), 25) & "  " & Fmt3(b(2), 30) & "  " & Fmt3(b(15), 2) & "  " & Fmt3(b(18), 2) & "  " &
                Fmt3(b(16), 1) & "  " & Fmt3(b(17), 1) & "  " & Fmt3(b(19), 32) & "  " & Fmt3(b(20), 6) & "  " & Fmt3(b(21), 50) & "  " &
                Fmt4(b(27), "##.#") & "  " & Fmt4(b(28), "#.##") & "  " & Fmt3(b(36), 1) & "  " & Fmt3(b(37), 3) & "  " &
                Fmt3(b(5), 30) & "  " & Fmt3(b(22), 2) & "  " & Fmt3(b(25), 2) & "  " & Fmt3(b(23), 1) & "  " & Fmt3(b(24), 1) & "  " & b(26) & vbCrLf
            End If
        Next

        ViewFile(Sline, False, 0, "Mark Attributes From NGS IDB", "N", False, False, False, "txt")

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name) 'always log the error
        Exit Sub

    End Sub
    Private Sub MnuRemSetClassForLandmks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemSetClassForLandmks.Click
        Dim sline As String = ""
        Dim i As Integer

        On Error GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor

        ' The counting and rewriting happen in RemoveSettingClassForLandmarks, while this handler
        ' only resets the cursor, PB and status bar afterwards.
        i = RemoveSettingClassForLandmarks()

        Cursor.Current = Cursors.Default
        PB.Visible = False
        sbStatusBar.Items(0).Text = "Done."

        MsgBox(i.ToString & " Removed")
        Exit Sub

ErrHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & sline, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name) 'always log the error

    End Sub

    ''' <summary>The work of Remove > Setting Class for Landmarks: blanks the setting class and its
    ''' phrase of each landmark (marker code above 0); returns how many had a setting class.</summary>
    Friend Function RemoveSettingClassForLandmarks() As Integer
        Dim RecNum, NumRecs, RecLen As Integer, FinNum As Short
        Dim i As Integer

        RecLen = Len(Desc) 'only have to do once
        NumRecs = CInt(FileLen(DesFile) / RecLen)

        sbStatusBar.Items(0).Text = "Removing Setting Class Of Landmarks from file..."
        Me.Refresh()
        PB.Maximum = NumRecs
        PB.Visible = True

        '****open the file in use
        FinNum = FreeFile()
        ' Opening with the same RecLen as Desc lets FilePut write each record back over its own
        ' slot.
        FileOpen(FinNum, DesFile, OpenMode.Random, , , RecLen)

        For RecNum = 2 To NumRecs 'skip the first record
            ClearDescVariable() 'needed 3-11
            FileGet(FinNum, Desc, RecNum)

            ' A landmark is a record whose SurfMkr is above 0, so "0", blank or non-numeric codes
            ' leave the record unchanged.
            If Val(Desc.SurfMkr) > 0 Then
                ' Only setting classes that are non-blank after removing nulls are counted, but
                ' the blanking below runs for every landmark.
                If Trim(RemNull(Desc.SurfSet)) <> "" Then i = i + 1

                Desc.SurfSet = ""
                Desc.SurfSetPhrase = ""
            End If

            ' Every record after the head is written back, including those left unchanged, so the
            ' pass rewrites the whole body of the file.
            FilePut(FinNum, Desc, RecNum)

            PB.Value = RecNum
        Next

        '****close the file in use
        FileClose()

        ' The count covers only landmarks that had a setting class before blanking.
        Return i
    End Function

End Class
