Option Strict Off
Option Explicit On
''' <summary>
''' Small caption-only message box that closes itself after ViewTime seconds, or earlier on a
''' click or key press.
''' </summary>
Friend Class dlgSplashMsg
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Seconds the message stays up. Callers may change it before showing.
	''' </summary>
	Public ViewTime As Integer = 2

	''' <summary>
	''' Restarts the close timer each time the box is shown and stops it when hidden. A box never
	''' placed by its caller is centred on the screen.
	''' </summary>
	Private Sub dlgSplashMsg_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
		tmrView.Stop()
		If Me.Visible Then
			If Me.Left = 0 And Me.Top = 0 Then Me.CenterToScreen()
			tmrView.Interval = Math.Max(ViewTime, 1) * 1000
			tmrView.Start()
		End If
	End Sub

	''' <summary>
	''' Closes the box when its time is up.
	''' </summary>
	Private Sub tmrView_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrView.Tick
		tmrView.Stop()
		Me.Close()
	End Sub

	''' <summary>
	''' Closes the box early on a click.
	''' </summary>
	Private Sub dlgSplashMsg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click, lblMsg.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Closes the box early on any key.
	''' </summary>
	Private Sub dlgSplashMsg_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Me.Close()
	End Sub

	''' <summary>
	''' Stops the timer, so a box closed early by its caller does not fire later.
	''' </summary>
	Private Sub dlgSplashMsg_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		tmrView.Stop()
	End Sub
End Class
