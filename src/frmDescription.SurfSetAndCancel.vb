' Handlers for a description form react to the surface-set selection and to keystrokes, and cancel
' the edit. On leaving cboSurfSet, the leading number of its text is read as SSN; a chain of
' Select Case blocks uses it to set the overdrill code, RodFlag, and which frames and fields show.
' The blocks share field visibility, so later blocks override earlier ones. Cancel offers to save,
' hides or closes related forms, and resets this form's state.
Option Strict Off
Option Explicit On

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form


    Private Sub cboSurfSet_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSurfSet.Leave
        Dim msg As String = ""
        Dim F As Short

        F = FreeFile()

        ' Keeps only the first two characters, so "12 xyz" becomes "12"; text that is not numeric
        ' gives SSN 0.
        cboSurfSet.Text = Microsoft.VisualBasic.Left(cboSurfSet.Text, 2)
        Dim SSN As Short = Val(cboSurfSet.Text)
        Dim Sleeve As Double = Val(txtSleve.Text)

        ' Metric sleeve lengths are scaled by about 3.28 so the 10 threshold below applies to both
        ' unit choices.
        If cboSleeveUnits.Text = "M" Then Sleeve = Sleeve * 3.28083333333333


        'Auto assign stabilizing overdrill for SSN
        If RecType < 6 Or InStr(DesFile, "-ma") > 0 Then
            'Modified select for MTS rule changes
            Select Case SSN
                Case 0 To 5, 9, 10, 12, 13, 15, 16, 17 To 19, 21 To 23, 30, 31, 33 'D
                    cboStabOver.Text = "D"
                Case 7, 8, 11, 14, 20, 24, 32, 34, 35, 45, 80 To 92, 97, 98 'C
                    cboStabOver.Text = "C"
                Case 36 To 39, 46 To 54, 65 'B
                    cboStabOver.Text = "B"
                Case 40, 41, 66 To 78, 93 To 96, 99 'A
                    cboStabOver.Text = "A"
                Case 55 To 60 'A or B depending on sleeve length
                    ' For example, 3 M becomes 9.84, giving "B"; 4 M becomes 13.1, giving "A".
                    If Sleeve >= 10 Then
                        cboStabOver.Text = "A"
                    Else
                        cboStabOver.Text = "B"
                    End If
                Case Else 'D
                    cboStabOver.Text = "D"
            End Select
        End If 'End auto assign stabilizing overdrill

        Select Case SSN
            Case 15 To 24, 45 To 50, 55 To 60
                RodFlag = 1
            Case Else
                RodFlag = 0
        End Select

        ' The field clearing here only runs for non-rod settings. The fraUnder visibility set here
        ' is always overridden by the last Select below.
        If RodFlag = 1 Then
            fraRodPipe.Visible = True
            fraUnder.Visible = False
        Else
            fraRodPipe.Visible = False
            fraUnder.Visible = True
            cboDepthUnits.Text = ""
            txtDepth.Text = ""
            txtSleve.Text = ""
            cboSleeveUnits.Text = ""
        End If

        Select Case SSN
            Case 7, 9, 15 To 17, 21, 46 To 50, 56 To 60, 66, 80
                lblslash.Visible = False
                txtSetPhrase.Text = ""
                txtSetPhrase.Visible = False
            ' Values 30 to 41 show the phrase box and tint it to mark it required.
            Case 30 To 41
                lblslash.Visible = True
                txtSetPhrase.Visible = True
                txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
                ToolTip1.SetToolTip(txtSetPhrase, "Phrase required with this setting")
            ' This case leaves the phrase box's visibility as it was.
            Case Else
                txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                ToolTip1.SetToolTip(txtSetPhrase, "Phrase optional with this setting")
        End Select

        ' Runs last, so it decides fraUnder visibility for every SSN. Hidden fields are cleared,
        ' so stale underground values do not remain.
        Select Case SSN
            Case 0, 4, 7, 9, 33
                fraUnder.Visible = True
            Case Else
                fraUnder.Visible = False
                cboUMagCode.Text = ""
                cboUMkType.Text = ""
                cboUStab.Text = ""
                cboUSetCode.Text = ""
                txtUdgSetDate.Text = ""
        End Select
    End Sub

    Private Sub cboUMagCode_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboUMagCode.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        ' Codes 0 and 8 (backspace) pass unchanged. Allowed lowercase letters are shifted to
        ' uppercase, so 'n' (110) becomes 'N' (78). Any other key beeps and is set to 0, then
        ' marked Handled so it is discarded.
        Select Case KeyAscii
            Case 0, 8
            Case Asc("A"), Asc("B"), Asc("H"), Asc("I"), Asc("M") To Asc("P"), Asc("R") To Asc("T")
            Case Asc("a"), Asc("b"), Asc("h"), Asc("i"), Asc("m") To Asc("p"), Asc("r") To Asc("t")
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()
                KeyAscii = 0
        End Select

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub cboUMkType_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboUMkType.KeyPress
        'Only allow the specific characters allowed by this format
        If Asc(eventArgs.KeyChar) <> 33 Then
            CheckKeyPress(eventArgs, 4)
        End If
    End Sub

    Public Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo ErrorHandler

        Dim NumImageForms As Integer

        'First check for unsaved changes
        ChkForChanges()
        Dim Response As Short
        ' The prompt only appears when blnSaved is False after ChkForChanges and a nonzero SSN is
        ' selected.
        If blnSaved = False And Val(cboSSN.Text) <> 0 Then
            Response = MsgBox("Changes have not been saved." & Chr(13) & Chr(10) & "Save them now?", MsgBoxStyle.YesNo, My.Application.Info.Title)
            If Response = MsgBoxResult.Yes Then cmdSave_Click(eventSender, eventArgs)
        Else
            If Trim(txtDesignation.Text) <> "" Then LastSSN = 0
            cboSSN.Focus()
        End If

        ' With a blank designation, cancel leaves this screen entirely. It clears and hides the
        ' companion forms, then closes any loaded auxiliary forms.
        If Trim(txtDesignation.Text) = "" Then
            If Not frmPlot.Visible Then frmMain.Show()
            frmPosition.Clearform()
            frmDescText.Hide()
            frmPosition.Hide()
            Me.Hide()

            If IsFormLoaded("frmDiscrep") Then frmDiscrep.Close()
            If IsFormLoaded("frmErrors") Then frmErrors.Close()
            If IsFormLoaded("frmWebRec") Then frmWebRec.Close()
            If IsFormLoaded("frmHisText") Then frmHisText.Close()
            If IsFormLoaded("frmNeighbors") Then frmNeighbors.Close()
            If IsFormLoaded("frmPosition") Then frmPosition.Close()
            If IsFormLoaded("frmPhotoList") Then frmPhotoList.Close()
        End If

        Clearform()

        'Close any open Image forms
        GetNumImageForms(NumImageForms)
        If NumImageForms > 0 Then
            ' Response is reused as the loop counter. One frmImage is closed per counted form.
            For Response = 1 To NumImageForms
                CloseForm("frmImage", "frmImage")
            Next Response
        End If

        Me.Tag = ""
        frmDescText.Tag = ""
        frmDescText.Text = ""
        Exit Sub

' Any open files are closed, then the error is shown and logged with the form name and the
' sender's name.
ErrorHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, "", Name, eventSender.name)
    End Sub
End Class
