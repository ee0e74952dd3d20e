' Event handlers for the description form that clean up combo-box text, react to the description
' record code, fill some text boxes on double-click and filter keystrokes in the stamp box. The
' selected-index handler cuts each combo's text to a fixed width. It sets RecType and the
' visibility of the receiver-code controls. It fills txtRecCOP from Desc or from the globals
' gblGroup, gblAgency and gblCOP. It calls SetDescType for the D and N codes, and for a
' receiver-code change once both cboSSN and cboDRCode hold text. Option Strict Off allows the
' late-bound sender.Text writes on an Object.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all these combos and picks its branch by the sender's reference. Under On
    ''' Error Resume Next, a failing step is skipped and the next line runs.
    ''' </summary>
    Private Sub cbo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboApp.SelectedIndexChanged, cboState.SelectedIndexChanged, cboCountry.SelectedIndexChanged, cboSatellite.SelectedIndexChanged, cboCondition.SelectedIndexChanged, cboRecAgcy.SelectedIndexChanged, cboRcvrAgcyGrp.SelectedIndexChanged, cboMonAgcy.SelectedIndexChanged, cboMonAgcyGrp.SelectedIndexChanged, cboRecCode.SelectedIndexChanged, cboDRCode.SelectedIndexChanged, cboAgcyInsc.SelectedIndexChanged, cboLogoGroup.SelectedIndexChanged, cboSurfSet.SelectedIndexChanged, cboStabOver.SelectedIndexChanged, cboSurfMag.SelectedIndexChanged, cboSurfType.SelectedIndexChanged, cboSurfCat.SelectedIndexChanged, cboUSetCode.SelectedIndexChanged, cboUStab.SelectedIndexChanged, cboUMagCode.SelectedIndexChanged, cboUMkType.SelectedIndexChanged
        Dim i As Integer
        Dim initials As String
        Dim nameWords() As String
        initials = ""

        'disable error checking
        On Error Resume Next

        ' The agency fields keep six characters, so "ABCDEFGH" becomes "ABCDEF".
        If sender Is cboAgcyInsc Or sender Is cboMonAgcy Or sender Is cboRecAgcy Then
            'db2 field validation
            sender.text = Microsoft.VisualBasic.Left(sender.Text, 6)

        ElseIf sender Is cboCountry Or sender Is cboState Or sender Is cboUMkType Or sender Is cboUSetCode Or sender Is cboSurfSet Or sender Is cboSurfType Then
            'db2 field validation
            sender.Text = Microsoft.VisualBasic.Left(sender.Text, 2)
            'One record had a "-",  I may have pulled it out.....
            'I am having a hard time finding all the replacements that need to be made, these are 3 that I got
            sender.text = Replace(sender.text, ";", "")
            ' The removals run after the cut to two characters, so "A;BC" first becomes "A;" and
            ' then "A", which leaves one character.
            sender.text = Replace(sender.text, " ", "")
            sender.text = Replace(sender.text, "-", "")
        ElseIf sender Is cboCondition Or sender Is cboApp Or sender Is cboSurfMag Or sender Is cboStabOver Or sender Is cboSurfCat Or sender Is cboSurfMag Or sender Is cboUMagCode Or sender Is cboUStab Or sender Is cboSatellite Or sender Is cboMonAgcyGrp Or sender Is cboLogoGroup Or sender Is cboRcvrAgcyGrp Then
            'db2 field validation
            sender.Text = Microsoft.VisualBasic.Left(sender.text, 1)
        ElseIf sender Is cboRecCode Then
            'db2 field validation
            sender.Text = Microsoft.VisualBasic.Left(sender.text, 1)
            ' A receiver-code change only sets the description type once an SSN and a record code
            ' are both present.
            If Trim(cboSSN.Text) <> "" And Trim(cboDRCode.Text) <> "" Then
                SetDescType()
            End If
        ElseIf sender Is cboDRCode Then
            'db2 field validation
            sender.Text = Microsoft.VisualBasic.Left(sender.Text, 1)
            ' "D" sets RecType 1 and "N" sets 6, and both hide and clear the receiver code. "R"
            ' shows it. Any other letter leaves RecType and visibility as they were.
            Select Case sender.Text
                Case "D"
                    RecType = 1
                    lblRecCode.Visible = False
                    cboRecCode.Visible = False
                    cboRecCode.Text = ""
                    SetDescType()
                Case "N"
                    RecType = 6
                    lblRecCode.Visible = False
                    cboRecCode.Visible = False
                    cboRecCode.Text = ""
                    SetDescType()
                Case "R"
                    ' The agency and group default to the globals only when no agency is entered
                    ' and the record has no submitter name.
                    If Trim(cboRecAgcy.Text) = "" And Trim(modCalcs.RemNull(Desc.SubmitName)) = "" Then
                        cboRcvrAgcyGrp.Text = gblGroup
                        cboRecAgcy.Text = gblAgency
                    End If
                    'Below is something we loughed at, but it happens.
                    If Trim(Desc.RcvrCOP) <> "" Then
                        txtRecCOP.Text = Trim(Desc.RcvrCOP)
                    Else
                        If Trim(modCalcs.RemNull(Desc.SubmitName)) <> "" Then
                            ' A three-character submitter name is taken whole and upper-cased, so
                            ' "abc" gives "ABC".
                            If Len(Trim(modCalcs.RemNull(Desc.SubmitName))) = 3 Then
                                txtRecCOP.Text = UCase(Trim(modCalcs.RemNull(Desc.SubmitName)))
                            Else
                                ' Other names give the first letter of each space-separated word,
                                ' kept to three letters. For example, "Mary Ann Lee Smith" gives
                                ' "MALS" and then "MAL". A double space yields an empty word that
                                ' adds nothing.
                                nameWords = Split(Trim(modCalcs.RemNull(Desc.SubmitName)), " ")
                                initials = ""
                                For i = LBound(nameWords) To UBound(nameWords)
                                    initials = initials & Microsoft.VisualBasic.Left(nameWords(i), 1)
                                Next i
                                txtRecCOP.Text = UCase(Microsoft.VisualBasic.Left(initials, 3))
                            End If
                        Else
                            ' With no stored receiver COP and no submitter name, the global COP is
                            ' used.
                            txtRecCOP.Text = gblCOP
                        End If
                    End If
                    lblRecCode.Visible = True
                    cboRecCode.Visible = True
            End Select
        End If

    End Sub
    ''' <summary>
    ''' SelectNextControl is called with forward, tab-stop-only, nested and wrap all True. From the
    ''' last tab stop, focus therefore wraps to the first.
    ''' </summary>
    Private Sub cboDropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSSN.DropDownClosed, cboApp.DropDownClosed, cboCounty.DropDownClosed, cboState.DropDownClosed, cboCountry.DropDownClosed, cboSatellite.DropDownClosed, cboCondition.DropDownClosed, cboRecAgcy.DropDownClosed, cboRcvrAgcyGrp.DropDownClosed, cboMonAgcy.DropDownClosed, cboMonAgcyGrp.DropDownClosed, cboRecCode.DropDownClosed, cboDRCode.DropDownClosed, cboSleeveUnits.DropDownClosed, cboDepthUnits.DropDownClosed, cboAgcyInsc.DropDownClosed, cboLogoGroup.DropDownClosed, cboSurfSet.DropDownClosed, cboStabOver.DropDownClosed, cboSurfMag.DropDownClosed, cboSurfType.DropDownClosed, cboSurfCat.DropDownClosed, cboFPRCode.DropDownClosed, cboFPRUnits.DropDownClosed, cboUSetCode.DropDownClosed, cboUStab.DropDownClosed, cboUMagCode.DropDownClosed, cboUMkType.DropDownClosed
        'disable error checking
        On Error Resume Next
        ' Closing a list moves focus to the next control, just as pressing Tab would.
        ' (Mono sends keys to the window the window manager names active, so without one they are lost.)
        Me.SelectNextControl(sender, True, True, True, True)
    End Sub
    ''' <summary>
    ''' The branch is chosen by comparing the control's name against fixed strings.
    ''' </summary>
    Private Sub cbo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuad.DoubleClick, txtDateRec.DoubleClick, txtRecCOP.DoubleClick, txtSetCOP.DoubleClick, txtDateSet.DoubleClick, txtUdgSetDate.DoubleClick, txtPid.DoubleClick

        'this is nice, but too easy.....
        If sender.name Is "txtPid" Then
            ' Missing latitude or longitude only raises a message and does not stop anything.
            If Trim(frmPosition.txtLatitude.Text) = "" Or Trim(frmPosition.txtLongitude.Text) = "" Then
                MsgBox("Lat/Lon required!")
            End If
        ElseIf sender.name Is "txtSetCOP" Then
            ' Stored settings are read under the application title, section "Settings". SetCop
            ' defaults to empty and RecCOP defaults to gblCOP.
            sender.Text = GetSetting(My.Application.Info.Title, "Settings", "SetCop", "")
        ElseIf sender.name Is "txtRecCOP" Then
            sender.Text = GetSetting(My.Application.Info.Title, "Settings", "RecCOP", gblCOP)
        ElseIf sender.name Is "txtUdgSetDate" Or sender.name Is "txtDateSet" Or sender.name Is "txtDateRec" Then
            ' Today's date is written as eight digits, year then month then day.
            sender.text = Today.ToString("yyyyMMdd")
        ElseIf sender.name Is "txtQuad" Then
            ' The quad is computed only when the box is empty, so a typed value is kept. The
            ' latitude and longitude text go through DMSToRad before GetQuad.
            If Trim(sender.Text) = "" Then
                sender.Text = GetQuad(DMSToRad(Trim(frmPosition.txtLatitude.Text)), DMSToRad(Trim(frmPosition.txtLongitude.Text)))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keystrokes are filtered so the stamp holds upper-case letters, digits, underscore and a few
    ''' punctuation marks.
    ''' </summary>
    Private Sub txtStamp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStamp.KeyPress
        Dim Asci As Integer
        Asci = Asc(e.KeyChar)
        Select Case Asci
            Case 0, 8, 32
                'regular, backspace, space
            Case 13
                ' Enter moves on as Tab does and is then swallowed through the zero code.
                SendKeys.Send("{tab}")
                Asci = 0
            ' These punctuation codes pass through unchanged.
            Case 33, 38, 39, 40, 41, 43, 44, 45, 46, 47, 61
            ' Lower case is raised by subtracting 32, so "a" (97) becomes "A" (65).
            Case 48 To 57, 65 To 90, 95
                '(48 to 57 = 0-9  65 to 90 = A-Z 95=_)
            Case 97 To 122
                '(97 to 122 = a-z) to upper case
                Asci = Asci - 32
            ' Any other key beeps and is dropped.
            Case Else
                'nonvalid char
                Beep()
                Asci = 0
        End Select
        e.KeyChar = Chr(Asci)
        ' A code of zero marks the key handled, so no character is inserted.
        If Asci = 0 Then e.Handled = True
    End Sub

End Class
