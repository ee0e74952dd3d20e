' Provides the save, reload, sort, navigation and text-box event handling for the editor form,
' plus Recompute, which rebuilds summary fields in fixed-width record lines. The form's state is
' shared across these handlers: EditFileName is the save and reload target, ChangesNotSaved and
' OrgTextLen are reset after a successful save, blnUnix picks the line endings written, and
' EditFileMode changes what a click in the text does. In PID mode and on Cancel, the form reports
' its result through Me.Tag and hides itself rather than closing. The popup menu handlers forward
' to the main menu handlers, so the behaviour lives in one place.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Management
Partial Friend Class frmEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the lines in order and treats them as sets that open with a "B" line, hold "O" and "S"
    ''' lines, and close with an "E" line. Accumulators are reset at "B", added to by "O" and "S"
    ''' lines, and written into the "E" line. The array is changed in place. An "E" line uses
    ''' whatever has been added up since the last "B", so lines must stay inside their own set.
    ''' </summary>
    Sub Recompute(ByVal EditFileName As String, ByRef arrdata() As String)
        Dim etcdata As String
        '- attempt to adjust file contents when lines are manipulated
        '- we also recalculate BB, WIDB, and WDB in spectra header line
        '- lines can only be moved, added, or deleted within a band set
        Dim intBand As Integer
        Dim intSetPtr As Integer
        Dim dblNewTotal As Double
        Dim dblBB As Double
        Dim dblNewAB As Double
        Dim dblNewBB As Double
        Dim dblWIDB As Double
        Dim dblWDBA As Double
        Dim dblWDBB As Double
        Dim dblTotalWDBA As Double
        Dim dblTotalWDBB As Double
        Dim dblNewAX As Double
        Dim dblNewBX As Double
        Dim dblNewSX As Double
        Dim dblNewAX1 As Double
        Dim dblNewBX1 As Double
        Dim dblDSRSize As Double
        Dim dblTotalSB As Double
        Dim dblimage As Double
        Dim dblswerr As Double
        Dim dblware As Double
        Dim dblwde As Double
        Dim dblswe As Double

        etcdata = ""

        ' Every line except those starting with "P" is forced to exactly 104 characters, so the
        ' fixed-column Mid reads below always find their fields.
        For intBand = LBound(arrdata) To UBound(arrdata)
            If Len(arrdata(intBand)) < 104 Then
                '- adjust line length if necessary
                arrdata(intBand) = arrdata(intBand) & Space(104 - Len(arrdata(intBand)))
            ElseIf Strings.Left(arrdata(intBand), 1) <> "P" Then
                arrdata(intBand) = Strings.Left(arrdata(intBand), 104)
            End If
            Select Case Strings.Left(arrdata(intBand), 1)
                Case "B"
                    '- init the set pointer
                    intSetPtr = 0
                    dblNewAB = 0
                    dblBB = 0
                    dblWDBA = 0
                    dblTotalWDBA = 0
                    dblTotalWDBB = 0
                    dblTotalSB = 0
                    '- init NewTotal
                    dblNewTotal = 0
                    dblNewBX = 0
                    dblNewAX = 0
                    dblNewSX = 0
                    dblimage = 0
                    dblNewBX1 = 0
                ' Each of the two amount fields is used only if its value is non-zero. They have
                ' opposite sign rules: the field at column 8 is subtracted when its flag at column
                ' 25 is "A", while the field at column 32 is added when its flag at column 49 is
                ' "A". Any flag other than "A" or "B" leaves the total unchanged.
                Case "O"
                    '- read Val(Image+Clr) and add or subtract from NewTotal
                    If Val(Mid$(arrdata(intBand), 8, 8)) <> 0 Then
                        If Mid(arrdata(intBand), 25, 1) = "A" Then
                            dblNewTotal = dblNewTotal - Val(Mid$(arrdata(intBand), 8, 8))
                        ElseIf Mid$(arrdata(intBand), 25, 1) = "B" Then
                            dblNewTotal = dblNewTotal + Val(Mid$(arrdata(intBand), 8, 8))
                        End If
                    End If
                    If Val(Mid$(arrdata(intBand), 32, 8)) <> 0 Then
                        If Mid$(arrdata(intBand), 49, 1) = "A" Then
                            dblNewTotal = dblNewTotal + Val(Mid$(arrdata(intBand), 32, 8))
                        ElseIf Mid$(arrdata(intBand), 49, 1) = "B" Then
                            dblNewTotal = dblNewTotal - Val(Mid$(arrdata(intBand), 32, 8))
                        End If
                    End If
                Case "S"
                    '- update SerNo
                    intSetPtr = intSetPtr + 1
                    dblDSRSize = Val(Mid$(arrdata(intBand), 5, 8))
                    dblBB = dblBB + Val(Mid$(arrdata(intBand), 22, 5))
                    dblimage = Val(Mid$(arrdata(intBand), 27, 8))
                    dblWDBA = dblWDBA + Val(Mid$(arrdata(intBand), 44, 5))
                    ' dblWIDB, dblWDBB and dblswerr keep only the last "S" line's values. The "E"
                    ' branch tests them to choose its layout, while their totals feed the
                    ' averages.
                    dblWIDB = Val(Mid$(arrdata(intBand), 50, 5))
                    dblTotalWDBA = dblTotalWDBA + dblWIDB
                    dblWDBB = Val(Mid$(arrdata(intBand), 100, 5))
                    dblTotalWDBB = dblTotalWDBB + dblWDBB

                    dblswerr = Val(Mid$(arrdata(intBand), 56, 5))
                    dblTotalSB = dblTotalSB + dblswerr
                    'renumber band
                    arrdata(intBand) = "S" & Fmt(intSetPtr, "##0") & Mid$(arrdata(intBand), 5)
                    ' Both decimal points must sit at their columns before the two optional fields
                    ' are read. For example, size 100, image 20, AX1 3.5 and BX1 1.5 add (100 - 20
                    ' + 3.5 - 1.5) / 2 = 41 to the total.
                    If Mid$(arrdata(intBand), 79, 1) = "." And Mid$(arrdata(intBand), 87, 1) = "." Then
                        dblNewAX1 = Val(Mid$(arrdata(intBand), 78, 7))
                        dblNewBX1 = Val(Mid$(arrdata(intBand), 86, 7))
                        dblNewTotal = dblNewTotal + (dblDSRSize - dblimage + dblNewAX1 - dblNewBX1) / 2
                    Else
                        ' Without these fields the line adds no AX1 - BX1; BX1 stays for the "N" line test.
                        dblNewAX1 = dblNewBX1
                        dblNewTotal = dblNewTotal + (dblDSRSize - dblimage)
                    End If
                    ' Odd and even "S" lines swap which sum gets size minus image and which gets
                    ' AX1 minus BX1. With the example above, the first line adds 80 to dblNewBX
                    ' and 2 to dblNewAX, and the second adds them the other way round.
                    If intSetPtr Mod 2 = 1 Then
                        dblNewBX = dblNewBX + dblDSRSize - dblimage
                        dblNewAX = dblNewAX + dblNewAX1 - dblNewBX1
                    Else
                        dblNewBX = dblNewBX + dblNewAX1 - dblNewBX1
                        dblNewAX = dblNewAX + dblDSRSize - dblimage
                    End If
                    dblNewSX = dblNewSX + dblDSRSize - dblimage
                Case "E"
                    dblNewAB = dblBB - dblWDBA
                    dblNewBB = dblBB + dblWDBA

                    ' The three averages divide by the number of "S" lines since the last "B".
                    dblware = dblTotalWDBA / intSetPtr
                    dblwde = dblTotalWDBB / intSetPtr
                    dblswe = dblTotalSB / intSetPtr
                    etcdata = arrdata(intBand)
                    ' The "E" line keeps its first 48 characters, then gets the set count, the
                    ' recomputed values and the new total. What follows depends on whether the
                    ' last "S" line carried the extra fields.
                    arrdata(intBand) = Strings.Left(etcdata, 48) & Fmt(intSetPtr, "##0") & " " & Fmt(dblNewAB, "##0.0") & " " & Fmt(dblNewBB, "###0.0") & " " & Fmt(dblNewTotal, "###0.00000") & " "
                    ' With the extra fields, the two averages are inserted and the old text
                    ' resumes at column 89. Without them, the old text resumes at column 77.
                    If dblWIDB <> 0 Or dblswerr <> 0 Then
                        arrdata(intBand) = arrdata(intBand) & Fmt(dblware, "##0.0") & " " & Fmt(dblswe, "##0.0") & " " & Mid(etcdata, 89)
                        If dblWDBB <> 0 Then
                            ' The third average overwrites five characters at column 93 of the
                            ' rebuilt line, and only when the last "S" line had a non-zero value
                            ' at column 100.
                            Mid$(arrdata(intBand), 93, 5) = Fmt(dblwde, "##0.0")
                        End If
                    Else
                        arrdata(intBand) = arrdata(intBand) & Mid(etcdata, 77)
                    End If
                    ' For files ending in "bok", an "N" summary line is joined to the "E" element
                    ' after a line feed, so that array element now holds two text lines.
                    If LCase(Strings.Right(EditFileName, 3)) = "bok" And dblNewBX1 > 0 Then
                        arrdata(intBand) = arrdata(intBand) & vbLf & "N BF = " & dblNewBX.ToString("###0.00000")
                        arrdata(intBand) = arrdata(intBand) & "  FB = " & dblNewAX.ToString("###0.00000")
                        arrdata(intBand) = arrdata(intBand) & "  aFB = " & dblNewSX.ToString("###0.00000")
                    End If
            End Select
        Next intBand
    End Sub

    Sub mnuSaveAndExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAndExit.Click
        ' Close runs whatever the save did, including when the Save dialog was cancelled or the
        ' save failed.
        mnuSaveFile_Click(mnuSaveFile, New System.EventArgs())
        Me.Close()
    End Sub

    Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        '- this routine adds options to the Save As dialog, and then saves the file
        Dim vntResponse As System.Windows.Forms.DialogResult
        Dim strSaveAsMsg, strSaveName As String
        strSaveAsMsg = ""
        strSaveName = ""
        Dim strEditExtOrg As String
        ' The original extension is taken before the dialog can change EditFileName. It is used
        ' only to choose the file filter.
        strEditExtOrg = Path.GetExtension(EditFileName)
        On Error GoTo SaveAsError
        With SFD1
            .Title = "Save File As..."
            .InitialDirectory = CurDir()
            .FileName = EditFileName
            ' Text containing "Retrieval Date" is offered only as .dat. An extension longer than
            ' four characters including the dot (for example ".data") gets the all-files filter.
            ' Otherwise Me.Tag decides between the csv and txt filters.
            If InStr(1, txtEdit.Text, "Retrieval Date") > 0 Then
                .DefaultExt = "dat"
                .Filter = "dat (*.dat)|*.dat"
            Else
                If Len(strEditExtOrg) > 4 Then
                    .Filter = "all files (*.*)|*.*"
                Else
                    If Me.Tag = "csv" Then
                        .DefaultExt = "csv"
                        .Filter = "csv (*.csv)|*.csv|txt (*.txt)|*.txt|all files (*.*)|*.*"
                    Else
                        .DefaultExt = "txt"
                        .Filter = "txt (*.txt)|*.txt|all files (*.*)|*.*"
                    End If
                End If
            End If
            vntResponse = .ShowDialog
            If vntResponse = System.Windows.Forms.DialogResult.OK Then
                ' EditFileName moves to the new name before the write, so later saves and reloads
                ' use the new path.
                EditFileName = .FileName
            Else
                Exit Sub
            End If
        End With
        strSaveName = txtEdit.Text
        ' For Unix output every CR is removed. Otherwise bare LFs become CRLF, but only when the
        ' text contains no CR at all, so text with mixed endings is written unchanged.
        If blnUnix Then
            strSaveName = Replace(strSaveName, vbCr, "")
        Else
            If InStr(strSaveName, vbCr) = 0 Then strSaveName = Replace(strSaveName, vbLf, vbCrLf)
        End If
        Call STF(SFD1.FileName, strSaveName, strSaveAsMsg) 'Save To File
        ' An empty message means the save succeeded and the handler leaves. Any other message
        ' falls through into the error block, which shows it together with Err.Description.
        If strSaveAsMsg = "" Then Exit Sub
