Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load: restores the window's place, fills the code lists from the support files (the SSN list
    ''' comes from LoadSSNBox, the state-dependent lists from the Leave handlers) and the right-click
    ''' menu with the function-key commands of FKP; ContextMenuStrip1_ItemClicked turns "F5-...",
    ''' "Shift F6-..." and "Ctrl F5-..." back into keys.
    ''' </summary>
    Private Sub frmDescription_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strErr As String = ""
        Dim arrLines(0) As String
        On Error Resume Next
        LoadFormLocationSize(Me)
        If ContextMenuStrip1.Items.Count > 0 Then Exit Sub
        cboDRCode.Items.AddRange(New Object() {"D-DESCRIPTION OF A NEW MARK", "R-RECOVERY", "N-NOT RECOVERED"})
        cboRecCode.Items.AddRange(New Object() {" -CONDITION REPORT", "F-NEW RECORD", "M-MARK IN NGSIDB", "T-T RECOVERY", "N-NOT FOUND"})
        cboCondition.Items.AddRange(New Object() {"G-GOOD", "P-POOR", "X-DESTROYED", "N-NOT FOUND", "O", "Y"})
        cboApp.Items.AddRange(New Object() {"F", "O", "T-TIDAL BENCH MARK", "W-WATER LEVEL BENCH MARK"})
        cboSatellite.Items.AddRange(New Object() {"Y-SUITABLE FOR SATELLITE OBSERVATIONS", "N-NOT SUITABLE"})
        cboStabOver.Items.AddRange(New Object() {"A-MOST RELIABLE", "B-PROBABLY HOLDS POSITION WELL", "C-MAY HOLD POSITION", "D-QUESTIONABLE OR UNKNOWN"})
        cboUStab.Items.AddRange(New Object() {"A-MOST RELIABLE", "B-PROBABLY HOLDS POSITION WELL", "C-MAY HOLD POSITION", "D-QUESTIONABLE OR UNKNOWN"})
        LoadCombo(SupportFilePath & "Monumentation_Category.dat", cboSurfCat, 1, strErr)
        LoadCombo(SupportFilePath & "Magnetism.dat", cboSurfMag, 1, strErr)
        LoadCombo(SupportFilePath & "Magnetism.dat", cboUMagCode, 1, strErr)
        LoadCombo(SupportFilePath & "Setting.dat", cboSurfSet, 2, strErr)
        LoadCombo(SupportFilePath & "Underground_Setting.dat", cboUSetCode, 2, strErr)
        ' The underground mark types are the types of Umonuset.dat, the agency groups the group
        ' letters of Contrib.dat, each once.
        FTA(SupportFilePath & "Umonuset.dat", arrLines, "", strErr)
        For Each strLine As String In arrLines
            If Trim(VB.Left(strLine, 2)) <> "" And Not cboUMkType.Items.Contains(Trim(VB.Left(strLine, 2))) Then cboUMkType.Items.Add(Trim(VB.Left(strLine, 2)))
        Next
        FTA(SupportFilePath & "Contrib.dat", arrLines, "", strErr)
        For Each strLine As String In arrLines
            If Trim(VB.Left(strLine, 1)) <> "" And Not cboMonAgcyGrp.Items.Contains(VB.Left(strLine, 1)) Then
                cboMonAgcyGrp.Items.Add(VB.Left(strLine, 1))
                cboRcvrAgcyGrp.Items.Add(VB.Left(strLine, 1))
                cboLogoGroup.Items.Add(VB.Left(strLine, 1))
            End If
        Next
        LoadComboRegion(cboCountry, "Country", "")
        LoadComboRegion(cboState, "State", gblCountry)
        For Each strItem As String In {"F1-Help", "F2-Position", "F3-Descriptive Text", "F4-Datasheet", "F5-Aerial View",
                "Ctrl F5-Plot Neighbors", "F6-Discrepancies", "Shift F6-Error Viewer", "F7-Dsdata", "F8-Get Data From NGS IDB",
                "F9-NGS Web Photos", "F10-Carry", "F11-OPUS", "F12-Save"}
            ContextMenuStrip1.Items.Add(strItem)
        Next
    End Sub

    Private Sub cboUSetCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboUSetCode.KeyPress
        CheckKeyPress(e, 1)
    End Sub

    ''' <summary>The Text button: the descriptive and historical text of the current mark (LoadForm filled it).</summary>
    Private Sub cmdTextForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTextForm.Click
        frmDescText.Show()
        frmDescText.BringToFront()
    End Sub

    ''' <summary>
    ''' Function-key dispatcher of the description form (keys from KeyDown and the context menu):
    ''' F1 help, F2 position window, F3 descriptive text, F4 datasheet, F5 aerial view (Ctrl: plot
    ''' neighbors), F6 discrepancies of the PID (Shift: error viewer), F7 Dsdata, F8 get data from
    ''' the NGS IDB, F9 web photos, F10 carry, F11 OPUS page, F12 save.
    ''' </summary>
    Public Sub FKP(ByVal strKey As String, ByVal blnShift As Boolean, ByVal blnCtrl As Boolean)
        On Error GoTo EH
        Select Case strKey
            Case "F1"
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm")
            Case "F2"
                cmdPos_Click(cmdPos, EventArgs.Empty)
            Case "F3"
                frmDescText.Show()
                frmDescText.BringToFront()
            Case "F4"
                cmdView_Click(cmdView, EventArgs.Empty)
            Case "F5"
                If blnCtrl Then
                    If Trim(RemNull(Desc.Latitude)) = "" Then
                        MsgBox("No position for this mark!", MsgBoxStyle.Exclamation)
                    Else
                        frmEdit.ViewNeighbors()
                    End If
                Else
                    cmdGoogleView_Click(cmdGoogleView, EventArgs.Empty)
                End If
            Case "F6"
                If blnShift Then
                    If Not IsFormLoaded("frmErrors") Then
                        frmErrors = New frmEdit
                        frmErrors.Name = "frmErrors"
                        frmErrors.intColumns = 80
                    End If
                    blnErrFormActive = True
                    LoadErrViewer()
                    frmErrors.Show()
                ElseIf isValidPID(Trim(txtPid.Text)) Then
                    Discrepancy(Trim(txtPid.Text))
                Else
                    MsgBox("Valid PID required!", MsgBoxStyle.Exclamation)
                End If
            Case "F7"
                cmdDsdata_Click(cmdDsdata, EventArgs.Empty)
            Case "F8"
                cmdGetFromWeb_Click(cmdGetFromWeb, EventArgs.Empty)
            Case "F9"
                cmdPhotoList_Click(cmdPhotoList, EventArgs.Empty)
            Case "F10"
                cmdCarry_Click(cmdCarry, EventArgs.Empty)
            Case "F11"
                cmdOpus_Click(cmdOpus, EventArgs.Empty)
            Case "F12"
                cmdSave_Click(cmdSave, EventArgs.Empty)
        End Select
        Exit Sub
EH:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strKey, Me.Name, "FKP")
    End Sub

    ''' <summary>
    ''' Sets RecType from the D/R code and recovery code (D = 1 new mark, R with blank code = 2
    ''' condition report, R-F = 3 new record, R-M = 4 NGSIDB mark, R-T = 5, N or R-N = 6 not found)
    ''' and shows the frames that record type uses.
    ''' </summary>
    Public Sub SetDescType()
        Select Case cboDRCode.Text
            Case "D" : RecType = 1
            Case "N" : RecType = 6
            Case "R"
                Select Case cboRecCode.Text
                    Case "F" : RecType = 3
                    Case "M" : RecType = 4
                    Case "T" : RecType = 5
                    Case "N" : RecType = 6
                    Case Else : RecType = 2
                End Select
        End Select
        lblRecCode.Visible = (cboDRCode.Text = "R")
        cboRecCode.Visible = lblRecCode.Visible
        fraRecovery.Visible = (RecType <> 1)
        ' Monumentation data is kept only for new marks and records (cleared by SaveData for 4 and 6).
        FraMon.Visible = (RecType < 4 Or VB.Right(DesFile, 7) = "-ma.des")
        ' A not-found report has no surface-mark, underground or rod data.
        fraSurfMk.Visible = (RecType <> 6)
        fraUnder.Visible = (RecType <> 6)
        fraRodPipe.Visible = (RecType <> 6)
        fraReset.Visible = (RecType = 1 Or RecType = 6 Or InStr(1, txtDesignation.Text, "RESET") > 0)
    End Sub

    ''' <summary>
    ''' Checks the descriptive text (frmDescText.txtViewFile) before saving. ErrMsg gets one warning
    ''' line per problem ("" = none): too long for the record, characters other than printable ASCII,
    ''' or lower-case letters.
    ''' </summary>
    Public Sub CheckDescText(ByRef ErrMsg As String)
        Dim strText As String = frmDescText.txtViewFile.Text
        ErrMsg = ""
        If Len(strText) > 4900 Then ErrMsg &= "Descriptive text is longer than 4900 characters!" & vbCrLf
        If DelBadCharInString(Replace(Replace(strText, vbCr, ""), vbLf, ""), "") <> Replace(Replace(strText, vbCr, ""), vbLf, "") Then
            ErrMsg &= "Descriptive text contains invalid characters!" & vbCrLf
        End If
        If strText <> UCase(strText) Then ErrMsg &= "Descriptive text contains lower case letters!" & vbCrLf
    End Sub

End Class
