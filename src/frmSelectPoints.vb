Option Strict Off
Option Explicit On
''' <summary>
''' Multi-select list shared by "Description(s) to Print" and the Towns.txt editor. The callers
''' fill lstPoints and set the caption and buttons; Tag gives the result: "Okay", "Insert",
''' "Delete", or "" for Cancel, Escape and the X box.
''' </summary>
Friend Class frmSelectPoints
    Inherits System.Windows.Forms.Form

    Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
        Me.Tag = "Okay"
        Me.Hide()
    End Sub

    Private Sub cmdInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInsert.Click
        Me.Tag = "Insert"
        Me.Hide()
    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Me.Tag = "Delete"
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Tag = ""
        Me.Hide()
    End Sub

    ''' <summary>Tag is "" each time the form is shown, since the callers re-show the same
    ''' instance.</summary>
    Private Sub frmSelectPoints_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then Me.Tag = ""
    End Sub

    ''' <summary>Sets the height from the item count (18 pixels an item); past 50 items the form
    ''' takes the full screen height at the top.</summary>
    Public Sub SizeForm()
        Dim Cnt As Integer

        Cnt = lstPoints.Items.Count
        If Cnt > 50 Then
            Me.Height = Screen.PrimaryScreen.Bounds.Height
            Me.Top = 0
        Else
            Me.Height = Cnt * 18 + 123
        End If

        If Me.Top < 0 Then Me.Top = 0
    End Sub
End Class
