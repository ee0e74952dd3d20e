''' <summary>
''' Lets the user pick or type a value in cboChoices and reports acceptance through Tag. Enter in
''' the combo box or the Okay button sets Tag to "Okay" and hides the form, so the caller can still
''' read Tag and the choice; Escape closes it without touching Tag. The saved location and size are
''' restored on load and saved on closing, though each activation then recentres the form.
''' </summary>
Friend Class frmOptions
	Inherits System.Windows.Forms.Form
	
	Public blnMaxHeight As Boolean
	
	Private Sub cboChoices_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChoices.DropDownClosed
		On Error Resume Next
		cboChoices.Text = Trim(CStr(cboChoices.SelectedItem))
	End Sub
	
	Private Sub cboChoices_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboChoices.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Return Then
			' Tag is set before Hide so the caller can tell acceptance apart from an Escape close.
			Me.Tag = "Okay"
			Me.Hide()
		End If
	End Sub
	
	Private Sub cboChoices_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboChoices.KeyPress
		CheckKeyPress(e, eCheckKeyType.cKeyUpper)
	End Sub
	
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Me.Tag = "Okay"
		Me.Hide()
	End Sub
	
	Private Sub frmOptions_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		
		If blnMaxHeight Then
			Me.Top = 0
		Else
			' Integer division centres the form vertically, e.g. screen height 1080 and form
			' height 400 give Top 340.
			Me.Top = Val(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
		End If
		Me.Left = Val(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
	End Sub
	
	Private Sub frmOptions_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		SaveFormLocationSize(Me)
	End Sub
	
	
	Private Sub frmOptions_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			eventArgs.Handled = True
			Me.Close()
		End If
	End Sub
	
	Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		LoadFormLocationSize(Me)
	End Sub
End Class
