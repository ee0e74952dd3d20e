Option Strict Off
Option Explicit On
''' <summary>
''' Import options: which parts of a mark to take (heading, position, elevation, text). The
''' callers set and read the check boxes and keep them in the settings under Name; Tag is
''' "Okay" after OK and "" after Cancel, Escape or the X box.
''' </summary>
Friend Class dlgIntOpt
    Inherits System.Windows.Forms.Form

    Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
        Me.Tag = "Okay"
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Tag = ""
        Me.Hide()
    End Sub

    ''' <summary>Tag is "" each time the dialog is shown.</summary>
    Private Sub dlgIntOpt_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then Me.Tag = ""
    End Sub
End Class
