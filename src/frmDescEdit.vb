''' <summary>
''' A find-and-replace dialog for description text that works in one of two modes, chosen by its
''' Tag. When Tag is "All Descriptions", Find Next walks record indexes from LowSSN to HighSSN,
''' reads each one into the shared Desc through ReadRecord, and shows the first record whose text
''' contains the keyword; Replace and Replace All then save the changed text with WriteRecord. In
''' any other mode, searching and replacing touch only txtViewFile, and closing copies the edited
''' text back to frmDescText. CurrentWord, lngStart and CurrentSSN carry the search position from
''' one Find Next click to the next, so Replace relies on an earlier Find Next having loaded Desc.
''' </summary>
Friend Class frmDescEdit
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Keyword last found in All Descriptions mode; typing a different keyword restarts the scan at
	''' LowSSN. It is cleared on close and after Replace All.
	''' </summary>
	Public CurrentWord As String
	''' <summary>
	''' One-based position of the last character of the current match, so the next InStr starts one
	''' past it.
	''' </summary>
	Dim lngStart As Integer
	''' <summary>
	''' Index of the record now shown in txtViewFile.
	''' </summary>
	Dim CurrentSSN As Short
	Dim blnDone As Boolean
	
    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Dim strTemp As String
        strTemp = txtViewFile.Text
        If Me.Tag <> "All Descriptions" Then
            ' When the text has no carriage return, bare line feeds are widened to CRLF so every
            ' line ends the same way before the text is handed back.
            If InStr(strTemp, Chr(13)) = False Then
                strTemp = Replace(strTemp, Chr(10), vbCrLf)
            End If
            frmDescText.txtViewFile.Text = strTemp
        End If
		' Clearing these makes the next Find Next start a fresh search.
		CurrentWord = ""
		lngStart = 0
		Me.Close()
	End Sub

    Private Sub cmdFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNext.Click
        Dim j As Short
        Dim i As Short
        Dim strKeyWord As String = ""

        ' Any runtime error closes all open files and reports the error text.
        On Error GoTo prg58a

        strKeyWord = txtFind.Text
        ' An empty keyword closes the dialog instead of searching.
        If txtFind.Text = "" Then
            Me.Close()
            Exit Sub
        End If
        If Me.Tag = "All Descriptions" Then
            ' A new keyword scans from the first record; a repeated keyword continues from
            ' lngStart in the shown text and then moves on to later records.
            If strKeyWord <> CurrentWord Then
                For j = LowSSN To HighSSN
                    If RecordNumber(j) > 0 Then
                        ReadRecord(DesFile, i, j)
                        If InStr(1, Desc.DescriptiveText, strKeyWord) > 0 Then
                            CurrentSSN = j
                            txtViewFile.Focus()
                            Me.Text = "Descriptive Text For " & Desc.SSNum & " " & Desc.Designation
                            txtViewFile.Text = Trim(Desc.DescriptiveText)
                            ' InStr is one-based and SelectionStart is zero-based, hence the minus
                            ' one.
                            txtViewFile.SelectionStart = InStr(1, txtViewFile.Text, strKeyWord) - 1
                            txtViewFile.SelectionLength = Len(strKeyWord)
                            CurrentWord = strKeyWord
                            ' Example: a match at InStr 5 with length 3 gives SelectionStart 4 and
                            ' lngStart 7, so the next search begins at character 8, just past the
                            ' match.
                            lngStart = txtViewFile.SelectionStart + Len(strKeyWord)
                            Exit For
                        End If
                    End If
                Next j
                ' j passes HighSSN only when the loop ends without reaching Exit For.
                If j > HighSSN Then
                    MsgBox("Text not found!", vbOKOnly, My.Application.Info.Title)
                    Me.Close()
                    Exit Sub
                End If
            Else
                ' SelectionStart briefly holds the raw InStr result; a value above 1 means a
                ' further match in the same text.
                txtViewFile.SelectionStart = InStr(lngStart + 1, txtViewFile.Text, strKeyWord)
                If txtViewFile.SelectionStart > 1 Then
                    txtViewFile.Focus()
                    txtViewFile.SelectionStart = txtViewFile.SelectionStart - 1
                    lngStart = txtViewFile.SelectionStart + Len(strKeyWord)
                    txtViewFile.SelectionLength = Len(strKeyWord)
                Else
                    ' No more matches here, so the search resumes in the next record and that
                    ' record's text is searched from its start.
                    CurrentSSN = CurrentSSN + 1
                    lngStart = 1
                    For j = CurrentSSN To HighSSN
                        If RecordNumber(j) > 0 Then
                            ReadRecord(DesFile, i, j)
                            If InStr(1, Desc.DescriptiveText, strKeyWord) > 0 Then
                                CurrentSSN = j
                                txtViewFile.Focus()
                                Me.Text = "Descriptive Text For " & Desc.SSNum & " " & Desc.Designation
                                txtViewFile.Text = Trim(Desc.DescriptiveText)
                                txtViewFile.SelectionStart = InStr(1, txtViewFile.Text, strKeyWord) - 1
                                txtViewFile.SelectionLength = Len(strKeyWord)
                                lngStart = txtViewFile.SelectionStart + Len(strKeyWord)
                                Exit For
                            End If
                        End If
                    Next j
                    If j > HighSSN Then
                        MsgBox("Search complete!", vbOKOnly, My.Application.Info.Title)
                        ' The scan left Desc on the last record read; the shown one is read back
                        ' so that cmdReplace writes the text into its own record.
                        CurrentSSN = CurrentSSN - 1
                        ReadRecord(DesFile, i, CurrentSSN)
                    End If
                End If
            End If
        Else
            ' Single-text mode: 0 means no match remains after lngStart, and resetting lngStart to
            ' 0 makes the next click search from the top.
            txtViewFile.SelectionStart = InStr(lngStart + 1, txtViewFile.Text, strKeyWord)
            If txtViewFile.SelectionStart = 0 Then
                MsgBox("Text not found!", vbOKOnly, My.Application.Info.Title)
                lngStart = 0
            Else
                txtViewFile.Focus()
                txtViewFile.SelectionStart = txtViewFile.SelectionStart - 1
                lngStart = txtViewFile.SelectionStart + Len(strKeyWord)
                txtViewFile.SelectionLength = Len(strKeyWord)
            End If
        End If
        Exit Sub
