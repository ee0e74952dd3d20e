' Dialog where the user picks the delimiter and a data type for each column of a delimited text
' file. A caller sets strFile and calls LoadArray, which fills arrFile through FTA. The record
' buttons step through arrFile, and choosing a delimiter splits the shown record into the
' txtFileData boxes and sizes arrDataTypes to the number of fields. OK copies each cboDataType
' selection into arrDataTypes, rejects duplicate types and hides the form with Tag holding the
' delimiter character. Cancel and Escape hide it with an empty Tag, so the caller reads Tag and
' arrDataTypes once the form is hidden.
Option Strict Off
Option Explicit On

Friend Class dlgDelimAndType
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Index into arrFile of the record shown in txtSampleData; it starts at 0 and the Next/Prev
    ''' buttons keep it within the array bounds.
    ''' </summary>
    Private FileRec As Integer
    Private arrFile() As String
    ''' <summary>
    ''' One entry per field of the split sample record, holding the chosen cboDataType index, or -1
    ''' for an unassigned field or one whose selection OK does not store.
    ''' </summary>
    Public arrDataTypes() As Short
    Public strFile As String = ""
	
	''' <summary>
	''' Callers must set strFile first. When FTA reports an error, control falls through into the
	''' handler, so the message shows ErrMsg even though no runtime error was raised.
	''' </summary>
	Public Sub LoadArray()
		Dim ErrMsg As String
		Dim strFileType As String
		
		ErrMsg = ""
		strFileType = "" 'Line ending type FTA reports (DOS, MAC or UNIX)
		
		On Error GoTo ErrHandler
		
		' FTA fills arrFile from strFile. When it leaves ErrMsg empty, the sub ends here.
		Call FTA(strFile, arrFile, strFileType, ErrMsg, False)
		If ErrMsg = "" Then Exit Sub
		
ErrHandler: 
		' FileClose with no arguments closes every file opened with FileOpen, which releases
		' anything FTA left open.
		FileClose()
		MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.OkOnly)
	End Sub
	
	Private Sub cboDataType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataType_00.SelectedIndexChanged, cboDataType_01.SelectedIndexChanged, cboDataType_02.SelectedIndexChanged, cboDataType_03.SelectedIndexChanged, cboDataType_04.SelectedIndexChanged, cboDataType_05.SelectedIndexChanged, cboDataType_06.SelectedIndexChanged, cboDataType_07.SelectedIndexChanged, cboDataType_08.SelectedIndexChanged, cboDataType_09.SelectedIndexChanged, cboDataType_10.SelectedIndexChanged, cboDataType_11.SelectedIndexChanged, cboDataType_12.SelectedIndexChanged, cboDataType_13.SelectedIndexChanged, cboDataType_14.SelectedIndexChanged, cboDataType_15.SelectedIndexChanged, cboDataType_16.SelectedIndexChanged, cboDataType_17.SelectedIndexChanged, cboDataType_18.SelectedIndexChanged, cboDataType_19.SelectedIndexChanged, cboDataType_20.SelectedIndexChanged, cboDataType_21.SelectedIndexChanged, cboDataType_22.SelectedIndexChanged, cboDataType_23.SelectedIndexChanged, cboDataType_24.SelectedIndexChanged
		Dim strType As String
		
		Dim obj As System.Windows.Forms.ComboBox = sender
		
		' Only the first three characters are compared, so both "SPC (NNNNNNN.nnn)" and "SPC
		' (EEEEEEE.eee)" reveal the SPC frame. Nothing in this handler hides it again.
		strType = Microsoft.VisualBasic.Left(obj.Text, 3)
		If strType = "SPC" Then
			fraSPC.Visible = True
		End If
	End Sub
	
	Private Sub cboDelimChar_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cboDelimChar.DropDownClosed
		' Moving focus off the combo raises its Leave event, so choosing a delimiter immediately
		' splits the sample record into the field boxes.
		SendKeys.Send("{TAB}")
	End Sub
	
	Private Sub cboDelimChar_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDelimChar.Leave
		If Trim(Me.txtSampleData.Text) = "" Then Exit Sub
		Dim Ctrl As Control
		Dim obj As Control
		Dim DelChar As String
		' Every delimiter item ends with the character followed by ")". For example, "Comma (,)"
		' gives ",)" here and then "," on the next line, and the Tab item gives the tab character.
		DelChar = Microsoft.VisualBasic.Right(cboDelimChar.Text, 2)
		DelChar = Microsoft.VisualBasic.Left(DelChar, 1)
		Dim strSplit() As String
		strSplit = Split(Me.txtSampleData.Text, DelChar)
		Dim indx As Short
		
		Dim NewTxt As TextBox
		Dim strIndx As String
		' Searches every GroupBox on the form, not only one named frame, for the txtFileData
		' boxes.
		For Each Ctrl In Me.Controls
			If Ctrl.GetType Is GetType(GroupBox) Then
				Dim grp As GroupBox = Ctrl
				For Each obj In grp.Controls
					If obj.Name.StartsWith("txtFileData") Then
						NewTxt = obj
						' The box index is taken from the last two characters of the name with any
						' underscore removed: "txtFileData_7" gives "_7", then 7, and
						' "txtFileData_12" gives 12.
						strIndx = Microsoft.VisualBasic.Right(NewTxt.Name, 2)
						strIndx = Replace(strIndx, "_", "")
						indx = Val(strIndx)
						If indx <= UBound(strSplit) Then
							NewTxt.Text = strSplit(indx)
						Else
							' Boxes beyond the last field are cleared, so fields left over from a
							' record with more columns do not linger.
							NewTxt.Text = ""
						End If
					End If
				Next obj
			End If
		Next Ctrl
		' Sizes arrDataTypes to the field count, so "A,B,C" gives UBound 2 and three entries. OK
		' later relies on this sizing, and ReDim without Preserve discards earlier choices.
		ReDim arrDataTypes(UBound(strSplit))
		' If the first field holds a valid PID, the first column's type is preset to PID.
		If isValidPID(Me.txtFileData_0.Text) Then Me.cboDataType_00.Text = "PID"
	End Sub
	
	Private Sub cboSPCZone_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSPCZone.SelectedIndexChanged
		Dim strDescZone As String = ""
		Dim strParams As String = ""
		Dim strUnits As String
		
		On Error GoTo ErrHandler
		
		' Reads the parameter record for the chosen zone into strParams.
		Call GetZonePar(Me.cboSPCZone.Text, Trim(strDescZone), strParams)
		' Takes three characters starting at position 221 of the parameter string; a blank value
		' falls back to "M".
		strUnits = Mid(strParams, 221, 3)
		If Trim(strUnits) = "" Then strUnits = "M"
		Me.cboUnits.Text = strUnits
		
		Exit Sub
