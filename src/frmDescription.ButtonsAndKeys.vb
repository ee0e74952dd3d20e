' Handles the description form's buttons, keys and mouse clicks: stepping through the records
' listed in cboSSN, validating and saving the current record, viewing a datasheet or photo list,
' carrying values into a new record, and closing the form with its companion windows.
' cmdSave_Click is the hub: cmdNextSSN and cmdPrevSSN run it on a left click and stop when it
' leaves blnErrors set, while other buttons call SaveData and the clear routines directly. The
' form's Tag and frmDescText.Tag carry state between handlers: "Carry" blocks saving, and
' Activated reads Me.Tag and then clears it. Most handlers catch errors with On Error, show a
' message and pass the details to SaveErrorInfo.
Imports System.IO

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    Private Sub cmdNextSSN_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdNextSSN.MouseUp
        ' Integer division maps the MouseButtons flags to small codes: Left (&H100000) gives 1,
        ' Right (&H200000) gives 2 and Middle (&H400000) gives 4.
        Dim Button As Short = eventArgs.Button \ &H100000
        ' Integer division likewise turns the Shift, Control and Alt modifier flags into 1, 2 and
        ' 4, added together when several are held.
        Dim Shift As Short = Control.ModifierKeys \ &H10000
        Dim ItemNo As Short
        Dim CurItem As Single

        'This formside procedure uses the same code procedure as cmdPrevSSN.Click
        '(located farther down in the code), except it gets the next SSN.
        On Error Resume Next
        ' The number typed into the combo box is read before saving, because cmdSave_Click and the
        ' clear routines can reset the form.
        Dim CurSSN As Short = Val(cboSSN.Text)

        ' The button stays disabled until the one-second wait below ends, or until a failed save
        ' re-enables it.
        cmdNextSSN.Enabled = False
        ' A left click goes through cmdSave_Click's validation, which sets blnErrors when the user
        ' cancels or an error is found. Any other button skips that validation.
        If Button = 1 Then 'Save data
            cmdSave.PerformClick()
            If blnErrors Then
                cmdNextSSN.Enabled = True
                Exit Sub
            End If
        Else 'Don't save data
            SaveData()
            Clearform()
            frmPosition.Clearform()
            Me.Tag = ""
            frmDescText.Tag = ""
        End If

        'Is the current SSN already in the list?
        If CurSSN <> Val(Strings.Left(cboSSN.SelectedItem, 4)) Then
            For ItemNo = 0 To cboSSN.Items.Count - 1
                If Val(Strings.Left(cboSSN.Items(ItemNo).ToString, 4)) = CurSSN Then
                    intCurItem = ItemNo
                    Exit For
                End If
            Next
        End If

        'Select the next item in the list
        If intCurItem < (cboSSN.Items.Count - 1) Then
            intCurItem += 1
        Else
            intCurItem = 0
        End If
        cboSSN.SelectedIndex = intCurItem
        cboSSN.Focus()
        ' The Tab keystroke moves focus off cboSSN to the next control, so the combo box's leave
        ' handling runs for the new selection.
        SendKeys.Send("{tab}")

        ' Timer counts seconds since midnight. This busy loop holds the UI thread for about one
        ' second with the button disabled, so repeated clicks cannot step through several records
        ' at once. Past midnight Timer starts again from 0, which ends the wait.
        CurItem = Microsoft.VisualBasic.Timer + 1
Wait:
        'Wait 1 second
        If Microsoft.VisualBasic.Timer < CurItem And Microsoft.VisualBasic.Timer > CurItem - 2 Then GoTo Wait

        cmdNextSSN.Enabled = True

    End Sub

    Private Sub cmdPhotoList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPhotoList.Click
        Dim locError As String = ""
        Dim locPID As String = ""

        ' Any runtime error jumps to ErrorHandler, which closes all files opened with FileOpen
        ' before reporting.
        On Error GoTo ErrorHandler
        locPID = txtPid.Text
        ' ViewWebPhoto reports its own problems through locError instead of raising an error.
        ViewWebPhoto(locPID, locError)
        frmMain.PB.Visible = False
        'Was there an Error?
        If locError = "" Then Exit Sub