SaveAsError:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strSaveAsMsg, MsgBoxStyle.Exclamation, "File Save As")
        Call SaveErrorInfo(Err.Description, strSaveAsMsg, Me.Name, "mnuSaveAs.Click")
    End Sub

    Sub mnuSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveFile.Click
        '- this routine saves the text to disk
        Dim vntResponse As System.Windows.Forms.DialogResult
        Dim strSaveMessage As String
        Dim intFilenumber As Integer
        Dim strLastDesDirectory As String
        Dim strCRLF As String
        strSaveMessage = ""
        strLastDesDirectory = ""
        strCRLF = ""
        On Error GoTo SaveErr
        ' The folder last used is read from the application's stored settings. The dialog falls
        ' back to the root of drive C when that folder no longer exists.
        strLastDesDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")

        ' A name containing a line break is treated as no file name, and the user is asked for
        ' one.
        If (InStr(1, EditFileName, vbCrLf, 0) > 0) Or (EditFileName = "") Then
            With SFD1
                If Directory.Exists(strLastDesDirectory) Then
                    .InitialDirectory = strLastDesDirectory
                Else
                    .InitialDirectory = "c:\"
                End If
                .Filter = "All Files (*.*)|*.*"
                .Title = "Save File As..."
                .DefaultExt = "txt"
                vntResponse = .ShowDialog
                If vntResponse = System.Windows.Forms.DialogResult.OK Then
                    EditFileName = .FileName
                Else
                    Exit Sub
                End If
            End With
        End If
        ' The old file goes to the recycle bin before the new one is written. Empty text is not
        ' saved, so the old file is then left in place.
        If File.Exists(EditFileName) And txtEdit.Text <> "" Then My.Computer.FileSystem.DeleteFile(EditFileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        If txtEdit.Text <> "" Then 'don't want to save an empty file...
            intFilenumber = FreeFile()
            FileOpen(intFilenumber, EditFileName, OpenMode.Output)

            If blnUnix Then
                ' Only CRLF pairs become LF here, so a lone CR stays in the Unix output.
                Print(intFilenumber, Replace(txtEdit.Text, vbCrLf, vbLf))
            Else
                ' All CRs are stripped first and every LF then becomes CRLF, which evens out mixed
                ' endings. For example, "a" CRLF "b" LF "c" is written as "a" CRLF "b" CRLF "c".
                ' Print adds no line break at the end.
                strCRLF = txtEdit.Text
                strCRLF = Replace(strCRLF, vbCr, "")
                strCRLF = Replace(strCRLF, vbLf, vbCrLf)
                Print(intFilenumber, strCRLF)
            End If

            FileClose(intFilenumber)
            'update list of files
            frmMain.UpdateFiles()
            Me.Text = "File Editor     Changes Saved!"
            OrgTextLen = Len(txtEdit.Text)
            ChangesNotSaved = False
        Else
            MsgBox("No data to save!")
        End If
        Exit Sub
SaveErr:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strSaveMessage, MsgBoxStyle.OkOnly, "Save File")
    End Sub

    Sub mnuToolsFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsFont.Click
        On Error GoTo ToolsFontError
        '- this routine configures the font used in the edit textbox
        Dim ftReturn As System.Windows.Forms.DialogResult
        ftReturn = frmMain.FtD1.ShowDialog
        If ftReturn = System.Windows.Forms.DialogResult.OK Then txtEdit.Font = frmMain.FtD1.Font
        Exit Sub
