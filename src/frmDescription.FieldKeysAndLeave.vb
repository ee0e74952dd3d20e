' Filters keystrokes and reacts to focus leaving for the description form's fields. Each KeyPress
' handler either passes the key to CheckKeyPress with a mode number, or filters it itself: a fixed
' set of codes is accepted, lowercase codes are shifted down by 32 to their uppercase pairs, Enter
' becomes a Tab, and any other key beeps and is dropped. The Leave handlers normalize what was
' typed and act on it: the set phrase is spell-checked against a user dictionary file, the SSN box
' loads or starts a record and refreshes the viewer forms, and the category and DR code boxes
' rebuild lists and show or hide groups of controls. These handlers share form-level state, namely
' RecType, LastSSN, blnLoaded, blnSaved and the Desc record that ReadRecord fills.
Partial Class frmDescription
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filters typed characters for the record code box. Codes 0, 8 and 32 pass unchanged, the four
    ''' listed uppercase codes pass, and their lowercase counterparts are shifted down by 32 (for
    ''' example 102 becomes 70). Enter moves focus, and every other code beeps and is dropped.
    ''' </summary>
    Private Sub cboRecCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboRecCode.KeyPress
        Dim i As Integer

        i = Asc(e.KeyChar)
        Select Case i
            Case 0, 8, 32  'do nothing
            Case 13 'simulate tab press
                ' SendKeys queues a Tab so focus moves to the next control, and setting i to 0
                ' makes the original keystroke be swallowed below.
                SendKeys.Send("{tab}")
                i = 0
            Case 70, 77, 78, 84 'do nothing - all uppercase
            Case 102, 109, 110, 116 'make all uppercase
                i -= 32
            Case Else ' beep
                Beep()
                i = 0
        End Select

        ' The possibly shifted code is written back so the control receives the uppercase
        ' character, and a zero code marks the key handled so nothing is inserted.
        e.KeyChar = Chr(i)
        If i = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same pattern as the record code filter, but code 32 is not in the pass list here,
    ''' so a space beeps and is dropped.
    ''' </summary>
    Private Sub cbodrcode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboDRCode.KeyPress
        Dim i As Integer

        i = Asc(e.KeyChar)
        Select Case i
            Case 0, 8 'do nothing
            Case 13   'simulate tab press
                SendKeys.Send("{tab}")
                i = 0
            Case 68, 78, 82 'do nothing - all uppercase
            ' Shifting by 32 maps each listed lowercase code onto its accepted uppercase pair,
            ' e.g. 100 - 32 = 68.
            Case 100, 110, 114 'make all uppercase
                i -= 32
            Case Else ' beep
                Beep()
                i = 0
        End Select

        e.KeyChar = Chr(i)
        If i = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The receiving and monitoring agency group boxes share this handler, so both always get the
    ''' same mode 4 filtering.
    ''' </summary>
    Private Sub cboMonAgcyGrp_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboRcvrAgcyGrp.KeyPress, cboMonAgcyGrp.KeyPress
        CheckKeyPress(e, 4)
    End Sub

    ''' <summary>
    ''' Both PID boxes share one handler and therefore accept the same keys.
    ''' </summary>
    Private Sub txtPID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtOldPID.KeyPress, txtPid.KeyPress
        CheckKeyPress(e, 3)
    End Sub

    Private Sub txtQuad_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtQuad.KeyPress
        CheckKeyPress(e, 3)
    End Sub

    Private Sub txtSetCOP_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRecCOP.KeyPress, txtSetCOP.KeyPress
        CheckKeyPress(e, 4)
    End Sub

    ''' <summary>
    ''' Mode 3 filtering while typing. The phrase is further uppercased and spell-checked when focus
    ''' leaves.
    ''' </summary>
    Private Sub txtSetPhrase_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSetPhrase.KeyPress
        CheckKeyPress(e, 3)
    End Sub

    ''' <summary>
    ''' Spell-checks the set phrase on leaving. The text is uppercased, and each word is rewritten
    ''' by AutoFormat with up to two preceding words as context. Each word is then looked up,
    ''' ignoring case, in UserDictionary.txt. Unknown words prompt to be added, and the rewritten
    ''' words are joined back into the box.
    ''' </summary>
    Private Sub txtSetPhrase_Leave(sender As Object, e As System.EventArgs) Handles txtSetPhrase.Leave
        Dim Spellings As String()
        Dim i As Int16
        Dim UDict As String = ""
        Dim Result As String = ""
        Dim Answer As Int16
        Dim DictChange As Boolean
        Dim DString As String = ""

        ' Errors here are skipped silently. A failed read of an existing dictionary ends the
        ' check before any word prompts.
        On Error Resume Next

        ' Uppercasing happens before the dictionary is read, so it takes effect even when the
        ' check exits early.
        txtSetPhrase.Text = UCase(txtSetPhrase.Text)

        'Load spelling file
        FTS(SupportFilePath & "UserDictionary.txt", UDict, Result)
        ' A read error is tolerated when the file does not exist, so the check still runs and
        ' added words are written to that path.
        If Result <> "" And System.IO.File.Exists(SupportFilePath & "UserDictionary.txt") Then Exit Sub
        UDict = Trim(UDict)
        ' Words stored on one line separated by spaces become one word per line, the same layout
        ' the lookup and the appended words use.
        UDict = Replace(UDict, " ", vbCrLf)

        If Trim(txtSetPhrase.Text) = "" Then Exit Sub
        ' Splitting on a single space gives one entry per space-separated piece, and each entry is
        ' formatted and looked up in order.
        Spellings = Split(txtSetPhrase.Text, " ")

        ' AutoFormat context comes from entries already rewritten in this loop, because Spellings
        ' is updated in place. The first word gets no context, the second gets one preceding word,
        ' and later words get two.
        For i = LBound(Spellings) To UBound(Spellings)
            'Check for correct capitalization
            If i = LBound(Spellings) Then
                Spellings(i) = AutoFormat(Spellings(i), "", "")
            Else
                If i = LBound(Spellings) + 1 Then
                    Spellings(i) = AutoFormat(Spellings(i), "", Spellings(i - 1))
                Else
                    Spellings(i) = AutoFormat(Spellings(i), Spellings(i - 2), Spellings(i - 1))
                End If
            End If

            'Check for correct spelling
            If InStr(1, vbCrLf & UDict & vbCrLf, vbCrLf & LCase(Spellings(i)) & vbCrLf) = 0 Then
                ' Reached only when the whole-line lookup fails. Both the dictionary and the word
                ' are wrapped in line breaks, so with a dictionary of abc and def, the word ABC
                ' becomes abc and matches, while AB does not match inside abc.
                Answer = MsgBox("Word: " & Spellings(i) & " not found in user dictionary and may" & vbCrLf & "not be spelled correctly.  Add it?", MsgBoxStyle.YesNo)
                ' A word is added only after two Yes answers.
                If Answer = vbYes Then
                    Answer = MsgBox("Are you sure?", MsgBoxStyle.YesNo)
                End If
                If Answer = vbYes Then
                    ' New words are stored lowercase on their own line to match the lowercase
                    ' lookup, and the whole dictionary is rewritten on each addition.
                    UDict = UDict & vbCrLf & LCase(Spellings(i))
                    STF(SupportFilePath & "UserDictionary.txt", UDict, Result)
                    If Result <> "" Then
                        MsgBox(Result)
                        ' A write failure stops further prompts, but the words processed so far
                        ' are still joined back into the box below.
                        Exit For
                    Else
                        ' DictChange records that at least one word was saved, so the file is
                        ' sorted once after the loop rather than per word.
                        DictChange = True
                    End If
                End If
            End If
        Next i
        ' Rejoining with single spaces puts the AutoFormat results into the box even when no word
        ' was added.
        txtSetPhrase.Text = Join(Spellings, " ")

        ' Sorting runs only when the file changed, and its Result is not checked.
        If DictChange Then SortFile(SupportFilePath & "UserDictionary.txt", Result)
    End Sub

    Private Sub txtSleve_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSleve.KeyPress
        CheckKeyPress(e, 9)
    End Sub

    ''' <summary>
    ''' Mode 1 filtering while typing. The text is cut to four characters when focus leaves.
    ''' </summary>
    Private Sub cboSSN_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSSN.KeyPress
        CheckKeyPress(e, 1)
    End Sub

    ''' <summary>
    ''' Loads the record for the typed SSN when focus leaves. In Carry mode it only rejects numbers
    ''' already in use. Otherwise a changed number closes the image forms, then either reads an
    ''' existing record and refreshes the viewers and control visibility, or clears the forms and
    ''' applies defaults for a new number. Mess holds the step in progress so the error handler can
    ''' say where a failure happened.
    ''' </summary>
    Private Sub cboSSN_Leave(sender As Object, e As System.EventArgs) Handles cboSSN.Leave 'load requested ssn
        Dim SaveSSN As Int16
        Dim Result As Int16
        Dim Mess As String = ""
        Dim intForms As Integer
        Dim i As Integer
        Dim blnQuit As Boolean
        Dim Surf As Int16
        Dim RodPipe As Int16
        Dim strWebRecInfo As String = ""
        Dim strTemp As String = ""
        Dim fntName As String = ""

        On Error GoTo L1

        ' Keeping only four characters means SaveSSN below always fits in an Int16, since Val of
        ' four characters is at most 9999.
        cboSSN.Text = Microsoft.VisualBasic.Left(cboSSN.Text, 4)

        ' In Carry mode the number must be unused. A RecordNumber above 0 means a record already
        ' exists, so the box is cleared and nothing is loaded.
        If Me.Tag = "Carry" Then
            If RecordNumber(Val(cboSSN.Text)) > 0 Then
                Beep()
                MsgBox("Number Already Used.")
                cboSSN.Text = ""
            End If
        Else
            cboSSN.Text = Trim(cboSSN.Text)
            SaveSSN = CShort(Val(cboSSN.Text))
            ' Leaving the box again with the same SSN skips the reload, because LastSSN is updated
            ' only after a load or clear completes.
            If SaveSSN <> LastSSN Or Trim(cboDRCode.Text = "") Then
                ' The Next SSN button stays disabled while the load runs and is re-enabled at the
                ' end or in the error handler.
                cmdNextSSN.Enabled = False
                GetNumImageForms(intForms)
                If intForms > 0 Then
                    ' CloseForm is called once per image form counted by GetNumImageForms, with
                    ' the same name each time.
                    For i = 1 To intForms
                        CloseForm("frmImage", "frmImage")
                    Next
                End If

                If cboSSN.Text <> "" Then
                    cboSSN.Text = Fmt(cboSSN.Text, "0000")
                    ' A non-zero RecordNumber means the SSN exists in the file, and zero takes the
                    ' new-record branch that clears the forms.
                    If RecordNumber(Val(cboSSN.Text)) <> 0 Then
                        Mess = "Error reading record from .des file"
                        ' ReadRecord fills Desc and reports its status in Result. Only a Result of
                        ' 0 goes on to load the form and the viewers.
                        ReadRecord(DesFile, Result, SaveSSN)

                        'if autoclip checked place clipboard text
                        If GetSetting(My.Application.Info.Title, "Settings", "AutoClip", "False") = "True" Then
                            If isValidPID(Desc.Pid) Then Clipboard.SetText(Desc.Pid)
                        End If

                        'flag that current record has been saved so
                        'that it will not prompt to save if form value changed
                        blnSaved = True

                        If Result = 0 Then
                            Mess = "Error loading form"
                            ' blnLoaded is set only after both LoadForm and SetDescType succeed.
                            ' An error in either jumps to L1 with the matching Mess.
                            LoadForm()

                            Mess = "Error setting description type"
                            SetDescType()
                            blnLoaded = True

                            'load error file viewer if active
                            Mess = "Error loading error file viewer"
                            ' Each active viewer's frmEdit instance is created under its expected
                            ' name if it is not loaded, then refreshed for the new record.
                            If blnDiscrepFormActive Then
                                If Not IsFormLoaded("frmDiscrep") Then
                                    frmDiscrep = New frmEdit
                                    frmDiscrep.Name = "frmDiscrep"
                                End If
                                LoadDiscrepViewer()
                            End If
                            If blnErrFormActive Then
                                If Not IsFormLoaded("frmErrors") Then
                                    frmErrors = New frmEdit
                                    frmErrors.Name = "frmErrors"
                                End If
                                LoadErrViewer()
                            End If
                            Mess = ""
                            If blnWebRecFormActive Then
                                If Not IsFormLoaded("frmWebRec") Then
                                    frmWebRec = New frmEdit
                                    frmWebRec.Name = "frmWebRec"
                                End If
                                ' The record file name is appended directly to the WebRecDir
                                ' setting, so any path separator has to come from the setting
                                ' itself.
                                strWebRecInfo = GetSetting(My.Application.Info.Title, "Settings", "WebRecDir", "") & Trim(Desc.RecFileName)
                                LoadWebRecViewer(strWebRecInfo, Mess)
                            End If

                            'Plot mark in GoogleEarth if active
                            If isValidPID(Desc.Pid) And frmMain.mnuPlotInGoogleEarth.Checked Then
                                GooglePlot(txtPid.Text, Desc.Designation, Desc.Latitude, Desc.Hemi1,
                                           Desc.Longitude, Desc.Hemi2, Mess, 100)
                            End If

                            'Load history text if viewable and valid PID
                            If blnHistTextFormActive Then
                                ' Inside the history block, errors are skipped instead of reaching
                                ' L1. The exception is a non-empty Mess after the history fetch,
                                ' which jumps there explicitly. L1 handling is restored after the
                                ' block.
                                On Error Resume Next
                                If Not IsFormLoaded("frmHisText") Then
                                    frmHisText = New frmEdit
                                    frmHisText.Name = "frmHisText"
                                    ' A new history viewer gets 80 columns and word wrap only when
                                    ' first created, while an already loaded one keeps its
                                    ' settings.
                                    frmHisText.intColumns = 80
                                    frmHisText.txtEdit.WordWrap = True
                                End If

                                ' Stored history text is used when present. Otherwise it is
                                ' fetched for the PID into strWebRecInfo, overwriting the web
                                ' record path built above.
                                If isValidPID(Desc.Pid) Then
                                    'If blank, reload history text
                                    If Trim(RemNull(Desc.HistoricalText)) = "" Then
                                        Mess = "Error loading history form"
                                        GetIntHistTextForOne(txtPid.Text, strWebRecInfo, gblTimeOut, blnQuit, strTemp, Mess)
                                        If Mess <> "" Then GoTo L1
                                    Else
                                        strWebRecInfo = Desc.HistoricalText
                                    End If

                                    'load history text
                                    frmDescText.txtViewHist.Text = strWebRecInfo

                                    ' The same text goes to the description text form and to the
                                    ' history viewer, whose title shows the SSN padded to four
                                    ' digits, e.g. 12 as 0012.
                                    With frmHisText
                                        'load historical text
                                        .Text = "History for SSN: " & SaveSSN.ToString("0000")

                                        ' The mode, file name and changes flag are reset on every
                                        ' load, so the viewer carries none of the previous
                                        ' record's editing state.
                                        .EditFileMode = "View"
                                        .EditFileName = ""
                                        .ChangesNotSaved = False
                                        .txtEdit.Text = strWebRecInfo
                                        .Show()
                                    End With
                                Else
                                    ' Without a valid PID the history viewer is hidden and emptied
                                    ' rather than closed, so the next record can reuse it.
                                    If IsFormLoaded("frmHisText") Then
                                        frmHisText.Visible = False
                                        frmHisText.txtEdit.Text = ""
                                    End If
                                End If
                            End If
                            On Error GoTo L1
                        End If

                        'set visibility of certain controls
                        Surf = Val(Microsoft.VisualBasic.Left(cboSurfSet.Text, 2))
                        ' Surf is the numeric value of the first two characters of the surface
                        ' setting. Values 15-24, 45-50 and 55-60 show the rod/pipe frame, so "17"
                        ' shows it and "30" hides it. This runs for any found record, whatever
                        ' ReadRecord reported.
                        If Surf > 14 And Surf < 25 Then
                            RodPipe = 1
                        End If
                        If Surf > 44 And Surf < 51 Then
                            RodPipe = 1
                        End If
                        If Surf > 54 And Surf < 61 Then
                            RodPipe = 1
                        End If
                        If RodPipe = 1 Then
                            fraRodPipe.Visible = True
                        Else
                            fraRodPipe.Visible = False
                        End If

                        ' Category L clears the monument detail fields and hides them with their
                        ' labels and frames. cboSurfCat_Leave repeats the same list, so the two
                        ' must be changed together.
                        If cboSurfCat.Text = "L" Then
                            cboApp.Text = ""
                            cboSatellite.Text = ""
                            cboSurfMag.Text = ""
                            cboStabOver.Text = ""
                            cboFPRCode.Text = ""
                            txtFPRHt.Text = ""
                            cboFPRUnits.Text = ""
                            cboSurfSet.Text = ""
                            txtSetPhrase.Text = ""
                            cboLogoGroup.Text = ""
                            cboAgcyInsc.Text = ""
                            txtStamp.Text = ""

                            lblApp.Visible = False
                            cboApp.Visible = False
                            lblSatellite.Visible = False
                            cboSatellite.Visible = False
                            cboSurfMag.Visible = False
                            lblSurfMag.Visible = False
                            cboStabOver.Visible = False
                            lblStabOver.Visible = False
                            cboFPRCode.Visible = False
                            lblFPR.Visible = False
                            txtFPRHt.Visible = False
                            cboFPRUnits.Visible = False
                            cboSurfSet.Visible = False
                            lblSurfSet.Visible = False
                            lblslash.Visible = False
                            txtSetPhrase.Visible = False
                            lblInscrAgcy.Visible = False
                            cboLogoGroup.Visible = False
                            cboAgcyInsc.Visible = False
                            lblStamp.Visible = False
                            txtStamp.Visible = False
                            fraTidal.Visible = False
                            fraRodPipe.Visible = False
                            fraReset.Visible = False
                            fraUnder.Visible = False
                        Else
                            lblApp.Visible = True
                            cboApp.Visible = True
                            lblSatellite.Visible = True
                            cboSatellite.Visible = True
                            cboSurfMag.Visible = True
                            lblSurfMag.Visible = True
                            cboStabOver.Visible = True
                            lblStabOver.Visible = True
                            cboFPRCode.Visible = True
                            lblFPR.Visible = True
                            txtFPRHt.Visible = True
                            cboFPRUnits.Visible = True
                            cboSurfSet.Visible = True
                            lblSurfSet.Visible = True
                            lblslash.Visible = True
                            txtSetPhrase.Visible = True
                            lblInscrAgcy.Visible = True
                            cboLogoGroup.Visible = True
                            cboAgcyInsc.Visible = True
                            lblStamp.Visible = True
                            txtStamp.Visible = True
                            fraTidal.Visible = True
                            ' Unlike cboSurfCat_Leave, the rod/pipe frame here follows the Surf
                            ' range test instead of always being shown.
                            fraRodPipe.Visible = (RodPipe = 1)
                            ' The reset frame is shown for record types 1 and 6 or a designation
                            ' containing RESET. This branch never hides it, so otherwise it keeps
                            ' its earlier visibility.
                            If RecType = 1 Or RecType = 6 Or InStr(1, txtDesignation.Text, "RESET") > 0 Then
                                fraReset.Visible = True
                            End If
                            fraUnder.Visible = True
                        End If
                    Else   'ssn wasn't found in file
                        Mess = "Error clearing desc variable"
                        ClearDescVariable()

                        Mess = "Error clearing description header form"
                        Clearform()

                        ' The padded number is written back after the forms are cleared, so the
                        ' box keeps the SSN being created.
                        cboSSN.Text = SaveSSN.ToString("0000")

                        Mess = "Error clearing position form"
                        frmPosition.Clearform()

                        frmDescText.txtViewFile.Text = ""
                        frmDescText.txtViewHist.Text = ""

                        blnLoaded = False

                        'new record. load some defaults
                        Mess = "Error loading defaults"
                        ' Defaults apply only to a number above zero, so 0000 or non-numeric input
                        ' leaves the cleared forms empty.
                        If Val(cboSSN.Text) > 0 Then
                            cboCountry.Text = gblCountry
                            cboState.Text = gblState

                            frmPosition.txtHemi1.Text = gblHemi1
                            ' The hemisphere and horizontal datum boxes have their back color set
                            ' to the same OLE color as they receive their defaults.
                            frmPosition.txtHemi1.BackColor = ColorTranslator.FromOle(&H80000005)
                            frmPosition.txtHemi2.Text = gblHemi2
                            frmPosition.txtHemi2.BackColor = ColorTranslator.FromOle(&H80000005)
                            frmPosition.cboHDatum.Text = gblHorzDatum
                            frmPosition.cboHDatum.BackColor = ColorTranslator.FromOle(&H80000005)
                            frmPosition.cboVDatum.Text = gblVertDatum

                            cboSSN.Text = SaveSSN.ToString("0000")

                            ' The record code box is shown for a new record, and cboDRcode_Leave
                            ' hides it again for D and N.
                            lblRecCode.Visible = True
                            cboRecCode.Visible = True
                        End If
                    End If

                    ' LastSSN is stored for both found and new numbers, so leaving the box again
                    ' with the same SSN does not reload.
                    LastSSN = SaveSSN
                End If
                cmdNextSSN.Enabled = True
            End If
        End If
        Exit Sub