ErrorHandler:
        'Trap All Errors
        FileClose()
        MsgBox(Err.Description & vbNewLine & locError)
        SaveErrorInfo(Err.Description, locError, Me.Name, eventSender.name)

    End Sub

    Private Sub cmdPos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPos.Click

        frmPosition.Show()
        frmPosition.BringToFront()

    End Sub

    Private Sub cmdPrevSSN_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdPrevSSN.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim ItemNo As Short

        On Error Resume Next

        Dim CurSSN As Short = Val(cboSSN.Text)

        If Button = 1 Then 'Save data
            ' Calls the save handler directly, rather than through PerformClick as cmdNextSSN
            ' does, and then relies on the blnErrors flag it sets.
            cmdSave_Click(cmdSave, New System.EventArgs())
            If blnErrors Then Exit Sub
        Else 'Don't save data
            SaveData()
            Clearform()
            frmPosition.Clearform()
            Me.Tag = ""
            frmDescText.Tag = ""
        End If
        ' With nothing selected there is no list position to step back from.
        If cboSSN.SelectedItem Is Nothing Then Exit Sub

        'Is the current SSN already in the list?
        If CurSSN <> Val(Strings.Left(cboSSN.SelectedItem, 4)) Then
            For ItemNo = 0 To cboSSN.Items.Count - 1
                If Val(Strings.Left(cboSSN.Items(ItemNo).ToString, 4)) = CurSSN Then
                    intCurItem = ItemNo
                    Exit For
                End If
            Next
        End If

        'Select the previous item in the list
        If intCurItem > 1 Then
            intCurItem -= 1
        Else
            intCurItem = 0
        End If

        cboSSN.SelectedIndex = intCurItem
        cboSSN.Focus()
        SendKeys.Send("{tab}")

    End Sub

    ''' <summary>
    ''' Validates the header fields, the position, the descriptive text and the underground mark,
    ''' then saves and resets the form and its companion windows. It sets blnErrors to True when the
    ''' save is stopped and to False when it passes, so its callers can tell whether to move on. The
    ''' early exits for a carried record or a blank DR code leave blnErrors unchanged.
    ''' </summary>
    Public Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim loopc As Integer
        Dim ImageWinCount As Integer
        Dim strError As String = ""
        Dim FieldNum As Short
        Dim UMkMsg As String = ""
        Dim Response As Short

        On Error Resume Next

        'Validate lines of data here
        'Is this a carried PID, must reenter datasheet
        If frmDescText.Tag = "Carry" Then
            MsgBox("Carried descriptive text must be" & vbNewLine & "changed before saving.", MsgBoxStyle.OkOnly, "Save description")
            Exit Sub
        End If

        ' The comparison runs first and Trim only turns its Boolean into text, so this exits
        ' exactly when cboDRCode.Text is empty.
        If Trim(cboDRCode.Text = "") Then Exit Sub 'No documents exist

        ' CheckHeading returns 1 in FieldNum when the heading fails, and that result is acted on
        ' only after the position check.
        CheckHeading(FieldNum)

        ' A reply of "Canceled" still counts as a failure but shows no message. The position
        ' window is shown so it can be corrected.
        frmPosition.CheckPosition(strError)
        If strError <> "" Then
            frmPosition.Visible = True
            If strError <> "Canceled" Then MsgBox(strError)
            blnErrors = True
            Exit Sub
        Else
            If FieldNum = 1 Then
                blnErrors = True
                Exit Sub
            Else
                blnErrors = False
            End If
        End If

        UMkMsg = RemNull(cboUMkType.Text) 'Remove ctl+Z chr(26) & Chr(0)

        ' Desc.UdgCat becomes "U" when an underground mark type is entered, and a single space
        ' otherwise.
        If Trim(UMkMsg) <> "" Then
            Desc.UdgCat = "U"
        Else
            Desc.UdgCat = " "
        End If

        'Report Errors
        If Trim(frmDescText.txtViewFile.Text) = "" And Strings.Left(txtDesignation.Text, 4) <> "TBM " Then
            If isValidPID(txtPid.Text) And cboCondition.Text = "G" Then
            ElseIf isValidPID(txtPid.Text) And cboCondition.Text = "P" Then
            ElseIf blnInHse Then
            Else
                Response = MsgBox("Descriptive text is blank." & vbNewLine & "Continue?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, My.Application.Info.Title)
                If Response = MsgBoxResult.No Then
                    blnErrors = True
                    Exit Sub
                End If
            End If
        Else
            ' strError is empty here, because any position error already ended the routine. Only
            ' CheckDescText's findings can fill it.
            CheckDescText(strError) 'Check for errors
        End If

        ' Text errors do not block the save if the user chooses to continue.
        If strError <> "" Then
            Response = MsgBox(strError & vbNewLine & "Continue?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Save")
            If Response = MsgBoxResult.No Then
                blnErrors = True
                Exit Sub
            Else
                blnErrors = False
            End If
        End If

        SaveData()
        blnSaved = True

        Clearform()
        frmPosition.Clearform()
        ' CloseForm is called once for each open image window that GetNumImageForms counts.
        GetNumImageForms(ImageWinCount)
        If ImageWinCount > 0 Then
            For loopc = 1 To ImageWinCount
                CloseForm("frmImage", "frmImage")
            Next loopc
        End If

        frmEdit.txtEdit.Text = ""
        Me.Tag = ""
        frmDescText.Tag = ""
        frmDescText.Text = ""

    End Sub

    Private Sub cmdView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdView.Click
        Dim CurrentSSN, RecordNumber As Short
        Dim Remarks As String = ""
        Dim FileNumber, SCC As Short

        On Error GoTo ErrorHandler

        'Save data
        CurrentSSN = CInt(Val(cboSSN.Text))
        If CurrentSSN = 0 Then
            Exit Sub
        End If
        SaveData()
        ' Shows the number in four-digit form, so 12 is displayed as "0012".
        cboSSN.Text = CurrentSSN.ToString("0000")
        ReadRecord(DesFile, RecordNumber, CurrentSSN)

        FileNumber = FreeFile()
        ' The datasheet is written to temp.$$$ in the application data folder and then opened by
        ' ViewFile.
        FileOpen(FileNumber, gblAppDataFolder & "temp.$$$", OpenMode.Output)

        ' A new record with a blank PID is exported under six spaces.
        If Trim(Desc.Pid) = "" Then 'It is a new PID
            ExportDsdata(Space(6), SCC, FileNumber, Remarks)
        Else 'An existing PID
            ExportDsdata(Desc.Pid, SCC, FileNumber, Remarks)
        End If

        ' A non-empty Remarks skips the viewer and drops into ErrorHandler. With no runtime error,
        ' the message box then shows an empty description and Remarks is logged.
        If Remarks <> "" Then
        Else
            FileClose(FileNumber)
            ViewFile(gblAppDataFolder & "temp.$$$", True, 1, "Datasheet View", "P", False, False, False, "txt")
            Exit Sub
        End If

ErrorHandler:
        FileClose()
        ' Errors numbered 32755 only close the files, with no message and no log entry.
        If Err.Number <> 32755 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "View Datasheet")
            SaveErrorInfo(Err.Description, Remarks, Me.Name, eventSender.name)
            Exit Sub
        End If
    End Sub

    Public Sub frmDescription_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim ErrorStr As String = ""

        On Error GoTo ErrorHandler

        Dim x As Control = Me.ActiveControl
        Dim isCtrl, isShift As Boolean

        ' The modifiers are compared exactly, so Ctrl+Shift sets neither flag.
        If e.Modifiers = Keys.Shift Then
            isShift = True
        Else
            isShift = False
        End If
        If e.Modifiers = Keys.Control Then
            isCtrl = True
        Else
            isCtrl = False
        End If

        'Get Function keys
        Select Case e.KeyCode
            ' Escape cancels through the same handler as the Cancel button. F1 to F12 are
            ' forwarded to FKP with the modifier flags.
            Case Keys.Escape
                cmdCancel_Click(sender, e)
            Case Keys.F1
                FKP("F1", isShift, isCtrl)
            Case Keys.F2
                FKP("F2", isShift, isCtrl)
            Case Keys.F3
                FKP("F3", isShift, isCtrl)
            Case Keys.F4
                FKP("F4", isShift, isCtrl)
            Case Keys.F5
                FKP("F5", isShift, isCtrl)
            Case Keys.F6
                FKP("F6", isShift, isCtrl)
            Case Keys.F7
                FKP("F7", isShift, isCtrl)
            Case Keys.F8
                FKP("F8", isShift, isCtrl)
            Case Keys.F9
                FKP("F9", isShift, isCtrl)
            Case Keys.F10
                FKP("F10", isShift, isCtrl)
            Case Keys.F11
                FKP("F11", isShift, isCtrl)
            Case Keys.F12
                FKP("F12", isShift, isCtrl)
            Case Keys.C
                If isCtrl = True Then
                    ' Ctrl+C copies the control's whole Text, not just the selection.
                    ' Clipboard.SetText raises an error on empty text, and that error goes to
                    ' ErrorHandler.
                    If TypeOf x Is TextBox Or TypeOf x Is ComboBox Or TypeOf x Is ListBox Then
                        My.Computer.Clipboard.SetText(x.Text)
                        ' SuppressKeyPress stops the control from also running its own copy, paste
                        ' or cut and from receiving a KeyPress.
                        e.SuppressKeyPress = True
                    End If
                End If
            Case Keys.V
                If isCtrl = True Then
                    If TypeOf x Is TextBox Or TypeOf x Is ListBox Or TypeOf x Is ComboBox Then
                        ' Ctrl+V replaces the control's whole Text with the clipboard text.
                        x.Text = My.Computer.Clipboard.GetText()
                        e.SuppressKeyPress = True
                    End If
                End If
            Case Keys.X
                If isCtrl = True Then
                    If TypeOf x Is TextBox Or TypeOf x Is ListBox Or TypeOf x Is ComboBox Then
                        ' Ctrl+X copies the whole Text and then empties the control.
                        My.Computer.Clipboard.SetText(x.Text)
                        x.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If
        End Select

        Exit Sub

