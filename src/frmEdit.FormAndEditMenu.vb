Imports System.IO

Partial Friend Class frmEdit
    Inherits System.Windows.Forms.Form

    Private blnBaseTaken As Boolean

    Private Sub frmEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error GoTo ErrHandler
        Dim intBaseLen As Integer = OrgTextLen

        ' Load shows mnuRecomp for Translev, but Activated runs after Load and on every refocus,
        ' so only the Linebyline rule below decides whether it stays visible.
        mnuRecomp.Visible = False

        If EditFileMode = "View" Then
            blnCapsOn = True
            Me.ControlBox = True
            Me.MainMenu1.Visible = True
            Me.mnuFile.Visible = True
            Me.mnuEdit.Visible = False
            Me.mnuSearch.Visible = True
            Me.pmnuCut.Visible = False
            Me.pmnuCopy.Visible = True
            Me.pmnuPaste.Visible = False
            Me.txtEdit.ReadOnly = True
            Me.mnuInsLine.Visible = False
            Me.pmnuInsertLine.Visible = False
            Me.mnuDelLine.Visible = False
            Me.pmnuDeleteLine.Visible = False
            Me.mnuEditLine.Visible = False
            Me.pmnuEditLine.Visible = False
            Me.mnuWrapText.Visible = True
            Me.sb.Visible = True
            Me.pnlOkCancel.Visible = False
            ' This is the baseline for change detection. It is taken on the first activation only;
            ' later activations put the earlier value back below.
            OrgTextLen = Len(Me.txtEdit.Text)
            Me.MaximizeBox = True
        ElseIf EditFileMode = "Edit" Then
            blnCapsOn = True
            Me.ControlBox = True
            Me.MainMenu1.Visible = True
            Me.mnuFile.Visible = True
            Me.mnuEdit.Visible = True
            Me.mnuSearch.Visible = True
            Me.pmnuCut.Visible = True
            Me.pmnuCopy.Visible = True
            Me.pmnuPaste.Visible = True
            Me.txtEdit.ReadOnly = False
            Me.mnuInsLine.Visible = False
            Me.mnuDelLine.Visible = False
            Me.mnuEditLine.Visible = False
            Me.mnuWrapText.Visible = True
            Me.sb.Visible = True
            Me.pnlOkCancel.Visible = False
            OrgTextLen = Len(Me.txtEdit.Text)
            Me.MaximizeBox = True
        ElseIf EditFileMode = "AllChar" Then
            blnCapsOn = False
            Me.ControlBox = True
            Me.MainMenu1.Visible = True
            Me.mnuFile.Visible = True
            Me.mnuEdit.Visible = True
            Me.mnuSearch.Visible = True
            Me.pmnuCut.Visible = True
            Me.pmnuCopy.Visible = True
            Me.pmnuPaste.Visible = True
            Me.txtEdit.ReadOnly = False
            Me.mnuInsLine.Visible = False
            Me.mnuDelLine.Visible = False
            Me.mnuEditLine.Visible = False
            Me.mnuWrapText.Visible = True
            Me.sb.Visible = True
            Me.pnlOkCancel.Visible = False
            OrgTextLen = Len(Me.txtEdit.Text)
            Me.MaximizeBox = True
        ElseIf EditFileMode = "Linebyline" Then
            'This is the line-by-line form from the translev menu
            blnCapsOn = True
            Me.ControlBox = True
            Me.MainMenu1.Visible = True
            Me.mnuFile.Visible = True
            Me.mnuEdit.Visible = False
            Me.txtEdit.ReadOnly = False
            Me.mnuSearch.Visible = True
            Me.mnuInsLine.Enabled = True
            Me.mnuDelLine.Enabled = True
            Me.mnuEditLine.Enabled = True
            Me.mnuInsLine.Visible = True
            Me.pmnuInsertLine.Visible = True
            Me.mnuDelLine.Visible = True
            Me.pmnuDeleteLine.Visible = True
            Me.mnuEditLine.Visible = True
            Me.mnuWrapText.Visible = False
            Me.sb.Visible = True
            Me.pnlOkCancel.Visible = False
            OrgTextLen = Len(Me.txtEdit.Text)
            ' The last three characters are compared case-insensitively, so LVL and BOK match too.
            If LCase(Strings.Right(EditFileName, 3)) = "lvl" Or LCase(Strings.Right(EditFileName, 3)) = "bok" Then
                mnuRecomp.Visible = True
            End If
            Me.MaximizeBox = True
        ElseIf EditFileMode = "PIDList" Then
            'This is the form for checkpoint, demarc, or cutpoint points in lvl editor
            blnCapsOn = True
            ' PIDList and PID hide the control box and menu and show the OK/Cancel panel instead.
            Me.ControlBox = False
            Me.MainMenu1.Visible = False
            Me.mnuFile.Visible = False
            Me.mnuEdit.Visible = False
            Me.mnuSearch.Visible = False
            Me.pmnuCut.Visible = True
            Me.pmnuCopy.Visible = True
            Me.pmnuPaste.Visible = True
            Me.txtEdit.ReadOnly = False
            Me.mnuInsLine.Visible = False
            Me.mnuDelLine.Visible = False
            Me.mnuEditLine.Visible = False
            Me.mnuWrapText.Visible = False
            Me.sb.Visible = False
            Me.pnlOkCancel.Visible = True
            OrgTextLen = Len(Me.txtEdit.Text)
            Me.MaximizeBox = False
        ElseIf EditFileMode = "PID" Then
            'This is the form for checkpoint, demarc, or cutpoint points in lvl editor
            blnCapsOn = True
            Me.ControlBox = False
            Me.MainMenu1.Visible = False
            Me.pmnuCut.Visible = False
            Me.pmnuCopy.Visible = False
            Me.pmnuPaste.Visible = False
            Me.txtEdit.ReadOnly = False
            Me.sb.Visible = False
            Me.pnlOkCancel.Visible = True
            OrgTextLen = Len(Me.txtEdit.Text)
            Me.MaximizeBox = False
        End If

        If blnBaseTaken Then OrgTextLen = intBaseLen Else blnBaseTaken = True

        'This seems to change the caption when multiple forms of this type are invoked
        If File.Exists(EditFileName) Then Me.Text = EditFileName

        'keep showing the toggle states of keyboard
        If Control.IsKeyLocked(Keys.NumLock) Then
            ' Status bar slots used by this form are 0 line number, 2 Num Lock, 3 Caps Lock, 4
            ' Insert and 5 line-ending type, so the strip needs at least six items.
            sb.Items(2).Text = "Num Lock"
            blnNumLock = True
        Else
            sb.Items(2).Text = ""
            blnNumLock = False
        End If

        ' blnCapsOn ends up matching the real Caps Lock state, replacing the value each mode set
        ' above. KeyUp toggles it from here.
        If Control.IsKeyLocked(Keys.CapsLock) Then
            sb.Items(3).Text = "Caps Lock"
            blnCapsOn = True
        Else
            sb.Items(3).Text = ""
            blnCapsOn = False
        End If

        ' blnUnix is only shown here. Recompute splits and joins on vbLf whatever its value.
        If blnUnix Then
            sb.Items(5).Text = "UNIX"
        Else
            sb.Items(5).Text = "DOS"
        End If

        ' The font follows frmMain each time the form is activated.
        txtEdit.Font = frmMain.Font

        Exit Sub