prg58a:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click
        Dim strStatus As String = ""
        Dim strMessage As String = ""
        Dim strFind As String = ""
        Dim strReplace As String = ""
        Dim strNewText As String = ""
        On Error GoTo prg59a
        If Me.Tag = "All Descriptions" Then
            'Handled by the Click method of cmdFindNext
            ' Before a Find Next has shown a record, Desc is not the shown one.
            If CurrentWord = "" Then Exit Sub
            ' Replaces the selected match, stores the whole edited text in Desc, resets SpellCheck
            ' to "N" and writes the record under Val(Desc.SSNum).
            txtViewFile.SelectedText = txtReplace.Text
            strNewText = txtViewFile.Text
            Desc.DescriptiveText = strNewText
            Desc.SpellCheck = "N"
            WriteRecord(DesFile, Val(Desc.SSNum), False, strStatus)
            ' WriteRecord reports failure through a non-empty strStatus, which the handler shows
            ' ahead of the error text.
            If strStatus <> "" Then GoTo prg59a
            ' Moves straight on to the next match so the user can keep replacing.
            cmdFindNext_Click(cmdFindNext, New System.EventArgs())
        Else
            ' Single-text mode changes the text only when something is selected.
            If txtViewFile.SelectionLength > 0 Then
                txtViewFile.SelectedText = txtReplace.Text
            End If
        End If
        Exit Sub
