''' <summary>
''' Dialog for choosing crop margins. Selecting rbTen clears and disables the four margin boxes,
''' while rbOther enables them; the boxes filter their keystrokes, and OK or Cancel closes the
''' dialog with the matching result.
''' </summary>
Public Class dlgAutoCrop

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub rbTen_CheckedChanged(sender As Object, e As EventArgs) Handles rbTen.CheckedChanged
        If rbTen.Checked Then
            tbBottom.Text = ""
            tbLtSide.Text = ""
            tbRtSide.Text = ""
            tbTop.Text = ""
            rbOther.Checked = False
            gbMargins.Enabled = False
        Else
            ' Unchecking rbTen forces rbOther on and enables the margins, so one option always
            ' stays selected.
            rbOther.Checked = True
            gbMargins.Enabled = True
        End If
    End Sub

    Private Sub rbOther_CheckedChanged(sender As Object, e As EventArgs) Handles rbOther.CheckedChanged
        ' This tests rbTen rather than rbOther, so both handlers drive the same state from one
        ' flag.
        If rbTen.Checked Then
            rbOther.Checked = False
            gbMargins.Enabled = False
            tbBottom.Text = ""
            tbLtSide.Text = ""
            tbRtSide.Text = ""
            tbTop.Text = ""
        Else
            rbOther.Checked = True
            gbMargins.Enabled = True
        End If
    End Sub

    Private Sub tb_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbBottom.KeyPress, tbTop.KeyPress, tbRtSide.KeyPress, tbLtSide.KeyPress
        ' All four margin boxes share this filter, passing KeypressOpts.KeyPressNumbers to
        ' modWriteDesc.CheckKeyPress.
        modWriteDesc.CheckKeyPress(e, KeypressOpts.KeyPressNumbers)
    End Sub
End Class