ErrorHandler:
        'Trap All Errors
        FileClose()
        Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox(ErrorStr & vbNewLine & Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, ErrorStr, Me.Name, sender.name)
    End Sub

    Private Sub frmDescription_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = Control.ModifierKeys \ &H10000

        ' Code 2 is the right mouse button, so the context menu opens at the click point on the
        ' form.
        If Button = 2 Then
            ContextMenuStrip1.Show(Me, eventArgs.X, eventArgs.Y)
        End If

    End Sub

    Private Sub frmDescription_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The local Cancel flag is written back to eventArgs only at the end, after the
        ' confirmation prompt.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim loopc As Integer
        Dim ImageWinCount As Integer
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        'Unload this form
        SaveFormLocationSize(Me)
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)
        ' When the form is hidden, only frmPosition is closed and no prompt is shown.
        If Not Me.Visible Then frmPosition.Close()

        If Me.Visible Then
            If MsgBox("Warning-Any unsaved data will be lost." & vbNewLine & "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Unload Description Window") = MsgBoxResult.No Then
                Cancel = True
            Else
                If IsFormLoaded("frmPosition") Then frmPosition.Close()
                If IsFormLoaded("frmDescText") Then frmDescText.Close()
                If IsFormLoaded("frmPosition") Then frmPosition.Close()
                If IsFormLoaded("frmDiscrep") Then frmDiscrep.Close()
                If IsFormLoaded("frmErrors") Then frmErrors.Close()
                If IsFormLoaded("frmWebRec") Then frmWebRec.Close()
                If IsFormLoaded("frmHisText") Then frmHisText.Close()
                ' Closing frmImage handles one window, and the loop below closes the image windows
                ' still counted.
                If IsFormLoaded("frmImage") Then frmImage.Close()
                If IsFormLoaded("frmPhotoList") Then frmPhotoList.Close()
                GetNumImageForms(ImageWinCount)
                If ImageWinCount > 0 Then
                    For loopc = 1 To ImageWinCount
                        CloseForm("frmImage", "frmImage")
                    Next loopc
                End If

                ' Clears the flags that track the companion windows, since those windows have just
                ' been closed.
                blnDiscrepFormActive = False
                blnErrFormActive = False
                blnHistTextFormActive = False
                blnWebRecFormActive = False
                frmMain.Show()
            End If
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txt4chid_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txt4chid.KeyPress
        ' Restricts input through CheckKeyPress.
        CheckKeyPress(eventArgs, 3)
    End Sub

    ''' <summary>
    ''' Checks the four-character ID when the user leaves the field: it must be blank or exactly
    ''' four characters long. If it matches an entry in Cors.dat, the user must confirm that it is a
    ''' CORS station or the field is cleared.
    ''' </summary>
    Private Sub txt4chid_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txt4chid.Leave
        Dim ErrLoc As String = ""
        Dim FileNum As Short
        Dim Result As String = ""
        Dim LookForstr As String = ""
        Dim Response As Short

        On Error GoTo ErrorHandler

        LookForstr = Trim(txt4chid.Text)

        If LookForstr = "" Then
            Exit Sub
        ElseIf Len(LookForstr) <> 4 Then
            MsgBox("Must be blank or 4 characters!")
            txt4chid.Text = ""
            Exit Sub
        End If

        If File.Exists(SupportFilePath & "Cors.dat") = False Then
            MsgBox("Cors.dat file not found." & vbCrLf & "Please run '" & "WebTools>Update>Cors.dat File' from the main menu.")
            Exit Sub
        End If

        FileNum = FreeFile()
        FileOpen(FileNum, SupportFilePath & "Cors.dat", OpenMode.Input)
        ' Reads the whole support file as one string, with LOF giving its length.
        Result = InputString(FileNum, LOF(FileNum))
        FileClose(FileNum)

        ' The binary compare is case-sensitive, and the ID only matches when a line break follows
        ' it, as with "ABCD" at the end of a line. An ID that is not found is kept without any
        ' prompt.
        If InStr(1, Result, LookForstr & vbNewLine, vbBinaryCompare) > 0 Then 'Verify it is a CORS Station
            Response = MsgBox("Is this a CORS station?", MsgBoxStyle.YesNo)
            If Response = MsgBoxResult.No Then
                txt4chid.Text = ""
                Exit Sub
            End If
        End If
        Exit Sub

ErrorHandler:
        'Trap All Errors
        FileClose()
        MsgBox(Err.Description & vbNewLine & ErrLoc)
        SaveErrorInfo(Err.Description, ErrLoc, Me.Name, eventSender.name)
    End Sub

    ''' <summary>
    ''' Prepares a carried record. It blanks the identity fields such as SSN, PID, designation,
    ''' alias and condition, and colours the fields whose values carry over in red. It then tags
    ''' both forms "Carry" so that cmdSave_Click refuses to save until the descriptive text is
    ''' changed.
    ''' </summary>
    Private Sub cmdCarry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCarry.Click

        cboSSN.Text = ""
        cboSSN.ForeColor = System.Drawing.Color.Red
        cboSSN.Focus()
        cboDRCode.ForeColor = System.Drawing.Color.Red
        cboRecCode.ForeColor = System.Drawing.Color.Red
        txtQuad.ForeColor = System.Drawing.Color.Red
        cboCountry.ForeColor = System.Drawing.Color.Red
        cboState.ForeColor = System.Drawing.Color.Red
        cboCounty.ForeColor = System.Drawing.Color.Red
        txtQuad.Text = ""
        cboApp.ForeColor = System.Drawing.Color.Red
        cboSatellite.ForeColor = System.Drawing.Color.Red
        txt4chid.Text = ""
        txtVMNum.Text = ""
        cboSurfCat.ForeColor = System.Drawing.Color.Red
        cboFPRCode.ForeColor = System.Drawing.Color.Red
        txtFPRHt.ForeColor = System.Drawing.Color.Red
        cboFPRUnits.ForeColor = System.Drawing.Color.Red
        cboLogoGroup.ForeColor = System.Drawing.Color.Red
        txtPid.Text = ""
        txtDesignation.Text = ""
        cboUMkType.ForeColor = System.Drawing.Color.Red
        cboUMagCode.ForeColor = System.Drawing.Color.Red
        cboUStab.ForeColor = System.Drawing.Color.Red
        cboUSetCode.ForeColor = System.Drawing.Color.Red
        txtUdgSetDate.ForeColor = System.Drawing.Color.Red
        txtAlias.Text = ""
        cboMonAgcyGrp.ForeColor = System.Drawing.Color.Red
        cboMonAgcy.ForeColor = System.Drawing.Color.Red
        txtDateSet.ForeColor = System.Drawing.Color.Red
        txtSetCOP.ForeColor = System.Drawing.Color.Red
        cboRcvrAgcyGrp.ForeColor = System.Drawing.Color.Red
        cboRecAgcy.ForeColor = System.Drawing.Color.Red
        txtDateRec.ForeColor = System.Drawing.Color.Red
        txtRecCOP.ForeColor = System.Drawing.Color.Red
        cboCondition.Text = ""
        cboSurfType.ForeColor = System.Drawing.Color.Red
        cboSurfMag.ForeColor = System.Drawing.Color.Red
        cboSurfSet.ForeColor = System.Drawing.Color.Red
        txtSetPhrase.ForeColor = System.Drawing.Color.Red
        txtStamp.Text = ""
        cboStabOver.ForeColor = System.Drawing.Color.Red
        cboAgcyInsc.ForeColor = System.Drawing.Color.Red
        txtDepth.Text = ""
        txtSleve.ForeColor = System.Drawing.Color.Red
        txtOldPID.Text = ""
        txtRstDesig.Text = ""
        Me.Tag = "Carry"
        frmPosition.Clearform()
        ClearDescVariable()
        frmDescText.txtViewHist.Text = ""
        frmDescText.Tag = "Carry"
    End Sub

    Private Sub frmDescription_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        On Error Resume Next
        ' Sends focus to SSN entry for an untagged, empty form, to the DR code when that is blank,
        ' or re-enters via SSN and Tab when tagged "Tab". The tag is then cleared, so a Me.Tag of
        ' "Carry" lasts only until the next activation.
        If Trim(Me.cboSSN.Text) = "" And Me.Tag = "" Then
            cboSSN.Focus()
        Else
            If cboDRCode.Text = "" Then
                cboDRCode.Focus()
            ElseIf Me.Tag = "Tab" Then
                cboSSN.Focus() 'Use cboSSN to activate the form
                SendKeys.Send("{tab}")
            End If
        End If
        Me.Tag = ""

    End Sub

    Private Sub cboCounty_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboCounty.KeyPress
        CheckKeyPress(eventArgs, 4)
    End Sub

    ''' <summary>
    ''' Shared by the designation, alias and restored-designation boxes. It accepts only uppercase
    ''' letters, digits and a few punctuation marks, and turns lowercase letters into uppercase.
    ''' </summary>
    Private Sub txtDesignation_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtRstDesig.KeyPress, txtAlias.KeyPress, txtDesignation.KeyPress
        Dim PreviousChar As String
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        Dim Result As String = ""

        PreviousChar = Strings.Right(CType(eventSender, Control).Text, 1)

        ' At 50 characters, every key except Backspace and the null character is refused. Those
        ' two exit before any message.
        If Len(CType(eventSender, Control).Text) = 50 Then Result = "Maximum 50 characters allowed!"

        Select Case KeyAscii
            'Control key
            Case Keys.Back, 0
                Exit Sub
            ' Enter moves to the next control and is swallowed.
            Case Keys.Enter
                SendKeys.Send("{tab}")
                KeyAscii = 0
            Case Keys.Space
                If PreviousChar <> "" Then
                    Select Case Asc(PreviousChar)
                        Case Keys.Space
                            Result = "Double blanks not allowed!"
                        ' The space is refused after a space, after any of & ' ( ) + - / =, or
                        ' after a period. It is allowed after a comma or after !.
                        Case 38, 39, 40, 41, 43, 45, 47, 61
                            Result = "A space cannot follow a special character!"
                        Case 46
                            Result = "A space cannot follow a decimal!"
                    End Select
                End If
            ' An exclamation mark is accepted with no checks.
            Case 33
            ' These punctuation marks (& ' ( ) + , - / =) may not follow a space or a period.
            Case 38, 39, 40, 41, 43, 44, 45, 47, 61
                If PreviousChar = " " Then
                    Result = "This character cannot follow a space!"
                End If
                If PreviousChar = "." Then
                    Result = "A digit must follow a decimal!"
                End If
            Case 46
                ' A period needs a digit just before it, so "5." is allowed but ".", "A." or "5.."
                ' are refused.
                If PreviousChar = "" OrElse (Asc(PreviousChar) < 48 Or Asc(PreviousChar) > 57) Then
                    Result = "A digit must precede a decimal!"
                End If
                If PreviousChar = "." Then
                    Result = "A digit must follow a decimal!"
                End If
            Case 48 To 57
            Case Keys.A To Keys.Z 'All uppercase letters
                If PreviousChar = "." Then Result = "A digit must follow a decimal!"
            Case 95 'Allow underline
            Case 97 To 122 'All lowercase letters
                ' Lowercase becomes uppercase by subtracting 32, so "a" (97) becomes "A" (65).
                KeyAscii = KeyAscii - 32
                If PreviousChar = "." Then Result = "A digit must follow a decimal!"
            Case Else
                Result = "Invalid character!"
        End Select

        If Result <> "" Then
            MsgBox(Result)
            ' A refused key is turned into the null character and marked handled, so it never
            ' reaches the text box.
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If (KeyAscii = 0) Then eventArgs.Handled = True

    End Sub
End Class