prg59a:
        FileClose()
        MsgBox(strStatus & vbCrLf & Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Private Sub cmdReplaceAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceAll.Click
        Dim j, i, k, intRead As Short
        Dim strStatus As String = ""
        Dim strFind As String = ""
        Dim strReplace As String = ""
        On Error GoTo prg59b
        strFind = txtFind.Text
        strReplace = txtReplace.Text
        If Me.Tag = "All Descriptions" Then
            i = MsgBox("Warning - This will replace all occurrences in all descriptions in the file." & vbCrLf & "Continue?", MsgBoxStyle.YesNoCancel, My.Application.Info.Title)
            ' Only Yes goes ahead; No and Cancel both leave every record unchanged.
            If i <> MsgBoxResult.Yes Then Exit Sub
            For j = LowSSN To HighSSN
                If RecordNumber(j) > 1 Then
                    ReadRecord(DesFile, intRead, j)
                    'Replace the text in the descriptive text field
                    If InStr(1, Desc.DescriptiveText, strFind) > 0 Then
                        ' Replace changes every occurrence in the record, but k counts records
                        ' rewritten, not occurrences: a record with three matches adds one.
                        Desc.DescriptiveText = Replace(Desc.DescriptiveText, strFind, strReplace)
                        Desc.SpellCheck = "N"
                        WriteRecord(DesFile, j, False, strStatus)
                        If strStatus <> "" Then GoTo prg59b
                        k = k + 1
                    End If
                End If
            Next j
            MsgBox(Str(k) & " replacements made.", MsgBoxStyle.OkOnly, My.Application.Info.Title)
            ' Desc is now the last record scanned, so Replace waits and Find Next starts over.
            CurrentWord = ""
        Else
            ' Changes only the text box, with nothing written to the file; closing passes the
            ' result to frmDescText.
            txtViewFile.Text = Replace((txtViewFile.Text), strFind, strReplace)
            Exit Sub
        End If
        Exit Sub
prg59b:
        FileClose()
        MsgBox(strStatus & vbCrLf & Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Private Sub frmDescEdit_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim bCtrlKey As Boolean
        Dim objControl As System.Windows.Forms.Control = Me.ActiveControl

        ' Modifiers must equal Control exactly, so a combination such as Ctrl+Shift+C falls
        ' through unhandled.
        If eventArgs.Modifiers = System.Windows.Forms.Keys.Control Then
            bCtrlKey = True
        Else
            bCtrlKey = False
        End If

        Select Case eventArgs.KeyCode

            Case Keys.Escape
                Me.Close()

            Case Keys.F1
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Replacingtext.htm")

            Case Keys.F3
                cmdFindNext_Click(cmdFindNext, New System.EventArgs())

            ' Ctrl+C, Ctrl+V and Ctrl+X act on the control's whole Text, not just its selection,
            ' and SuppressKeyPress stops the default handling.
            Case Keys.C
                If bCtrlKey = True Then
                    If TypeOf objControl Is System.Windows.Forms.TextBox _
                      Or TypeOf objControl Is System.Windows.Forms.ComboBox _
                      Or TypeOf objControl Is System.Windows.Forms.ListBox Then
                        If objControl.Text <> "" Then My.Computer.Clipboard.SetText(objControl.Text)
                        eventArgs.SuppressKeyPress = True
                    End If
                End If

            Case Keys.V
                If bCtrlKey = True Then
                    If TypeOf objControl Is System.Windows.Forms.TextBox _
                      Or TypeOf objControl Is System.Windows.Forms.ComboBox _
                      Or TypeOf objControl Is System.Windows.Forms.ListBox Then
                        objControl.Text = My.Computer.Clipboard.GetText()
                        eventArgs.SuppressKeyPress = True
                    End If
                End If

            Case Keys.X
                If bCtrlKey = True Then
                    If TypeOf objControl Is System.Windows.Forms.TextBox _
                      Or TypeOf objControl Is System.Windows.Forms.ComboBox _
                      Or TypeOf objControl Is System.Windows.Forms.ListBox Then
                        If objControl.Text <> "" Then My.Computer.Clipboard.SetText(objControl.Text)
                        objControl.Text = ""
                        eventArgs.SuppressKeyPress = True
                    End If
                End If

        End Select
    End Sub

    Private Sub frmDescEdit_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Filters typed characters: it keeps control codes 0, 8 and 32, digits, capital letters
        ' and a few punctuation codes, and changes lower-case letters to upper case; for example
        ' 'a' (97) becomes 'A' (65).
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 0, 8, 32 'Don't change these values
            Case 27 'Esc - exit form
                Me.Close()
            Case 13 'Carriage return
                ' Enter is turned into a Tab, which moves focus to the next control.
                System.Windows.Forms.SendKeys.Send("{tab}")
                eventArgs.Handled = True
            Case 39 To 47, 48 To 57, 61, 65 To 90
            Case 97 To 122 'Convert to uppercase letter
                KeyAscii = KeyAscii - 32
            ' Any other character beeps and is dropped, because a KeyAscii of 0 sets Handled
            ' below.
            Case Else
                Beep()
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmDescEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Pairs with SaveFormLocationSize in FormClosing.
        LoadFormLocationSize(Me)
    End Sub

    Private Sub frmDescEdit_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is passed back unchanged, so closing is never blocked; the handler only saves the
        ' layout.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        SaveFormLocationSize(Me)
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmDescEdit_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Keeps the form at least 363 by 457; setting Height or Width below these raises Resize
        ' again. The text box fills the width and leaves 133 pixels at the bottom for fraEdit,
        ' which sits 12 pixels below the box.
        If Me.Height >= 363 Then
            txtViewFile.Height = Me.ClientRectangle.Height - 133
            txtViewFile.Top = 0
        Else
            Me.Height = 363
        End If
        If Me.Width >= 457 Then
            txtViewFile.Width = Me.ClientRectangle.Width
            txtViewFile.Left = 0
        Else
            Me.Width = 457
        End If
        fraEdit.Top = Me.txtViewFile.Height + 12
        ' Integer division centres the frame; for example, a client width of 600 and a frame width
        ' of 400 give a Left of 100.
        fraEdit.Left = (Me.ClientRectangle.Width - fraEdit.Width) \ 2
    End Sub
End Class