ErrHandler:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, "frmEdit.Activated")

    End Sub

    Private Sub frmEdit_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'the next statement detects the 'Escape' key to hide the form
        'so the data can get copied to the appropriate textbox
        'the form is hidden by the frmOriginal ActiveForm event
        Select Case e.KeyCode

            Case Keys.Escape
                ' Escape goes through the close handler, so it asks to save just like the menu
                ' command.
                mnuCloseEditor_Click(mnuCloseEditor, New System.EventArgs)
                Return
            Case Keys.F1
                ' The help file and topic depend on the application title. Translev picks the
                ' topic from the last three letters of EditFileName.
                Select Case My.Application.Info.Title
                    Case "WinDesc"
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm",
                                      HelpNavigator.Topic, "About.htm")

                    Case "Translev"
                        Select Case LCase(Strings.Right(EditFileName, 3))
                            Case "abs"
                                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Translev.chm",
                                          HelpNavigator.Topic, "Abstracts.htm#viewing_the_abstract_file")
                            Case "lvl"
                                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Translev.chm",
                                          HelpNavigator.Topic, "LvlFile.htm#editing_lvl_files")
                            Case "hgz"
                                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Translev.chm",
                                          HelpNavigator.Topic, "VertObs.htm#editing_the_bluebook_file")
                            Case Else
                                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Translev.chm",
                                          HelpNavigator.Topic, "welcome.htm")
                        End Select

                    Case "DSWorld"
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\DSWorld.chm",
                                      HelpNavigator.Topic, "About.htm")
                End Select

            Case Keys.F3
                mnuFind_Click(mnuFind, New System.EventArgs)
                Return

            Case Keys.Home
                ' Ctrl+Home moves to the top and resets the line indicator to 1.
                If e.Control Then
                    txtEdit.Select(1, 1)
                    txtEdit.ScrollToCaret()
                    txtEdit.SelectionStart = 1
                    Me.sb.Items(0).Text = "Line  1"
                    Return
                End If

        End Select
    End Sub

    Private Sub frmEdit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'This control puts all the keycharacters forced into upper case.
        'EditFileMode = "AllChar" allows lower case to be entered for things like cleveland columns 

        Dim iKeyAsc As Integer = Asc(e.KeyChar)

        ' Codes kept as typed: 0, Backspace 8, space 32, Enter 13, '*' 42, '-' 45, '.' 46, '/' 47,
        ' digits 48-57 and A-Z 65-90. Anything else beeps and is dropped unless EditFileMode is
        ' AllChar.
        Select Case iKeyAsc
            Case 0, 8, 32
            Case 13, 42, 45, 46, 47, 48 To 57
            Case 65 To 90
            Case 97 To 122
                'turn on caps if shift pressed for letters
                If blnCapsOn = True Or EditFileMode = "PIDList" Or EditFileMode = "Edit" Or EditFileMode = "PID" _
                  Or EditFileMode = "Linebyline" Then
                    ' Subtracting 32 turns a lowercase ASCII letter into its capital, e.g. 'a' 97
                    ' becomes 'A' 65. AllChar is left out here even when Caps Lock is on.
                    If Not (EditFileMode = "AllChar") Then iKeyAsc -= 32
                End If
                ' On a form named frmOriginal, a letter still lowercase after the check above is
                ' raised past the first column, so only column 1 can keep a lowercase letter
                ' there.
                If Me.Name = "frmOriginal" And iKeyAsc > 96 And GetCurrentCol() > 1 Then
                    iKeyAsc -= 32
                End If
            Case Else
                'when EditFileMode is AllChar non-alphanumeric chars are allowed, but otherwise not
                If EditFileMode <> "AllChar" Then
                    Beep()
                    iKeyAsc = 0
                End If
        End Select
        e.KeyChar = Chr(iKeyAsc)
        ' A code of 0 marks the key as rejected, and Handled keeps it out of the text box.
        If iKeyAsc = 0 Then e.Handled = True

    End Sub

    Private Sub frmEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        Select Case e.KeyValue
            'Num Lock and Caps Lock toggles
            Case Keys.NumLock
                ' The flag is flipped on each release instead of rereading the key, so it relies
                ' on Activated having synced it from Control.IsKeyLocked.
                If blnNumLock Then
                    blnNumLock = False
                    sb.Items(2).Text = ""
                Else
                    blnNumLock = True
                    sb.Items(2).Text = "Num Lock"
                End If
            Case Keys.CapsLock
                If blnCapsOn Then
                    blnCapsOn = False
                    sb.Items(3).Text = ""
                Else
                    blnCapsOn = True
                    sb.Items(3).Text = "Caps Lock"
                End If
        End Select
    End Sub

    Private Sub frmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' needed to add the following because forms do not always open back up at schroot if
        ' form was not visible or showing at schroot.
        On Error Resume Next

        'set to hold caption for forms like 'viewer'
        OldCaption = Me.Text

        ' Paste starts disabled and is enabled only by Cut or Copy in this form.
        mnuPaste.Enabled = False

        'These are the statusbar insert text messages
        sb.Items(4).Text = "Insert"
        blnInsert = True
        If My.Application.Info.Title = "Translev" Then mnuRecomp.Visible = True
        'size the editor to the number of columns and rows sent into it
        Me.Width = intColumns * 9
        If intRows = 0 Then
            ' Zero rows gets a fixed 80, which Resize then raises to its 150 minimum.
            Me.Height = 80
        ElseIf intRows <= 63 Then
            Me.Height = (intRows + 4) * 18
        Else
            ' 1206 is the 63-row height, (63+4)*18, so larger requests are capped there.
            Me.Height = 1206
        End If

        ' PIDList restores the saved position, then forces a fixed 70 x 400 size. Its location is
        ' not saved back on close.
        If EditFileMode = "PIDList" Then
            LoadFormLocationSize(Me)
            Me.Width = 70
            Me.Height = 400
        End If
    End Sub

    Private Sub frmEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim intMsgRc As MsgBoxResult
        Dim blnFormIsClosing As Boolean = False
        Dim intCloseEvent As System.Windows.Forms.CloseReason = e.CloseReason
        'If sending control back, no need to save location of form
        If EditFileMode <> "PIDList" Then SaveFormLocationSize(Me)
        'Clear variables if forms are closing outside of close button
        If Me.Name = "frmHisText" Then blnHistTextFormActive = False
        'Continue seeing if user wants to save changes if editor form is closing
        If Len(Me.txtEdit.Text) <> OrgTextLen Then ChangesNotSaved = True
        ' Only a length difference or an explicit ChangesNotSaved leads to the prompt. Replacing
        ' text with text of equal length sets neither.
        If ChangesNotSaved = True Then
            ' Only Edit and Linebyline prompt here. Other modes close without asking unless
            ' mnuCloseEditor was used.
            If EditFileMode = "Edit" Or EditFileMode = "Linebyline" Then
                intMsgRc = MsgBox("Save Changes?", MsgBoxStyle.YesNoCancel, My.Application.Info.Title)
                If intMsgRc = MsgBoxResult.Cancel Then
                    blnFormIsClosing = True
                ElseIf intMsgRc = MsgBoxResult.Yes Then
                    mnuSaveFile_Click(Me.mnuSaveFile, New System.EventArgs)
                    ChangesNotSaved = False
                End If
            End If
        End If
        ' Cancel keeps the form open. No and Yes let it close.
        e.Cancel = blnFormIsClosing
    End Sub

    Private Sub frmEdit_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        If Me.Height < 150 Then Me.Height = 150
        With txtEdit
            ' This guard keeps the subtraction below from running on a very small client area.
            If Me.ClientRectangle.Height > 21 Then
                If fraSearchNReplace.Visible = True Then
                    .Height = Me.ClientRectangle.Height - (sb.Height + MainMenu1.Height + fraSearchNReplace.Height)
                    fraSearchNReplace.Top = Me.ClientRectangle.Height - 129
                Else
                    .Height = Me.ClientRectangle.Height - (sb.Height + MainMenu1.Height)
                End If
            End If
        End With
    End Sub

    Private Sub frmEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This clears the global flag that marks the named form as open, so the flag is false once
        ' that form is gone.
        Select Case Me.Name
            Case "frmErrors"
                blnErrFormActive = False
            Case "frmHisText"
                blnHistTextFormActive = False
            Case "frmDiscrep"
                blnDiscrepFormActive = False
            Case "frmWebRec"
                blnWebRecFormActive = False
        End Select
    End Sub

    Public Sub mnuCloseEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseEditor.Click
        Dim intMsgRc As Integer

        If Len(txtEdit.Text) <> OrgTextLen Then ChangesNotSaved = True

        ' Every mode except View is asked, including AllChar, PIDList and PID.
        If ChangesNotSaved And EditFileMode <> "View" Then
            intMsgRc = MsgBox("Save Changes?", MsgBoxStyle.YesNoCancel, My.Application.Info.Title)
            If intMsgRc = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf intMsgRc = MsgBoxResult.Yes Then
                mnuSaveFile_Click(Me.mnuSaveFile, New System.EventArgs)
            End If
        End If
        ' This is reset before Close, which raises FormClosing; the baseline is matched too so
        ' that handler does not ask again.
        ChangesNotSaved = False
        OrgTextLen = Len(txtEdit.Text)
        Me.Close()

    End Sub

    Public Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click,
                                                                                                CopyToolStripMenuItem.Click
        ' Clipboard.SetText throws on an empty string, so an empty selection returns before the
        ' clipboard is cleared.
        If Len(Me.txtEdit.SelectedText) = 0 Then
            Exit Sub
        End If
        With My.Computer.Clipboard
            .Clear()
            .SetText(Me.txtEdit.SelectedText)
        End With

        ' After a cut or copy, Cut and Copy stay disabled and Paste enabled until the next paste
        ' turns them around.
        Me.mnuCut.Enabled = False
        Me.mnuCopy.Enabled = False
        Me.mnuPaste.Enabled = True
    End Sub

    Public Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click,
                                                                                               CutToolStripMenuItem.Click
        Dim intCurPosition As Integer
        If Len(Me.txtEdit.SelectedText) = 0 Then
            Exit Sub
        End If
        With My.Computer.Clipboard
            .Clear()
            ' set your previous text value to the undo buffer variable
            strLastDTxt = Me.txtEdit.Text
            ' set your current cut selection start point to hold it
            intCurPosition = Me.txtEdit.SelectionStart
            ' copy the selected text into your clipboard
            .SetText(Me.txtEdit.SelectedText)
            ' An empty replacement call removes the selected section
            Me.txtEdit.SelectedText = ""
            ' Finaly set the cursor point back to where it was for undoing and
            ' pasting purposes
            Me.txtEdit.SelectionStart = intCurPosition
        End With

        Me.mnuCut.Enabled = False
        Me.mnuCopy.Enabled = False
        Me.mnuPaste.Enabled = True
    End Sub

    Public Sub mnuDelLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelLine.Click
        'TASK:  Delete selected line(s) to the clipboard
        Dim strClipBuffer As String = ""
        Dim intCurPosition As Integer

        On Error Resume Next

        'set your previous text value to the lastUndo buffer variable.
        strLastDTxt = txtEdit.Text

        'If there's nothing selected then theres nothing to do.
        If txtEdit.SelectedText = "" Then
            MsgBox("No data selected!")
            Exit Sub
        End If

        ' CR LF pairs inside the selection are removed, so several lines reach the clipboard as
        ' one. Lone LF characters are kept.
        strClipBuffer = txtEdit.SelectedText

        If strClipBuffer Is Nothing Then
            MsgBox("No data selected!")
            Exit Sub
        End If

        ' Remove render vbcrlf
        strClipBuffer = Replace(strClipBuffer, vbCrLf, "")

        ' copy the selected text into your clipboard	
        My.Computer.Clipboard.SetText(strClipBuffer)

        ' Capture current position
        intCurPosition = txtEdit.SelectionStart

        'An empty replacement statement removes the selected section.
        txtEdit.SelectedText = ""

        'Mark the text as changed
        ChangesNotSaved = True

        'Renumber lvl file when line is deleted
        If LCase(Strings.Right(EditFileName, 3)) = "lvl" Then
            ' This runs only for names ending in lvl, case-insensitive, and only after the lines
            ' are removed.
            frmMain.Renumlines()
        End If

        'Set cursor back to original spot so highlight won't go to end of all text
        If intCurPosition < Len(txtEdit.Text) Then
            ' When the deletion reached the end of the text, the caret stays where the text box
            ' put it.
            txtEdit.SelectionStart = intCurPosition
        End If

    End Sub

    Public Sub mnuEditLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditLine.Click
        'TASK:  Edit the current line
        Dim strExt As String = ""
        On Error Resume Next

        'get the extension of the file so we can open it with notepad++
        strExt = Path.GetExtension(EditFileName)

        'update the statusbar's line text with the current value
        sb.Items(0).Text = "Line  " & GetCurrentLine().ToString

        'determine which text editor should open up.  notepad or notepad++?
        If Strings.Left(LCase(EditFileName), 5) = "bfile" Then
            ' The bfile test looks at the first five characters of EditFileName as passed, so it
            ' matches only when the name has no leading directory. Names starting with bfile, and
            ' the .final and .86 extensions, all reach SetupEditor as .bfl.
            strExt = ".bfl"
        Else
            If LCase(strExt) = ".final" Then
                strExt = ".bfl"
            ElseIf LCase(strExt) = ".86" Then   'windows/cris .86 files
                strExt = ".bfl"
            End If
        End If
        ' attempt to set up current 'editable' line in the preferred text editor.
        ' 'EditFileName' is used as the default path & current line is needed to establish the 
        ' current 'editable' line in any new instance of npp host.
        frmMain.SetupEditor(strExt)

    End Sub

    Public Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click
        'TASK: Prints contents of the textbox control
        Dim strPrintText As String = ""
        Dim iFile As Integer

        On Error GoTo ErrHandler

        'get selected text only. otherwise the entire text.
        If txtEdit.SelectionLength > 0 Then
            strPrintText = txtEdit.SelectedText
        Else
            strPrintText = txtEdit.Text
        End If

        'If there are no carriage returns in textbox it needs to be added in order to print.
        If InStr(strPrintText, vbLf) > 0 And InStr(strPrintText, vbCr) = 0 Then
            strPrintText = Replace(strPrintText, vbLf, vbCrLf)
        End If

        iFile = FreeFile()
        ' Printing goes through a temporary file in gblAppDataFolder, which is overwritten on each
        ' print.
        FileOpen(iFile, gblAppDataFolder & "PFile.tmp", OpenMode.Output)
        Print(iFile, strPrintText)
        FileClose(iFile)
        PrintFile(gblAppDataFolder & "PFile.tmp")
        Return