ToolsFontError:
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, "mnuToolsFont.Click")
    End Sub

    Sub mnuToolsSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSort.Click
        '- this routine sorts the file to the specified column
        Dim arrSort() As String
        Dim strSortMess As String
        Dim strSortThis As String
        Dim intColofDat As Short
        strSortMess = ""
        strSortThis = ""
        On Error GoTo SortError

        ' A non-numeric or empty answer gives 0 and skips the sort. Negative numbers are skipped
        ' as well.
        intColofDat = Val(InputBox("Enter sort column:", "Sort report", "1"))
        If intColofDat > 0 Then
            ' Lines are split on LF only, so any CR stays at the end of each line while sorting.
            ' Joining with LF puts the text back in its original form.
            arrSort = Split(txtEdit.Text, vbLf)
            Call SortStringList(arrSort, intColofDat)
            txtEdit.Text = Join(arrSort, vbLf)
        End If
        Exit Sub
        '- jump for file errors:
SortError:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strSortMess)
        Call SaveErrorInfo(Err.Description, strSortMess, Me.Name, "mnuToolsSort.Click")
    End Sub

    Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        '- undo last edit action - standard windows EM_UNDO
        On Error Resume Next
        If txtEdit.CanUndo Then
            ' Undo changes the text, which raises TextChanged and re-enables mnuUndo. Disabling it
            ' must therefore come after the Undo call.
            txtEdit.Undo()
            ' The menu offers only one step back. Redo becomes the only way forward.
            mnuUndo.Enabled = False
            mnuRedo.Enabled = True
        End If
    End Sub

    Sub pmnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pmnuCopy.Click
        mnuCopy_Click(mnuCopy, New System.EventArgs())
    End Sub

    Sub pmnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pmnuCut.Click
        mnuCut_Click(mnuCut, New System.EventArgs())
    End Sub

    Sub pmnuDeleteLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pmnuDeleteLine.Click
        '- this routine calls the Delete Line Menu choice
        mnuDelLine_Click(mnuDelLine, New System.EventArgs())
    End Sub

    Sub pmnuEditLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pmnuEditLine.Click
        '- this routine calls the Edit Line Menu choice
        mnuEditLine_Click(mnuEditLine, New System.EventArgs())
    End Sub

    Sub pmnuInsertLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pmnuInsertLine.Click
        '- this routine calls the Insert Line Menu choice
        mnuInsLine_Click(mnuInsLine, New System.EventArgs())
    End Sub

    Sub pmnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pmnuPaste.Click
        mnuPaste_Click(mnuPaste, New System.EventArgs())
    End Sub

    Private Sub txtEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.Click
        Dim intCurPos As Integer
        Dim intCurLine As Integer
        Dim intCurCol As Integer
        Dim intCurCRpos As Integer
        Dim intCurLFpos As Integer
        Dim intLineLen As Integer
        Dim strCurSubWord As String
        Dim strCurWord As String
        strCurSubWord = ""
        strCurWord = ""

        On Error Resume Next

        ' In line-by-line mode a click selects the whole line under the caret. InStr positions are
        ' 1-based while SelectionStart is 0-based, so the 1-based position of a LF equals the
        ' 0-based start of the next line.
        If EditFileMode = "Linebyline" Then
            intCurPos = txtEdit.SelectionStart

            If intCurPos > 0 Then
                ' For example, in "ab" LF "cd" LF "ef" with the caret after "c" (SelectionStart
                ' 4), the next LF is at 6 and the previous LF at 3. The selection then starts at 3
                ' with length 3, which is "cd" plus its LF.
                intCurCRpos = InStr(intCurPos, txtEdit.Text, vbLf)
                intCurLFpos = InStrRev(txtEdit.Text, vbLf, intCurPos)
                ' On the last line no LF follows, so the selection runs to the end of the text. On
                ' the first line the previous LF is 0 and the selection starts at 0. A caret at
                ' position 0 selects nothing.
                If intCurCRpos = 0 And intCurLFpos > 0 Then
                    intCurCRpos = Len(txtEdit.Text)
                ElseIf intCurCRpos < intCurLFpos Then
                    MsgBox("Text problem in this line")
                    Exit Sub
                End If
                intLineLen = intCurCRpos - intCurLFpos
                txtEdit.SelectionStart = intCurLFpos
                txtEdit.SelectionLength = intLineLen
                strCurSubWord = txtEdit.SelectedText
                ' A line starting with a space has its selection moved back one character, so the
                ' selection then includes the LF before it.
                If Strings.Left(strCurSubWord, 1) = Chr(32) Then
                    txtEdit.SelectionStart = intCurLFpos - 1
                    txtEdit.SelectionLength = intLineLen
                End If
                mnuInsLine.Enabled = True
                mnuDelLine.Enabled = True
                mnuEditLine.Enabled = True
            End If
        ElseIf EditFileMode = "PID" Then
            strCurSubWord = txtEdit.SelectedText
            ' A valid PID selection is handed to the caller through Me.Tag, and the form is hidden
            ' rather than closed so the caller can still read it.
            If isValidPID(strCurSubWord) Then
                Me.Tag = strCurSubWord
                Me.Hide()
                Exit Sub
            End If
        Else
            intCurLine = GetCurrentLine()
            intCurCol = GetCurrentCol()
            sb.Items(0).Text = "Line  " & Str(intCurLine)
            sb.Items(1).Text = "Col  " & Str(intCurCol)
            '- gets caret position during or after a doubleclick 
            '- may change when doubleclick is changed
            lngStart = txtEdit.SelectionStart + 1
        End If
    End Sub

    Private Sub txtEdit_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.DoubleClick
        mnuEditLine.PerformClick()
    End Sub

    Private Sub txtEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
        '- this routine processes keypresses before they are actually registered in the textbox
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Insert
            Case Keys.Delete
                If Len(txtEdit.SelectedText) > 0 Then txtEdit.Text.Remove(1, Len(txtEdit.SelectedText))
            Case Keys.V
        End Select
    End Sub

    Private Sub txtEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyUp
        '- this routine processes keypresses after they are actually registered in the textbox
        Dim intCurCol, intCurLine As Integer
        On Error Resume Next

        If e.KeyCode = Keys.Escape Then
            mnuCloseEditor.PerformClick()
        Else
            ' Insert only toggles the flag and its status label. F3 repeats the search. Any other
            ' key, including arrow keys, marks the text as changed.
            If e.KeyCode = Keys.Insert Then
                If blnInsert = True Then
                    Me.blnInsert = False
                    sb.Items(4).Text = "Overwrite"
                Else
                    Me.blnInsert = True
                    sb.Items(4).Text = "Insert"
                End If
            ElseIf e.KeyCode = Keys.F3 Then
                cmdFindNext.PerformClick()
            Else
                ChangesNotSaved = True
            End If
            intCurLine = GetCurrentLine()
            intCurCol = GetCurrentCol()
            sb.Items(0).Text = "Line  " & Str(intCurLine)
            sb.Items(1).Text = "Col  " & Str(intCurCol)
        End If
    End Sub

    Private Sub txtEdit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseUp
        '- this routine processes mouseclicks in the textbox
        Dim intButton As Integer
        Dim lngCurLine As Integer
        Dim intSelLen As Integer
        ' MouseButtons values are bit flags. Left is &H100000 and Right is &H200000, so dividing
        ' gives 1 and 2, and only the right button opens the context menu.
        intButton = CInt(e.Button) \ &H100000

        lngCurLine = GetCurrentLine()
        If intButton = 2 Then
            ContextMenuStrip1.Show(txtEdit, e.X, e.Y)
        Else
            intSelLen = Len(txtEdit.SelectedText)
            sb.Items(6).Text = "Sel:" & intSelLen.ToString

        End If
    End Sub

    Sub SizeForm(ByVal intwidth As Integer, ByVal intHeight As Integer, ByVal blnRt As Boolean, ByVal blnCenterHeight As Boolean, Optional ByVal blnWordWrap As Boolean = False)
        Dim scnPrimary As System.Windows.Forms.Screen
        scnPrimary = System.Windows.Forms.Screen.FromControl(Me)
        ' The 20 pixels of slack are tested first. When the height exceeds the screen, the width
        ' grows by 20 before the form is placed. With word wrap on, the current width is kept and
        ' only the position changes.
        If (intwidth + 20) < scnPrimary.WorkingArea.Width Then
            If intHeight > scnPrimary.WorkingArea.Height Then intwidth = intwidth + 20
            If Not blnWordWrap Then
                Me.Width = intwidth
            End If
            If blnRt = True Then
                Me.Left = scnPrimary.WorkingArea.X + scnPrimary.WorkingArea.Width - intwidth
            ElseIf blnRt = False Then
                Me.Left = scnPrimary.WorkingArea.X + (scnPrimary.WorkingArea.Width - intwidth) \ 2
            End If
        Else 'width is too big
            Me.Width = scnPrimary.WorkingArea.Width
            Me.Left = scnPrimary.WorkingArea.X
        End If
        If intHeight < scnPrimary.WorkingArea.Height Then
            Me.Height = intHeight
            If blnCenterHeight = True Then
                Me.Top = scnPrimary.WorkingArea.Y + (scnPrimary.WorkingArea.Height - intHeight) \ 2
            ElseIf (scnPrimary.WorkingArea.Bottom - intHeight) > Me.Top Then
                Me.Top = scnPrimary.WorkingArea.Bottom - intHeight
            End If
        Else 'height is too big
            Me.Height = scnPrimary.WorkingArea.Height
            Me.Top = scnPrimary.WorkingArea.Y
        End If
    End Sub

    Private Sub btnGotoLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGotoLine.Click, btnGotoLine.Click
        '- displays dialog, and moves the caret to the start of the entered line number
        On Error Resume Next
        Dim strLines() As String
        Dim intNewLine As Integer
        Dim intCounter As Integer
        Dim intNewPos As Integer
        strLines = txtEdit.Lines
        ' A number above the line count leaves the caret where it is.
        intNewLine = CInt(Val(InputBox("Enter line number:", "", "")))
        If Not strLines.Length < intNewLine Then
            For intCounter = 0 To intNewLine - 1
                intNewPos = intNewPos + (strLines(intCounter).Length + 1)
            Next intCounter
            ' The caret goes first to the end of the target line and the view scrolls there. The
            ' caret is then moved back to the line's start, which is 7 - 3 - 1 = 3 in the example.
            txtEdit.Select(intNewPos - 1, 0)
            txtEdit.ScrollToCaret()
            txtEdit.SelectionStart = intNewPos - strLines(intCounter - 1).Length - 1
            sb.Items(0).Text = "Line  " & Str(intNewLine)
        End If
    End Sub

    Private Sub mnuPUEditLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPUEditLine.Click
        '- this routine calls the Edit Line Menu choice
        mnuEditLine.PerformClick()
    End Sub

    Private Sub mnuPUInsertLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPUInsertLine.Click
        '- this routine calls the Insert Line Menu choice
        mnuInsLine.PerformClick()
    End Sub

    Private Sub mnuPUDeleteLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPUDeleteLine.Click
        '- this routine calls the Delete Line Menu choice
        mnuDelLine.PerformClick()
    End Sub

    Private Sub mnuPUPrintSelText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPUPrintSelText.Click
        mnuPrintSelText.PerformClick()
    End Sub

    Private Sub mnuPUGoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPUGoto.Click
        mnuGotoLine.PerformClick()
    End Sub

    Private Sub mnuRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedo.Click
        '- redo last edit action undone by undo action - custom routine
        On Error Resume Next
        If txtEdit.CanRedo Then
            txtEdit.Redo()
            ' Like Undo, Redo allows one step only and then disables itself.
            mnuRedo.Enabled = False
        End If
    End Sub

    Private Sub txtEdit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEdit.TextChanged
        '- this occurs when text in the editbuffer is changed
        mnuUndo.Enabled = True
    End Sub

    Private Sub mnuSendTroubleRpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendTroubleRpt.Click
        DlgTrouble.ShowDialog()
    End Sub


    Private Sub WrapTextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWrapText.Click
        If txtEdit.WordWrap Then
            txtEdit.WordWrap = False
            mnuWrapText.Text = "Wrap Text"
        Else
            txtEdit.WordWrap = True
            mnuWrapText.Text = "Scroll Text"
            ' Turning wrap on also sets a white background. Turning it off leaves the colour as it
            ' is.
            txtEdit.BackColor = Color.White
        End If
    End Sub

    Private Sub txtEdit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseMove
        Dim intSelLen As Integer
        On Error Resume Next
        intSelLen = Len(txtEdit.SelectedText)
        ' Unlike MouseUp, this writes the bare selection length without the "Sel:" prefix.
        sb.Items(6).Text = intSelLen.ToString()
    End Sub
    Private Sub txtEdit_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtEdit.LinkClicked
        Dim strData As String
        Dim intindex As Integer
        Dim strPID As String
        strData = ""
        strPID = ""
        On Error GoTo vb6UrlError
        If InStr(e.LinkText, "get_image.prl?") > 0 Then
            ' The PID is the six characters after "PID=" (or "pid=" in the other link form).
            ' Desc.PID is set only when those characters pass isValidPID, but the photo is
            ' requested either way.
            intindex = InStr(e.LinkText, "PID=")
            strPID = Mid(e.LinkText, intindex + 4, 6)
            If isValidPID(strPID) Then Desc.PID = strPID
            frmMain.ShowPhoto(e, strData)

        ElseIf InStr(e.LinkText, "/OPUS/getimage?") > 0 Then
            intindex = InStr(e.LinkText, "pid=")
            strPID = Mid(e.LinkText, intindex + 4, 6)
            If isValidPID(strPID) Then Desc.PID = strPID
            frmMain.ShowPhoto(e, strData)

        ElseIf InStr(e.LinkText, "/OPUS/getDatasheet.jsp?") > 0 Then
            ' open OPUS in new browser form
            frmBrowser.Name = "frmBrowser"
            frmBrowser.Text = "OPUS"
            frmBrowser.StartingAddress = e.LinkText
            Desc.PID = Desc.PID
            frmBrowser.Show()
        End If
        ' Reaching the error block without an error requires strData to be non-empty after
        ' ShowPhoto. In that case it is shown with Err.Description.
        If strData = "" Then Exit Sub
        '- jump for file errors:
vb6UrlError:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strData)
        Call SaveErrorInfo(Err.Description, strData, Me.Name, "txtEdit_LinkClicked")
    End Sub

    Private Sub pnlOkCancel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlOkCancel.Resize
        ' Each button takes half the panel width, so the two fill the panel side by side.
        cmdOkay.Width = pnlOkCancel.Width \ 2
        cmdCancel.Width = pnlOkCancel.Width \ 2
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        '- this routine cancels the data entry
        Me.Tag = "Canceled"
        Me.Hide()
    End Sub

    Private Sub mnuToolsUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsUndo.Click
        '- undo last edit action
        mnuUndo.PerformClick()
    End Sub

    Private Sub frmEdit_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The window position and size are stored each time the form loses activation, but only in
        ' PIDList mode.
        If EditFileMode = "PIDList" Then SaveFormLocationSize(Me)
    End Sub

    Private Sub frmEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If Me.Name = "dlgInput" And Me.Text = "Enter Pids:" Then
            ' When this form acts as the PID input dialog, leaving it reduces the text to its PIDs
            ' through PidsOnly.
            txtEdit.Text = PidsOnly(txtEdit.Text)
        End If
    End Sub

    Public Sub mnuReload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReload.Click
        Dim strRelLoadStatusMessage As String
        Dim strTextBuf As String
        strRelLoadStatusMessage = ""
        strTextBuf = ""
        On Error GoTo ReloadError
        If EditFileName = "" Then Exit Sub
        Call FTS(EditFileName, strTextBuf, strRelLoadStatusMessage)
        ' The text box is replaced with whatever FTS returned, even when it also returned a status
        ' message. The message is then shown after the text has already been replaced.
        txtEdit.Text = strTextBuf
        If strRelLoadStatusMessage = "" Then Exit Sub
        '- jump for file errors:
ReloadError:
        MsgBox(Err.Description & vbCrLf & strRelLoadStatusMessage)
    End Sub

    Private Sub mnuToolsReFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsReFormat.Click
        Dim strErrorMessage As String
        strErrorMessage = ""
        ' Only the form named "frmOriginal" reformats. The text is saved first, so FormatUpdateGo
        ' runs after the save handler has finished.
        If Me.Name = "frmOriginal" Then
            Call mnuSaveFile.PerformClick()
            Call frmMain.FormatUpdateGo(strErrorMessage)
        End If
    End Sub

End Class