ErrHandler: 
		FileClose()
		MsgBox(Err.Description)
		Exit Sub
	End Sub
	
	Private Sub cmdNextRec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextRec.Click
		Dim arrRec() As String
		
		' Stops at the last record, so pressing Next there does nothing.
		If FileRec < UBound(arrFile) Then
			FileRec = FileRec + 1
			Me.txtSampleData.Text = arrFile(FileRec)
			Dim DelChar As String
			' Without a delimiter only the raw record is shown, and the field boxes keep their old
			' contents.
			If Trim(Me.cboDelimChar.Text) <> "" Then
				DelChar = Microsoft.VisualBasic.Right(cboDelimChar.Text, 2)
				DelChar = Microsoft.VisualBasic.Left(DelChar, 1)
				arrRec = Split(arrFile(FileRec), DelChar)
				Dim Ctrl As Control
				Dim txt As TextBox
				Dim indx As Short
				For Each Ctrl In Me.fraData.Controls
					If Ctrl.Name.StartsWith("txtFileData") Then
						txt = Ctrl
						indx = Val(Replace(Microsoft.VisualBasic.Right(txt.Name, 2), "_", ""))
						' Here, unlike the delimiter Leave handler, boxes whose index exceeds the
						' record's field count keep their previous text rather than being cleared.
						If indx <= UBound(arrRec) Then
							txt.Text = arrRec(indx)
						End If
					End If
				Next Ctrl
			End If
		End If
	End Sub
	
	Private Sub cmdPrevRec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevRec.Click
		Dim arrRec() As String
		
		' Stops at the first record, so pressing Prev there does nothing.
		If FileRec > 0 Then
			FileRec = FileRec - 1
			Me.txtSampleData.Text = arrFile(FileRec)
			Dim DelChar As String
			If Trim(Me.cboDelimChar.Text) <> "" Then
				DelChar = Microsoft.VisualBasic.Right(cboDelimChar.Text, 2)
				DelChar = Microsoft.VisualBasic.Left(DelChar, 1)
				arrRec = Split(arrFile(FileRec), DelChar)
				Dim Ctrl As Control
				Dim txt As TextBox
				Dim indx As Short
				For Each Ctrl In Me.fraData.Controls
					If Ctrl.Name.StartsWith("txtFileData") Then
						txt = Ctrl
						indx = Val(Replace(Microsoft.VisualBasic.Right(txt.Name, 2), "_", ""))
						If indx <= UBound(arrRec) Then
							txt.Text = arrRec(indx)
						End If
					End If
				Next Ctrl
			End If
		End If
	End Sub
	
	Private Sub dlgDelimAndType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim ActiveCTRL As Control = Me.ActiveControl
		
		Dim CtrlDown As Boolean = (e.Modifiers = Keys.Control)
		
		' Escape gives the same result as Cancel: an empty Tag tells the caller the dialog was
		' dismissed.
		Select Case e.KeyCode
			Case Keys.Escape
				Me.Tag = ""
				Me.Hide()
			Case Keys.F1
				Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & "Windesc.chm", HelpNavigator.Topic, "ToolsPositionsDelimited.htm")
			Case Keys.C
				' Copy, paste and cut act on the whole Text of a text, combo or list box, not on a
				' selection, and SuppressKeyPress stops the control's own handling of the
				' keystroke.
				If CtrlDown AndAlso (TypeOf ActiveCTRL Is TextBox Or TypeOf ActiveCTRL Is ComboBox Or TypeOf ActiveCTRL Is ListBox) Then
					If ActiveCTRL.Text <> "" Then My.Computer.Clipboard.SetText(ActiveCTRL.Text)
					e.SuppressKeyPress = True
				End If
			Case Keys.V
				If CtrlDown AndAlso (TypeOf ActiveCTRL Is TextBox Or TypeOf ActiveCTRL Is ComboBox Or TypeOf ActiveCTRL Is ListBox) Then
					ActiveCTRL.Text = My.Computer.Clipboard.GetText()
					e.SuppressKeyPress = True
				End If
			Case Keys.X
				If CtrlDown AndAlso (TypeOf ActiveCTRL Is TextBox Or TypeOf ActiveCTRL Is ComboBox Or TypeOf ActiveCTRL Is ListBox) Then
					If ActiveCTRL.Text <> "" Then My.Computer.Clipboard.SetText(ActiveCTRL.Text)
					ActiveCTRL.Text = ""
					e.SuppressKeyPress = True
				End If
		End Select
	End Sub
	
	Private Sub dlgDelimAndType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		' Filters typed characters: control keys and space pass, Enter moves focus like Tab,
		' Escape clicks the form's cancel button, and only +, -, ., /, =, digits and capitals are
		' allowed.
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
			Case 0, 8 'Ignore control keystrokes
			Case 32 'space
			Case 13
				'Return = tab
				SendKeys.Send("{tab}")
				KeyAscii = 0
			Case 27
				'Esc: call Cancel button
				CancelButton.PerformClick()
			Case 43, 45, 46, 47, 48 To 57, 61, 65 To 90 'Total numbers, +, -, ., and / and captials
				'Allow
			Case 97 To 122 ' lowercase
				' Lowercase letters are upper-cased by subtracting 32, so "a" (97) becomes "A"
				' (65).
				KeyAscii = KeyAscii - 32 'Convert to uppercase
			Case Else
				Call Beep() ' Invalid keystroke; issue a warning.
				KeyAscii = 0
		End Select
		e.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
		' A zero code marks the keystroke as handled so it never reaches the control.
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	
	Private Sub dlgDelimAndType_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error GoTo ErrHandler
		
		Call LoadFormLocationSize(Me)
		
		Dim Ctrl As Control
		Dim obj As ComboBox
		' The guard stops the delimiter list from gaining duplicate items if it already has
		' entries.
		If cboDelimChar.Items.Count = 0 Then
			Dim arrItems() As String = New String() {"Asterisk (*)", "BackSlash (\)", "Colon (:)", "Comma (,)", "Dash (-)", "Equal (=)", "Exclamation (!)", "Pipe (|)", "Pound (#)", "SemiColon (;)", "Slash (/)", "Tab   (" & vbTab & ")", "Underscore (_)"}
			Me.cboDelimChar.Items.AddRange(arrItems)
		End If
		For Each Ctrl In Me.Controls
			If Ctrl.Name = "fraColumns" Then
				For Each obj In Ctrl.Controls
					' Each data type combo gets the same 68 items, indexes 0 to 67. OK stores
					' these indexes, so an item's position is its data type code.
					If obj.Name Like "cboDataType*" Then
						obj.Items.Clear()
						obj.Items.Insert(0, "Point number/SSN")
						obj.Items.Insert(1, "Designation")
						obj.Items.Insert(2, "PID")
						obj.Items.Insert(3, "Set Agency (XXXXXX)")
						obj.Items.Insert(4, "Set Date (YYYYMMDD)")
						obj.Items.Insert(5, "Set Date (MM/DD/YY)")
						obj.Items.Insert(6, "Set Date (MM/DD/YYYY)")
						obj.Items.Insert(7, "Set COP")
						obj.Items.Insert(8, "VMNumber")
						obj.Items.Insert(9, "Rec Agency")
						obj.Items.Insert(10, "Rec Date (YYYYMMDD)")
						obj.Items.Insert(11, "Rec Date (MM/DD/YY)")
						obj.Items.Insert(12, "Rec Data (MM/DD/YYYY)")
						obj.Items.Insert(13, "Rec COP")
						obj.Items.Insert(14, "Rec Condition")
						obj.Items.Insert(15, "Mark Category")
						obj.Items.Insert(16, "Mark Type")
						obj.Items.Insert(17, "Mag Code")
						obj.Items.Insert(18, "Stability")
						obj.Items.Insert(19, "Setting Code")
						obj.Items.Insert(20, "Setting Phrase")
						obj.Items.Insert(21, "Logo Agency")
						obj.Items.Insert(22, "Stamping")
						obj.Items.Insert(23, "Descriptive Text")
						obj.Items.Insert(24, "Lat (DD.ddddddddd)")
						obj.Items.Insert(25, "Lat (NDD.ddddddddd)")
						obj.Items.Insert(26, "Lat (DD MM SS.sssss)")
						obj.Items.Insert(27, "Lat (DD-MM-SS.sssss)")
						obj.Items.Insert(28, "Lat (DD,MM,SS.sssss)")
						obj.Items.Insert(29, "Lat (DD°MM'SS.sssss" & Chr(34) & ")")
						obj.Items.Insert(30, "Lat (DD MM SS.sssss N)")
						obj.Items.Insert(31, "Lat (DDMMSS.sssss)")
						obj.Items.Insert(32, "Lat (NDD MM SS.sssss)")
						obj.Items.Insert(33, "Lat (NDD-MM-SS.sssss)")
						obj.Items.Insert(34, "Lat (NDD,MM,SS.sssss)")
						obj.Items.Insert(35, "Lat (NDDMMSS.sssss)")
						obj.Items.Insert(36, "N/S Hemisphere")
						obj.Items.Insert(37, "Lon (DDD.ddddddddd)")
						obj.Items.Insert(38, "Lon (WDDD.ddddddddd)")
						obj.Items.Insert(39, "Lon (DDD MM SS.sssss)")
						obj.Items.Insert(40, "Lon (DDD-MM-SS.sssss)")
						obj.Items.Insert(41, "Lon (DDD,MM,SS.sssss)")
						obj.Items.Insert(42, "Lon (DDD°MM'SS.sssss" & Chr(34) & ")")
						obj.Items.Insert(43, "Lon (DDD MM SS.sssss W)")
						obj.Items.Insert(44, "Lon (DDDMMSS.sssss)")
						obj.Items.Insert(45, "Lon (WDDD MM SS.sssss)")
						obj.Items.Insert(46, "Lon (WDDD-MM-SS.sssss)")
						obj.Items.Insert(47, "Lon (WDDD,MM,SS.sssss)")
						obj.Items.Insert(48, "Lon (WDDDMMSS.sssss)")
						obj.Items.Insert(49, "LL (NDD MM SS.s WDDD MM SS.s)")
						obj.Items.Insert(50, "LL (DD.ddddd,-DDD.ddddd)")
						obj.Items.Insert(51, "E/W Hemisphere")
						obj.Items.Insert(52, "SPC (NNNNNNN.nnn)")
						obj.Items.Insert(53, "SPC (EEEEEEE.eee)")
						obj.Items.Insert(54, "Date Adjusted (MM/DD/YY)")
						obj.Items.Insert(55, "Orthometric Height")
						obj.Items.Insert(56, "Position Tech (HH1, HH2)")
						obj.Items.Insert(57, "Position Tech (W, X)")
						obj.Items.Insert(58, "Other (ignore)")
						obj.Items.Insert(59, "State Code (AA)")
						obj.Items.Insert(60, "County FIPS Code (000)")
						obj.Items.Insert(61, "Gravity (Milligals)")
						obj.Items.Insert(62, "Gravity sigma")
						obj.Items.Insert(63, "Rod Depth (M)")
						obj.Items.Insert(64, "Sleeve Depth (M)")
						obj.Items.Insert(65, "Submitter Email")
						obj.Items.Insert(66, "FPR Code")
						obj.Items.Insert(67, "FPR Distance")

						' Every column starts as "Other (ignore)", index 58, which the duplicate
						' check in OK skips, so untouched columns never count as duplicates.
						obj.Text = "Other (ignore)"
					End If
				Next obj
			End If
		Next Ctrl
		
		' The SPC frame stays hidden until an SPC type is picked for some column.
		Me.fraSPC.Visible = False 'This is set visible if a control field is SPC E or N
		
		Exit Sub
