Option Strict Off
Option Explicit On
''' <summary>
''' Asks for a centre point and radius for importing marks: txtLat (hemisphere + DDMMSS),
''' txtLon (hemisphere + DDDMMSS) and txtRadius (miles, at most 20). Tag "Okay" = accepted.
''' </summary>
Friend Class dlgLatLonRad
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Clears Tag each time the dialog is shown, so a closed or cancelled dialog reads as cancel.
	''' </summary>
	Private Sub dlgLatLonRad_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
		If Me.Visible Then Me.Tag = ""
	End Sub

	''' <summary>
	''' Accepts the entries; the caller reads and checks them.
	''' </summary>
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Me.Tag = "Okay"
		Me.Hide()
	End Sub

	''' <summary>
	''' Cancels the import.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Tag = ""
		Me.Hide()
	End Sub
End Class
