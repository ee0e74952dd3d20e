' Runs three menu commands on description files. Check D-File takes a .dsc file chosen in a dialog
' and a first-observation date, confirms the file starts with "D", and gathers its PIDs with
' GetPIDsFromDFile. It fetches IDB descriptions for those PIDs, then has CheckDFile and
' GetDRecords write findings to an .err file, which is deleted if empty and shown otherwise.
' Delete blanks the chosen station records in the random-access DesFile and then calls the
' Compress handler. Each handler sends runtime errors and non-empty Ok messages to its own
' ErrHandler label.
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Security
Imports Newtonsoft.Json

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    Public Sub mnuChkDsc_Click(sender As System.Object, e As System.EventArgs) Handles mnuChkDsc.Click

        Dim PIDS() As String
        Dim Descriptions() As String
        Dim bChkSupThreeParams As Boolean
        Dim FullPath As String
        Dim InFileNum As Short
        Dim ErrFileName As String
        Dim Ok As String
        ' The "three parameters" menu check state is read once here and handed unchanged to
        ' CheckDFile.
        bChkSupThreeParams = mnuSupThreeParChk.Checked
        FullPath = ""
        ErrFileName = ""
        Dim FileType As String
        Dim iAnswer As Short
        Dim NumDescriptions As Short
        FileType = ""
        Dim ChosenFile As String
        Dim sFirstObsDate As String

        ReDim Descriptions(0)
        ReDim PIDS(0)

        On Error GoTo ErrHandler
        With OFD1
          .FileName = ""
          .Filter = "D-Files (*.dsc)|*.dsc" & ";*.dsc.27"
          .Title = "Open D-File"
          ' The folder comes from the LastDesDirectory setting, with c:\ when none is stored.
          .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
          .DefaultExt = "dsc"
          .ShowDialog()
        End With
        FullPath = OFD1.FileName
        ' A cancelled dialog leaves FileName empty, so the handler ends before any file is
        ' touched.
        If FullPath = "" Then Exit Sub

        ChosenFile = Path.GetDirectoryName(OFD1.FileName) & "\"
        sFirstObsDate = frmDataSet.txtGPSStart.Text
        ' When the GPS start field on frmDataSet is not a valid date, the user types one, expected
        ' as YYYYMMDD.
        If Not isValidDate(sFirstObsDate) Then
            sFirstObsDate = InputBox("Enter the date of the first leveling/GPS observation (YYYYMMDD):", "Check D-File")
        End If
        ' This reorders YYYYMMDD into MM/DD/YYYY for IsDate and CDate: digits 5–6 become the
        ' month, 7–8 the day and 1–4 the year. Input with another layout yields a string IsDate
        ' rejects.
        sFirstObsDate = Mid(sFirstObsDate, 5, 2) & "/" & Mid(sFirstObsDate, 7, 2) & "/" & Strings.Left(sFirstObsDate, 4)
        If IsDate(sFirstObsDate) Then
            ' dtFirstObs lives outside this method, so the later checks can read the first
            ' observation date.
            dtFirstObs = CDate(sFirstObsDate)
        Else
            MsgBox("Invalid observation date!")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        sbStatusBar.Items(0).Text = "Checking file type..."
        'So that we don't try to open a file that isn't a dsc file
        InFileNum = FreeFile()
        FileOpen(InFileNum, FullPath, OpenMode.Binary)
        ' FileGet on a string reads as many bytes as the string holds, so this one-space string
        ' reads exactly the file's first byte.
        FileType = " "
        FileGet(InFileNum, FileType)
        FileClose(InFileNum)

        If FileType <> "D" Then
            MsgBox("Invalid File Type!", MsgBoxStyle.Critical, "Check " & OFD1.FileName)
            sbStatusBar.Items(0).Text = ""
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        'it's a dsc file
        'get descriptions and PIDS from dsc file
        GetPIDsFromDFile(FullPath, PIDS, NumDescriptions, Ok)
        ' A non-empty Ok from the PID scan is treated like a runtime error, so the handler shows
        ' the message and closes all files.
        If Ok <> "" Then GoTo ErrHandler

        sbStatusBar.Items(0).Text = "Checking against IDB..."
        ' With no PIDs found there is nothing to ask the IDB for, so the check runs against an
        ' empty description list.
        If PIDS(0) = "" Then
            ReDim Descriptions(0)
            GoTo SkipIDB
        End If

        'Download IDB file
        GetIDBDataForAllJson(PIDS, Descriptions, gblTimeOut, Ok, False) 'Flag failed downloads
        ' After a failed download, answering Yes goes on with an empty description list. Answering
        ' No goes to the error report.
        If Ok <> "" Then
            ReDim Descriptions(0)
            iAnswer = MsgBox(Ok & vbCrLf & "Continue?", MsgBoxStyle.YesNo, "Check D-File")
            If iAnswer = vbNo Then GoTo ErrHandler
        End If

