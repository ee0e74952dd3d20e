' Three main-form menu handlers: one imports CORS data sheets into the description file as new
' records with consecutive SSNs, one lists the accuracy fields of stored records in a viewer, and
' one runs the missing-data fetch. The import goes in order: highest-SSN lookup, starting-SSN
' prompt, options dialog, ID list entry, then per ID a sheet fetch, parse and record write, and
' finally a reindex and SSN list refresh. The handlers share the module-level Desc record and the
' DesFile path. Helpers report failure through a non-empty response string, which sends control to
' an ErrTrap that closes all open files.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports WinDesc.frmGetData
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TextBox

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets SSN for MARK entries
    ''' </summary>
    Private Sub mnuImportByCORSID_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuImportByCORSID.Click
        Dim Data() As String, IDList() As String, Resp$, SSNum%
        Dim Success As Boolean, LBnd%, UBnd%
        Dim hadSSN As Boolean, hadPos As Boolean, hadElev As Boolean, hadText As Boolean
        Dim DL$, SSTxt$, IDStr$, Sheet$

        On Error GoTo ErrTrap

        'get highest ssn used globally (used for default value in ssn input box)
        GetHighestSSN(Resp)
        If Resp <> "" Then GoTo ErrTrap

        'enter starting ssn
        SSTxt = "Enter Starting SSN:" & vbLf & "(Highest SSN used - " & Str(HighSSN) & ")"
        ' Val gives 0 for a cancelled box or non-numeric text, so the next line treats both as
        ' cancel; if the highest SSN is 57, the default offered is 58.
        SSNum = Val(InputBox(SSTxt, "Input From Internet", Str(HighSSN + 1)))
        If SSNum = 0 Then Exit Sub

        'gather options and get rid of description entry
        With dlgIntOpt
            ' All four options are re-checked before each showing, so earlier choices are not
            ' carried over.
            .chkHeading.CheckState = CheckState.Checked
            .chkPosition.CheckState = CheckState.Checked
            .chkElevation.CheckState = CheckState.Checked
            .chkText.CheckState = CheckState.Checked

            dlgIntOpt.ShowDialog(Me)

            ' The heading checkbox drives hadSSN, which later decides whether receiver date,
            ' record code and condition are set.
            If .chkHeading.CheckState = CheckState.Checked Then hadSSN = True Else hadSSN = False
            If .chkPosition.CheckState = CheckState.Checked Then hadPos = True Else hadPos = False
            If .chkElevation.CheckState = CheckState.Checked Then hadElev = True Else hadElev = False
            If .chkText.CheckState = CheckState.Checked Then hadText = True Else hadText = False

        End With

        ' An empty Tag on the options dialog ends the import before any data is fetched.
        If dlgIntOpt.Tag = "" Then Exit Sub
        ' Elevation alone is not enough to import, since it is not tested here.
        If hadSSN = False And hadPos = False And hadText = False Then Exit Sub


        With frmEdit
            .WindowState = FormWindowState.Normal
            If .WindowState = FormWindowState.Normal Then
                ' The edit form is centred horizontally and placed a quarter of the way down the
                ' primary screen.
                .Width = 70
                .Top = Screen.PrimaryScreen.Bounds.Height \ 4
                .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) \ 2
            End If

            .EditFileMode = "PIDList"
            .EditFileName = ""
            .Text = "CORS ID:"
            .ShowDialog(Me)
            If .Tag = "Canceled" Then Exit Sub
        End With

        'get pid list from user
        DL = UCase$(frmEdit.txtEdit.Text)
        If Trim$(DL) = "" Then Exit Sub
        frmEdit.txtEdit.Text = ""

        ' LF-only input is converted to CRLF so the Split on vbCrLf below separates the IDs.
        If InStr(DL, vbLf) > 0 And InStr(DL, vbCr) = 0 Then
            DL = Replace(DL, vbLf, vbCrLf)
        End If

        ' The added leading line break makes the first element blank; blanks and duplicates are
        ' then removed from the array.
        DL = vbCrLf & RemSpaces(DL)
        IDList = Split(DL, vbCrLf)

        'remove blank lines
        Success = RemDupsAndBlanksInArray(IDList)

        UBnd = UBound(IDList)

        Cursor.Current = Cursors.WaitCursor

        ' With three IDs the bar runs to 3, while Value is set to the loop index 0, 1, 2 after
        ' each write.
        PB.Maximum = UBound(IDList) + 1
        PB.Visible = True

        For LBnd = LBound(IDList) To UBound(IDList)
            GetCORSDataSheet(IDList(LBnd), Sheet, Resp)
            If Resp <> "" Then GoTo ErrTrap

            Sheet = Replace$(Sheet, vbCr, "")

            Data = Split(Sheet, vbLf)
            ' The ID is taken from characters 2 to 7 of the sheet's 21st line; a sheet with fewer
            ' lines raises an error that lands in ErrTrap.
            IDStr = Mid$(Data(20), 2, 6)
            ClearDescVariable()

            ' The SSN is stored zero-padded to four digits, so 58 becomes "0058".
            Desc.SSNum = SSNum.ToString("0000")

            Dim StartLine% = 17

            ' GetDsht fills Desc from the sheet lines, starting at index 17, according to the four
            ' option flags.
            GetDsht(IDStr, Data, StartLine, hadPos, hadElev, hadSSN, hadText, Resp)
            If Resp <> "" Then GoTo ErrTrap

            If hadSSN = True Then
                Desc.RcvrDate = Space(8)
                Desc.RecCode = "M"
                Desc.Condition = Space(1)
            End If

            'create Descfile entry in Des TYPE from values in DescFile entry
            Desc.LoadThisDesc = "N"

            ' Each record is written at record number SSNum, and SSNum then advances, so IDs get
            ' consecutive SSNs in list order.
            WriteRecord(DesFile, SSNum, True, Resp)
            If Resp <> "" Then GoTo ErrTrap

            SSNum = SSNum + 1
            PB.Value = LBnd

        Next LBnd

        ' The index is rebuilt once after all writes, before the SSN list box is reloaded from it.
        ReIndex(DesFile, Resp)
        If Resp <> "" Then GoTo ErrTrap

        frmDescription.LoadSSNBox()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default

        MsgBox("Done!")
        Exit Sub

ErrTrap:
        ' FileClose with no arguments closes every open file, including any a failing helper left
        ' open.
        FileClose()
        MsgBox(Err.Description & vbCrLf & Resp, vbExclamation)
        SaveErrorInfo(Err.Description, Resp, Me.Name, sender.name)

    End Sub

    Private Sub mnuViewAccuracies_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuViewAccuracies.Click

        Dim UBnd%, DescLen%, I%
        Dim Data() As String, Sort As Short
        Dim DescFN As Short, SL$


        On Error GoTo ErrTrap

        'Find out total number of records in the file
        DescLen = Len(Desc)
        ' The record count is file length divided by record length; record 1 is never listed, so
        ' one record or fewer means nothing to show.
        UBnd = CInt(FileLen(DesFile) / DescLen)
        If UBnd <= 1 Then Exit Sub

        DescFN = FreeFile()
        FileOpen(DescFN, DesFile, OpenMode.Random, , , DescLen)


        'get occupied sheets in range
        SL = "SSN   PID     NRA(N)  NRA(E)  NRA(e)  NRA(h)  NRA(H)  NRA(D)  Corr(NE)       LRA(N)   (E)  (e)   (H)   (D)" & vbCrLf
        For I = 2 To UBnd
            FileGet(DescFN, Desc, I)
            ' The array grows by one per record, so record 2 becomes element 0.
            ReDim Preserve Data(I - 2)
            Data(I - 2) = Desc.SSNum & "  " & _
                        Desc.Pid & "  " & _
                        RemNull(Desc.NRANorth) & "  " & _
                        RemNull(Desc.NRAEast) & "  " & _
                        RemNull(Desc.NRAEllip) & "  " & _
                        RemNull(Desc.NRAh) & "  " & _
                        RemNull(Desc.NRAHorz) & "  " & _
                        RemNull(Desc.NRADist) & "  " & _
                        RemNull(Desc.CorrSn) & RemNull(Desc.CorrNE) & "  " & _
                        RemNull(Desc.LRANorth) & "  " & _
                        RemNull(Desc.LRAEast) & "  " & _
                        RemNull(Desc.LRAEllip) & "  " & _
                        RemNull(Desc.LRAHorz) & "  " & _
                        RemNull(Desc.LRADist)
        Next I

        FileClose(DescFN)

        ' The by-designation menu item selects sort key 6; otherwise key 1 is used.
        If mnubyDesig.Checked = True Then
            Sort = 6
            SortStringList(Data, Sort)
        Else
            Sort = 1
            SortStringList(Data, Sort)
        End If

        ' The header line is kept first, ahead of the sorted rows.
        SL &= Join(Data, vbCrLf)
        ViewFile(SL, False, 0, "Accuracies", "N", False, False, False, "txt")

        Exit Sub

ErrTrap:
        FileClose()
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

    Private Sub mnuNGSToolsGetData_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuNGSToolsGetData.Click
        Dim Tmp$ = ""

        On Error GoTo ErrTrap

        ' GetMissingData signals failure by leaving text in Tmp.
        GetMissingData(Tmp)
        If Tmp <> "" Then GoTo ErrTrap

        MsgBox("Done!")
        Exit Sub

ErrTrap:
        FileClose()
        PB.Visible = False
        ' The progress bar is hidden and the status bar shows a failure note before the message
        ' appears.
        sbStatusBar.Items.Item(0).Text = "Problem encountered"
        MsgBox(Err.Description & vbCrLf & Tmp, vbExclamation)

    End Sub

End Class
