''' <summary>
''' Shows a ListView1 dialog in one of three modes, chosen by strFunction before SetUpForm is
''' called: comparing elevations from BbkObsFile with description records, listing the fields where
''' Desc and Desc2 differ, or renumbering SSNum values in the random-access DesFile. SetUpForm fills
''' the list, sets NumCols, ColWidth and NumRows, and sizes the form. Row selections then edit the
''' list in place: recomputing elevations, toggling YES/NO, or taking a new SSN. cmdOkay writes the
''' result back where the mode needs it, sets Tag to "Okay" or "" for the caller to read, and hides
''' the form rather than closing it. CSV export and printing read whatever the list shows, using the
''' NumCols and ColWidth left by the last SetUpForm call.
''' </summary>
Friend Class frmListView
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Header-click toggle for Discrepancy mode: while False, the next header click sets every
    ''' row's USE IDB to YES. SetUpForm does not reset it, so it keeps its value between showings of
    ''' the same instance.
    ''' </summary>
    Private blnAllYes As Boolean
    ''' <summary>
    ''' Set by the first recalculation in ChgElev mode; cmdOkay writes to the HGZ file only when
    ''' this is True and rows exist. SetUpForm does not reset it.
    ''' </summary>
    Private blnChanged As Boolean
    ''' <summary>
    ''' Print widths in characters, indexed 1 to NumCols with slot 0 unused, because ReDim
    ''' ColWidth(NumCols) makes NumCols+1 slots.
    ''' </summary>
    Private ColWidth() As Short
    ''' <summary>
    ''' Column count of the current mode (8 for ChgElev, 4 for the others), shared by the CSV export
    ''' and printing.
    ''' </summary>
    Private NumCols As Short
    ''' <summary>
    ''' Number of ChgElev rows that have a DES elevation (VSource "A"); it is the divisor for both
    ''' mean-difference figures.
    ''' </summary>
    Private NumBms As Short
    ''' <summary>
    ''' Counts data rows only; in ChgElev mode the MEAN DIFFERENCE row sits after them at index
    ''' NumRows. It also sets the form height.
    ''' </summary>
    Public NumRows As Short
    ''' <summary>
    ''' A value other than the three mode names falls through every Select Case, so SetUpForm leaves
    ''' the list as it is and sets the form width to 0.
    ''' </summary>
    Public strFunction As String = "" 'ChgElev,Discrepancy,RenumberSSN
    '
    '  for ChgElev function
    '  listview1
    '  column1--LINE NO.
    '  column2--SSN
    '  column3--PID
    '  column4--DESIGNATION
    '  column5--OBSERVED ELEV (HGZ)
    '  column6--NEW ELEVATION (HGZ)
    '  column7--OBSERVED ELEV (DES)
    '  column8--NEW ELEV-DES (difference)
    '
    Private Sub MakeCSVFile(ByRef strFileName As String, ByRef ErrMsg As String)
        ' On any failure ErrHandler closes files and hands the message back through ErrMsg, which
        ' the caller tests before opening the file.
        On Error GoTo ErrHandler
        Dim FileNum As Short
        Dim cf As Short, rw As Short, strT As String = "", RowCount As Short
        '
        ' Every row, the MEAN DIFFERENCE row too; NumRows stays the marks' count.
        RowCount = ListView1.Items.Count
        '
        If Me.Controls.Count < 1 Then Exit Sub
        ' FreeFile returns a file number not yet in use, so it is taken right before FileOpen.
        FileNum = FreeFile()
        ' Output mode creates the file, or overwrites it if it exists.
        FileOpen(FileNum, strFileName, OpenMode.Output)
        ' Header line: the column captions joined by commas, with a line break after the last
        ' caption instead of a comma. No quoting is added to captions or cells.
        For cf = 0 To NumCols - 1
            Print(FileNum, ListView1.Columns(cf).Text)
            If cf = NumCols - 1 Then
                PrintLine(FileNum, "")
            Else
                Print(FileNum, ",")
            End If
        Next cf
        ' Each row is written as the item text (column 0) and a comma, then subitems 1 to
        ' NumCols-1.
        For rw = 0 To RowCount - 1
            Print(FileNum, ListView1.Items(rw).Text & ",")
            For cf = 1 To NumCols - 1
                ' A missing subitem still gets its separator, so every line has NumCols fields.
                ' For example, a RenumberSSN row with no NEW SSN has 3 subitems against 4 columns
                ' and is written as "0005,NAME,0012," with an empty last field.
                If cf < ListView1.Items(rw).SubItems.Count Then Print(FileNum, ListView1.Items(rw).SubItems(cf).Text)
                If cf = NumCols - 1 Then
                    PrintLine(FileNum, "")
                Else
                    Print(FileNum, ",")
                End If
            Next cf
        Next rw
        '
        FileClose(FileNum)
        Exit Sub
        '
ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen. ErrMsg is set first,
        ' so SaveErrorInfo receives the description in both arguments.
        FileClose() : ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, Name, "MakeCSVFile")
        '
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Hides rather than closes, so the instance and its list stay available; the empty Tag
        ' tells the caller nothing was accepted.
        Me.Hide()
        Me.Tag = ""
    End Sub


    ''' <summary>
    ''' Exports the list as Data.csv and opens it in the viewer, or reports the MakeCSVFile error.
    ''' </summary>
    Private Sub cmdCSVFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCSVFile.Click

        Dim strOutputFile As String, ErrMsg As String = ""
        '
        strOutputFile = ""
        ' The output folder depends on the application title: beside BbkObsFile for Translev,
        ' beside DesFile for WinDesc, and otherwise the current working directory. Any existing
        ' Data.csv is overwritten.
        If My.Application.Info.Title = "Translev" Then
            strOutputFile = IO.Path.GetDirectoryName(BbkObsFile) & "\Data.csv"
        ElseIf My.Application.Info.Title = "WinDesc" Then
            strOutputFile = IO.Path.GetDirectoryName(DesFile) & "\Data.csv"
        Else
            strOutputFile = "Data.csv"
        End If
        '
        MakeCSVFile(strOutputFile, ErrMsg)
        If ErrMsg = "" Then
            ' Reached only when MakeCSVFile left ErrMsg empty, that is, when the file was written
            ' without error.
            ViewFile(strOutputFile, True, 0, "Comma Separated Values", "P", False, False, False, "txt")
        Else
            MsgBox(ErrMsg)
        End If
        '
    End Sub

    ''' <summary>
    ''' Finishes the current mode: writes changes where the mode needs it, sets Tag to "Okay" or "",
    ''' and hides the form.
    ''' </summary>
    Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click

        Dim ErrMsg As String = ""
        On Error GoTo ErrHandler
        Dim cnt As Short
        Dim LineNum, SSN As Integer, FileLen As Integer, RecLen As Integer
        '
        Select Case strFunction
            Case "ChgElev"
                ' The HGZ file is written only after at least one recalculation on a non-empty
                ' list; otherwise the empty Tag tells the caller nothing changed.
                If (NumRows > 0) And blnChanged Then
                    Me.Tag = "Okay"
                    SaveToHgz()
                Else
                    Me.Tag = ""
                End If
                ' Puts back the caption that SetUpForm set to "Save" for this mode.
                cmdOkay.Text = "Okay"
                Me.Hide()
                '
            Case "Discrepancy"
                If ErrMsg <> "" Then
                    MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Application.Info.Title)
                    Me.Tag = ""
                Else
                    ' Tag is "Okay" only when SetUpForm listed at least one differing field.
                    If NumRows > 0 Then
                        Me.Tag = "Okay"
                    Else
                        Me.Tag = ""
                    End If
                    Me.Hide()
                End If
                '
            Case "RenumberSSN"
                ' Sorting ascending on the zero-padded RECORD text puts the rows back in record
                ' order, undoing any descending sort from a header click. The loop below relies on
                ' item k holding record k+2.
                ListView1.Sort()
                ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
                ' Len of the record structure gives the record length; it must match the length
                ' SetUpForm used, or record numbers would point at the wrong bytes.
                RecLen = Len(Desc)
                LineNum = FreeFile()
                FileOpen(LineNum, DesFile, OpenMode.Random, , , RecLen)
                ' The record count is the file length divided by the record length. The loop
                ' starts at record 2 to match SetUpForm, so record 1 is never rewritten.
                FileLen = LOF(LineNum) / RecLen
                For SSN = 2 To FileLen
                    ' Only rows given a NEW SSN (a fourth subitem) are rewritten. Each such record
                    ' is read, its SSNum is replaced, and it is written back at the same position;
                    ' cnt counts them for the message.
                    If ListView1.Items.Item(SSN - 2).SubItems.Count > 3 Then
                        FileGet(LineNum, Desc, SSN)
                        Desc.SSNum = ListView1.Items(SSN - 2).SubItems(3).Text
                        FilePut(LineNum, Desc, SSN)
                        cnt = cnt + 1
                    End If
                Next SSN
                FileClose(LineNum)
                '
                If ErrMsg <> "" Then
                    MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Application.Info.Title)
                End If
                ' Runs after FileClose, once every renumbered record is on disk.
                ReIndex(DesFile, ErrMsg)
                '
                MsgBox(cnt.ToString & " mark(s) renumbered.", , My.Application.Info.Title)
                Me.Tag = "Okay"
                Me.Hide()
                '
        End Select
        '
        Exit Sub
        '