ErrHandler:
        ' FileClose with no argument closes every file opened with FileOpen, including one left
        ' open by the error.
        FileClose()
        MsgBox(Err.Description, , "Print File From Edit Form")
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuFiliePrint.Click")

    End Sub

    Public Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        On Error Resume Next

        'Open new Find toolbar
        fraSearchNReplace.Visible = True

        ' Below 167 client pixels the layout is left alone. Resize applies the same layout once
        ' the form grows.
        If Me.ClientRectangle.Height > 167 Then
            With txtEdit
                .Height = Me.ClientRectangle.Height - (sb.Height + MainMenu1.Height + fraSearchNReplace.Height)
                fraSearchNReplace.Top = Me.ClientRectangle.Height - 129
            End With
        End If
    End Sub

    Public Sub mnuInsLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsLine.Click

        'TASK:  Insert a line of highlighted Text Block to the text file in clipboard
        frmMain.InsertLine()

    End Sub

    Public Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click,
                                                                                                 PasteToolStripMenuItem.Click
        'set your previous text value to the lastUndo buffer variable.
        strLastDTxt = txtEdit.Text

        'copy clipboard text to selected (highlight text) location.
        txtEdit.SelectedText = My.Computer.Clipboard.GetText()

        ' Enable cut and copy again and disable paste until the next cut or copy.
        Me.mnuCut.Enabled = True
        Me.mnuCopy.Enabled = True
        Me.mnuPaste.Enabled = False
    End Sub

    Public Sub mnuPrintSelText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintSelText.Click
        'TASK: Prints highlighted portion of text in the current envelope.
        Dim strPrintText As String = ""
        Dim iFile As Integer

        On Error GoTo ErrHandler

        'get selected text only.
        If txtEdit.SelectionLength > 0 Then
            strPrintText = txtEdit.SelectedText
        Else
            ' Nothing is printed when no text is selected.
            Exit Sub
        End If

        iFile = FreeFile()
        FileOpen(iFile, gblAppDataFolder & "PFile.tmp", OpenMode.Output)
        Print(iFile, strPrintText)
        FileClose(iFile)
        PrintFile(gblAppDataFolder & "PFile.tmp")
        Return

ErrHandler:
        FileClose()
        MsgBox(Err.Description, , "Print Selected Text")
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuPrintSelText.Click")
    End Sub

    Public Sub mnuRecomp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecomp.Click
        'Recomputes the data of the file and shows the result in the editor
        On Error GoTo ErrHandler

        ' The text is split on LF only, passed to Recompute as an array and rebuilt from that same
        ' array, so whatever Recompute writes into its elements replaces the editor text.
        Dim origData() As String = Split(txtEdit.Text, vbLf)
        Recompute(EditFileName, origData)
        txtEdit.Text = Join(origData, vbLf)

        Exit Sub

ErrHandler:
        ' FileClose with no argument closes every file opened with FileOpen, covering any left
        ' open when Recompute fails.
        FileClose()
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuRecomp.Click")

    End Sub

End Class
