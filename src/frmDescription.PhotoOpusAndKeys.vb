' Handlers for the description form. Photo buttons pass the PID, the designation and the date
' fields to ViewPhoto, after setting frmImage's picture number and rod-mark flag. Keypress
' handlers send each field to CheckKeyPress with its field type. The OPUS button opens a browser
' on a datasheet URL for the PID. Leaving the PID box shows or hides the web buttons.
Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    Private Sub cmdPhotoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPhoto_6.Click, cmdPhoto_3.Click, cmdPhoto_2.Click, cmdPhoto_1.Click

        Dim Number As Short

        ' The tenth character of the button name is the photo number; for "cmdPhoto_3" that is
        ' "3", so Number = 3.
        Number = Val(Mid(sender.name, 10, 1))
        Dim strDesig As String = Trim(txtDesignation.Text)     'load the designation
        Dim strPID As String = txtPid.Text        'load PID number

        ' From here on, a runtime error is skipped and the next statement runs.
        On Error Resume Next
        frmImage.PicNumber = Number.ToString
        ' Only photo 1 with surface category "R" sets blnRodMk to True; every other case clears
        ' it, so a flag from an earlier click does not carry over.
        If Number = 1 Then
            If cboSurfCat.Text = "R" Then
                frmImage.blnRodMk = True
            Else
                frmImage.blnRodMk = False
            End If
        Else
            frmImage.blnRodMk = False
        End If
        ViewPhoto(strPID, strDesig, Number, cboDRCode.Text, txtDateSet.Text, txtDateRec.Text)
    End Sub

    Private Sub cboRecCode_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboRecCode.MouseWheel

        ' When the list is open, the wheel still scrolls it; the cast exposes Handled.
        If cboRecCode.DroppedDown = False Then
            Dim ee As HandledMouseEventArgs = e
            ee.Handled = True 'This disables mouse wheels
        End If

    End Sub

    Private Sub cboCountry_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCountry.KeyPress
        CheckKeyPress(e, eFieldType.FORTRAN_Alpha)
    End Sub

    Private Sub txtDateSet_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDateSet.KeyPress, txtDateRec.KeyPress, txtUdgSetDate.KeyPress
        CheckKeyPress(e, eFieldType.FORTRAN_Date)
    End Sub

    Private Sub txtFPRHt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSleve.KeyPress, txtFPRHt.KeyPress, txtDepth.KeyPress
        CheckKeyPress(e, eFieldType.FORTRAN_Numeric)
    End Sub

    Private Sub cboFPRUnits_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFPRUnits.KeyPress, cboSleeveUnits.KeyPress, cboDepthUnits.KeyPress
        CheckKeyPress(e, eFieldType.FORTRAN_Alpha)
    End Sub

    Private Sub txtVMNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        CheckKeyPress(e, eFieldType.FORTRAN_Date)
    End Sub

    Private Sub cboAgcyInsc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboAgcyInsc.KeyPress, cboRecAgcy.KeyPress, cboMonAgcy.KeyPress
        CheckKeyPress(e, eFieldType.FORTRAN_AlphaNumeric)
    End Sub

    Private Sub cboFPRCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFPRCode.KeyPress

        ' Only F, P, R, "!" (33), backspace and null get through. For example, "p" (112) minus 32
        ' becomes "P" (80).
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 0 'allow null
            Case 8 'allow backspace
            ' Enter moves focus to the next control, and the Enter key itself is then dropped.
            Case 13 'Activate ENTER 
                SendKeys.Send("{tab}")
                KeyAscii = 0
            Case 33
            Case 70, 80, 82 'Allow "F" "R" "P"
            Case 102, 114, 112 'Lower case - change to upper
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()
                KeyAscii = 0
        End Select
        e.KeyChar = Chr(KeyAscii)
        ' Zero marks the key handled, so the combo box ignores it.
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub cboUMkType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUMkType.Leave

        ' Keeps the first two characters, then removes spaces; "A Bxyz" becomes "A " and then "A".
        cboUMkType.Text = Microsoft.VisualBasic.Left(cboUMkType.Text, 2)
        cboUMkType.Text = Replace(cboUMkType.Text, " ", "")

    End Sub

    Private Sub cmdOpus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpus.Click
        On Error Resume Next

        ' The PID from txtPid is appended to this query string.
        Dim conWeb As String = BaseUrl & "/OPUS/getDatasheet.jsp?PID="
        Dim newForm As New frmBrowser
        With newForm
            .Name = "frmOPUSBrowser"
            ' A browser that is already visible navigates at once; a hidden one gets
            ' StartingAddress and is then shown.
            If .Visible Then
                .cboAddress.Text = conWeb & txtPid.Text
                .brwWebBrowser.Navigate(conWeb & txtPid.Text)
            Else
                .StartingAddress = conWeb & txtPid.Text
                .Show()
            End If
        End With

    End Sub

    Private Sub txtPid_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPid.Leave

        ' isValidPID controls both web buttons, so they are always shown or hidden together.
        If isValidPID(txtPid.Text) Then
            cmdGetFromWeb.Visible = True
            cmdPhotoList.Visible = True
        Else
            cmdGetFromWeb.Visible = False
            cmdPhotoList.Visible = False
        End If

    End Sub

End Class
