Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports Newtonsoft.Json.Linq
Imports WinDesc.UserMessages
Imports WinDesc.UserFontStyles

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    'Handles all control leave events except those requiring check digit calculations (KP events)  Added 05-27-2009
    Private Sub cbo_Leave(sender As Object, e As EventArgs) Handles txtStamp.Leave, txtRecCOP.Leave, cboSatellite.Leave, cboRecAgcy.Leave, txtDateRec.Leave, cboMonAgcy.Leave, cboSleeveUnits.Leave, cboDepthUnits.Leave, cboStabOver.Leave, cboUSetCode.Leave, cboFPRUnits.Leave, cboDRCode.Leave, cboAgcyInsc.Leave, cboApp.Leave, cboCondition.Leave, cboCounty.Leave, cboCountry.Leave, cboRecCode.Leave, cboState.Leave, cboSurfMag.Leave, cboSurfType.Leave, cboFPRCode.Leave, cboUStab.Leave, cboUMagCode.Leave, txtAlias.Leave, txtDesignation.Leave

        Dim str() As String
        Dim errMsg As String = ""
        Dim x As Integer
        Dim temp As String = ""
        Dim oldStateText As String
        Dim oldCntyText As String

        ' Errors are ignored and each failing statement is skipped, so a failed lookup or a short
        ' array leaves LastDate and StatCode at their defaults and the handler carries on.
        On Error Resume Next
        ' Text is uppercased before the checks, so the unit and code comparisons below only need
        ' uppercase values.
        sender.text = UCase(sender.text)

        Select Case sender.name

            Case "cboFPRCode"
                sender.Text = VB.Left(sender.Text, 1)
                If sender.Text = "F" Then
                    txtFPRHt.Text = ""
                    cboFPRUnits.Text = ""
                End If
            Case "txtDesignation"
                If RecType = 1 Then frmDescText.Text = "Description for " & txtDesignation.Text
                'BLOCK FOR REPLACING TWO OR MORE SPACES WITH SINGLE SPACE WITH NO GAPS
                'Added 02-16-2009 Done to eliminate double or triple spaces from PID or
                'designations; they are auto double spaced; this catches it before the description is formatted
                'End Block

                'Block for displaying special RECON character help button        '8/11/11
                If InStr(1, sender.Text, "RESET") > 0 Then
                    fraReset.Visible = True
                End If
                'End block                                                      '8/11/11

                temp = Trim(txtDesignation.Text)
                ' Two passes are needed because each Replace only halves the runs: four spaces
                ' become two and then one, and three spaces become two and then one. Runs of five
                ' or more can still leave two spaces.
                temp = Replace(temp, "  ", " ")
                temp = Replace(temp, "  ", " ")
                txtDesignation.Text = temp

            Case "cboSatellite", "cboApp", "cboCondition", "cboSurfMag", "cboStabOver", "cboUMagCode", "cboUStab", "cboUMagCode", "cboUStab"
                sender.Text = VB.Left(sender.Text, 1)
                'If the user saves the current mark then calls up the next one and enters a condition of
                'sridE and then deletes in the form, the old date information remains and causes problems. So,
                'after bypassing the setting of each DescTYpe above (for each type of mark), go back and reset that to
                'nothing. In this way if any date data has been entered we know it's for the current record only                    11-29-11
                If sender.name = "cboCondition" Then
                    If Trim(cboSSN.Text) <> "" And Trim(cboDRCode.Text) <> "" Then
                        SetDescType()
                        cboSurfCat.Focus()
                    End If
                End If


            Case "cboUSetCode"
                sender.Text = VB.Left(sender.Text, 2)
                ' Text that is not numeric gives 0 and sets "D"; codes not listed here leave the
                ' stability code unchanged.
                Select Case Val(cboUSetCode.Text)
                    Case 0, 2, 4, 15
                        cboUStab.Text = "D"
                    Case 16, 31, 80
                        cboUStab.Text = "C"
                    Case 65
                        cboUStab.Text = "B"
                    Case 66
                        cboUStab.Text = "A"
                End Select

            Case "cboDRCode"
                'EDITED FOR NEW DESIGNATONS - 10/26/2009
                sender.Text = VB.Left(sender.Text, 1)
                ' D sets RecType 1, which the designation field uses to title the description
                ' text; N sets RecType 6.
                Select Case sender.Text
                    Case "D"
                        RecType = 1
                        lblRecCode.Visible = False
                        cboRecCode.Visible = False
                        cboRecCode.Text = ""
                        'Changed 12-14-2010 for webstation
                        SetDescType()
                        txtDesignation.Focus()
                    Case "N"
                        RecType = 6
                        lblRecCode.Visible = False
                        cboRecCode.Visible = False
                        cboRecCode.Text = ""
                        'Changed 12-14-2010 for webstation
                        SetDescType()
                    Case "R"
                        'Introduced submission person and email (later phone) 02-10-2010 (latest)
                        If Trim(cboRecAgcy.Text) = "" And _
                        Trim(RemNull(Desc.SubmitName)) = "" Then
                            cboRcvrAgcyGrp.Text = gblGroup
                            cboRecAgcy.Text = gblAgency
                        End If
                        ' The receiver COP comes first from the stored value, then from the
                        ' submitter name, and last from the global default.
                        If Trim(Desc.RcvrCOP) <> "" Then
                            txtRecCOP.Text = Trim(Desc.RcvrCOP)
                        ElseIf Trim(RemNull(Desc.SubmitName)) <> "" Then
                            If Len(Trim(RemNull(Desc.SubmitName))) = 3 Then
                                txtRecCOP.Text = UCase(Trim(RemNull(Desc.SubmitName)))
                            Else
                                ' Initials are built from the first letter of each word, e.g. "AB
                                ' CD EF" gives "ACE", cut to three letters; a 3-character name is
                                ' used whole.
                                str = Split(Trim(RemNull(Desc.SubmitName)))
                                temp = ""
                                For x = LBound(str) To UBound(str)
                                    temp = temp & VB.Left(str(x), 1)
                                Next x
                                txtRecCOP.Text = UCase(VB.Left(temp, 3))
                            End If
                        Else
                            txtRecCOP.Text = gblCOP
                        End If
                        lblRecCode.Visible = True
                        cboRecCode.Visible = True
                End Select

            Case "cboRecCode"
                sender.Text = VB.Left(sender.text, 1)
                If Trim(cboSSN.Text) <> "" And _
                     Trim(cboDRCode.Text) <> "" Then
                    SetDescType()
                End If

            Case "cboCountry", "cboState", "cboSurfType", "cboUSetCode"
                sender.text = VB.Left(sender.text, 2)
                'The following code checks the validity of the state and countries based on the international flag  04-18-11
                If sender.name = "cboCountry" Then
                    ' The typed state is kept across the reload, but it is cleared and hidden when
                    ' the country has no states.
                    oldStateText = cboState.Text
                    LoadComboRegion(cboState, "State", cboCountry.Text)
                    If cboState.Items.Count = 0 Then
                        cboState.Text = ""
                        cboState.Visible = False
                        lblState.Visible = False
                    Else
                        cboState.Text = oldStateText
                        cboState.Visible = True
                        lblState.Visible = True
                    End If
                ElseIf sender.name = "cboState" Then
                    ' The typed county is kept across the reload, but it is cleared and hidden
                    ' when the state has no counties.
                    oldCntyText = cboCounty.Text
                    LoadComboRegion(cboCounty, "County", cboState.Text)
                    If cboCounty.Items.Count = 0 Then
                        cboCounty.Text = ""
                        cboCounty.Visible = False
                        lblCounty.Visible = False
                    Else
                        cboCounty.Text = oldCntyText
                        cboCounty.Visible = True
                        lblCounty.Visible = True
                    End If
                End If


            Case "cboCounty"
                cboCounty.Text = Replace(cboCounty.Text, ".", "")

            Case "cboAgcyInsc", "cboMonAgcy", "cboRecAgcy"
                sender.text = VB.Left(Trim(sender.text), 6)

                'Start Block for displaying special RECON character help button        '8/11/11
            Case "txtAlias"
                txtAlias.Text = UCase(txtAlias.Text)
                If InStr(1, txtAlias.Text, "RESET") > 0 Then
                    fraReset.Visible = True
                End If
                'End block                                                      '8/11/11

            Case "txtRecCOP"
                sender.text = Trim(RemNull(sender.text))
                ' The value is stored in the registry under the application title so it persists
                ' between sessions.
                SaveSetting(My.Application.Info.Title, "Settings", "RecCOP", CStr(sender.Text))
            Case "txtDateRec"
                Dim n As String
                n = txtDateRec.Text
                Dim date2 As Date = CnvDt2(n)
                Dim LastDate As Date
                Dim pos As Integer
                Dim StatCode As String = ""
                Dim TempDateStr As String = ""
                'Changed 02-15-12 to not fail entirely on some PIDs
                If isValidPID(txtPid.Text) Then
                    n = txtDateRec.Text
                    If isValidDate(n) Then
                        'End 02-15-12
                        'Block added to check the current status of mark in the IDB so a Luuu or Duuu mark is not 
                        'left in LOAD status.                            04-26-2013
                        If InStr(Desc.HistoricalText, "Date: ") > 0 Then
                            'Block for parsing the historical text string in order to pull out the last date or recovery 
                            'and the last recovery's status code
                            pos = InStrRev(Desc.HistoricalText, "Date: ") + 6
                            ' The last "Date: " entry is taken to be followed by an 8-character
                            ' date, with the status code 16 characters after the date's start.
                            TempDateStr = Mid(Desc.HistoricalText, pos, 8)
                            LastDate = CnvDt2(TempDateStr)
                            StatCode = Mid(Desc.HistoricalText, pos + 16, 1)
                        Else
                            ' This only checks for a connection; when offline the handler leaves
                            ' here, so no destroyed warning is shown and the semicolon removal at
                            ' the end is skipped.
                            If IsWebConnected(BaseUrl) Then
                                Call GetIDBData(txtPid.Text, str, gblTimeOut, errMsg)
                                If Not IsNothing(str) And errMsg = "" Then
                                    ' The date is read from element 11 of the returned array and
                                    ' the status code from element 13.
                                    LastDate = CnvDt2(str(11))
                                    StatCode = str(13)
                                End If
                            Else
                                Exit Sub
                            End If
                        End If
                        ' Only status "X" prompts; answering Yes clears the load flag, and No
                        ' leaves it as it was.
                        If StatCode = "X" Then
                            If MsgBox("Warning - The NGS IDB indicates this mark is destroyed." & vbNewLine &
                                      "Mark this as 'NO-LOAD'?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                chkLoad.CheckState = CheckState.Unchecked
                            End If
                        End If
                    End If
                End If

            Case "txtSleve"
                ' Metres are converted to feet so the 10-foot test applies to both units, e.g. 3.1
                ' M gives about 10.17 ft and sets "A".
                Dim m As Double = Val(txtSleve.Text)
                If cboSleeveUnits.Text = "M" Then
                    'Code developed for super accuracy due to FGCS changes in accuracy 08/08/2011
                    m *= 3.28083333333333
                End If
                ' A zero sleeve clears both fields, and the empty text then stops "B" from being
                ' set below.
                If txtSleve.Text = "0" Then
                    txtSleve.Text = ""
                    cboSleeveUnits.Text = ""
                End If
                'Added Stability Override codes          3/7/2011
                If m >= 10 Then
                    cboStabOver.Text = "A"
                Else
                    If txtSleve.Text <> "" Then
                        cboStabOver.Text = "B"
                    End If
                End If

            Case "cboSleeveUnits"
                If sender.Text = "FT" Or sender.Text = "F" Then
                    If Val(txtSleve.Text) > 0 Then
                        ' Feet are converted to metres with one decimal place, e.g. 10 FT becomes
                        ' 3.0 MT; a zero or non-numeric value leaves the units as entered.
                        txtSleve.Text = (Val(txtSleve.Text) / 3.2808).ToString("#0.0")
                        cboSleeveUnits.Text = "MT"
                    End If
                End If

            Case "cboDepthUnits"
                If sender.Text = "FT" Or sender.Text = "F" Then
                    If Val(txtDepth.Text) > 0 Then
                        txtDepth.Text = (Val(txtDepth.Text) / 3.2808).ToString("#0.0")
                        cboDepthUnits.Text = "MT"
                    End If
                End If

            Case "cboFPRUnits"
                If sender.Text = "FT" Or sender.Text = "F" Then
                    If Val(txtFPRHt.Text) > 0 Then
                        ' Feet are converted to whole centimetres, e.g. 2 FT becomes 61 CM.
                        txtFPRHt.Text = (Val(txtFPRHt.Text) * 30.48).ToString("##0")
                        cboFPRUnits.Text = "CM"
                    End If
                ElseIf sender.text = "IN" Then
                    'Now switch inches

                    If Val(txtFPRHt.Text) > 0 Then
                        ' Inches are converted to whole centimetres, e.g. 10 IN becomes 25 CM.
                        txtFPRHt.Text = (Val(txtFPRHt.Text) * 2.54).ToString("##0")
                        cboFPRUnits.Text = "CM"
                    End If

                End If

        End Select


        ' This runs for every handled control after its own case.
        sender.text = Replace(sender.text, ";", "")

    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked

        Dim selection As String
        selection = e.ClickedItem.ToString

        ' Hide and make sure it closes before handling clicked menu item.
        ContextMenuStrip1.Hide()
        Application.DoEvents()

        ' Ctrl F5 is matched by its full text because it passes a different flag combination.
        If selection = "Ctrl F5-Plot Neighbors" Then
            FKP("F5", False, True)
            Exit Sub
        End If

        If VB.Left(selection, 1) = "F" Then
            ' "F5-..." gives "F5" and "F10-..." gives "F10".
            If Mid(selection, 3, 1) = "-" Then
                FKP(VB.Left(selection, 2), False, False)
                Exit Sub
            Else
                FKP(VB.Left(selection, 3), False, False)
                Exit Sub
            End If

        End If
        ' Any item that does not start with "F" is handled as a Ctrl command: if character 10 is
        ' "-", three characters are taken from position 7, otherwise two.
        If Mid(selection, 10, 1) = "-" Then
            FKP(Mid(selection, 7, 3), True, False)
            Exit Sub
        Else
            FKP(Mid(selection, 7, 2), True, False)
            Exit Sub
        End If

    End Sub


End Class
