' Copies accepted values from the rows of frmListView's list into this description form and into
' some position controls on frmPosition, and filters typing and focus for several inputs.
' UpdateForm reads each row's text as a field name, SubItems(2) as the value and SubItems(3) as
' the accept flag, and the name picks the target control. The key handlers upper-case the allowed
' letters and turn Enter into a Tab. The condition Leave handler trims the entry to one letter and
' resets dependent fields. The shared Enter handler sends focus back to a parent combo while a
' dependent one cannot be filled, and otherwise selects the control's whole text.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

#Region "Updeight Form With Listview Records"

    ''' <summary>
    ''' Only rows whose fourth column reads YES in any case are applied, and names are compared
    ''' upper-cased, so unknown names are skipped. Rows are applied in list order, so when two
    ''' accepted rows share a name, the later value wins.
    ''' </summary>
    Sub UpdateForm()
        Dim I As Short
        Dim Triplet As String = ""
        Dim Trip As String = ""
        Dim AgcyCode As String = ""

        On Error GoTo Err_UpdateForm
        ' The loop runs to NumRows, not Items.Count, so NumRows must not exceed the list's item
        ' count. Otherwise Items.Item(I) raises an error, which jumps to the handler below.
        If frmListView.NumRows <= 0 Then Exit Sub
        For I = 0 To frmListView.NumRows - 1
            If UCase(frmListView.ListView1.Items.Item(I).SubItems(3).Text) = "YES" Then
                Triplet = Trim(frmListView.ListView1.Items.Item(I).SubItems(2).Text)
                Select Case UCase(frmListView.ListView1.Items.Item(I).Text)
                    Case "UID"
                        Desc.UID = Triplet
                        txtUID.Text = Triplet
                    Case "DESIGNATION"
                        txtDesignation.Text = Triplet
                    Case "ALIAS"
                        txtAlias.Text = Triplet
                    Case "COUNTRY"
                        cboCountry.Text = Triplet
                    Case "STATE"
                        cboState.Text = Triplet
                    Case "COUNTY NAME"
                        cboCounty.Text = Triplet
                    Case "SAT USE", "SAT_USE"
                        cboSatellite.Text = Triplet
                    Case "SETTING AGENCY"
                        cboMonAgcy.Text = Triplet
                        ' A group is derived only while the group combo is blank, so a group
                        ' already chosen is kept. AgcyCode, as left by GetAgcyGrpCode, becomes the
                        ' group text, and both variables are then cleared for the next agency row.
                        If Trim(cboMonAgcyGrp.Text) = "" Then
                            GetAgcyGrpCode(Triplet, AgcyCode, Trip)
                            cboMonAgcyGrp.Text = AgcyCode
                            Trip = "" : AgcyCode = ""
                        End If
                    Case "SETTING DATE"
                        txtDateSet.Text = Triplet
                    Case "VM NO."
                        txtVMNum.Text = Triplet
                    Case "RECOVERY AGENCY", "RECOVERING AGENCY"
                        cboRecAgcy.Text = Triplet
                        If Trim(cboRcvrAgcyGrp.Text) = "" Then
                            GetAgcyGrpCode(Triplet, AgcyCode, Trip)
                            cboRcvrAgcyGrp.Text = AgcyCode
                            Trip = ""
                        End If
                    Case "RECOVERY DATE"
                        txtDateRec.Text = Triplet
                    Case "CONDITION"
                        cboCondition.Text = Triplet
                    Case "MARKER TYPE"
                        cboSurfType.Text = Triplet
                    Case "MAGNETIC CODE"
                        cboSurfMag.Text = Triplet
                    Case "STABILITY"
                        cboStabOver.Text = Triplet
                    Case "SETTING CODE"
                        cboSurfSet.Text = Triplet
                    Case "SPEC SET PHRASE"
                        txtSetPhrase.Text = Triplet
                    Case "LOGO"
                        cboAgcyInsc.Text = Triplet
                    Case "STAMPING"
                        txtStamp.Text = Triplet
                    Case "UDG MARK TYPE"
                        cboUMkType.Text = Triplet
                    Case "UDG MAG CODE"
                        cboUMagCode.Text = Triplet
                    Case "UDG STABILITY"
                        cboUStab.Text = Triplet
                    Case "UDG SET CODE"
                        cboUSetCode.Text = Triplet
                    Case "UDG SET DATE"
                        txtUdgSetDate.Text = Triplet
                    Case "ROD/PIPE DEPTH"
                        txtDepth.Text = Triplet
                        ' Depth values from the list are taken as meters, so the unit combo is
                        ' forced to M whenever a depth is applied.
                        cboDepthUnits.Text = "M"
                    Case "SLEEVE DEPTH"
                        txtSleve.Text = Triplet
                        cboSleeveUnits.Text = "M"
                    Case "NAD 83 LAT"
                        ' Position fields go to frmPosition's controls, not to controls on this
                        ' form.
                        frmPosition.txtLatitude.Text = Triplet
                    Case "NAD 83 LON"
                        frmPosition.txtLongitude.Text = Triplet
                    Case "HORIZ POS SOURCE"
                        frmPosition.cboHSource.Text = Triplet
                    Case "HORIZ POS ORDER"
                        frmPosition.cboHOrder.Text = Triplet
                    Case "HORIZ POS TECH"
                        frmPosition.cboHTech.Text = Triplet
                    Case "FPR"
                        cboFPRCode.Text = Triplet
                    Case "FPR DIST"
                        txtFPRHt.Text = Triplet
                        ' FPR distance is taken as centimeters, so its unit combo is set to CM.
                        cboFPRUnits.Text = "CM"
                End Select
            End If
        Next I

        Exit Sub

' An error stops the remaining rows, while rows applied before it stay in place. The message is
' shown and logged with the form name and the method name.
Err_UpdateForm:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, "UpdateForm")
    End Sub
#End Region

    ''' <summary>
    ''' Only F, O, T and W pass, and lower-case letters are shifted by 32 to upper case, for example
    ''' 'f' (102) becomes 'F' (70). Null, backspace and space pass unchanged. Enter is turned into a
    ''' Tab so focus moves on. Any other key beeps and is dropped.
    ''' </summary>
    Private Sub cboApp_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboApp.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        Select Case KeyAscii
            Case 0, 8, 32   'ignore these characters
            Case 13
                SendKeys.Send("{tab}")
                KeyAscii = 0
            Case Asc("F"), Asc("O"), Asc("T"), Asc("W")
            Case Asc("f"), Asc("o"), Asc("t"), Asc("w")
                KeyAscii = KeyAscii - 32
            Case Else       'test for all other characters and ignore
                Call Beep()
                KeyAscii = 0
        End Select
        ' A code of zero marks a rejected or consumed key, and setting Handled stops it from
        ' reaching the combo.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' Uses the same scheme as cboApp but allows G, P and X, and space is not let through here.
    ''' </summary>
    Private Sub cboCondition_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboCondition.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        Select Case KeyAscii
            Case 0, 8   'ignore these characters
            Case 13
                SendKeys.Send("{tab}")
                KeyAscii = 0
            Case Asc("G"), Asc("P"), Asc("X")
            Case Asc("g"), Asc("p"), Asc("x")
                KeyAscii = KeyAscii - 32
            Case Else       'test for all other characters and ignore
                Call Beep()
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub cboCondition_Leave(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles cboCondition.Leave
        ' Cuts the text to its first character, so a longer entry from the list or a paste is
        ' reduced to one code letter before the checks.
        cboCondition.Text = VB.Left(cboCondition.Text, 1)

        Select Case cboCondition.Text
            ' N cannot be typed under the key filter, so it comes from the list or from
            ' UpdateForm. cboRecCode is set and SetDescType is called only when the code actually
            ' changes.
            Case "N"
                If cboRecCode.Text <> "N" Then
                    cboRecCode.Text = "N"
                    Call SetDescType()
                End If
            ' Condition X blanks the surface category, the depth and sleeve fields, and the FPR
            ' fields together with their unit combos.
            Case "X"
                cboSurfCat.Text = ""
                txtDepth.Text = "" : txtSleve.Text = "" : cboDepthUnits.Text = ""
                cboFPRCode.Text = "" : txtFPRHt.Text = "" : cboFPRUnits.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Dependent combos (county, state, both agencies, logo, marker type) need their parent filled
    ''' and their own list non-empty. Otherwise focus goes to the parent and the text is not
    ''' selected. This chains: county leads back to state, and state to country.
    ''' </summary>
    Private Sub cbo_Enter(ByVal sender As Object, ByVal eventArgs As System.EventArgs) _
        Handles cboSSN.Enter, txtOldPID.Enter, txtRstDesig.Enter, cboApp.Enter, cboCounty.Enter, cboState.Enter, _
        cboCountry.Enter, txtQuad.Enter, cboSatellite.Enter, cboCondition.Enter, cboRecAgcy.Enter, cboRcvrAgcyGrp.Enter, _
        txtDateRec.Enter, txtRecCOP.Enter, cboMonAgcy.Enter, cboMonAgcyGrp.Enter, txtSetCOP.Enter, txtDateSet.Enter, _
        cboRecCode.Enter, cboDRCode.Enter, cboSleeveUnits.Enter, txtSleve.Enter, txtDepth.Enter, cboDepthUnits.Enter, _
        cboAgcyInsc.Enter, cboLogoGroup.Enter, cboSurfSet.Enter, cboStabOver.Enter, cboSurfMag.Enter, cboSurfType.Enter, _
        cboSurfCat.Enter, cboFPRCode.Enter, cboFPRUnits.Enter, txtFPRHt.Enter, txtSetPhrase.Enter, txtStamp.Enter, _
        txtAlias.Enter, cboUSetCode.Enter, cboUStab.Enter, cboUMagCode.Enter, cboUMkType.Enter, txtUdgSetDate.Enter, _
        txtDesignation.Enter, txtPid.Enter
        If sender Is cboCounty Then
            If Trim(cboState.Text) = "" Or sender.Items.Count = 0 Then
                cboState.Focus()
                Exit Sub
            End If
        ElseIf sender Is cboState Then
            If Trim(cboCountry.Text) = "" Or sender.Items.Count = 0 Then
                cboCountry.Focus()
                Exit Sub
            End If
        ElseIf sender Is cboMonAgcy Then
            If Trim(cboMonAgcyGrp.Text) = "" Or sender.Items.Count = 0 Then
                cboMonAgcyGrp.Focus()
                Exit Sub
            End If
        ElseIf sender Is cboAgcyInsc Then
            If Trim(cboLogoGroup.Text) = "" Or sender.Items.Count = 0 Then
                cboLogoGroup.Focus()
                Exit Sub
            End If
        ElseIf sender Is cboRecAgcy Then
            If Trim(cboRcvrAgcyGrp.Text) = "" Or sender.Items.Count = 0 Then
                cboRcvrAgcyGrp.Focus()
                Exit Sub
            End If
        ElseIf sender Is cboSurfType Then
            If Trim(cboSurfCat.Text) = "" Or sender.items.count = 0 Then
                cboSurfCat.Focus()
                Exit Sub
            End If
        ElseIf sender Is txtFPRHt Then
            ' With marker type F and a blank height, the tooltip asks for the height to the top of
            ' the rod, and otherwise it gives the general meaning.
            If (Trim(sender.Text) = "") And (cboSurfType.Text = "F") Then
                ToolTip1.SetToolTip(txtFPRHt, " Enter FPR Ht to top of rod! ")
            Else
                Me.ToolTip1.SetToolTip(Me.txtFPRHt, "Ht above/below ground surface")
            End If
        End If
        ' sender is used late-bound, so every handled control must expose SelectionStart,
        ' SelectionLength, Text and ForeColor, as TextBox and ComboBox both do. Selecting all text
        ' lets typing replace it.
        sender.SelectionStart = 0
        sender.SelectionLength = Len(sender.Text)
        sender.ForeColor = System.Drawing.Color.Black
    End Sub

End Class