ErrHandler:
        ' Closes every FileOpen file, including DesFile if the failure came during the renumber
        ' loop.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, "cmdOkay.Click")
        '
    End Sub
    '
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        '
        Dim ErrMsg As String = ""
        ' Any failure closes open files and shows the message together with any STF error text.
        On Error GoTo ErrHandler
        Dim rw, cf, NumChar As Short
        Dim hdr, strLine As String, PrntStr As String = ""
        '
        If strFunction = "RenumberSSN" Or strFunction = "ChgElev" Or strFunction = "Discrepancy" Then
            ' The project title heads the printout in all three modes; any other strFunction value
            ' gets no title line.
            hdr = gblProjTitle & vbNewLine
        Else
            hdr = ""
        End If
        ' ColWidth is indexed from 1 and Columns from 0, hence cf - 1 for the caption.
        For cf = 1 To NumCols
            strLine = strLine & Fmt3(ListView1.Columns(cf - 1).Text, ColWidth(cf)) & " "
        Next cf
        strLine = strLine & vbNewLine
        ' The dash rule under the captions is as long as the caption line (including its
        ' line-break characters) but never longer than 132.
        If Len(strLine) < 132 Then
            NumChar = Len(strLine)
        Else
            NumChar = 132
        End If
        PrntStr = hdr & strLine & New String("-", NumChar) & vbNewLine
        ' Rows 1 to NumRows only, so the ChgElev MEAN DIFFERENCE row at index NumRows is left out
        ' of the printout, although the CSV export includes it.
        For rw = 1 To NumRows
            For cf = 1 To NumCols
                ' Subitem 0 is the item text, so column cf comes from SubItems(cf - 1); a missing
                ' subitem prints as an empty padded field.
                PrntStr = PrntStr & Fmt3(If(cf - 1 < ListView1.Items(rw - 1).SubItems.Count, ListView1.Items(rw - 1).SubItems(cf - 1).Text, ""), ColWidth(cf)) & " "
            Next cf
            PrntStr = PrntStr & vbNewLine
        Next rw
        ' The text goes to temp.$$$ in the application data folder, which is overwritten each
        ' time, and is printed only if STF reported no error.
        STF(gblAppDataFolder & "temp.$$$", PrntStr, ErrMsg)
        If ErrMsg = "" Then
            PrintFile(gblAppDataFolder & "temp.$$$")
        End If
        '
        Exit Sub
        '
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbNewLine & ErrMsg)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, "cmdPrint.Click")
        '
    End Sub

    Private Sub frmListView_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim activectl As System.Windows.Forms.Control = Me.ActiveControl
        ' True only when Control is the sole modifier, so Ctrl+Shift+C and similar combinations
        ' are not handled as copy, paste or cut.
        Dim Ctrl As Boolean = (eventArgs.Modifiers = System.Windows.Forms.Keys.Control)
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Escape  'Esc key pressed
                Me.Hide()
            Case System.Windows.Forms.Keys.F1  'F1 key pressed
                Select Case strFunction
                    Case "ChgElev"
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Tools.htm")
                    Case "Discrepancy"
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Discrep.htm")
                    Case "RenumberSSN"
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Renumber.htm")
                End Select
            Case System.Windows.Forms.Keys.C 'Copy
                If Ctrl = True Then
                    ' Only TextBox, ComboBox and ListBox controls qualify, and the whole Text is
                    ' copied, not just the selection.
                    If TypeOf activectl Is System.Windows.Forms.TextBox Or TypeOf activectl Is System.Windows.Forms.ComboBox Or TypeOf activectl Is System.Windows.Forms.ListBox Then
                        My.Computer.Clipboard.SetText(activectl.Text)
                        eventArgs.SuppressKeyPress = True
                    End If
                End If
            Case System.Windows.Forms.Keys.V 'Paste
                If Ctrl = True Then
                    If TypeOf activectl Is System.Windows.Forms.TextBox Or TypeOf activectl Is System.Windows.Forms.ComboBox Or TypeOf activectl Is System.Windows.Forms.ListBox Then
                        ' Paste replaces the control's entire text with the clipboard text.
                        activectl.Text = My.Computer.Clipboard.GetText
                        eventArgs.SuppressKeyPress = True
                    End If
                End If
            Case System.Windows.Forms.Keys.X 'Cut
                If Ctrl = True Then
                    If TypeOf activectl Is System.Windows.Forms.TextBox Or TypeOf activectl Is System.Windows.Forms.ComboBox Or TypeOf activectl Is System.Windows.Forms.ListBox Then
                        My.Computer.Clipboard.SetText(activectl.Text)
                        activectl.Text = ""
                        eventArgs.SuppressKeyPress = True
                    End If
                End If
        End Select

        ' Every key is marked handled, including keys that matched no case above.
        eventArgs.Handled = True
    End Sub

    Private Sub frmListView_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Restores the position and size that FormClosing saves through SaveFormLocationSize.
        LoadFormLocationSize(Me)
    End Sub

    Private Sub frmListView_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        '
        ' CloseReason values: None = 0, WindowsShutDown = 1, MdiFormClosing = 2
        ' UserClosing = 3, TaskManagerClosing = 4, FormOwnerClosing = 5, ApplicationExitCall = 6
        '
        Dim DialogResult As Short
        '
        SaveFormLocationSize(Me)
        ' The buttons hide the form instead of closing it, so a close request while the form is
        ' visible means the user is abandoning it; answering No cancels the close. The box title
        ' reads "Renumber" in every mode.
        If Me.Visible = True Then
            DialogResult = MsgBox("Changes will not be saved!" & vbNewLine & "Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Renumber")
            If DialogResult = MsgBoxResult.No Then
                Cancel = True
            End If
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmListView_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        'resize controls on Form resize:
        ListView1.Top = 0
        ListView1.Left = 0
        ListView1.Width = Me.ClientRectangle.Width
        ' The list fills the client area except for 40 pixels below it.
        ListView1.Height = Me.ClientRectangle.Height - 40
    End Sub
    ''' <summary>
    ''' Rewrites BbkObsFile through a temporary copy. Each line with a non-blank first six columns
    ''' and "*30*" in columns 7-10 is matched by those six columns against the LINE text of the
    ''' rows, and the row's NEW value replaces columns 52-61. Every other line is copied unchanged
    ''' and in order.
    ''' </summary>
    Public Sub SaveToHgz()
        'replaces OHt values in HGZ file with OHt from this form
        Dim ErrMsg As String = ""
        On Error GoTo ErrHandler
        Dim FileNumH, FileNumT, cnt As Short, whlLn As String = ""
        Dim item As String = "", Ht As Double, fmtH As String = ""
        Dim LVroww As Short
        '
        LVroww = ListView1.Items.Count
        If Me.Controls.Count < 1 Then Exit Sub
        FileNumH = FreeFile()
        FileOpen(FileNumH, BbkObsFile, OpenMode.Input)
        FileNumT = FreeFile()
        ' The new content is built in Bbk.tmp in the application data folder and moved over the
        ' original only after every line has been written.
        FileOpen(FileNumT, gblAppDataFolder & "Bbk.tmp", OpenMode.Output)
        While Not EOF(FileNumH)
            whlLn = LineInput(FileNumH)
            If Strings.Left(whlLn, 6) <> Space(6) And Mid(whlLn, 7, 4) = "*30*" Then
                'record of interest
                For cnt = 0 To LVroww - 1
                    '*30*  XX700150 815004 735004 157080
                    item = ListView1.Items(cnt).Text
                    ' SetUpForm took the item text from the same six columns, so the match is
                    ' exact. With duplicate line keys the first matching row wins because of Exit
                    ' For. The MEAN DIFFERENCE row has empty text and cannot match, since lines
                    ' with blank first columns were filtered out above.
                    If Strings.Left(whlLn, 6) = item Then
                        Ht = Val(ListView1.Items(cnt).SubItems(5).Text)
                        ' The value is written left-aligned in a 10-column field. For example,
                        ' 12.3 gives "12.30000", padded with two spaces. A value of 10000 or more
                        ' gives 11 characters, and the Mid statement keeps only the first 10, so
                        ' 12345.6 is stored as "12345.6000".
                        fmtH = Ht.ToString("###0.00000")
                        If Len(fmtH) < 10 Then fmtH = fmtH & Space(10 - Len(fmtH))
                        ' The Mid statement replaces characters in place and never changes the
                        ' line's length.
                        Mid(whlLn, 52, 10) = fmtH
                        Exit For
                    End If
                Next cnt
            End If
            PrintLine(FileNumT, whlLn)
        End While
        FileClose(FileNumH, FileNumT)
        ' The original file goes to the Recycle Bin, and Rename then moves the temporary file into
        ' its place under the original name.
        My.Computer.FileSystem.DeleteFile(BbkObsFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        Rename(gblAppDataFolder & "Bbk.tmp", BbkObsFile)
        MsgBox("Changes saved to VERTOBS (.hgz) file.")
        '
        Exit Sub
        '
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbNewLine & ErrMsg)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, "SaveToHgz")
        '
    End Sub
    ''' <summary>
    ''' Fills ListView1 for the mode in strFunction. It sets NumCols, ColWidth and NumRows, which
    ''' the export, print and click handlers depend on, and sizes the form, so it must run after
    ''' strFunction and the file and record globals are set.
    ''' </summary>
    Public Sub SetUpForm()
        Dim ErrMsg As String = ""
        On Error GoTo ErrHandler
        Dim ssn As Short, FileNum, recn, i, idx As Short, FormHt As Integer
        Dim mxWd As Integer, FileLen, RecLen, RecNum As Integer, bmCnt As Single, Ans As Single, strFileP As String = "", whlLn As String = ""
        Dim HdrsD() As String
        Dim VL(), Hdrs() As String
        '
        Select Case strFunction
            Case "ChgElev"
                '
                Me.Text = "Compare Elevations"
                cmdOkay.Text = "Save"
                NumRows = 0
                NumBms = 0
                With Me.ListView1
                    .View = View.Details
                    .FullRowSelect = True
                    .Items.Clear()
                    .Columns.Clear()
                    ' Insert(index, caption, width, alignment). The numeric columns are
                    ' right-aligned.
                    .Columns.Insert(0, " LINE", 75)
                    .Columns.Insert(1, " SSN", 65)
                    .Columns.Insert(2, " PID", 75)
                    .Columns.Insert(3, " DESIGNATION", 225)
                    .Columns.Insert(4, " HGZ FILE", 110, HorizontalAlignment.Right)
                    .Columns.Insert(5, " NEW", 110, HorizontalAlignment.Right)
                    .Columns.Insert(6, " DES FILE", 110, HorizontalAlignment.Right)
                    .Columns.Insert(7, " NEW-DES", 95, HorizontalAlignment.Right)
                End With
                '
                NumCols = 8 'Number of table columns (not rows)
                ' Indices 0 to 8; only 1 to 8 are used, one per column.
                ReDim ColWidth(NumCols)
                ColWidth(1) = 8 'LINE Num
                ColWidth(2) = 8 'SSN
                ColWidth(3) = 8 'PTID
                ColWidth(4) = 22 'Designation
                ColWidth(5) = 12 'obs elev(hgz file)
                ColWidth(6) = 8 'new elev
                ColWidth(7) = 11 'obs elev(des file)
                ColWidth(8) = 12 'new-des diff
                ' Starts at -1 so that the first matching line is inserted at index 0.
                i = -1 'row number
                FileNum = FreeFile()
                FileOpen(FileNum, BbkObsFile, OpenMode.Input)
                While Not EOF(FileNum)
                    whlLn = LineInput(FileNum)
                    ' Any line with "*30*" in columns 7-10 is listed. Unlike SaveToHgz, this does
                    ' not check that the first six columns are non-blank.
                    If Mid(whlLn, 7, 4) = "*30*" Then
                        ' SSN from columns 11-14. Val gives 0 for non-numeric text, and "123" or
                        ' "0123" both display as "0123".
                        ssn = Val(Mid(whlLn, 11, 4))
                        i = i + 1
                        ListView1.Items.Insert(i, Strings.Left(whlLn, 6)) '/line num
                        ' A freshly inserted item has exactly one subitem (its own text), so the
                        ' Insert branches are the ones that run for new rows.
                        If ListView1.Items(i).SubItems.Count > 1 Then
                            ListView1.Items(i).SubItems(1).Text = ssn.ToString("0000")
                        Else
                            ListView1.Items(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, ssn.ToString("0000")))
                        End If
                        If ListView1.Items(i).SubItems.Count > 2 Then
                            ' PID comes from columns 62-67, designation from 15-39, and the
                            ' elevation from 52-61.
                            ListView1.Items(i).SubItems(2).Text = Mid(whlLn, 62, 6)
                        Else
                            ListView1.Items(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, Mid(whlLn, 62, 6)))
                        End If
                        If ListView1.Items(i).SubItems.Count > 3 Then
                            ListView1.Items(i).SubItems(3).Text = Mid(whlLn, 15, 25)
                        Else
                            ListView1.Items(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, Mid(whlLn, 15, 25)))
                        End If
                        If ListView1.Items(i).SubItems.Count > 4 Then
                            ListView1.Items(i).SubItems(4).Text = Fmt(Mid(whlLn, 52, 10), "###0.00000")
                        Else
                            ListView1.Items(i).SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, Fmt(Mid(whlLn, 52, 10), "###0.00000")))
                        End If
                        If ListView1.Items(i).SubItems.Count > 5 Then
                            ' NEW starts equal to the HGZ value and changes only when a row is
                            ' selected.
                            ListView1.Items(i).SubItems(5).Text = Fmt(Mid(whlLn, 52, 10), "###0.00000")
                        Else
                            ListView1.Items(i).SubItems.Insert(5, New ListViewItem.ListViewSubItem(Nothing, Fmt(Mid(whlLn, 52, 10), "###0.00000")))
                        End If
                        ' The DES fields below come from Desc as ReadRecord leaves it for this
                        ' SSN.
                        ReadRecord(DesFile, recn, ssn)
                        ' Only marks whose VSource is "A" get DES and NEW-DES values and count
                        ' toward the mean. Other rows get empty cells, which later read as 0
                        ' through Val.
                        If Desc.VSource = "A" Then
                            If ListView1.Items(i).SubItems.Count > 6 Then
                                ListView1.Items(i).SubItems(6).Text = Fmt(Desc.OHt, "###0.00000")
                            Else
                                ListView1.Items(i).SubItems.Insert(6, New ListViewItem.ListViewSubItem(Nothing, Fmt(Desc.OHt, "###0.00000")))
                            End If
                            ' The difference is HGZ minus DES; for example, 10.50000 - 10.48000
                            ' gives 0.02000, and this is added to the running sum in bmCnt.
                            Ans = Val(Mid(whlLn, 52, 10)) - Val(Desc.OHt)
                            If ListView1.Items(i).SubItems.Count > 7 Then
                                ListView1.Items(i).SubItems(7).Text = Fmt(Ans, "###0.00000")
                            Else
                                ListView1.Items(i).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, Fmt(Ans, "###0.00000")))
                            End If
                            NumBms += 1
                            bmCnt = bmCnt + Ans
                        Else
                            ListView1.Items(i).SubItems.Insert(6, New ListViewItem.ListViewSubItem(Nothing, ""))
                            If ListView1.Items(i).SubItems.Count > 7 Then
                                ListView1.Items(i).SubItems(7).Text = ""
                            Else
                                ListView1.Items(i).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, ""))
                            End If
                        End If
                    End If
                End While
                FileClose(FileNum)
                '
                'Increment row number
                i = i + 1
                ' NumRows is now the number of listed marks, and i indexes the MEAN DIFFERENCE row
                ' added next.
                NumRows = i
                'Add adjustment row:
                If NumBms > 0 Then bmCnt = bmCnt / NumBms
                ListView1.Items.Insert(i, "")
                If ListView1.Items(i).SubItems.Count > 1 Then
                    ListView1.Items(i).SubItems(1).Text = ""
                Else
                    ListView1.Items(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, ""))
                End If
                If ListView1.Items(i).SubItems.Count > 2 Then
                    ListView1.Items(i).SubItems(2).Text = ""
                Else
                    ListView1.Items(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, ""))
                End If
                If ListView1.Items(i).SubItems.Count > 3 Then
                    ListView1.Items(i).SubItems(3).Text = "MEAN DIFFERENCE"
                Else
                    ListView1.Items(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, "MEAN DIFFERENCE"))
                End If
                If ListView1.Items(i).SubItems.Count > 4 Then
                    ListView1.Items(i).SubItems(4).Text = ""
                Else
                    ListView1.Items(i).SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, ""))
                End If
                If ListView1.Items(i).SubItems.Count > 5 Then
                    ListView1.Items(i).SubItems(5).Text = ""
                Else
                    ListView1.Items(i).SubItems.Insert(5, New ListViewItem.ListViewSubItem(Nothing, ""))
                End If
                If ListView1.Items(i).SubItems.Count > 6 Then
                    ListView1.Items(i).SubItems(6).Text = ""
                Else
                    ListView1.Items(i).SubItems.Insert(6, New ListViewItem.ListViewSubItem(Nothing, ""))
                End If
                If ListView1.Items(i).SubItems.Count > 7 Then
                    ListView1.Items(i).SubItems(7).Text = Fmt(bmCnt, "###0.00000")
                Else
                    ListView1.Items(i).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, Fmt(bmCnt, "###0.00000")))
                End If
                ' Preferred form width in pixels, limited to the screen width below.
                mxWd = 900
                '
            Case "Discrepancy"
                '
                Me.Text = "Discrepancies"
                cmdOkay.Text = "Okay"
                NumRows = 0
                ' When Desc.SurfSet is a value from 1 to 9, Desc2.SurfSet is reformatted with the
                ' "00" pattern so that a one-digit code compares in two-digit form.
                If Val(Desc.SurfSet) > 0 And Val(Desc.SurfSet) < 10 Then
                    Desc2.SurfSet = Fmt(Desc2.SurfSet, "00")
                End If
                With Me.ListView1
                    .View = View.Details
                    .Items.Clear()
                    .Columns.Clear()
                    ' Insert(index, key, caption, width) with an empty key.
                    .Columns.Insert(0, "", "ITEM", 150) 'Header text, col width
                    .Columns.Insert(1, "", "FILE", 150) 'Header text, col width
                    .Columns.Insert(2, "", "NGSIDB", 150) 'Header text, col width
                    .Columns.Insert(3, "", "USE IDB", 75) 'Header text, col width
                End With
                NumCols = 4 'Number of table columns (not rows)
                ReDim ColWidth(NumCols)
                ColWidth(1) = 18
                ColWidth(2) = 18
                ColWidth(3) = 18
                ColWidth(4) = 9
                ' HdrsD (captions), VL (Desc values) and Hdrs (Desc2 values) are parallel arrays
                ' matched by index, so a new field must go at the same position in all three.
                HdrsD = New String() {"UID",
                                        "DESIGNATION",
                                        "PID",
                                        "ALIAS",
                                        "COUNTRY",
                                        "STATE",
                                        "COUNTY NAME",
                                        "SAT USE",
                                        "SETTING AGENCY",
                                        "SETTING DATE",
                                        "VM NO.",
                                        "RECOVERING AGENCY",
                                        "RECOVERY DATE",
                                        "CONDITION",
                                        "MARKER TYPE",
                                        "MAGNETIC CODE",
                                        "STABILITY",
                                        "SETTING CODE",
                                        "SPEC SET PHRASE",
                                        "LOGO",
                                        "STAMPING",
                                        "UDG MARK TYPE",
                                        "UDG MAG CODE",
                                        "UDG STABILITY",
                                        "UDG SET CODE",
                                        "UDG SET DATE",
                                        "ROD/PIPE DEPTH",
                                        "SLEEVE DEPTH",
                    "NAD 83 LAT",
                    "NAD 83 LON",
                    "HORIZ POS SOURCE",
                    "HORIZ POS ORDER",
                    "HORIZ POS TECH",
                    "FPR",
                    "FPR DIST"}


                'end of headers
                VL = New String() {Desc.UID,
                                        Desc.Designation,
                                        Desc.Pid,
                                        Desc.Alias_Renamed,
                                        Desc.Country,
                                        Desc.State,
                                        Desc.County,
                                        Desc.Satellite,
                                        Desc.MonAgcySymbol,
                                        Desc.MonDate,
                                        Desc.VMNum,
                                        Desc.RcvrAgcySymbol,
                                        Desc.RcvrDate,
                                        Desc.Condition,
                                        Desc.SurfMkr,
                                        Desc.SurfMag,
                                        Desc.StabOver,
                                        Desc.SurfSet,
                                        Desc.SurfSetPhrase,
                                        Desc.LogoAgcyCode,
                                        Desc.Stamping,
                                        Desc.UdgMkr,
                                        Desc.UdgMag,
                                        Desc.UdgStab,
                                        Desc.UdgSet,
                                        Desc.UdgSetDate,
                                        Desc.RPDepth,
                                        Desc.SleeveDepth,
                                        Desc.Latitude,
                                        Desc.Longitude,
                                        Desc.HSource,
                                        Desc.HOrder,
                                        Desc.HTech,
                                        Desc.RFP,
                                        Desc.RFPHeight}
                '
                Hdrs = New String() {Desc2.UID,
                                        Desc2.Designation,
                                        Desc2.Pid,
                                        Desc2.Alias_Renamed,
                                        Desc2.Country,
                                        Desc2.State,
                                        Desc2.County,
                                        Desc2.Satellite,
                                        Desc2.MonAgcySymbol,
                                        Desc2.MonDate,
                                        Desc2.VMNum,
                                        Desc2.RcvrAgcySymbol,
                                        Desc2.RcvrDate,
                                        Desc2.Condition,
                                        Desc2.SurfMkr,
                                        Desc2.SurfMag,
                                        Desc2.StabOver,
                                        Desc2.SurfSet,
                                        Desc2.SurfSetPhrase,
                                        Desc2.LogoAgcyCode,
                                        Desc2.Stamping,
                                        Desc2.UdgMkr,
                                        Desc2.UdgMag,
                                        Desc2.UdgStab,
                                        Desc2.UdgSet,
                                        Desc2.UdgSetDate,
                                        Desc2.RPDepth,
                                        Desc2.SleeveDepth,
                                        Desc2.Latitude,
                                        Desc2.Longitude,
                                        Desc2.HSource,
                                        Desc2.HOrder,
                                        Desc2.HTech,
                                        Desc2.RFP,
                                        Desc2.RFPHeight}
                '
                'Add items to listview:
                For idx = LBound(VL) To UBound(VL)
                    ' Fields are compared after RemNull and Trim, so differences only in padding
                    ' or nulls are not listed. Each differing field adds one row at index i, which
                    ' starts at 0, with the Desc value under FILE and the Desc2 value under
                    ' NGSIDB.
                    If Trim(RemNull(VL(idx))) <> Trim(RemNull(Hdrs(idx))) Then
                        ListView1.Items.Insert(i, HdrsD(idx))
                        If ListView1.Items(i).SubItems.Count > 1 Then
                            ListView1.Items(i).SubItems(1).Text = Trim(VL(idx))
                        Else
                            ListView1.Items(i).SubItems.Add(Trim(VL(idx)))
                        End If
                        If ListView1.Items(i).SubItems.Count > 2 Then
                            ListView1.Items(i).SubItems(2).Text = Trim(Hdrs(idx))
                        Else
                            ListView1.Items(i).SubItems.Add(Trim(Hdrs(idx)))
                        End If
                        If ListView1.Items(i).SubItems.Count > 3 Then
                            ListView1.Items(i).SubItems(3).Text = "NO"
                        Else
                            ' USE IDB starts as NO; a row click or a header click changes it.
                            ListView1.Items(i).SubItems.Add("NO")
                        End If
                        i = i + 1
                    End If
                Next idx
                ' NumRows is the number of differing fields found; zero leaves the list empty, and
                ' cmdOkay then sets an empty Tag.
                NumRows = i
                mxWd = 573
            Case "RenumberSSN"
                Me.Text = "Renumber SSN"
                cmdOkay.Text = "Save"
                RecLen = Len(Desc)
                FileNum = FreeFile()
                NumRows = 0
                FileOpen(FileNum, DesFile, OpenMode.Random, , , RecLen)
                ' A file shorter than one record leaves FileLen at 0, so no rows are listed.
                If LOF(FileNum) >= RecLen Then
                    FileLen = LOF(FileNum) / RecLen
                End If
                With Me.ListView1
                    .View = View.Details
                    .Items.Clear()
                    .Columns.Clear()
                    .Columns.Add("RECORD", 60)
                    .Columns.Add("DESIGNATION", 300)
                    .Columns.Add("OLD SSN", 70)
                    .Columns.Add("NEW SSN", 70)
                End With
                NumCols = 4
                ReDim ColWidth(NumCols)
                ColWidth(1) = 10
                ColWidth(2) = 40
                ColWidth(3) = 11
                ColWidth(4) = 11
                ' Record 1 is not listed, so item k holds record k+2; for example, record 5 is
                ' item 3 with text "0005". cmdOkay relies on this mapping.
                For RecNum = 2 To FileLen
                    FileGet(FileNum, Desc, RecNum)
                    ListView1.Items.Add(RecNum.ToString("0000"))
                    ListView1.Items(RecNum - 2).SubItems.Add(Trim(Desc.Designation))
                    ' The old SSN is shown exactly as stored, without trimming.
                    ListView1.Items(RecNum - 2).SubItems.Add(Desc.SSNum)
                    NumRows = NumRows + 1
                Next RecNum
                FileClose(FileNum)
                mxWd = 590
        End Select
        '
        FormHt = (NumRows + 4) * 25
        ' The height allows 25 pixels per row plus four rows for the frame and buttons; for
        ' example, 10 rows give 350, limited to the primary screen height.
        If FormHt < Screen.PrimaryScreen.Bounds.Height Then
            Me.Height = FormHt
        Else
            Me.Height = Screen.PrimaryScreen.Bounds.Height
        End If
        If mxWd < Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = mxWd
        Else
            Me.Width = Screen.PrimaryScreen.Bounds.Width
        End If
        '
        Exit Sub
        '
ErrHandler:
        ' Closes every FileOpen file, so a failure while reading BbkObsFile or DesFile does not
        ' leave it open.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, strFileP, Me.Name, "SetUpForm")
        '
    End Sub

    Private Sub listview1_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        '
        Dim objX As System.Windows.Forms.ColumnHeader
        Dim rw As Short
        '
        objX = ListView1.Columns.Item(eventArgs.Column)
        ' Any failure in the toggling or sorting below is ignored and execution moves on to the
        ' next statement.
        On Error Resume Next
        Select Case strFunction
            ' Header clicks do nothing in ChgElev mode, so the row order stays the one SaveToHgz
            ' and the recalculation expect.
            Case "ChgElev"
            Case "Discrepancy"
                ' A click on any header flips the whole USE IDB column of the NumRows rows between
                ' all YES and all NO.
                If blnAllYes = False Then
                    For rw = 0 To NumRows - 1
                        If ListView1.Items(rw).SubItems.Count > 3 Then
                            ListView1.Items(rw).SubItems(3).Text = "YES"
                        Else
                            ListView1.Items(rw).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, "YES"))
                        End If
                    Next rw
                    blnAllYes = True
                Else
                    For rw = 0 To NumRows - 1
                        If ListView1.Items(rw).SubItems.Count > 3 Then
                            ListView1.Items(rw).SubItems(3).Text = "NO"
                        Else
                            ListView1.Items(rw).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, "NO"))
                        End If
                    Next rw
                    blnAllYes = False
                End If
            ' In RenumberSSN mode each click reverses the sort order of the RECORD text; cmdOkay
            ' sorts ascending again before writing.
            Case Else
                ListView1.Sort()
                If ListView1.Sorting = System.Windows.Forms.SortOrder.Descending Then
                    ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
                Else
                    ListView1.Sorting = System.Windows.Forms.SortOrder.Descending
                End If
        End Select
        '
    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListView1.SelectedIndexChanged
        '
        Static PrevIdx As Short = -1
        Dim AdjElev As Double, ElevDes, ElevOld As Double, rw As Short
        Dim TotNewHgz As Double
        Dim SSN As String = ""
        Dim NewSSN As Short, idx As Short
        '
        On Error Resume Next
        ' The event also fires when the selection is cleared, and there is nothing to do then.
        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        Else
            idx = ListView1.SelectedIndices(0)
        End If
        ' PrevIdx is Static, so it is kept between calls and across modes. Clicking the same row
        ' twice in a row does nothing the second time; in Discrepancy mode, toggling one row back
        ' requires selecting another row in between.
        If idx = PrevIdx Then Exit Sub 'prevent double click
        PrevIdx = idx
        Select Case strFunction
            Case "ChgElev"
                'recalculate Elevations:
                ' A mark with no DES elevation (read as 0, as in the loop below) cannot hold the
                ' others, so selecting it changes nothing.
                If idx < NumRows And Val(ListView1.Items(idx).SubItems(6).Text) = 0 Then Exit Sub
                ' The selected mark's DES minus HGZ is applied to every row's NEW value. For
                ' example, with DES 10.48000 and HGZ 10.50000 the shift is -0.02, so that row's
                ' NEW becomes its DES and its NEW-DES becomes 0. Selecting the MEAN DIFFERENCE row
                ' gives a shift of 0 - 0, which restores NEW to the HGZ value for every row.
                AdjElev = Val(ListView1.Items(idx).SubItems(6).Text) - Val(ListView1.Items(idx).SubItems(4).Text)
                For rw = 0 To NumRows - 1
                    ElevOld = Val(ListView1.Items(rw).SubItems(4).Text)
                    ElevDes = ElevOld + AdjElev
                    If ListView1.Items(rw).SubItems.Count > 5 Then
                        ListView1.Items(rw).SubItems(5).Text = Fmt(ElevDes, "###0.00000")
                    Else
                        ListView1.Items(rw).SubItems.Insert(5, New ListViewItem.ListViewSubItem(Nothing, Fmt(ElevDes, "###0.00000")))
                    End If
                    'new -des diff
                    If Val(ListView1.Items(rw).SubItems(6).Text) = 0 Then GoTo Skip
                    ' Only rows with a DES elevation add to the total, so the mean below covers
                    ' the same NumBms marks as the one from SetUpForm.
                    TotNewHgz = TotNewHgz + ElevDes - Val(ListView1.Items(rw).SubItems(6).Text)
                    If ListView1.Items(rw).SubItems.Count > 7 Then
                        ListView1.Items(rw).SubItems(7).Text = Fmt(ElevDes - Val(ListView1.Items(rw).SubItems(6).Text), "###0.00000")
                    Else
                        ListView1.Items(rw).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, Fmt(ElevDes - Val(ListView1.Items(rw).SubItems(6).Text), "###0.00000")))
                    End If
                    ' Skips the Skip block, which clears NEW-DES for rows without a DES elevation.
                    GoTo skp
Skip:               If ListView1.Items(rw).SubItems.Count > 7 Then
                        ListView1.Items(rw).SubItems(7).Text = ""
                    Else
                        ListView1.Items(rw).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, ""))
                    End If
skp:            Next rw
                ' After the loop rw equals NumRows, the MEAN DIFFERENCE row. The new mean is the
                ' original one shifted by the same amount; for example, 0.005 with a shift of
                ' -0.02 becomes -0.015.
                If ListView1.Items(rw).SubItems.Count > 7 Then
                    ListView1.Items(rw).SubItems(7).Text = Fmt((TotNewHgz / NumBms), "###0.00000")
                Else
                    ListView1.Items(rw).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, Fmt((TotNewHgz / NumBms), "###0.00000")))
                End If
                ' Marks the list as changed so that cmdOkay writes it to the HGZ file.
                blnChanged = True
                '
            Case "Discrepancy"
                'toggles between yes/no
                If ListView1.SelectedItems(0).SubItems(3).Text = "NO" Then
                    If ListView1.SelectedItems(0).SubItems.Count > 3 Then
                        ListView1.SelectedItems(0).SubItems(3).Text = "YES"
                    Else
                        ListView1.SelectedItems(0).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, "YES"))
                    End If
                Else
                    If ListView1.SelectedItems(0).SubItems.Count > 3 Then
                        ListView1.SelectedItems(0).SubItems(3).Text = "NO"
                    Else
                        ListView1.SelectedItems(0).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, "NO"))
                    End If
                End If
                '
            Case "RenumberSSN"
                '
                SSN = ListView1.SelectedItems(0).SubItems(1).Text
                ' The prompt shows the row's designation (subitem 1). Cancel or text that is not a
                ' number gives 0, and a value too large for Short raises an error that Resume Next
                ' skips, leaving 0; the row is changed only for a value above 0.
                NewSSN = Val(InputBox("Enter new SSN for " & SSN & " :", My.Application.Info.Title))
                If NewSSN > 0 Then
                    If ListView1.SelectedItems(0).SubItems.Count > 3 Then
                        ' Stored zero-padded to four digits, in the same form as the old SSN
                        ' column; cmdOkay writes this text into SSNum.
                        ListView1.SelectedItems(0).SubItems(3).Text = NewSSN.ToString("0000")
                    Else
                        ListView1.SelectedItems(0).SubItems.Add(Fmt(NewSSN, "0000"))
                    End If
                End If
                '
        End Select
        '
    End Sub

End Class
