Option Strict Off
Option Explicit On
''' <summary>
''' Product registration (for update notices, not a licence): collects name, e-mail and agency,
''' sends them to the server at BaseUrl and marks the program registered only when that works.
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
	''' Saves the e-mail setting, sends the registration to BaseUrl/cgi-bin/register.prl and, on
	''' a reply, saves "Registered" (the date) so the start-up question stops.
	''' </summary>
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Dim T As String = My.Application.Info.Title
		Dim strURL As String
		Dim b() As Byte = Nothing
		Dim ErrMsg As String = ""

		If Trim(txtName.Text) = "" Or InStr(txtEmail.Text, "@") = 0 Then
			MsgBox("Please enter your name and e-mail address.", MsgBoxStyle.Exclamation, Me.Text)
			Exit Sub
		End If
		SaveSetting(T, "Settings", "Email", Trim(txtEmail.Text))

		Cursor.Current = Cursors.WaitCursor
		strURL = BaseUrl & "/cgi-bin/register.prl?name=" & Uri.EscapeDataString(Trim(txtName.Text)) & "&email=" & Uri.EscapeDataString(Trim(txtEmail.Text)) & "&agency=" & Uri.EscapeDataString(Trim(txtAgency.Text)) & "&version=" & Uri.EscapeDataString(My.Application.Info.Version.ToString)
		GetIntBinaryData(strURL, b, 2, ErrMsg)
		Cursor.Current = Cursors.Default
		If ErrMsg = "" And Not b Is Nothing Then
			SaveSetting(T, "Settings", "Registered", Format(Now, "yyyyMMdd"))
			MsgBox("Thank you for registering " & T & ".", MsgBoxStyle.Information, Me.Text)
			Me.Hide()
		Else
			MsgBox("Registration could not be sent (" & ErrMsg & ")." & vbCrLf & "Please try again later.", MsgBoxStyle.Exclamation, Me.Text)
		End If
	End Sub

	''' <summary>
	''' Closes without registering.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub
End Class
