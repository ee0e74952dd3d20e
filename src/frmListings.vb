' A list dialog that remembers its position and size between uses and supports F1 help and
' whole-text clipboard shortcuts. The OK button sets Tag to "Okay" and hides the form, while
' Escape hides it without touching Tag, so Tag shows which way it was dismissed. SizeForm fits the
' height to the number of items in lstChoices.
Option Strict Off
Option Explicit On
Friend Class frmListings
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Me.Tag = "Okay"
		Hide()
	End Sub
	
	
	Private Sub frmListings_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		SaveFormLocationSize(Me)
	End Sub
	
	Private Sub frmListings_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim ctrl As Boolean
		Dim ctl As System.Windows.Forms.Control = Me.ActiveControl
		' Only Ctrl on its own counts, so Ctrl+Shift+C does not copy.
		If eventArgs.Modifiers = System.Windows.Forms.Keys.Control Then
			ctrl = True
		Else
			ctrl = False
		End If
		
		Select Case eventArgs.KeyCode
			Case System.Windows.Forms.Keys.Escape
				Hide()
			Case System.Windows.Forms.Keys.F1
				System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", System.Windows.Forms.HelpNavigator.Topic, "GeoFwdInv.htm")
			Case System.Windows.Forms.Keys.C
				If ctrl = True Then
					If (TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Or TypeOf ctl Is System.Windows.Forms.ListBox) Then
						If ctl.Text <> "" Then My.Computer.Clipboard.SetText(ctl.Text)
						eventArgs.SuppressKeyPress = True
					End If
				End If
			Case System.Windows.Forms.Keys.V
				If ctrl = True Then
					If (TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Or TypeOf ctl Is System.Windows.Forms.ListBox) Then
						' Pasting replaces the whole text rather than inserting at the caret.
						ctl.Text = My.Computer.Clipboard.GetText
						eventArgs.SuppressKeyPress = True
					End If
				End If
			Case System.Windows.Forms.Keys.X
				If ctrl = True Then
					If (TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Or TypeOf ctl Is System.Windows.Forms.ListBox) Then
						If ctl.Text <> "" Then My.Computer.Clipboard.SetText(ctl.Text)
						ctl.Text = ""
						eventArgs.SuppressKeyPress = True
					End If
				End If
		End Select
		' This is set for every key, including keys no case matches.
		eventArgs.Handled = True
	End Sub
	
	Private Sub frmListings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LoadFormLocationSize(Me)
	End Sub
	
	
	Public Sub SizeForm()
		Dim Cnt As Integer
		
		Cnt = lstChoices.Items.Count
		' Above 50 items the form takes the full primary-screen height and moves to the top.
		If Cnt > 50 Then
			Me.Height = Screen.PrimaryScreen.Bounds.Height
			Me.Top = 0
		Else
			' 18 pixels per item plus 123 fixed; for example, 10 items give 303.
			Me.Height = Cnt * 18 + 123
		End If
		
		If Me.Top < 0 Then Me.Top = 0
	End Sub
End Class