' Any error not skipped lands here. The button is re-enabled, Err.Description is shown with the
' step in Mess, and the details are logged with the form and sender names.
L1:
        cmdNextSSN.Enabled = True
        MsgBox(Err.Description & vbCrLf & Mess, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, Mess, Me.Name, CStr(sender.name))
    End Sub

    ''' <summary>
    ''' Shared by both stability boxes. Codes 65 to 68 pass, and 97 to 100 are shifted down by 32
    ''' onto them, e.g. 99 becomes 67.
    ''' </summary>
    Private Sub cboStabOver_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboStabOver.KeyPress, cboUStab.KeyPress
        Dim i As Integer

        i = Asc(e.KeyChar)
        Select Case i
            Case 0, 8 ' do nothing
            Case 13   'simulate tab press
                SendKeys.Send("{tab}")
                i = 0
            Case 65 To 68 ' do nothing - all uppercase
            Case 97 To 100 'make all uppercase
                i -= 32
            Case Else ' beep
                Beep()
                i = 0
        End Select

        e.KeyChar = Chr(i)
        If i = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Mode 4, the same as the agency group and COP boxes.
    ''' </summary>
    Private Sub cboState_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboState.KeyPress
        CheckKeyPress(e, 4)
    End Sub

    ''' <summary>
    ''' Accepts five uppercase codes, and their lowercase forms shifted down by 32, e.g. 108 becomes
    ''' 76.
    ''' </summary>
    Private Sub cboSurfCat_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSurfCat.KeyPress
        Dim i As Integer

        i = Asc(e.KeyChar)
        Select Case i
            Case 0, 8 ' do nothing
            Case 13   'simulate tab press
                SendKeys.Send("{tab}")
                i = 0
            Case 68, 76, 79, 82, 85 ' do nothing all uppercase
            Case 100, 108, 111, 114, 117 'make uppercase
                i -= 32
            Case Else ' beep
                Beep()
                i = 0
        End Select

        e.KeyChar = Chr(i)
        If i = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the surface type list for the chosen category from Monument.dat and shows or hides
    ''' the monument detail controls. The current surface type text is saved before the list is
    ''' cleared and restored afterwards, so the user's entry survives the rebuild.
    ''' </summary>
    Private Sub cboSurfCat_Leave(sender As Object, e As System.EventArgs) Handles cboSurfCat.Leave
        Dim fn As Int16
        Dim Tekst As String = ""
        Dim strCurType As String = ""
        Dim strCurCode As String = ""

        On Error GoTo L2

        ' FreeFile is called first so the FileOpen below uses an unused file number.
        fn = FreeFile()   'load surf codes based on cat, reserve next file number

        ' Only the first character of the category is kept, and it alone decides which
        ' Monument.dat lines are listed.
        cboSurfCat.Text = Microsoft.VisualBasic.Left(cboSurfCat.Text, 1)

        strCurType = cboSurfType.Text
        cboSurfType.Items.Clear()

        strCurCode = cboSurfCat.Text

        FileOpen(fn, SupportFilePath & "Monument.dat", OpenMode.Input)

        ' Each non-blank line is routed by the code of its first character. Codes 48-57 are listed
        ' only for category L, 68 only for D, 70 and 73 only for R, and the rest of 65-90 only for
        ' O. Lines starting with any other character are never listed.
        Do Until EOF(fn)
            Tekst = LineInput(fn)

            If Trim(Tekst) <> "" Then
                Select Case Asc(Microsoft.VisualBasic.Left(Tekst, 1))
                    Case 48 To 57
                        'case for numeric codes
                        If strCurCode = "L" Then cboSurfType.Items.Add(Tekst)
                    Case 65 To 67, 69, 71, 72, 74 To 90
                        If strCurCode = "O" Then cboSurfType.Items.Add(Tekst)
                    Case 68
                        If strCurCode = "D" Then cboSurfType.Items.Add(Tekst)
                    Case 70, 73
                        If strCurCode = "R" Then cboSurfType.Items.Add(Tekst)
                End Select
            End If
        Loop
        FileClose(fn)

        ' Any category other than L, including an empty one, shows the detail controls.
        If cboSurfCat.Text = "L" Then
            cboApp.Text = ""
            cboSatellite.Text = ""
            cboSurfMag.Text = ""
            cboStabOver.Text = ""
            cboFPRCode.Text = ""
            txtFPRHt.Text = ""
            cboFPRUnits.Text = ""
            cboSurfSet.Text = ""
            txtSetPhrase.Text = ""
            cboLogoGroup.Text = ""
            cboAgcyInsc.Text = ""
            txtStamp.Text = ""

            lblApp.Visible = False
            cboApp.Visible = False
            lblSatellite.Visible = False
            cboSatellite.Visible = False
            cboSurfMag.Visible = False
            lblSurfMag.Visible = False
            cboStabOver.Visible = False
            lblStabOver.Visible = False
            cboFPRCode.Visible = False
            lblFPR.Visible = False
            txtFPRHt.Visible = False
            cboFPRUnits.Visible = False
            cboSurfSet.Visible = False
            lblSurfSet.Visible = False
            lblslash.Visible = False
            txtSetPhrase.Visible = False
            lblInscrAgcy.Visible = False
            cboLogoGroup.Visible = False
            cboAgcyInsc.Visible = False
            lblStamp.Visible = False
            txtStamp.Visible = False
            fraTidal.Visible = False
            fraRodPipe.Visible = False
            fraReset.Visible = False
            fraUnder.Visible = False
        Else
            lblApp.Visible = True
            cboApp.Visible = True
            lblSatellite.Visible = True
            cboSatellite.Visible = True
            cboSurfMag.Visible = True
            lblSurfMag.Visible = True
            cboStabOver.Visible = True
            lblStabOver.Visible = True
            cboFPRCode.Visible = True
            lblFPR.Visible = True
            txtFPRHt.Visible = True
            cboFPRUnits.Visible = True
            cboSurfSet.Visible = True
            lblSurfSet.Visible = True
            lblslash.Visible = True
            txtSetPhrase.Visible = True
            lblInscrAgcy.Visible = True
            cboLogoGroup.Visible = True
            cboAgcyInsc.Visible = True
            lblStamp.Visible = True
            txtStamp.Visible = True
            fraTidal.Visible = True
            fraRodPipe.Visible = True
            ' Here the reset frame follows RecType alone, without the designation check used in
            ' cboSSN_Leave.
            If RecType = 1 Or RecType = 6 Then
                fraReset.Visible = True
            End If
            fraUnder.Visible = True
        End If

        ' Restoring the saved text keeps the user's surface type even if it is not in the rebuilt
        ' list.
        cboSurfType.Text = strCurType
        Exit Sub

