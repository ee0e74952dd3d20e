' A dialog for picking a country, then a state within that country, then a county within that
' state, each restored from saved settings and all three written back on OK. Choosing a country
' reloads the state list through LoadComboRegion, keyed by the country's first two characters.
' Choosing a state shows the county combo and reloads it the same way. OK sets Tag to "Okay" and
' Cancel clears it, and both only hide the form, so the caller reads Tag to learn the outcome.
Option Strict Off
Option Explicit On
Friend Class dlgStCo
	Inherits System.Windows.Forms.Form
	
	Private Sub dlgStCo_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		SaveFormLocationSize(CType(Me, System.Windows.Forms.Form))
	End Sub
	
	Private Sub dlgStCo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On any load error, all files opened with FileOpen are closed and the message is shown,
        ' so the form still opens.
        On Error GoTo dlgStCo_Error

        LoadFormLocationSize(CType(Me, System.Windows.Forms.Form))

        LoadComboRegion(Me.cboCountry, "Country", "Country")

        ' With no saved country, the dialog starts on "US".
        Me.cboCountry.Text = GetSetting(My.Application.Info.Title, "Settings", "Country", "US")

        Exit Sub

dlgStCo_Error:
        FileClose()
        MsgBox(Err.Description)
    End Sub
	
	Private Sub cboCountry_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCountry.DropDownClosed
		On Error Resume Next
		' Closing the list moves focus to the next control, and SendKeys failures are ignored.
		SendKeys.Send("{tab}")
	End Sub
	
	''' <summary>
	''' Also runs on LostFocus, so the state list is rebuilt whenever focus leaves the country box.
	''' </summary>
	Private Sub cboCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCountry.SelectedIndexChanged, cboCountry.LostFocus
        On Error GoTo cboCountry_Error

        ' Only the first two characters are kept as the lookup key, e.g. "USA" becomes "US".
        Me.cboCountry.Text = Strings.Left(Me.cboCountry.Text, 2)

        LoadComboRegion(Me.cboState, "State", Me.cboCountry.Text)

        ' A saved state wins, and with none the current text is kept.
        Me.cboState.Text = GetSetting(My.Application.Info.Title, "Settings", "State", Me.cboState.Text)

        Exit Sub

cboCountry_Error:
        FileClose()
        MsgBox(Err.Description)
    End Sub
	
	Private Sub cboState_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.DropDownClosed
		On Error Resume Next
		SendKeys.Send("{tab}")
	End Sub
	
	Private Sub cboState_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.SelectedIndexChanged, cboState.LostFocus
        ' Same two-character truncation as the country box, applied before the county list is
        ' loaded.
        cboState.Text = Strings.Left(cboState.Text, 2)
        Me.cboCounty.Visible = True
        LoadComboRegion(cboCounty, "County", cboState.Text)
		' With no saved county, the box is left empty.
		cboCounty.Text = GetSetting(My.Application.Info.Title, "Settings", "County", "")
	End Sub
	
	Private Sub cboState_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.Enter
        On Error Resume Next

        ' Entering the state box with no country or an empty state list sends focus back to the
        ' country box.
        If Trim(cboCountry.Text) = "" Or cboState.Items.Count = 0 Then
            cboCountry.Focus()
        Else
            cboState.ForeColor = System.Drawing.Color.Black
            cboState.SelectionStart = 0
            ' Selects the whole text so typing replaces it.
            cboState.SelectionLength = Len(cboState.Text)
        End If

    End Sub
	
	Private Sub cboState_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboState.KeyPress
        CheckKeyPress(e, 4)
    End Sub
	
	Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        SaveSetting(My.Application.Info.Title, "Settings", "Country", Me.cboCountry.Text)
        SaveSetting(My.Application.Info.Title, "Settings", "State", Me.cboState.Text)
        SaveSetting(My.Application.Info.Title, "Settings", "County", Me.cboCounty.Text)
		' Hide instead of Close keeps the form and its Tag readable by the caller.
		Me.Tag = "Okay"
		Me.Hide()
	End Sub
	
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Tag = ""
		Me.Hide()
	End Sub
	
	Private Sub cboCounty_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCounty.DropDownClosed
		On Error Resume Next
		SendKeys.Send("{tab}")
	End Sub
	
	Private Sub dlgStCo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        CheckKeyPress(e, 3)
    End Sub
	
	Private Sub dlgStCo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim CtrlDown As Boolean
        Dim ctl As System.Windows.Forms.Control = Me.ActiveControl
        ' Ctrl only counts when it is the sole modifier, so Ctrl+Shift+C is not handled here.
        If e.Modifiers = System.Windows.Forms.Keys.Control Then
            CtrlDown = True
        Else
            CtrlDown = False
        End If

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                ' Escape closes without touching Tag, and FormClosing still saves the position.
                Me.Close()
            Case System.Windows.Forms.Keys.F1
            Case System.Windows.Forms.Keys.C     'Copy Text
                If CtrlDown Then
                    ' Copies the control's whole text, not just the selection, and
                    ' SuppressKeyPress keeps the keystroke from reaching the control.
                    If TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Or TypeOf ctl Is System.Windows.Forms.ListBox Then
                        If ctl.Text <> "" Then My.Computer.Clipboard.SetText(ctl.Text)
                        e.SuppressKeyPress = True 'KeyCode = 0
                    End If
                End If
            Case System.Windows.Forms.Keys.V     'Paste Text
                If CtrlDown Then
                    If TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Or TypeOf ctl Is System.Windows.Forms.ListBox Then
                        ' Paste replaces the whole text instead of inserting at the caret.
                        ctl.Text = My.Computer.Clipboard.GetText()
                        e.SuppressKeyPress = True 'KeyCode = 0
                    End If
                End If
            Case System.Windows.Forms.Keys.X     'Cut Text
                If CtrlDown Then
                    If TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Or TypeOf ctl Is System.Windows.Forms.ListBox Then
                        If ctl.Text <> "" Then My.Computer.Clipboard.SetText(ctl.Text)
                        ' Cut copies the whole text and then clears the control.
                        ctl.Text = ""
                        e.SuppressKeyPress = True 'KeyCode = 0
                    End If
                End If
        End Select
    End Sub
End Class
