' Runs the descriptive-text editor form: its buttons, form-level shortcut keys, keystroke filter,
' load and close handling and menus that insert stock phrases or template files into txtViewFile.
' Text moves between this form and the spelling dialog (frmSpellIt), the formatter (FormatText)
' and InsertTextString, and results are written back into txtViewFile. State is shared through
' frmDescription (PID, stamp, Tag, status label), the Desc record, strLastDTxt (a snapshot taken
' before formatting or the road-ownership insert) and blnUseMark (MARK versus STATION wording).
' Menu check states are read from stored settings on Load and written back on Close or when
' toggled.
Option Strict Off
Option Explicit On

Partial Friend Class frmDescText
    Inherits System.Windows.Forms.Form

    Public WithEvents StatusBar1_Panel5 As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Sends the text to the modal spelling dialog and reads its answer from frmSpellIt.Tag: empty
    ''' or "Canceled" keeps the text, and anything else is taken as the corrected text.
    ''' </summary>
    Private Sub cmdChkSpell_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChkSpell.Click
        On Error GoTo ErrHndlr

        Dim sTmpFile As String = ""

        With frmSpellIt
            .blnMultiDesc = False
            .rtfSpell.Text = Replace(txtViewFile.Text, vbCr, "")
            .cmdAdd.Enabled = False
            .cmdIgnore.Enabled = False
            .cmdChange.Enabled = False
            ' ShowDialog blocks until the dialog is hidden or closed, so Tag is read only after
            ' the user is done.
            .ShowDialog(Me)
        End With

        ' VB's And evaluates both comparisons; either an empty Tag or "Canceled" leaves
        ' txtViewFile untouched.
        If frmSpellIt.Tag <> "" And frmSpellIt.Tag <> "Canceled" Then
            sTmpFile = frmSpellIt.Tag
            sTmpFile = Replace(sTmpFile, vbLf, vbCrLf)
            txtViewFile.Text = sTmpFile
        End If

        With dlgSplashMsg
            ' Centres the splash over this form with integer division, e.g. Top 100, Height 600,
            ' splash Height 200 gives 100 + 400 \ 2 = 300.
            .Top = Top + (Height - dlgSplashMsg.Height) \ 2
            .Left = Left + (Width - dlgSplashMsg.Width) \ 2
            .lblMsg.Text = "Unloading spelling checker..."
            .Show()
            .Refresh()
        End With
        ' DoEvents lets the splash paint before the dialogs are closed below.
        System.Windows.Forms.Application.DoEvents()

        ' An empty Tag still counts as checked here; only "Canceled" leaves the status label
        ' alone.
        If frmSpellIt.Tag <> "Canceled" Then frmDescription.ToolStripStatusLabel1.Text = "Spelling Checked: YES"
        frmSpellIt.Close()
        dlgSplashMsg.Close()
        Exit Sub