' Any error while reading the file or updating controls is reported as the file not being found,
' with Err.Description appended.
L2:
        MsgBox("Monument.dat file not found!" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        SaveErrorInfo(Err.Description, "Monument.dat file not found!", Me.Name, CStr(sender.name))
    End Sub

    ''' <summary>
    ''' Accepts space and a set of uppercase codes, and shifts the matching lowercase codes down by
    ''' 32, e.g. 109 becomes 77. After the shift, the two lists cover the same codes.
    ''' </summary>
    Private Sub cboSurfMag_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSurfMag.KeyPress
        Dim i As Integer

        i = Asc(e.KeyChar)
        Select Case i
            Case 0, 8 ' do nothing
            Case 13   'simulate tab press
                SendKeys.Send("{tab}")
                i = 0
            Case 32, 65, 66, 72, 73, 77 To 80, 82 To 84
            Case 97, 98, 104, 105, 109 To 112, 114 To 116 'make uppercase
                i -= 32
            Case Else ' beep
                Beep()
                i = 0
        End Select

        e.KeyChar = Chr(i)
        If i = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Mode 1 filtering. cboSSN_Leave later reads the first two characters of this box as a number.
    ''' </summary>
    Private Sub cboSurfSet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSurfSet.KeyPress
        CheckKeyPress(e, 1)
    End Sub

    Private Sub cboSurfType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSurfType.KeyPress
        CheckKeyPress(e, 3)
    End Sub

    ''' <summary>
    ''' Cuts the DR code to one character and acts on it. D and N set RecType to 1 and 6, hide and
    ''' clear the record code, and call SetDescType. R shows the record code box but leaves RecType
    ''' unchanged, and any other value changes nothing.
    ''' </summary>
    Private Sub cboDRcode_Leave(sender As Object, e As System.EventArgs) Handles cboDRCode.Leave
        On Error Resume Next
        cboDRCode.Text = Microsoft.VisualBasic.Left(cboDRCode.Text, 1)

        ' When the form's Tag is R, the text color is set back to black each time the box is left.
        If Me.Tag = "R" Then
            cboDRCode.ForeColor = Color.Black
        End If

        Select Case cboDRCode.Text
            Case "D"
                RecType = 1
                lblRecCode.Visible = False
                cboRecCode.Visible = False
                cboRecCode.Text = ""
                SetDescType()
            Case "N"
                RecType = 6
                lblRecCode.Visible = False
                cboRecCode.Visible = False
                cboRecCode.Text = ""
                SetDescType()
            Case "R"
                lblRecCode.Visible = True
                cboRecCode.Visible = True
        End Select
    End Sub
End Class
