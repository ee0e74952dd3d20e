' Resets this description entry form so that its controls are shown, and works out whether the
' on-screen entries still match the loaded record. DisplayAll makes group boxes, panels, buttons,
' labels and entry controls visible, and gives the entry controls standard colors. ChkForChanges
' compares each field of the shared Desc record with its matching control, on this form or on
' frmPosition, or with frmDescText.strOrigText. It leaves the result in blnSaved. The record and
' the controls must already be filled before the check runs, or every difference counts as an
' unsaved edit.
Partial Class frmDescription
    Inherits System.Windows.Forms.Form

    Sub DisplayAll()
        'Code to display all group boxes, panels, textboxes, and combobox controls
        Dim myControl As Control
        ' Only top-level controls and their direct children are visited, so an entry control
        ' inside a panel nested within a group box keeps its current visibility and colors.
        For Each myControl In Me.Controls
            If TypeOf myControl Is GroupBox Or TypeOf myControl Is Panel Then
                myControl.Visible = True
                Dim subControl As Control
                For Each subControl In myControl.Controls
                    If TypeOf subControl Is TextBox Or TypeOf subControl Is ComboBox Or TypeOf subControl Is ListBox Then
                        ' FromOle takes these high-bit values as system-color indexes, so the
                        ' colors follow the Windows theme. This undoes any highlight or gray-out
                        ' color set on the control earlier.
                        subControl.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                        subControl.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                        subControl.Visible = True
                    End If
                Next
            ElseIf TypeOf myControl Is TextBox Or TypeOf myControl Is ComboBox Or TypeOf myControl Is ListBox Then
                ' Entry controls placed directly on the form get the same color and visibility
                ' reset as those inside containers.
                myControl.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                myControl.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                myControl.Visible = True
            ElseIf TypeOf myControl Is Button Or TypeOf myControl Is Label Then
                myControl.Visible = True
            End If
        Next
        ' Resets the caption as well, since the caption may have been changed elsewhere.
        Me.Text = "Description Entry Form"
    End Sub
    ''' <summary>
    ''' Sets blnSaved to False if any record field differs from its control after trimming both
    ''' sides. For example, " ABC" and "ABC " count as equal. All checks run even after a mismatch,
    ''' and the last write only ever makes the flag False.
    ''' </summary>
    Private Sub ChkForChanges()
        ' Starts at True and only moves to False, so the result holds only if every comparison
        ' below passes.
        blnSaved = True
        ' With no DR code entered, the form counts as having nothing to save, and the routine
        ' leaves blnSaved True without comparing anything.
        If Trim(cboDRCode.Text) = "" Then Exit Sub
        ' RemNull wraps the record fields that are read through it. Fields compared without it,
        ' such as Condition, are passed straight to Trim.
        If Trim(RemNull(Desc.Alias_Renamed)) <> Trim(txtAlias.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Application)) <> Trim(cboApp.Text) Then blnSaved = False
        If Trim(Desc.Condition) <> Trim(cboCondition.Text) Then blnSaved = False
        If Trim(Desc.Country) <> Trim(cboCountry.Text) Then blnSaved = False
        If Trim(Desc.County) <> Trim(cboCounty.Text) Then blnSaved = False
        If Trim(RemNull(Desc.CORSID)) <> Trim(txt4chid.Text) Then blnSaved = False
        ' The text is compared with the original text held by frmDescText, not with a control on
        ' this form.
        If Trim(RemNull(Desc.DescriptiveText)) <> Trim(frmDescText.strOrigText) Then blnSaved = False
        If Trim(Desc.Designation) <> Trim(txtDesignation.Text) Then blnSaved = False
        If Trim(Desc.DRCode) <> Trim(cboDRCode.Text) Then blnSaved = False
        ' From here on, many fields are checked against controls on frmPosition, so that form's
        ' controls must hold the loaded values before this runs.
        If Trim(RemNull(Desc.EHt)) <> Trim(frmPosition.txtEHt.Text) Then blnSaved = False
        If Trim(RemNull(Desc.EAdjDt)) <> Trim(frmPosition.txtEAdjDt.Text) Then blnSaved = False
        If Trim(RemNull(Desc.EClass)) <> Trim(frmPosition.cboEClass.Text) Then blnSaved = False
        If Trim(RemNull(Desc.EDatum)) <> Trim(frmPosition.cboEDatum.Text) Then blnSaved = False
        If Trim(RemNull(Desc.EEpoch)) <> Trim(frmPosition.txtEEpoch.Text) Then blnSaved = False
        If Trim(RemNull(Desc.EOrder)) <> Trim(frmPosition.cboEOrder.Text) Then blnSaved = False
        If Trim(RemNull(Desc.ESource)) <> Trim(frmPosition.cboESource.Text) Then blnSaved = False
        If Trim(RemNull(Desc.ETech)) <> Trim(frmPosition.cboETech.Text) Then blnSaved = False
        If Trim(RemNull(Desc.GHt)) <> Trim(frmPosition.txtGeoidHt.Text) Then blnSaved = False
        If Trim(RemNull(Desc.GSource)) <> Trim(frmPosition.cboGeoidSource.Text) Then blnSaved = False
        If Trim(RemNull(Desc.GModel)) <> Trim(frmPosition.cboGeoidModel.Text) Then blnSaved = False
        If Trim(RemNull(Desc.HAdjDate)) <> Trim(frmPosition.txtHAdjDt.Text) Then blnSaved = False
        If Trim(Desc.HDat) <> Trim(frmPosition.cboHDatum.Text) Then blnSaved = False
        If Trim(Desc.Hemi1) <> Trim(frmPosition.txtHemi1.Text) Then blnSaved = False
        If Trim(Desc.Hemi2) <> Trim(frmPosition.txtHemi2.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Epoch)) <> Trim(frmPosition.txtHEpoch.Text) Then blnSaved = False
        If Trim(RemNull(Desc.HOrder)) <> Trim(frmPosition.cboHOrder.Text) Then blnSaved = False
        If Trim(RemNull(Desc.HSource)) <> Trim(frmPosition.cboHSource.Text) Then blnSaved = False
        If Trim(RemNull(Desc.HTech)) <> Trim(frmPosition.cboHTech.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Latitude)) <> Trim(frmPosition.txtLatitude.Text) Then blnSaved = False
        ' The load flag is compared by its two known values only. A LoadThisDesc other than "Y" or
        ' "N", or an indeterminate checkbox, never marks the form unsaved.
        If Trim(Desc.LoadThisDesc) = "N" And chkLoad.CheckState = CheckState.Checked Then blnSaved = False
        If Trim(Desc.LoadThisDesc) = "Y" And chkLoad.CheckState = CheckState.Unchecked Then blnSaved = False
        If Trim(RemNull(Desc.LogoAgcyCode)) <> Trim(cboAgcyInsc.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Longitude)) <> Trim(frmPosition.txtLongitude.Text) Then blnSaved = False
        If Trim(RemNull(Desc.ModGrav)) <> Trim(frmPosition.txtGravity.Text) Then blnSaved = False
        If Trim(RemNull(Desc.MonAgcySymbol)) <> Trim(cboMonAgcy.Text) Then blnSaved = False
        If Trim(RemNull(Desc.MonCOP)) <> Trim(txtSetCOP.Text) Then blnSaved = False
        If Trim(RemNull(Desc.MonDate)) <> Trim(txtDateSet.Text) Then blnSaved = False
        If Trim(RemNull(Desc.OHt)) <> Trim(frmPosition.txtOrthoHt.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Pid)) <> Trim(txtPid.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Quad)) <> Trim(txtQuad.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RcvrAgcySymbol)) <> Trim(cboRecAgcy.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RcvrCOP)) <> Trim(txtRecCOP.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RcvrDate)) <> Trim(txtDateRec.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RecCode)) <> Trim(cboRecCode.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RFP)) <> Trim(cboFPRCode.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RFPHeight)) <> Trim(txtFPRHt.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RFPUnits)) <> Trim(cboFPRUnits.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RPDepth)) <> Trim(txtDepth.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RPUnits)) <> Trim(cboDepthUnits.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RstDesig)) <> Trim(txtRstDesig.Text) Then blnSaved = False
        If Trim(RemNull(Desc.RstPid)) <> Trim(txtOldPID.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Satellite)) <> Trim(cboSatellite.Text) Then blnSaved = False
        If Trim(RemNull(Desc.SlDepthUnits)) <> Trim(cboSleeveUnits.Text) Then blnSaved = False
        If Trim(RemNull(Desc.SleeveDepth)) <> Trim(txtSleve.Text) Then blnSaved = False
        If Trim(RemNull(Desc.StabOver)) <> Trim(cboStabOver.Text) Then blnSaved = False
        If Trim(RemNull(Desc.Stamping)) <> Trim(txtStamp.Text) Then blnSaved = False
        If Trim(RemNull(Desc.State)) <> Trim(cboState.Text) Then blnSaved = False
        If Trim(RemNull(Desc.SurfCat)) <> Trim(cboSurfCat.Text) Then blnSaved = False
        If Trim(RemNull(Desc.SurfMag)) <> Trim(cboSurfMag.Text) Then blnSaved = False
        If Trim(RemNull(Desc.SurfMkr)) <> Trim(cboSurfType.Text) Then blnSaved = False
        ' When the surface category is exactly "L", the surface setting is not compared. This test
        ' is untrimmed, so " L" does not skip it.
        If cboSurfCat.Text <> "L" Then If Trim(RemNull(Desc.SurfSet)) <> Trim(cboSurfSet.Text) Then blnSaved = False
        If Trim(RemNull(Desc.SurfSetPhrase)) <> Trim(txtSetPhrase.Text) Then blnSaved = False
        If Trim(RemNull(Desc.UdgMag)) <> Trim(cboUMagCode.Text) Then blnSaved = False
        If Trim(RemNull(Desc.UdgMkr)) <> Trim(cboUMkType.Text) Then blnSaved = False
        If Trim(RemNull(Desc.UdgSet)) <> Trim(cboUSetCode.Text) Then blnSaved = False
        If Trim(RemNull(Desc.UdgSetDate)) <> Trim(txtUdgSetDate.Text) Then blnSaved = False
        If Trim(RemNull(Desc.UdgStab)) <> Trim(cboUStab.Text) Then blnSaved = False
        ' The vertical adjustment fields, class, datum, epoch, order, source and technique, are
        ' all read from frmPosition, while VMNum comes from this form.
        If Trim(RemNull(Desc.VAdjDt)) <> Trim(frmPosition.txtVAdjDt.Text) Then blnSaved = False
        If Trim(RemNull(Desc.VClass)) <> Trim(frmPosition.cboVClass.Text) Then blnSaved = False
        If Trim(RemNull(Desc.VDatum)) <> Trim(frmPosition.cboVDatum.Text) Then blnSaved = False
        If Trim(RemNull(Desc.OrthoEpoch)) <> Trim(frmPosition.txtVEpoch.Text) Then blnSaved = False
        If Trim(RemNull(Desc.VMNum)) <> Trim(txtVMNum.Text) Then blnSaved = False
        If Trim(RemNull(Desc.VOrder)) <> Trim(frmPosition.cboVOrder.Text) Then blnSaved = False
        If Trim(RemNull(Desc.VSource)) <> Trim(frmPosition.cboVSource.Text) Then blnSaved = False
        If Trim(RemNull(Desc.VTech)) <> Trim(frmPosition.cboVTech.Text) Then blnSaved = False
    End Sub
End Class
