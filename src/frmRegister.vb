Option Strict Off
Option Explicit On
''' <summary>
''' Product registration (for update notices, not a licence): collects name, e-mail and agency,
''' posts them to the server at BaseUrl and marks the program registered only when that works.
''' </summary>
Friend Class frmRegister
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Shows the stored e-mail address each time the form opens.
	''' </summary>
	Private Sub frmRegister_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
		If Me.Visible Then txtEmail.Text = GetSetting(My.Application.Info.Title, "Settings", "Email", "")
	End Sub

	''' <summary>
	''' Saves the e-mail setting, sends the registration and thanks the user when that works;
	''' otherwise says so and leaves the start-up question on.
	''' </summary>
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Dim T As String = My.Application.Info.Title

		If Trim(txtName.Text) = "" Or InStr(txtEmail.Text, "@") = 0 Then
			MsgBox("Please enter your name and e-mail address.", MsgBoxStyle.Exclamation, Me.Text)
			Exit Sub
		End If
		SaveSetting(T, "Settings", "Email", Trim(txtEmail.Text))

		Cursor.Current = Cursors.WaitCursor
		If SendRegistration() Then
			Cursor.Current = Cursors.Default
			MsgBox("Thank you for registering " & T & ".", MsgBoxStyle.Information, Me.Text)
			Me.Hide()
		Else
			Cursor.Current = Cursors.Default
			MsgBox("Registration could not be sent." & vbCrLf & "Please try again later.", MsgBoxStyle.Exclamation, Me.Text)
		End If
	End Sub

	''' <summary>
	''' Posts name, e-mail, agency and version as JSON (JsonPost) to BaseUrl/register and, only when
	''' the post succeeds, saves "Registered" (the date) so the start-up question stops.
	''' </summary>
	Public Function SendRegistration() As Boolean
		Dim T As String = My.Application.Info.Title
		Dim dictReg As New Dictionary(Of String, Object) From {{"name", Trim(txtName.Text)}, {"email", Trim(txtEmail.Text)}, {"agency", Trim(txtAgency.Text)}, {"program", T}, {"version", My.Application.Info.Version.ToString}}

		If Not New JsonPost(BaseUrl & "/register").postData(dictReg) Then Return False
		SaveSetting(T, "Settings", "Registered", Format(Now, "yyyyMMdd"))
		Return True
	End Function

	''' <summary>
	''' Closes without registering.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub
End Class