SkipIDB:

        sbStatusBar.Items(0).Text = "Checking D-File..."

        CheckDFile(FullPath, ErrFileName, NumDescriptions, Descriptions, bChkSupThreeParams)

        Cursor.Current = Cursors.Default

        MsgBox("Checking complete." & vbCrLf & Str(NumDescriptions) & " Descriptions checked." & vbCrLf & Str(NumErrs) & " Errors found" & vbCrLf & Str(NumWarn) & " Warnings found", , "Check .dsc file")

        'save the last dsc directory and the last dsc full name
        SaveSetting(My.Application.Info.Title, "Settings", "LastDscDirectory", ChosenFile)
        SaveSetting(My.Application.Info.Title, "Settings", "LastDscFullName", FullPath)

        ' An empty error file means no findings, so it is deleted instead of being shown.
        If FileLen(ErrFileName) = 0 Then
            Kill(ErrFileName)
        Else
            ViewFile(ErrFileName, True, 0, "D-File Errors", "N", False, False, False, "txt")
        End If

        PB.Visible = False 'hide the progress bar
        Me.Refresh()

        Exit Sub
ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen, including the one
        ' from a failed type check.
        FileClose() 'Close any openfiles
        sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & Ok, MsgBoxStyle.Exclamation, "Check .dsc File")
        SaveErrorInfo(Err.Description, Ok, Me.Name, sender.name)

    End Sub

    ''' <summary>The work of Check > D-File on the chosen D-file (FullPath) with the IDB lines of
    ''' its PIDs: checks its records into ErrFileName (the .dsc's name with .err) and counts them in
    ''' NumDescriptions.</summary>
    Friend Sub CheckDFile(ByVal FullPath As String, ByRef ErrFileName As String, ByRef NumDescriptions As Short, ByVal Descriptions() As String, ByVal bChkSupThreeParams As Boolean)
        Dim InFileNum As Short
        Dim ErrFileNum As Short

        ' The type check closed InFileNum, so FreeFile gives its number again for the full read.
        InFileNum = FreeFile()
        FileOpen(InFileNum, FullPath, OpenMode.Binary)

        ' The last four characters of the path are swapped for ".err", so "site.dsc" gives
        ' "site.err" in the same folder.
        ErrFileName = Strings.Left(FullPath, Len(FullPath) - 4) & ".err"

        ErrFileNum = FreeFile()
        ' Output mode creates or truncates the error file, so findings from an earlier check of
        ' the same file are replaced.
        FileOpen(ErrFileNum, ErrFileName, OpenMode.Output)

        ' GetDRecords reads the open D-file and writes to the open error file, so both handles
        ' must stay open until it returns.
        GetDRecords(InFileNum, ErrFileNum, NumDescriptions, FullPath, Descriptions, bChkSupThreeParams)

        sbStatusBar.Items(0).Text = ""
        FileClose(InFileNum, ErrFileNum)
    End Sub


    Public Sub mnuCompressFile_Click(sender As System.Object, e As System.EventArgs) Handles mnuCompressFile.Click
        Dim Ok As String

        On Error GoTo ErrHandler
        Ok = ""
        ' Compress reports its own failures through Ok rather than by raising an error, so Ok is
        ' checked next.
        Compress(DesFile, Ok)
        If Ok <> "" Then GoTo ErrHandler
        MsgBox("File Compressed!")

ExitSub:
        Exit Sub
ErrHandler:
        FileClose() 'Close any open files
        MsgBox(Ok & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, Ok, Me.Name, sender.name)

        Exit Sub

    End Sub

    Public Sub mnuDelete_Click(sender As System.Object, e As System.EventArgs) Handles mnuDelete.Click
        Dim i As Integer
        Dim OutRecNum As Integer
        Dim NumDeletes As Short
        Dim FirstVal As Integer
        Dim LastVal As Short
        Dim resp As Short
        Dim FileNum As Short
        Dim j As Short
        Dim idx As Short
        Dim dnum(0 To 9999) As String


        On Error GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor

        FirstVal = 480
        With frmListings
            .lstChoices.Items.Clear()
            ' LoadSSNBox fills the station list that frmListings shows for selection.
            frmDescription.LoadSSNBox() 'Load Station Box
            .lstChoices.SelectionMode = SelectionMode.MultiExtended
            .WindowState = System.Windows.Forms.FormWindowState.Normal
            .Width = 500
            .SizeForm()
            .cmdOkay.Top = .lstChoices.Height + 1
            .Text = "Select Station(s) to Delete:"
            .ShowDialog()
            .WindowState = System.Windows.Forms.FormWindowState.Normal
            .Height = 82
        End With

        ' Closing the picker with nothing selected ends the delete before the confirmation prompt.
        If frmListings.lstChoices.SelectedItems.Count = 0 Then Exit Sub

        resp = MsgBox("This will delete all selected descriptions from the .des file!" & vbCrLf & "Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Delete Descriptions")
        If resp = vbNo Then Exit Sub

        NumDeletes = 0
        If frmListings.lstChoices.Items.Count = 0 Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        For Each SelItem As Object In frmListings.lstChoices.SelectedItems
            NumDeletes = NumDeletes + 1
            ' Entries are stored from index 1. Each keeps only the first four characters of its
            ' list item, e.g. "0012 ..." becomes "0012".
            dnum(NumDeletes) = Strings.Left(SelItem.ToString, 4)
        Next

        LastVal = NumDeletes

        ' The random-access record length equals the size of the Desc record, so each FilePut
        ' writes one whole record.
        i = Len(Desc)

        FileNum = FreeFile()

        FileOpen(FileNum, DesFile, OpenMode.Random, , , i)

        For j = 1 To LastVal
            ' Val turns the four-character prefix into a number, e.g. "0012" gives 12. A prefix
            ' that is not a number gives 0, and that entry is skipped.
            idx = Val(dnum(j))
            If idx > 0 Then
                OutRecNum = RecordNumber(idx)
                ' RecordNumber maps the station number to its record. Record 1 and lower are never
                ' overwritten, so only later records are cleared.
                If OutRecNum > 1 Then
                    ClearDescVariable()
                    ' The deletion writes the cleared Desc over the station's record in place. The
                    ' file keeps its length until the compress step that follows.
                    FilePut(FileNum, Desc, OutRecNum)
                End If
            End If
        Next j
        FileClose(FileNum)
        MsgBox(Str(LastVal) & " Descriptions deleted!")
        ' Compress runs only after FileClose, so DesFile is not still open under FileNum.
        mnuCompressFile_Click(mnuCompressFile, New System.EventArgs())
        'Reload the combobox
        frmDescription.LoadSSNBox()

        Cursor.Current = Cursors.Default

        Exit Sub
ErrHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox("Error deleting description(s)!" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

End Class
