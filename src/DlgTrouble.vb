Option Strict Off
Option Explicit On
''' <summary>
''' "Send Trouble Report": shows the program, last-error and system information, lets the user
''' describe the problem, saves the report under gblAppDataFolder and posts it to BaseUrl.
''' </summary>
Friend Class DlgTrouble
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Each time the dialog opens, clears the note and gathers the report text: version, e-mail,
	''' the last saved error and frmAbout's system information (handed over while this is visible).
	''' </summary>
	Private Sub DlgTrouble_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
		Dim T As String = My.Application.Info.Title
		Dim strSys As String = ""

		If Not Me.Visible Then Exit Sub
		Cursor.Current = Cursors.WaitCursor
		txtNote.Text = ""
		Try
			frmAbout.strSysInfo = ""
			frmAbout.cmdSysInfo_Click(Nothing, Nothing)
			strSys = frmAbout.strSysInfo
		Catch ex As Exception
			strSys = "System information not available: " & ex.Message
		End Try
		txtReport.Text = "Program: " & T & " Version " & My.Application.Info.Version.Major.ToString("#0") & "." & My.Application.Info.Version.Minor.ToString("00") & "." & gblRevision & vbCrLf & _
			"Email: " & GetSetting(T, "Settings", "Email", "") & vbCrLf & _
			"Last error (" & GetSetting(T, "ErrorInfo", "LastErrDt", "") & ") in " & GetSetting(T, "ErrorInfo", "LastErrForm", "") & " " & GetSetting(T, "ErrorInfo", "LastErrProc", "") & ":" & vbCrLf & _
			GetSetting(T, "ErrorInfo", "LastErrDesc", "") & vbCrLf & GetSetting(T, "ErrorInfo", "LastErrMsg", "") & vbCrLf & vbCrLf & strSys
		Cursor.Current = Cursors.Default
	End Sub

	''' <summary>
	''' Sends the report and tells the user whether sending worked.
	''' </summary>
	Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
		Dim strFile As String = gblAppDataFolder & "TroubleReport.txt"

		On Error GoTo SubErr
		Cursor.Current = Cursors.WaitCursor
		If SendReport() Then
			MsgBox("Trouble report sent.", MsgBoxStyle.Information, Me.Text)
		Else
			MsgBox("The report could not be sent. It was saved as" & vbCrLf & strFile & vbCrLf & "Please e-mail it to: support@surveytools.example", MsgBoxStyle.Exclamation, Me.Text)
		End If
		Cursor.Current = Cursors.Default
		Me.Close()
		Exit Sub
SubErr:
		Cursor.Current = Cursors.Default
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, Me.Text)
		SaveErrorInfo(Err.Description, strFile, Me.Name, "cmdSend_Click")
	End Sub

	''' <summary>
	''' Saves the note and report as TroubleReport.txt in gblAppDataFolder and posts them as JSON
	''' (JsonPost) to BaseUrl/trouble_report; True when the post succeeds.
	''' </summary>
	Public Function SendReport() As Boolean
		Dim strReport As String = "Date: " & Format(Now, "yyyy-MM-dd HH:mm") & vbCrLf & "Problem: " & txtNote.Text & vbCrLf & vbCrLf & txtReport.Text

		System.IO.File.WriteAllText(gblAppDataFolder & "TroubleReport.txt", strReport)
		Return New JsonPost(BaseUrl & "/trouble_report").postData(New Dictionary(Of String, Object) From {{"email", GetSetting(My.Application.Info.Title, "Settings", "Email", "")}, {"report", strReport}})
	End Function

	''' <summary>
	''' Closes without sending.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
End Class