ErrHndlr:
        ' FileClose with no arguments closes every file opened with FileOpen before the error is
        ' shown.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
        Exit Sub

    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        txtViewFile.Text = ""
    End Sub

    ''' <summary>
    ''' Formats the text after an optional removal of the stamp, keeping the prior text in
    ''' strLastDTxt first; the code expects FormatText to hand back the result in sLastStamp and any
    ''' problem in sErrMsg.
    ''' </summary>
    Private Sub cmdFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFormat.Click
        Dim iButton As Short
        Dim sErrMsg As String
        Dim sLastStamp As String = ""
        Dim sPid As String = Trim(frmDescription.txtPid.Text)
        Dim sTmpFile As String
        Dim sTmpStamp As String


        sErrMsg = ""
        strLastDTxt = txtViewFile.Text

        sTmpFile = txtViewFile.Text
        sTmpStamp = (frmDescription.txtStamp.Text)
        sTmpStamp = Trim(sTmpStamp)
        ' Stamps of three characters or fewer are never offered for removal, e.g. "AB1" is
        ' skipped.
        If Len(sTmpStamp) > 3 Then
            If InStr(1, sTmpFile, sTmpStamp) > 0 Then
                ' InStr is 1-based and SelectionStart 0-based, so a stamp found at position 5
                ' starts the selection at 4; the selection highlights the stamp while the prompt
                ' is up.
                txtViewFile.SelectionStart = InStr(1, txtViewFile.Text, sTmpStamp) - 1
                txtViewFile.SelectionLength = Len(sTmpStamp)
                iButton = MsgBox("Remove stamping?" & vbCrLf & "'" & sTmpStamp & "'", MsgBoxStyle.YesNoCancel, "Format Text")

                ' Yes deletes only the first, selected occurrence and re-reads the text; No
                ' formats with the stamp still in; Cancel leaves before anything is formatted.
                Select Case iButton
                    Case MsgBoxResult.Yes
                        txtViewFile.SelectedText = ""
                        sTmpFile = txtViewFile.Text
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End If
        End If

        Call FormatText(sPid, sTmpFile, sLastStamp, sErrMsg, "")

        ' On success the formatted text replaces the box and Desc.FmtFlag is set to "Y"; on
        ' failure the text stays as it was.
        If sErrMsg = "" Then
            txtViewFile.Text = sLastStamp
            Desc.FmtFlag = "Y"
        Else
            MsgBox(sErrMsg)
        End If

        ' Undo is enabled whether or not formatting succeeded, since strLastDTxt was already
        ' captured.
        mnuUndo.Enabled = True

    End Sub

    ''' <summary>
    ''' Saves the AutoFormat and Learn check states with SaveSetting, then hides rather than closes,
    ''' so FormClosing and its save of location do not run on this path.
    ''' </summary>
    Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        SaveSetting(My.Application.Info.Title, "Settings", "AutoFormat", CStr(mnuAutoFormat.Checked))
        SaveSetting(My.Application.Info.Title, "Settings", "Learn", CStr(mnuLearn.Checked))
        Me.Hide()
    End Sub

    Private Sub frmDescText_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' A Tag of "R" on the main description form shows the text in red; typing in this form
        ' resets it to black in KeyPress.
        If frmDescription.Tag = "R" Then
            'Text area's font color to 'Red'  to indicate
            txtViewFile.ForeColor = Color.Red       'that the text has been modified!
        Else
            txtViewFile.ForeColor = Color.Black
        End If
        ' Panel 0 is set to "Caps" on each activation without checking the Caps Lock state, while
        ' panel 1 follows Num Lock.
        StatusBar1.Items.Item(0).Text = "Caps"
        If System.Windows.Forms.Control.IsKeyLocked(System.Windows.Forms.Keys.NumLock) Then
            StatusBar1.Items.Item(1).Text = "Num Lock"
        Else
            StatusBar1.Items.Item(1).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Form-level shortcuts: Esc closes, F1 opens help, F7 fetches the datasheet for the PID, F11
    ''' fetches historical text, and Ctrl combinations act on the text areas.
    ''' </summary>
    Private Sub frmDescText_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim sPg As String = ""
        Dim sHTMLString As String = ""
        Dim sErrMsg As String = ""
        Dim ActiveCntrl As Control
        Dim Data() As String
        Dim cnt As Short
        Dim sFullHistText As String = ""
        Dim oneMatch As Boolean
        Dim sPid As String = frmDescription.txtPid.Text
        Dim sCompLine As String = ""
        Dim sHistText As String = ""
        Dim CtrlIsPressed As Boolean

        On Error GoTo ErrHndlr

        ' Modifiers must equal Keys.Control exactly, so Ctrl+Shift+M does not count as a Ctrl
        ' shortcut.
        If eventArgs.Modifiers = Keys.Control Then   'The [Ctrl] key was pressed
            CtrlIsPressed = True
        Else
            CtrlIsPressed = False
        End If

        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Escape       'ESC key
                ' Esc goes through the same close path as the button, so the menu settings are
                ' saved too.
                cmdClose_Click(cmdClose, New System.EventArgs())
            Case System.Windows.Forms.Keys.F1      '112 is the numeric value of F1 key
                'In windesc.chm in menu Descriptive Text, click "Descriptive Text Form Explanation" from 
                '"How To's" under the heading of DescriptiveText.htm
                System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, _
                    "DescriptiveText.htm")
            ' F7 needs a PID, downloads the datasheet page for it and keeps only the lines that
            ' carry description text.
            Case Keys.F7
                If Trim(frmDescription.txtPid.Text) = "" Then
                    MsgBox("PID Required!")
                    Exit Sub
                End If
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                sPg = BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=" & sPid
                Call GetIntData(sPg, sHTMLString, gblTimeOut, 3, sErrMsg)
                If sErrMsg <> "" Then
                    MsgBox(sErrMsg, MsgBoxStyle.Critical, My.Application.Info.Title)
                    Exit Sub
                End If
                ' Mid is 1-based: for a line "1234567'TEXT" the 8th character is the quote and the
                ' text starts at 9.
                Data = Split(sHTMLString, vbLf)
                For cnt = LBound(Data) To UBound(Data)
                    If Mid(Data(cnt), 8, 1) = "'" Then    'Character before text is single quote (')
                        ' Text under 60 characters after trimming is followed by a blank line;
                        ' longer lines get only a space, so consecutive long lines run together as
                        ' one paragraph.
                        If Len(Trim(Mid(Data(cnt), 9))) < 60 Then   'Insert vbCrLf for readablility.
                            sFullHistText = sFullHistText & Mid(Data(cnt), 9) & vbCrLf & vbCrLf
                        Else
                            'Reads better if it doesn't wrap
                            sFullHistText = sFullHistText & Mid(Data(cnt), 9) & " "
                        End If
                    End If
                Next cnt

                Call ViewFile(sFullHistText, False, 0, "View Datasheet", "P", False, False, False, "txt")
            Case System.Windows.Forms.Keys.F11
                'Need to throw msg if pid not entered
                If Trim(frmDescription.txtPid.Text) = "" Then
                    MsgBox("PID required!", MsgBoxStyle.Exclamation, "View Historical Text")
                    Exit Sub
                End If
                ' Historical text is kept to its last 4900 characters, e.g. a 5000-character
                ' result keeps characters 101 to 5000.
                Call GetIntHistTextForOne(sPid, sHistText, gblTimeOut, oneMatch, sCompLine, sErrMsg)

                If Len(sHistText) > 4900 Then
                    Desc.HistoricalText = Strings.Right(sHistText, 4900)
                Else
                    Desc.HistoricalText = sHistText
                End If

                txtViewHist.Text = Desc.HistoricalText

            Case Keys.C
                If CtrlIsPressed = True Then
                    If (TypeOf ActiveCntrl Is System.Windows.Forms.TextBox) Or TypeOf ActiveCntrl Is System.Windows.Forms.ComboBox Or TypeOf ActiveCntrl Is System.Windows.Forms.ListBox Then
                        My.Computer.Clipboard.SetText(ActiveCntrl.Text)
                        eventArgs.SuppressKeyPress = True
                    End If
                End If
            ' Ctrl+H empties only the historical text box.
            Case Keys.H '72
                If CtrlIsPressed = True Then
                    txtViewHist.Text = ""
                End If

            Case Keys.W
                If CtrlIsPressed = True Then
                    cmdClose_Click(cmdClose, New System.EventArgs())
                End If
            Case Keys.M
                If CtrlIsPressed = True Then
                    ' Ctrl+M replaces every " STATION " bounded by spaces on both sides, so
                    ' "STATION." at the end of a sentence stays; Replace compares case-sensitively
                    ' by default.
                    txtViewFile.Text = Replace(txtViewFile.Text, " STATION ", " MARK ")
                End If
            Case Keys.V
                If CtrlIsPressed = True Then
                    If (TypeOf ActiveCntrl Is System.Windows.Forms.TextBox) Or TypeOf ActiveCntrl Is System.Windows.Forms.ComboBox Or TypeOf ActiveCntrl Is System.Windows.Forms.ListBox Then
                        ActiveCntrl.Text = My.Computer.Clipboard.GetText()
                        eventArgs.SuppressKeyPress = True
                    End If

                End If
            Case Keys.X '88
                If CtrlIsPressed = True Then
                    If (TypeOf ActiveCntrl Is System.Windows.Forms.TextBox) Or TypeOf ActiveCntrl Is System.Windows.Forms.ComboBox Or TypeOf ActiveCntrl Is System.Windows.Forms.ListBox Then
                        My.Computer.Clipboard.SetText(ActiveCntrl.Text)
                        ActiveCntrl.Text = ""
                        eventArgs.SuppressKeyPress = True
                    End If
                End If
        End Select

        Exit Sub

ErrHndlr:
        FileClose()
        MsgBox(Err.Description & vbCrLf & sErrMsg)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Filters each typed character: lowercase letters are shifted up by 32 to capitals (97 'a'
    ''' becomes 65 'A'), and anything not listed beeps and is dropped.
    ''' </summary>
    Private Sub frmDescText_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        txtViewFile.ForeColor = System.Drawing.Color.Black

        Select Case KeyAscii
            ' Codes 0 and 8 (backspace) pass through unchanged.
            Case 0, 8
            Case 32         'Allow the Spacebar
            Case 13, 34, 35 'Allow [Enter] <CR>, ["], and [#]
            ' Codes 38 to 59 cover & ' ( ) * + , - . / the digits and : ; so characters such as ?,
            ' @ or % fall to the reject case.
            Case 38 To 59       'Allow & through ; ('(' symbol)
            Case 61         'Allow = 
            Case 65 To 90   'Allow capital A through capital Z
            Case 95         'Allow Underline (_)
            Case 97 To 122  'Allow lower case a through lower case z
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()       'Sound beep for unacceptable character
                KeyAscii = 0
        End Select
        ' Writing KeyChar back makes the text box receive the uppercase letter; a code of 0 is
        ' also marked Handled so nothing is inserted.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' Restores form position and size, reads the stored menu states (AutoFormat defaults to True,
    ''' the others to False) and opens the second tab.
    ''' </summary>
    Private Sub frmDescText_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim IntVal As Short 'Used for data type declaration only ==> missing or not significant!

        LoadFormLocationSize(Me)

        StatusBar1.Items.Item(0).Text = "Caps"
        ' CStr(True) stores "True", which CBool turns back into a Boolean when the setting is
        ' read.
        mnuAutoFormat.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "AutoFormat", CStr(True)))
        mnuLearn.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "Learn", CStr(False)))
        mnuUseMark.Checked = CBool(GetSetting(My.Application.Info.Title, "Setting", "UseMark", CStr(False)))
        mnuIncCoSeat.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "CoSeat", CStr(False)))
        ' Mark and Station are kept opposite: exactly one of the two menu items is checked.
        If mnuUseMark.Checked = True Then
            mnuUseStation.Checked = False
        Else
            mnuUseStation.Checked = True
        End If
        ' blnUseMark is the flag the phrase menus test to choose MARK or STATION wording.
        blnUseMark = mnuUseMark.Checked

        'Set the text font in this form to the main form's font
        txtViewFile.Font = frmMain.Font
        txtViewHist.Font = frmMain.Font

        IntVal = ClientRectangle.Width
        IntVal = IntVal \ 5

        ' SelectedIndex is zero-based, so 1 opens the second tab.
        SSTab1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Saves location and size before the prompt, so they are stored even if the close is
    ''' cancelled; only a user-initiated close asks for confirmation.
    ''' </summary>
    Private Sub frmDescText_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim answer As Short

        SaveFormLocationSize(Me)
        If UnloadMode = System.Windows.Forms.CloseReason.UserClosing Then
            answer = MsgBox("Any changes made to the text will not be saved." & vbCrLf & "Continue?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Unload Descriptive Text Form")
            ' Answering No sets Cancel, which is written back to the event to keep the form open.
            If answer = MsgBoxResult.No Then Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub


    ''' <summary>
    ''' Each phrase menu builds a fixed string and hands it to InsertTextString.
    ''' </summary>
    Sub mnuAccessCover_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAccessCover.Click
        Dim s As String

        s = "NOTE-ACCESS TO THE DATUM POINT IS THROUGH A 5-INCH LOGO CAP."
        Call InsertTextString(s)
    End Sub

    Sub mnuAhead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAhead.Click
        Dim s As String

        ' The wording follows blnUseMark as set on Load.
        If blnUseMark = True Then
            s = "TO THE MARK STRAIGHT AHEAD.  "
            Call InsertTextString(s)
        Else
            s = "TO THE STATION STRAIGHT AHEAD.  "
            Call InsertTextString(s)
        End If
    End Sub

    Sub mnuAreaRegraded_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAreaRegraded.Click
        Dim s As String

        s = "THE AREA HAS BEEN COMPLETELY REGRADED."
        Call InsertTextString(s)
    End Sub

    ''' <summary>
    ''' Toggles only the check; it is saved when the form is closed through cmdClose_Click.
    ''' </summary>
    Sub mnuAutoFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAutoFormat.Click
        If mnuAutoFormat.Checked = True Then
            mnuAutoFormat.Checked = False
        Else
            mnuAutoFormat.Checked = True
        End If
    End Sub

    Sub mnuBrkPst_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBrkPst.Click
        Dim s As String
        s = "THE CONCRETE POST WAS FOUND BROKEN OFF AND THE DISK WAS MISSING."
        Call InsertTextString(s)
    End Sub

    Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClose.Click
        cmdClose_Click(cmdClose, New System.EventArgs())
    End Sub

    Sub mnuConAirPtMan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConAirPtMan.Click
        Dim s As String

        If blnUseMark = True Then
            s = "CONTACT THE AIRPORT MANAGER AT ___ TO OBTAIN PERMISSION TO ACCESS THE MARK."
            Call InsertTextString(s)
        Else
            s = "CONTACT THE AIRPORT MANAGER AT ___ TO OBTAIN PERMISSION TO ACCESS THE STATION."
            Call InsertTextString(s)
        End If
    End Sub

    Sub mnuConMan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConMan.Click
        Dim s As String

        If blnUseMark = True Then
            s = "CONTACT THE MANAGER AT ___ TO OBTAIN PERMISSION TO ACCESS THE MARK."
            Call InsertTextString(s)
        Else
            s = "CONTACT THE MANAGER AT ___ TO OBTAIN PERMISSION TO ACCESS THE STATION."
            Call InsertTextString(s)
        End If
    End Sub

    Sub mnuConPropOwn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConPropOwn.Click
        Dim s As String

        If blnUseMark = True Then
            s = "CONTACT THE PROPERTY OWNER AT  TO OBTAIN PERMISSION TO ACCESS THE MARK."
            Call InsertTextString(s)
        Else
            s = "CONTACT THE PROPERTY OWNER AT  TO OBTAIN PERMISSION TO ACCESS THE STATION."
            Call InsertTextString(s)
        End If
    End Sub

    Sub mnuCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopy.Click
        ' The clipboard is cleared first, so copying with no selection leaves it empty.
        My.Computer.Clipboard.Clear()
        If txtViewFile.SelectionLength > 0 Then My.Computer.Clipboard.SetText(txtViewFile.SelectedText)
    End Sub

    Sub mnuCourt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCourt.Click
        Dim s As String

        s = "TO REACH FROM THE COURTHOUSE IN "
        Call InsertTextString(s)
    End Sub

    ''' <summary>
    ''' Replaces the text with the whole custom template file after a confirmation whose default
    ''' button is No.
    ''' </summary>
    Public Sub mnuCustom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCustom.Click
        On Error GoTo ErrHndlr

        Dim answer As Short
        Dim hCustTmp As Short

        If Trim(txtViewFile.Text) <> "" Then     'Is there text in the text area already?
            answer = MsgBox("Overwrite existing text?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Use Custom Template")
            If answer <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        ' FreeFile returns a number from 1 up, so a handle of 0 in the error handler means no file
        ' was opened.
        hCustTmp = FreeFile()       'Get next available sequential file handle
        FileOpen(hCustTmp, SupportFilePath & "CustomTemp.txt", OpenMode.Input)
        ' LOF gives the file length, so InputString reads the entire file in one call.
        txtViewFile.Text = InputString(hCustTmp, LOF(hCustTmp))
        FileClose(hCustTmp)

        Exit Sub

ErrHndlr:
        If hCustTmp <> 0 Then FileClose(hCustTmp)
        MsgBox("Could not open 'CustomTemp.txt' File!")
    End Sub

    Sub mnuCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCut.Click
        ' Like Copy, the clipboard ends empty when nothing is selected, and setting SelectedText
        ' to "" then removes nothing.
        My.Computer.Clipboard.Clear()
        If txtViewFile.SelectionLength > 0 Then My.Computer.Clipboard.SetText(txtViewFile.SelectedText)
        txtViewFile.SelectedText = ""
    End Sub

    Sub mnuDelHistTxt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelHistTxt.Click
        txtViewHist.Text = ""
    End Sub

    Sub mnuEditDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditDelete.Click
        ' Focus moves to the text area before it is emptied.
        txtViewFile.Focus()
        txtViewFile.Text = ""
    End Sub

    Sub mnuHelpCreTemp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpCreTemp.Click
        ' Each help menu opens the same help file at a different anchor of the descriptive text
        ' topic.
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Creating Templates")
    End Sub

    Sub mnuHelpDescText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpDescText.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Descriptive Text")
    End Sub

    Sub mnuHelpFormatText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpFormatText.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Formatting")
    End Sub

    Sub mnuHelpRefObj_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpRefObj.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#RefObj")
    End Sub

    Sub mnuHelpSpecNotes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSpecNotes.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Special Notes")
    End Sub

    Sub mnuHelpSpell_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSpell.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Spelling")
    End Sub

    Sub mnuHelpToReach_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpToReach.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#ToReach")
    End Sub

    Sub mnuHelpUndo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpUndo.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Undo Changes")
    End Sub

    Sub mnuHelpUsingTemp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpUsingTemp.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText.htm#Using Templates")
    End Sub

    ''' <summary>
    ''' Unlike AutoFormat, this toggle is saved immediately.
    ''' </summary>
    Sub mnuIncCoSeat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuIncCoSeat.Click
        If mnuIncCoSeat.Checked = False Then
            mnuIncCoSeat.Checked = True
        Else
            mnuIncCoSeat.Checked = False
        End If
        SaveSetting(My.Application.Info.Title, "Settings", "CoSeat", CStr(mnuIncCoSeat.Checked))
    End Sub

    Sub mnuInsertOwnRoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertOwnRoad.Click
        Dim s As String

        ' Snapshots the text before the ownership line is inserted and the right-of-way phrase is
        ' removed.
        strLastDTxt = txtViewFile.Text
        s = "OWNERSHIP--ROAD RIGHT-OF-WAY." & vbCrLf & vbCrLf
        Call InsertTextString(s)
        ' Removes every occurrence of the phrase after the insertion, not only the first.
        txtViewFile.Text = Replace(txtViewFile.Text, " LOCATED WITHIN THE RIGHT-OF-WAY", "")
    End Sub

    ''' <summary>
    ''' Inserts the ownership template through InsertTextString without an overwrite prompt or a
    ''' strLastDTxt snapshot; a failed open closes any handle and reports the file name.
    ''' </summary>
    Public Sub mnuInsOwnerTemplate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsOwnerTemplate.Click
        Dim hOwnTmp As Short
        Dim sTextTmp As String = ""

        On Error GoTo ErrHndlr

        hOwnTmp = FreeFile()        'Get next available sequential file handle
        FileOpen(hOwnTmp, SupportFilePath & "OwnershipTemp.txt", OpenMode.Input)
        sTextTmp = InputString(hOwnTmp, LOF(hOwnTmp))
        FileClose(hOwnTmp)
        Call InsertTextString(sTextTmp)
        Exit Sub

ErrHndlr:
        If hOwnTmp <> 0 Then FileClose(hOwnTmp)
        MsgBox("Could not open 'OwnershipTemp.txt' File!")
    End Sub

End Class
