' Menu handlers for batch tools that work on two kinds of data: the open .des file, read and
' written as fixed-length random-access records, and groups of JPEG photos picked through the
' shared OFD1 dialog. The .des tools read each record into the shared Desc structure, change it
' and write it back at the same record number. The photo tools loop over the selected files, call
' one helper per file, count the successes and advance PB. Directories chosen by the user are
' stored with SaveSetting, so the next dialog opens where the last one left off.
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flips the menu check mark and saves the new state right away, so the choice survives a
    ''' restart.
    ''' </summary>
    Private Sub mnuSupThreeParChk_Click(sender As System.Object, e As System.EventArgs) Handles mnuSupThreeParChk.Click

        'toggle report check box
        If mnuSupThreeParChk.Checked = True Then
            mnuSupThreeParChk.Checked = False
        Else
            mnuSupThreeParChk.Checked = True
        End If

        ' SaveSetting writes the Boolean as its text form under the application title's Settings
        ' section.
        SaveSetting(My.Application.Info.Title, "Settings", "SuppressThreeParagraphCheck", mnuSupThreeParChk.Checked)

    End Sub

    ''' <summary>
    ''' Builds a .des file next to the chosen HGZ file, with the same base name. CreateDesFromHgz
    ''' reports problems through strFields, and RemNullInDesFile cleans up afterward.
    ''' </summary>
    Private Sub mnuCreateDesFromHgz_Click(sender As System.Object, e As System.EventArgs) Handles mnuCreateDesFromHgz.Click

        Dim strFileID As String = ""
        Dim strFName As String = ""
        ' If no directory has been saved yet, the dialog starts in the current working directory.
        Dim DefDesDir As String = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", CurDir())
        Dim strFields As String = ""
        On Error GoTo ErrorHandler

        With OFD1
            .Filter = "HGS Files (*.hgz)|*.hgz|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            .Title = "Create .des File From HGZ File"
            .FileName = ""
            .InitialDirectory = DefDesDir
            .Multiselect = False
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With
        strFileID = OFD1.FileName
        ' The trailing backslash is stored too, so the saved setting is always a directory prefix.
        DefDesDir = Path.GetDirectoryName(strFileID) & "\"

        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", DefDesDir)
        ' For example, C:\data\job1.hgz becomes C:\data\job1.des.
        strFName = modFU.GetPathFNameWOExt(strFileID) & ".des"

        If System.IO.File.Exists(strFName) = True Then
            Dim myResponse As MsgBoxResult = CType(MsgBox(".des File exists.  Overwrite?", MsgBoxStyle.YesNo, ""), MsgBoxResult)
            If myResponse = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' A non-empty strFields after these calls counts as failure. The code skips the success
        ' message and falls through into ErrorHandler to show that text.
        CreateDesFromHgz(strFileID, strFName, modIntData.gblTimeOut, strFields)
        RemNullInDesFile()

        If strFields = "" Then
            MsgBox("File created.")
            Exit Sub
        End If