ErrHandler: 
		FileClose()
		MsgBox(Err.Description)
		
		Exit Sub
	End Sub
	
    Private Sub dlgDelimAndType_FormClosing(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel is read and written back unchanged, so closing is never blocked; only the form's
        ' position and size are saved.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Call SaveFormLocationSize(Me)

        eventArgs.Cancel = Cancel
    End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim Hemi As Boolean
		Dim DelChar As String
		
		On Error GoTo ErrHandler
		
		Hemi = False
		DelChar = ""
		DelChar = Microsoft.VisualBasic.Right(cboDelimChar.Text, 2)
		DelChar = Microsoft.VisualBasic.Left(DelChar, 1)
		Dim Ctrl, obj As Control
		Dim X, E As Integer
		Dim Y As Short
		' Every entry is reset to -1 first, so columns without a combo, or beyond the field count,
		' stay unassigned. arrDataTypes must already be sized by the delimiter Leave handler, or
		' the bounds calls raise an error that the handler reports.
		For X = LBound(arrDataTypes) To UBound(arrDataTypes)
			arrDataTypes(X) = -1
		Next X
		For Each Ctrl In Me.Controls
			If Ctrl.Name = "fraColumns" Then
				For Each obj In Ctrl.Controls
					Dim C As ComboBox = obj
					' The column number comes from the last two characters of the combo name, so
					' "cboDataType_07" gives 7.
					X = Val(Microsoft.VisualBasic.Right(C.Name, 2))
					E = C.SelectedIndex
					' A selection is stored only for a field that exists in the split record and
					' when its index is not 57. Index 1, "Designation", sets the flag that is
					' checked further down.
					If X <= UBound(arrDataTypes) And E <> 57 Then
						arrDataTypes(X) = E
						If E = 1 Then Hemi = True
					End If
				Next obj
			End If
		Next

		' Compares each pair of columns once. A later entry equal to 58 ("Other (ignore)") or -1
		' is skipped, so many ignored or unassigned columns are allowed.
		For X = 0 To UBound(arrDataTypes)
			For E = X + 1 To UBound(arrDataTypes)
				If arrDataTypes(E) <> 58 And arrDataTypes(E) <> -1 Then
					If arrDataTypes(X) = arrDataTypes(E) Then
						Y = CShort(MsgBox("Data type duplicated!", MsgBoxStyle.OkCancel, "Error"))
						' MsgBox returns 2 for Cancel, which abandons the dialog with an empty
						' Tag. OK returns 1 and leaves the dialog open so the user can correct the
						' types.
						If Y = 2 Then
							Me.Tag = ""
							Me.Hide()
							Exit Sub
						Else
							Exit Sub
						End If
					End If
				End If
			Next E
		Next X
		' Under the WindDesc application title, at least one column must be typed "Designation"
		' before the dialog can be accepted.
		If My.Application.Info.Title = "WindDesc" And Not Hemi Then
			MsgBox("At least one field must be designation!")
			Exit Sub
		End If
		
		' Stores the dialog's position under the application title and form name.
		SaveSetting(My.Application.Info.Title, Me.Name, "Top", Me.Top)
		SaveSetting(My.Application.Info.Title, Me.Name, "Left", Me.Left)
		
		' A non-empty Tag holding the delimiter character is how the caller learns the dialog was
		' accepted.
		Me.Tag = DelChar
		Me.Hide()
		Exit Sub
ErrHandler: 
		MsgBox(Err.Description)
		Exit Sub
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		' An empty Tag tells the caller the dialog was cancelled; the form is hidden rather than
		' closed, so its fields stay readable.
		Me.Tag = ""
		Me.Hide()
	End Sub
End Class
