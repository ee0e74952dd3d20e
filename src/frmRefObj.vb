' Builds one upper-case reference-object sentence beginning "IT IS" from up to seven distance,
' direction and object rows, an optional post size or structure face, and an optional height above
' a surface. On OK the sentence goes into Tag and the form is hidden; Cancel or Escape puts
' "Canceled" in Tag and closes the form, so the caller reads Tag to tell the outcomes apart. Load
' fills the object lists from RefObj.dat under SupportFilePath and sets metric unit labels when
' gblUnits is "METERS"; after that the unit option buttons keep the labels in step. Key handlers
' filter typed characters, turn Enter into Tab, and give F1 help and Ctrl-C, Ctrl-V and Ctrl-X.
Option Strict Off
Option Explicit On
Friend Class frmRefObj
	Inherits System.Windows.Forms.Form
	
	Private Sub btnCancel_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' "Canceled" is the marker the caller sees instead of a sentence; Close also raises
		' FormClosing, which saves the form's location and size.
		Me.Tag = "Canceled"
		Me.Close()
	End Sub
	
	Private Sub cboDir_KeyPress(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboDirection_0.KeyPress, cboDirection_1.KeyPress, cboDirection_2.KeyPress, cboDirection_3.KeyPress, cboDirection_4.KeyPress, cboDirection_5.KeyPress, cboDirection_6.KeyPress, cboDirection_7.KeyPress
		
		' The same CheckKeyPress routine is called with 2 for the distance boxes and 4 for the
		' shape box.
		Call CheckKeyPress(e, 7)
	End Sub
	
	Private Sub cboObj_KeyPress(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboHighway.KeyPress, cboHigher.KeyPress, cboObject_1.KeyPress, cboObject_2.KeyPress, cboObject_3.KeyPress, cboObject_4.KeyPress, cboObject_5.KeyPress, cboObject_6.KeyPress, cboObject_0.KeyPress, cboStructure.KeyPress

		Dim KeyAscii As Integer
		' KeyAscii is changed in place and written back to e.KeyChar at the end, so every case
		' only has to set the code it wants.
		KeyAscii = Asc(e.KeyChar)
		
		Select Case KeyAscii
			Case 0, 8, Asc(" ")
				'8 is backspace
				'all OK
            Case Asc(vbCr)
                ' Enter moves focus to the next control, and the code 0 that follows keeps a
                ' carriage return out of the combo text.
                SendKeys.Send("{tab}")
                KeyAscii = 0
			Case 42, 43, 44, 45, 46, 47, 48 To 57, 61, 65 To 90
				'(42=*)(43=+)(44=,) (45=-) (46=.) (47=/) (0-9) (61==) (A-Z)
				'all OK
			Case 97 To 122
				' Lower-case letters become upper case by subtracting 32; for example 'n' (110)
				' becomes 78, which is 'N'.
				KeyAscii = KeyAscii - 32
			Case Else
				' Any other character beeps and is turned into 0 so that it gets dropped.
				Call Beep()
				KeyAscii = 0
		End Select
		
		e.KeyChar = Chr(KeyAscii)
		' A code of 0 is written back as Chr(0) and marked handled, so the control ignores the
		' key.
		If KeyAscii = 0 Then e.Handled = True
	End Sub
	
	Private Sub cmdClear_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        On Error Resume Next

        Dim FormControl As Control
        ' Me.Controls holds only the direct children of the form, so text boxes inside a container
        ' control are not cleared.
        For Each FormControl In Me.Controls
            If TypeOf FormControl Is TextBox Or TypeOf FormControl Is ComboBox Then
                FormControl.Text = ""
            End If
        Next FormControl
    End Sub
	
	Private Sub cmdOkay_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles cmdOkay.Click

		' strDist holds row distances in 0 to 6, the post size in 7 and the height in 8; strObj
		' and strDir rows are 0 to 6, and strDir(7) is the structure face.
		Dim strDist(8) As String
		Dim strObj(7) As String
		Dim strDir(7) As String
		Dim strTmpDist As String
		Dim strTmpDir As String
		Dim strTmpObj As String
        Dim x, y As Short
        Dim strOut As String
		
		strOut = ""
		strTmpDist = ""
		strTmpDir = ""
		strTmpObj = ""
		On Error GoTo ErrHandler

        strDist(0) = txtDist_0.Text
        strDist(1) = txtDist_1.Text
        strDist(2) = txtDist_2.Text
        strDist(3) = txtDist_3.Text
        strDist(4) = txtDist_4.Text
        strDist(5) = txtDist_5.Text
        strDist(6) = txtDist_6.Text
        strDist(7) = txtDist_7.Text
        strDist(8) = txtDist_8.Text

        strObj(0) = cboObject_0.Text
        strObj(1) = cboObject_1.Text
        strObj(2) = cboObject_2.Text
        strObj(3) = cboObject_3.Text
        strObj(4) = cboObject_4.Text
        strObj(5) = cboObject_5.Text
        strObj(6) = cboObject_6.Text

        strDir(0) = cboDirection_0.Text
        strDir(1) = cboDirection_1.Text
        strDir(2) = cboDirection_2.Text
        strDir(3) = cboDirection_3.Text
        strDir(4) = cboDirection_4.Text
        strDir(5) = cboDirection_5.Text
        strDir(6) = cboDirection_6.Text
        strDir(7) = cboDirection_7.Text

		'put objects in written order
        For y = 1 To 6
            ' Six passes of adjacent swaps sort the seven rows from largest to smallest distance.
            ' Distance, direction and object move together so each row stays intact. Val of blank
            ' text is 0, so blank rows sink to the end; for example "5", "", "20" becomes "5",
            ' "20", "" and then "20", "5", "".
            For x = 0 To 5
                If Val(strDist(x)) < Val(strDist(x + 1)) Then
                    strTmpDist = strDist(x)
                    strTmpDir = strDir(x)
                    strTmpObj = strObj(x)

                    strDist(x) = strDist(x + 1)
                    strDir(x) = strDir(x + 1)
                    strObj(x) = strObj(x + 1)

                    strDist(x + 1) = strTmpDist
                    strDir(x + 1) = strTmpDir
                    strObj(x + 1) = strTmpObj
                End If
            Next x
        Next y

        strOut = "IT IS "

        ' Only rows with a non-blank distance are written, and all of them use the first units
        ' label, giving for example "IT IS 20 FT NORTH OF X, 5 FT EAST OF Y". When no row is
        ' written, the RTrim below leaves exactly "IT IS", which the later comparisons check for.
        For x = 0 To 6
            If Trim(strDist(x)) <> "" Then strOut = strOut & strDist(x) & " " & lblUnits_0.Text & " " & strDir(x) & " OF " & strObj(x) & ", "
        Next x

		'get rid of last comma and space
		If Strings.Right(strOut, 2) = ", " Then strOut = Strings.Left(strOut, Len(strOut) - 2) Else strOut = RTrim(strOut)

		'output rest of first ref obj paragraph
        If strDist(7) <> "" Then
            ' Adds " AND" only after a distance row and when no height clause follows, because that
            ' clause starts with its own " AND ABOUT".
            If Trim(cboHigher.Text) = "" And strOut <> "IT IS" Then
                strOut = strOut & " AND"
            End If
            ' A post size wins over the structure face. For example, 4 with IN gives "4-IN "
            ' followed by the shape text.
            strOut = strOut & " SET IN THE TOP OF A " & strDist(7) & "-" & lblUnits_7.Text & " " & cboShape.Text & " CONCRETE POST"
        Else
            ' The structure-face clause is used only when there is no post size and the face
            ' direction is not blank.
            If Trim(cboDirection_7.Text) <> "" Then
                If Trim(cboHigher.Text) = "" And strOut <> "IT IS" Then
                    strOut = strOut & " AND"
                End If
                strOut = strOut & " SET VERTICALLY IN THE " & cboDirection_7.Text & " FACE OF THE " & cboStructure.Text
            End If
        End If

        If Trim(cboHigher.Text) = "" Then
            strOut = strOut & "."
        Else
            ' Val returns 0 for both a blank and "0", so in either case the clause leaves out the
            ' height number and its units.
            If Val(txtDist_8.Text) = 0 Then
                strOut = strOut & " AND ABOUT " & cboHigher.Text & " THE " & cboHighway.Text & "."
            Else
                strOut = strOut & " AND ABOUT " & txtDist_8.Text & " " & lblUnits_8.Text & " " & cboHigher.Text & " THE " & cboHighway.Text & "."
            End If
        End If
		
		Me.Tag = strOut
		' Hide keeps this instance and its filled lists, and does not raise FormClosing.
		Me.Hide()
		Exit Sub
		
ErrHandler: 
		FileClose()
		MsgBox(Err.Description, MsgBoxStyle.Critical)
		Exit Sub
	End Sub
	
	Private Sub frmRefObj_KeyDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        On Error Resume Next
        Dim ctlActive As Control = Me.ActiveControl
        Dim IsCtrlPressed As Boolean

        'Determine the state of the CTRL key
        If e.Modifiers = Keys.Control Then
            IsCtrlPressed = True
        Else : IsCtrlPressed = False
        End If

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ' Escape goes through the Cancel handler, so Tag gets the same "Canceled" marker.
                btnCancel_Click(btnCancel, New System.EventArgs())
            Case Keys.F1
                ' The help file is chosen by the application title; any other title shows no help.
                If My.Application.Info.Title = "WinDesc" Then
                    Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "DescriptiveText#RefObj.htm")
                ElseIf My.Application.Info.Title = "DSWorld" Then
                    Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\DSWorld.chm", HelpNavigator.Topic, "DescriptiveText#RefObj.htm")
                End If
            Case Keys.C 'Standard Edit Options Ctrl-C, Ctrl-V, Ctrl-X
                If IsCtrlPressed Then
                    If TypeOf ctlActive Is TextBox _
                      Or TypeOf ctlActive Is ComboBox _
                      Or TypeOf ctlActive Is ListBox Then
                        ' The whole Text is copied, not just the selection. Clipboard.SetText
                        ' raises an error on empty text, which On Error Resume Next skips.
                        ' SuppressKeyPress keeps the letter from reaching the KeyPress filters.
                        My.Computer.Clipboard.SetText(ctlActive.Text)
                        e.SuppressKeyPress = True 'Suppressing the KeyPress
                    End If
                End If
            Case Keys.V
                If IsCtrlPressed Then
                    If TypeOf ctlActive Is TextBox _
                      Or TypeOf ctlActive Is ComboBox _
                      Or TypeOf ctlActive Is ListBox Then
                        ' Paste replaces the entire text instead of inserting at the caret.
                        ctlActive.Text = My.Computer.Clipboard.GetText()
                        e.SuppressKeyPress = True 'Suppressing the KeyPress
                    End If
                End If
            Case Keys.X
                If IsCtrlPressed Then
                    If TypeOf ctlActive Is TextBox _
                      Or TypeOf ctlActive Is ComboBox _
                      Or TypeOf ctlActive Is ListBox Then
                        My.Computer.Clipboard.SetText(ctlActive.Text)
                        ctlActive.Text = ""
                        e.SuppressKeyPress = True 'Suppressing the KeyPress
                    End If
                End If
            Case Else
                'do nothing

        End Select
    End Sub
	
	Private Sub frmRefObj_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tmpLine As String
		Dim tmpRef As Short
		
		tmpLine = ""
		On Error GoTo ErrHandler

        Call LoadFormLocationSize(Me)

        ' The lists are filled only while cboObject_0 is empty, so loading a reused instance again
        ' adds no duplicates. The unit labels are also set only inside this guard.
        If cboObject_0.Items.Count = 0 Then  'added to prevent repetition of same items
            'reference objects
            If My.Computer.FileSystem.FileExists(SupportFilePath & "RefObj.dat") Then
                tmpRef = FreeFile()
                FileOpen(tmpRef, SupportFilePath & "RefObj.dat", OpenMode.Input)

                ' Each line is trimmed and added, in file order, to all seven object lists; a
                ' blank line becomes an empty entry.
                Do While Not EOF(tmpRef)
                    tmpLine = LineInput(tmpRef)
                    tmpLine = Trim(tmpLine)
                    cboObject_0.Items.Add(tmpLine)
                    cboObject_1.Items.Add(tmpLine)
                    cboObject_2.Items.Add(tmpLine)
                    cboObject_3.Items.Add(tmpLine)
                    cboObject_4.Items.Add(tmpLine)
                    cboObject_5.Items.Add(tmpLine)
                    cboObject_6.Items.Add(tmpLine)
				Loop 
				
				FileClose(tmpRef)
			End If 
			
            Dim refArray1() As String = {"BUILDING", "ABUTMENT", "PIER", "RETAINING WALL", "SEA WALL", "SIGN BASE", "LOADING DOCK", "PARAPET WALL", "STEP", "BOULDER", "ROCK OUTCROP", "WING WALL"}
            cboStructure.Items.AddRange(refArray1)

            Dim refArray2() As String = {"DRIVEWAY", "GROUND", "PARKING LOT", "HIGHWAY", "RAILROAD", "ROAD", "STREET", "TRAIL", "WATER LEVEL"}
            cboHighway.Items.AddRange(refArray2)

            ' Only "METERS" changes anything; any other value keeps the labels set by the
            ' designer. Checking OptMetric also raises its CheckedChanged handler, which sets the
            ' same labels.
            If gblUnits = "METERS" Then
                OptMetric.Checked = True
                lblUnits_0.Text = "M"
                lblUnits_1.Text = "M"
                lblUnits_2.Text = "M"
                lblUnits_3.Text = "M"
                lblUnits_4.Text = "M"
                lblUnits_5.Text = "M"
                lblUnits_6.Text = "M"
                lblUnits_7.Text = "CM"
                lblUnits_8.Text = "M"
            End If
        End If

		Exit Sub
		
ErrHandler: 
		' FileClose with no arguments closes every file opened through FileOpen, including
		' RefObj.dat if reading failed partway through.
		FileClose()
		MsgBox(Err.Description)
		Exit Sub
	End Sub
	Private Sub frmRefObj_FormClosing(ByVal Sender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is read and written back unchanged, so closing is never blocked.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Call SaveFormLocationSize(Me)
        eventArgs.Cancel = Cancel
    End Sub

	Private Sub optEnglish_CheckedChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles optEnglish.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being checked, so
        ' labels change only for the checked one. Label 7, the post size, uses inches rather than
        ' feet.
        If Sender.Checked Then
            lblUnits_0.Text = "FT"
            lblUnits_1.Text = "FT"
            lblUnits_2.Text = "FT"
            lblUnits_3.Text = "FT"
            lblUnits_4.Text = "FT"
            lblUnits_5.Text = "FT"
            lblUnits_6.Text = "FT"
            lblUnits_7.Text = "IN"
            lblUnits_8.Text = "FT"
        End If
    End Sub
	
    Private Sub OptMetric_CheckedChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles OptMetric.CheckedChanged
        If Sender.Checked Then
            lblUnits_0.Text = "M"
            lblUnits_1.Text = "M"
            lblUnits_2.Text = "M"
            lblUnits_3.Text = "M"
            lblUnits_4.Text = "M"
            lblUnits_5.Text = "M"
            lblUnits_6.Text = "M"
            lblUnits_7.Text = "CM"
            lblUnits_8.Text = "M"
        End If
    End Sub
	
	Private Sub txtDist_KeyPress(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDist_0.KeyPress, txtDist_1.KeyPress, txtDist_2.KeyPress, txtDist_3.KeyPress, txtDist_4.KeyPress, txtDist_5.KeyPress, txtDist_6.KeyPress, txtDist_7.KeyPress, txtDist_8.KeyPress
        Call CheckKeyPress(e, 2)
    End Sub

    Private Sub cboDir_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboDirection_0.SelectedIndexChanged
        ' Only the first direction box moves focus on when a list item is picked.
        SendKeys.Send("{TAB}")
    End Sub

    Private Sub cboShape_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboShape.KeyPress
        Call CheckKeyPress(e, 4)
    End Sub

    Private Sub cboObject_0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboObject_0.Leave, cboObject_1.Leave, cboObject_2.Leave, cboDirection_3.Leave, cboDirection_4.Leave, cboDirection_5.Leave, cboDirection_6.Leave, cboDirection_7.Leave
        ' Typed letters are already upper-cased by the KeyPress filter, so this mainly affects
        ' pasted text and list items. cboDirection_3 to _7 are also in the next handler, and
        ' upper-casing twice gives the same text.
        sender.text = UCase(sender.text)
    End Sub

    Private Sub cboDirection_0_Leave(sender As Object, e As System.EventArgs) Handles cboDirection_0.Leave, cboDirection_1.Leave, cboDirection_2.Leave, cboDirection_3.Leave, cboDirection_4.Leave, cboDirection_5.Leave, cboDirection_6.Leave, cboDirection_7.Leave
        sender.text = UCase(sender.text)
    End Sub
End Class