ErrorHandler:
        ' FileClose with no arguments closes every file opened through FileOpen, so a record file
        ' left open by a helper is released.
        FileClose()
        PB.Hide()
        MsgBox(Err.Description & vbNewLine & strFields, vbExclamation)
        SaveErrorInfo(Err.Description, strFields, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Fills in missing Pids. For each record whose Pid is blank, it looks one up from latitude,
    ''' longitude, designation and stamping, and saves the record in place if a Pid comes back.
    ''' </summary>
    Private Sub PidsByNeighborToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuPidsByNeighbor.Click

        Dim DescNum As Integer
        Dim FieldsErrs As String = ""
        Dim Pid As String = ""
        Dim DesignaType As String = ""
        Dim UnitName As String = ""
        Dim Latitude As String = ""
        Dim Longitude As String = ""
        Dim cnt As Integer

        On Error GoTo ErrorHandler

        ' Setting FieldsErrs and jumping to the handler shows this text next to the empty
        ' Err.Description.
        If Trim$(DesFile) = "" Then
            FieldsErrs = "No .des file open!"
            GoTo ErrorHandler
        End If

        Dim LenDesc As Integer = Len(Desc)
        ' The record count is the file length divided by the record length. For example, 1500
        ' bytes with 500-byte records gives 3, and records 2 and 3 are processed.
        Dim NumDescRecs As Integer = FileLen(DesFile) / LenDesc
        ' Fewer than two records means record 1 is the only one (or there are none), so nothing
        ' can be processed.
        If NumDescRecs < 2 Then
            FieldsErrs = "Empty file!"
            GoTo ErrorHandler
        End If

        Dim FNum As Integer = FreeFile()
        FileOpen(FNum, DesFile, OpenMode.Random, , , LenDesc)

        ' Processing starts at record 2, so record 1 is never read or changed.
        For DescNum = 2 To NumDescRecs
            ' Desc is shared state, so it is cleared before each read to keep fields from the
            ' previous record out of the current one.
            ClearDescVariable()
            FileGet(FNum, Desc, DescNum)
            ' Only records whose Pid is blank after nulls and spaces are stripped are looked up.
            ' Existing Pids are never overwritten.
            If Trim$(RemNull(Desc.Pid)) = "" Then
                Latitude = Trim$(RemNull(Desc.Latitude))
                Longitude = Trim$(RemNull(Desc.Longitude))
                UnitName = Trim$(RemNull(Desc.Stamping))
                DesignaType = Trim$(RemNull(Desc.Designation))
                GetPidFromLatLon(Latitude, Longitude, DesignaType, UnitName, Pid, gblTimeOut, FieldsErrs)
                If Trim$(Pid) <> "" Then
                    Desc.Pid = Pid
                    ' The record goes back to the same record number, and cnt counts only the
                    ' records that were written.
                    FilePut(FNum, Desc, DescNum)
                    cnt = cnt + 1
                End If
            End If
        Next

        FileClose(FNum)

        MsgBox(cnt.ToString & " Pids inserted.")

        Exit Sub

ErrorHandler:

        FileClose()
        MsgBox(Err.Description & vbNewLine & FieldsErrs, vbExclamation)
        SaveErrorInfo(Err.Description, FieldsErrs, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Merges a .dsc file into the open .des file after the user confirms. It then reindexes and
    ''' refreshes the SSN list, in that order, so the list reflects the merged records.
    ''' </summary>
    Private Sub mnuImportFromDsc_Click(sender As System.Object, e As System.EventArgs) Handles mnuImportFromDsc.Click

        Dim strFields As String = ""
        Dim strResponse, strFName As String

        strResponse = "This will import all descriptions from the .dsc file.  If an SSN matches an SSN in the .des file, the one in the .des file will be overwritten.  Continue?"

        On Error GoTo ErrorHandler

        If MsgBox(strResponse, vbYesNo, "Import .dsc File") = vbNo Then Exit Sub

        With OFD1
            .Filter = "WDesc Files (*.dsc; *.dsc.27; *.dsc.83; *.dsc.pr; *.dsc.LD)|*.dsc;*.dsc.27;*.dsc.83;*.dsc.pr;*.dsc.LD"
            .Title = "Open D-File"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory")
            .DefaultExt = "dsc"
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        strFName = OFD1.FileName
        ' Passing strFields to the helper lets it report failures. Each step checks that text
        ' before going on, so a failed import is never reindexed.
        ImportDFile(strFName, DesFile, False, strFields)
        If strFields <> "" Then GoTo ErrorHandler

        ReIndex(DesFile, strFields)
        If strFields <> "" Then GoTo ErrorHandler

        'update ssn list
        frmDescription.LoadSSNBox()

        MsgBox("Done!")
        Exit Sub

ErrorHandler:
        FileClose()
        MsgBox(Err.Description & vbNewLine & strFields, vbExclamation)
        SaveErrorInfo(Err.Description, strFields, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Stamps each selected photo with a text label built from values parsed out of its file name.
    ''' </summary>
    Private Sub mnuToolsAutolabel_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolsAutolabel.Click

        Dim strFields As String = ""
        Dim intFileNum As Integer
        Dim strPhotoDir As String = ""
        Dim strFiles() As String
        Dim strPid As String = ""
        Dim strNeighbor As String = ""
        Dim strLatitude As String = ""
        Dim strLongitude As String = ""
        Dim LblText As String = ""
        Dim NumLabeled As Integer

        On Error GoTo ErrorHandler

        strPhotoDir = gblPhotoDir
        ' The global photo directory wins. The saved setting is next, then C:\.
        If strPhotoDir = "" Then strPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "c:\")

        With OFD1
            .Title = "Open photos for labeling"
            .InitialDirectory = strPhotoDir
            .DefaultExt = "jpg"
            .Filter = "Select Files to Label(*.jpg)|*.jpg"
            .Multiselect = True
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        PB.Visible = True

        strFiles = OFD1.FileNames()
        ' The maximum is the file count, because the array from FileNames is zero-based.
        PB.Maximum = UBound(strFiles) + 1

        Cursor.Current = Cursors.WaitCursor
        For intFileNum = LBound(strFiles) To UBound(strFiles)

            ' Files that have disappeared since they were selected are skipped but still advance
            ' the progress bar.
            If System.IO.File.Exists(strFiles(intFileNum)) = True Then

                ParsePhotoName(strFiles(intFileNum), strNeighbor, strPid, strLatitude, strLongitude)
                If strNeighbor <> "" Then
                    ' With a neighbor the label reads "P1, N1, lat, lon". Without one the neighbor
                    ' part and its comma are left out.
                    LblText = strPid & ", " & strNeighbor & ", " & strLatitude & ", " & strLongitude
                Else
                    LblText = strPid & ", " & strLatitude & ", " & strLongitude
                End If

                ' Only photos for which InsertLabel returns True are counted in the final message.
                If InsertLabel(strFiles(intFileNum), LblText) = True Then
                    NumLabeled = NumLabeled + 1
                End If

            End If

            PB.Value = intFileNum

        Next

        PB.Visible = False
        ' The remembered directory comes from the first selected file. All selections come from
        ' one dialog folder.
        strPhotoDir = Path.GetDirectoryName(OFD1.FileNames(0)) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", strPhotoDir)

        Cursor.Current = Cursors.Default
        MsgBox(NumLabeled.ToString & " photos labeled.")

        Exit Sub

ErrorHandler:

        PB.Visible = False
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbNewLine & strFields, vbExclamation)
        SaveErrorInfo(Err.Description, strFields, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Runs AnalyzeFile on any chosen file, writes a report next to it and opens the report in the
    ''' viewer.
    ''' </summary>
    Private Sub mnuDevToolsAnalyze_Click(sender As System.Object, e As System.EventArgs) Handles mnuDevToolsAnalyze.Click

        Dim strInFile As String = ""
        Dim strOutFile As String = ""

        On Error GoTo ErrorHandler

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Analyze File"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        Cursor.Current = Cursors.WaitCursor
        strInFile = OFD1.FileName

        ' For example, C:\data\job1.des produces the report C:\data\job1-rpt.txt.
        strOutFile = modFU.GetPathFNameWOExt(strInFile) & "-rpt.txt"

        ' The progress bar is shown only for files over 1000 bytes, with one step per thousand
        ' bytes. For example, 25,000 bytes gives a maximum of 25.
        If FileLen(strInFile) > 1000 Then
            PB.Visible = True
            PB.Value = 1
            PB.Maximum = CInt(FileLen(strInFile) \ 1000)
            ToolStripStatusLabel1.Text = "Checking file ..."
        End If

        AnalyzeFile(strInFile, strOutFile)

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' Refresh and DoEvents let the form repaint after the bar and status text are cleared,
        ' before the viewer opens.
        Refresh()
        My.Application.DoEvents()

        Cursor.Current = Cursors.Default
        ViewFile(strOutFile, True, 0, "Analyze File", "P", False, False, False, "txt")

        Exit Sub

ErrorHandler:

        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        FileClose()
        MsgBox(Err.Description, vbExclamation, "Analyze File")
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

    ' This procedure resets all the spell-check flags for descriptions in a des file to "N"
    Private Sub mnuResetSpellCheck_Click(sender As Object, e As EventArgs) Handles mnuResetSpellCheck.Click

        ' This procedure has no error handler, so any file error here goes straight to the
        ' caller's default handling.
        Dim intDescNum As Integer
        Dim NumDescRecs As Integer
        Dim LenDesc As Integer
        Dim FNum As Short


        If IO.File.Exists(DesFile) = False Then Exit Sub

        LenDesc = Len(Desc)
        NumDescRecs = FileLen(DesFile) / LenDesc

        FNum = FreeFile()
        ' The file is opened with shared access, so other readers can keep it open during the
        ' pass.
        FileOpen(FNum, DesFile, OpenMode.Random, , OpenShare.Shared, LenDesc)

        ' Record 1 is skipped as in the other .des passes. Every later record is rewritten with
        ' its flag set to "N".
        For intDescNum = 2 To NumDescRecs
            ClearDescVariable()
            FileGet(FNum, Desc, intDescNum)
            Desc.SpellCheck = "N"
            FilePut(FNum, Desc, intDescNum)
        Next

        FileClose(FNum)

        MsgBox("Spell check flags set to 'N'")

    End Sub


    ' This procedure reads a group of photos and resizes each one
    Private Sub mnuToolsAutoResize_Click(sender As Object, e As EventArgs) Handles mnuToolsAutoResize.Click

        Dim intFileNum As Integer
        Dim strPhotoDir As String = ""
        Dim strFiles() As String
        Dim bytResized As Boolean
        Dim PhotosResized As Integer
        On Error GoTo ErrorHandler

        strPhotoDir = gblPhotoDir
        If strPhotoDir = "" Then strPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "c:\")

        With OFD1
            .Title = "Open photos for resizing"
            .InitialDirectory = strPhotoDir
            .DefaultExt = "jpg"
            .Filter = "Select Files to Resize(*.jpg)|*.jpg"
            .Multiselect = True
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        PB.Visible = True

        strFiles = OFD1.FileNames()
        PB.Maximum = UBound(strFiles) + 1

        Cursor.Current = Cursors.WaitCursor
        For intFileNum = LBound(strFiles) To UBound(strFiles)

            If IO.File.Exists(strFiles(intFileNum)) = True Then

                ResizePhoto(strFiles(intFileNum), bytResized)

                If bytResized = True Then
                    PhotosResized = PhotosResized + 1
                End If

            End If

            PB.Value = intFileNum

        Next

        PB.Visible = False
        strPhotoDir = Path.GetDirectoryName(OFD1.FileNames(0)) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", strPhotoDir)

        Cursor.Current = Cursors.Default
        MsgBox(PhotosResized.ToString & " photos resized.")

        Exit Sub

ErrorHandler:

        FileClose()
        PB.Visible = False
        ' Clears the first status bar item in case a helper left progress text there.
        sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

    ' This procedure crops photos by the amounts entered for each side
    Private Sub mnuAutoCrop_Click(sender As Object, e As EventArgs) Handles mnuAutoCrop.Click

        Dim intFileNum As Integer
        Dim strPhotoDir As String = ""
        Dim strFiles() As String
        Dim bytCropped As Boolean
        Dim intPhotosCropped As Integer
        Dim intPhotoBottom, intPhotoTop, intPhotoLtSide, intPhotoRtSide As Integer


        On Error GoTo ErrorHandler

        ' This is the application's default dialog instance. Setting CropBox to Nothing below only
        ' drops the local reference.
        Dim CropBox As dlgAutoCrop = My.Forms.dlgAutoCrop
        CropBox.ShowDialog()
        If CropBox.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Val reads only the leading number in the text and returns 0 when there is none. For
        ' example, "12px" gives 12 and "abc" gives 0, so that side is not cropped.
        intPhotoBottom = Val(CropBox.tbBottom.Text)
        intPhotoTop = Val(CropBox.tbTop.Text)
        intPhotoLtSide = Val(CropBox.tbLtSide.Text)
        intPhotoRtSide = Val(CropBox.tbRtSide.Text)

        CropBox = Nothing

        strPhotoDir = gblPhotoDir
        If strPhotoDir = "" Then strPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "c:\")

        With OFD1
            .Title = "Crop Photos"
            .InitialDirectory = strPhotoDir
            .DefaultExt = "jpg"
            .Filter = "Select Files to Crop(*.jpg)|*.jpg"
            .Multiselect = True
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        PB.Visible = True

        strFiles = OFD1.FileNames()
        PB.Maximum = UBound(strFiles) + 1

        Cursor.Current = Cursors.WaitCursor
        For intFileNum = LBound(strFiles) To UBound(strFiles)

            If IO.File.Exists(strFiles(intFileNum)) = True Then

                ' The arguments go in the order left, right, top, bottom, which differs from the
                ' order the text boxes are read in.
                CropPhoto(strFiles(intFileNum), intPhotoLtSide, intPhotoRtSide, intPhotoTop, intPhotoBottom, bytCropped)

                If bytCropped = True Then
                    intPhotosCropped = intPhotosCropped + 1
                End If

            End If

            PB.Value = intFileNum

        Next

        PB.Visible = False
        ' The folder is saved only after a run without errors. The error handler skips this step.
        strPhotoDir = Path.GetDirectoryName(OFD1.FileNames(0)) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", strPhotoDir)

        Cursor.Current = Cursors.Default
        MsgBox(intPhotosCropped.ToString & " photos cropped.")

        Exit Sub

ErrorHandler:

        FileClose()
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

End Class
