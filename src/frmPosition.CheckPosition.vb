' Validates and steers data entry on a position form. Clearform blanks the form's text fields and
' restores the pale background on the main position fields. CheckPosition checks latitude,
' longitude, hemispheres, datum, order, source code, dates and horizontal tech, and appends one
' message per problem to ErrMsg. It copies coordinates into Desc only while no message has been
' added. The KeyPress handlers filter or uppercase typed characters and turn Enter into Tab. The
' Leave handlers uppercase combo text and cut it to a fixed length, and the context menu passes
' function-key names to FKP.
Partial Friend Class frmPosition
    Inherits System.Windows.Forms.Form

    Sub Clearform() Handles cmdClear.Click
        ' With On Error Resume Next, a control that rejects an assignment is skipped and clearing
        ' carries on.
        On Error Resume Next
        Dim ctrl, ctrlChild As Control
        ' Only top-level controls and the direct children of a GroupBox or Panel are visited. A
        ' ListBox is cleared only when it sits inside one of those containers.
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is TextBox _
                Or TypeOf ctrl Is ComboBox Then
                ctrl.Text = ""
            ElseIf TypeOf ctrl Is GroupBox _
                Or TypeOf ctrl Is Panel Then
                For Each ctrlChild In ctrl.Controls
                    If TypeOf ctrlChild Is TextBox _
                     Or TypeOf ctrlChild Is ComboBox _
                     Or TypeOf ctrlChild Is ListBox Then
                        ctrlChild.Text = ""
                    End If
                Next
            End If
        Next
        ' The same OLE colour value goes on all seven required position fields, undoing any
        ' highlight from earlier checks.
        txtLatitude.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
        txtHemi1.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
        txtLongitude.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
        txtHemi2.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
        cboHSource.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
        cboHOrder.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
        cboHDatum.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
    End Sub

    ''' <summary>
    ''' The caller reads ErrMsg afterwards. An empty ErrMsg means every check passed. "Canceled"
    ''' means latitude or longitude was blank, so the form was cleared and the other checks never
    ''' ran.
    ''' </summary>
    Sub CheckPosition(ByRef ErrMsg As String)
        Dim i As Short

        ErrMsg = ""

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'position section
        'Latitude
        txtLatitude.Text = Trim(txtLatitude.Text)
        If txtLatitude.Text <> "" Then
            ' Latitude is read as DDMMSS with an optional fraction, so any decimal point must be
            ' the seventh character, as in "384512.12345".
            i = InStr(1, txtLatitude.Text, ".")
            If i > 0 And i <> 7 Then ErrMsg = ErrMsg & "Invalid latitude!" & vbCrLf
            ' Val reads each two-character slice: degrees in 1-2, minutes in 3-4 and seconds in
            ' 5-6. For example, "914512" fails because 91 > 90, and "386012" fails because 60 >
            ' 59.
            If Val(Mid(txtLatitude.Text, 1, 2)) > 90 _
                    Or Val(Mid(txtLatitude.Text, 3, 2)) > 59 _
                    Or Val(Mid(txtLatitude.Text, 5, 2)) > 59 Then
                ErrMsg = ErrMsg & "Invalid latitude!" & vbCrLf
            End If
            If Trim(txtHemi1.Text) = "" _
                    Then ErrMsg = ErrMsg & vbCrLf & "N/S Hemisphere required!" & vbCrLf
            ' Latitude is checked first, so at this point ErrMsg holds only latitude problems.
            If ErrMsg = "" Then
                Desc.Latitude = txtLatitude.Text
                Desc.Hemi1 = txtHemi1.Text
            End If
        Else
            ' ErrMsg is replaced rather than appended to, so any latitude messages built above are
            ' discarded.
            ErrMsg = "Canceled"
            Clearform()
            Exit Sub
        End If

        'Longitude
        txtLongitude.Text = Trim(txtLongitude.Text)
        If txtLongitude.Text <> "" Then
            i = InStr(1, txtLongitude.Text, ".")
            ' Longitude is read as DDDMMSS. Six bare digits, or a point in position 7, mean a
            ' two-digit degree, so a zero is put in front: "771530.5" becomes "0771530.5".
            If i = 0 And Len(txtLongitude.Text) = 6 Then
                txtLongitude.Text = "0" & txtLongitude.Text
            End If
            If i = 7 Then
                txtLongitude.Text = "0" & txtLongitude.Text
            End If
            ' The point position is found again after padding, because padding moves it from 7 to
            ' 8.
            i = InStr(1, txtLongitude.Text, ".")
            If i > 0 And i <> 8 Then ErrMsg = ErrMsg & vbCrLf & "Invalid longitude!" & vbCrLf
            ' Degrees are read from characters 1-3, minutes from 4-5 and seconds from 6-7. Any
            ' degree value up to 360 is accepted.
            If Val(Mid(txtLongitude.Text, 1, 3)) > 360 _
                    Or Val(Mid(txtLongitude.Text, 4, 2)) > 59 _
                    Or Val(Mid(txtLongitude.Text, 6, 2)) > 59 Then
                ErrMsg = ErrMsg & vbCrLf & "Invalid longitude!" & vbCrLf
            End If
            If Trim(txtHemi2.Text) = "" _
                    Then ErrMsg = ErrMsg & vbCrLf & "Hemisphere required!" & vbCrLf
            ' ErrMsg now also holds latitude messages, so a bad latitude also stops the longitude
            ' from being saved.
            If ErrMsg = "" Then
                Desc.Longitude = txtLongitude.Text
                Desc.Hemi2 = txtHemi2.Text
            End If
        Else
            ' The latitude may already have been copied into Desc before this cancel.
            ErrMsg = "Canceled"
            Clearform()
            Exit Sub
        End If
        'is there a latitude or longitude
        'make sure that there is a horizontal datum
        If txtLatitude.Text <> "" Or txtLongitude.Text <> "" Then
            If Trim(cboHDatum.Text) = "" Then
                ErrMsg = ErrMsg & vbCrLf & "Horizontal datum required!"
            End If
        End If
        'check accuracy
        If Trim(cboHOrder.Text) <> "" Then
            ' Only orders A, B, 1, 2 and 3 call for five decimal places on both coordinates. Any
            ' other order value skips this check.
            Select Case cboHOrder.Text
                Case "A", "B", "1", "2", "3"
                    If NumDec(txtLatitude.Text, True) <> 5 Or NumDec(txtLongitude.Text, True) <> 5 Then
                        ErrMsg = ErrMsg & vbCrLf & "Position expected to 5 decimals for " & cboHOrder.Text & " order!"
                    End If
            End Select
        End If
        'check Source code
        If Trim(cboHSource.Text) = "" Then
            ErrMsg = ErrMsg & vbCrLf & "Horizontal position source code required!"
        End If
        'check date
        If Trim(txtEAdjDt.Text) <> "" Then
            ' The trimmed text is passed to isValidDate, but the field itself keeps any
            ' surrounding spaces.
            If Not isValidDate(Trim(txtEAdjDt.Text)) Then
                ErrMsg = ErrMsg & vbCrLf & "Ellipsoid ht adjustment date invalid!"
            End If
        End If

        If Trim(txtHAdjDt.Text) <> "" Then
            If Not isValidDate(Trim(txtHAdjDt.Text)) Then
                ErrMsg = ErrMsg & vbCrLf & "Horizontal adjustment date invalid!"
            End If
        End If

        If Trim(txtVAdjDt.Text) <> "" Then
            If Not isValidDate(Trim(txtVAdjDt.Text)) Then
                ErrMsg = ErrMsg & vbCrLf & "Orthometric height adjustment date invalid!"
            End If
        End If

        If Trim(txtVObsDt.Text) <> "" Then
            If Not isValidDate(Trim(txtVObsDt.Text)) Then
                ErrMsg = ErrMsg & vbCrLf & "Orthometric observation date invalid!"
            End If
        End If
        'require latitude and longitude to 5 decimals when tech code is 'G'
        If cboHTech.Text = "G" And NumDec(txtLatitude.Text, True) <> 5 Then
            ErrMsg = ErrMsg & vbCrLf & "Latitude expected to 5 decimals for Horizontal Tech 'G'!"
        End If
        If cboHTech.Text = "G" And NumDec(txtLongitude.Text, True) <> 5 Then
            ErrMsg = ErrMsg & vbCrLf & "Longitude expected to 5 decimals for Horizontal Tech 'G'!"
        End If
    End Sub

    ''' <summary>
    ''' Accepts only the uppercase letters A, B, D, F, G, H, N, P and T. Their lowercase forms are
    ''' shifted up by 32, so 'g' (103) becomes 'G' (71).
    ''' </summary>
    Private Sub cboVTech_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboVTech.KeyPress
        Select Case Asc(e.KeyChar)
            ' Codes 0 and 8 (backspace) pass through unchanged so editing still works.
            Case 0, 8
            Case 13
                SendKeys.Send("{tab}")
                ' Setting KeyChar to Chr(0) marks the key as rejected, and the test below then
                ' sets Handled so the key is dropped.
                e.KeyChar = Chr(0)
            Case 65, 66, 68, 70, 71, 72, 78, 80, 84
            Case 97 To 98, 100, 102 To 104, 110, 112, 116
                e.KeyChar = Chr(Asc(e.KeyChar) - 32)
            Case Else
                Beep()
                e.KeyChar = Chr(0)
        End Select
        If e.KeyChar = Chr(0) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' sender is late-bound, so SelectionStart, SelectionLength and Text resolve at run time. This
    ''' works on both the TextBox and the ComboBox controls listed.
    ''' </summary>
    Public Sub cbo_Enter(sender As Object, e As EventArgs) _
            Handles cboTransCode.Enter, cboEClass.Enter, cboVTech.Enter,
            cboVOrder.Enter, cboVClass.Enter, cboHOrder.Enter,
            cboHDatum.Enter, cboHSource.Enter, cboHTech.Enter, cboHClass.Enter,
            txtCorrNE.Enter, txtCorrSn.Enter, txtStdN.Enter, txtStdE.Enter, txtStdh.Enter, txtPack.Enter,
            cboZone_1.Enter, cboZone_2.Enter, cboZone_3.Enter, cboZone_4.Enter, cboZone_5.Enter,
            cboGeoidModel.Enter, cboGeoidSource.Enter, txtGeoidHt.Enter,
            cboEDatum.Enter, cboESource.Enter, cboETech.Enter, cboEOrder.Enter, txtEHt.Enter,
            txtEEpoch.Enter, txtEAdjDt.Enter, txtGravSigma.Enter, txtDynHt.Enter, txtGravity.Enter,
            txtVObsDt.Enter, cboVDatum.Enter, cboVSource.Enter, txtVAdjDt.Enter, txtOrthoHt.Enter,
            txtVEpoch.Enter,
            txtLatitude.Enter, txtHemi1.Enter, txtHemi2.Enter, txtLongitude.Enter,
            txtHEpoch.Enter, txtHAdjDt.Enter
        'selects the text when the user enters the box
        sender.SelectionStart = 0
        sender.SelectionLength = Len(sender.Text)
    End Sub

    Private Sub cboGeoidModel_Leave(sender As Object, e As EventArgs) Handles cboGeoidModel.Leave
        ' Only the first character of the geoid model is kept when focus leaves the box.
        cboGeoidModel.Text = Microsoft.VisualBasic.Left(cboGeoidModel.Text, 1)
    End Sub

    Private Sub cbo_DropdownClosed(sender As Object, e As EventArgs) _
            Handles cboTransCode.DropDownClosed, cboEClass.DropDownClosed,
            cboVTech.DropDownClosed, cboVOrder.DropDownClosed, cboVClass.DropDownClosed, cboVCode.DropDownClosed,
            cboVDatum.DropDownClosed, cboVSource.DropDownClosed,
            cboHOrder.DropDownClosed, cboHDatum.DropDownClosed, cboHSource.DropDownClosed, cboHTech.DropDownClosed,
            cboHClass.DropDownClosed,
            cboZone_1.DropDownClosed, cboZone_2.DropDownClosed, cboZone_3.DropDownClosed, cboZone_4.DropDownClosed, cboZone_5.DropDownClosed,
            cboGeoidModel.DropDownClosed, cboGeoidSource.DropDownClosed,
            cboEDatum.DropDownClosed, cboESource.DropDownClosed, cboETech.DropDownClosed, cboEOrder.DropDownClosed
        ' Closing a drop-down sends Tab, moving focus to the next control as if the user had
        ' confirmed the choice.
        SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' Digits only, plus backspace. Enter becomes Tab, and every other key beeps and is dropped.
    ''' </summary>
    Sub KPDigits(sender As Object, e As KeyPressEventArgs) _
            Handles txtPack.KeyPress, txtEEpoch.KeyPress, txtVAdjDt.KeyPress, cboEOrder.KeyPress, txtHAdjDt.KeyPress, txtEAdjDt.KeyPress
        Select Case Asc(e.KeyChar)
            Case 0, 8
            Case 13
                SendKeys.Send("{tab}")
                e.KeyChar = Chr(0)
            Case 48 To 57
            Case Else
                Beep()
                e.KeyChar = Chr(0)
        End Select
        If e.KeyChar = Chr(0) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The same as KPDigits but also allows the period (46), for decimal positions, heights and
    ''' epochs.
    ''' </summary>
    Sub KPDigitsDec(sender As Object, e As KeyPressEventArgs) _
            Handles txtStdh.KeyPress, txtStdE.KeyPress, txtStdN.KeyPress, txtVEpoch.KeyPress, txtOrthoHt.KeyPress, txtLongitude.KeyPress, txtHEpoch.KeyPress, txtLatitude.KeyPress
        Select Case Asc(e.KeyChar)
            Case 0, 8
            Case 13
                SendKeys.Send("{tab}")
                e.KeyChar = Chr(0)
            Case 46
            Case 48 To 57
            Case Else
                Beep()
                e.KeyChar = Chr(0)
        End Select
        If e.KeyChar = Chr(0) Then e.Handled = True
    End Sub

    Sub KPLettersNDigits(sender As Object, e As KeyPressEventArgs) _
            Handles cboEDatum.KeyPress, cboHDatum.KeyPress _
                    , cboZone_1.KeyPress, cboZone_2.KeyPress, cboZone_3.KeyPress, cboZone_4.KeyPress, cboZone_5.KeyPress
        Select Case Asc(e.KeyChar)
            Case 0, 8
            Case 13
                SendKeys.Send("{tab}")
                e.KeyChar = Chr(0)
            Case 48 To 57
            Case 65 To 90
            Case 97 To 122
                ' Subtracting 32 maps ASCII lowercase to uppercase, for example 'a' (97) to 'A'
                ' (65).
                e.KeyChar = Chr(Asc(e.KeyChar) - 32) 'if lower case, make upper
            Case Else
                Beep()
                e.KeyChar = Chr(0)
        End Select
        If e.KeyChar = Chr(0) Then e.Handled = True
    End Sub

    Sub cbo_Leave(sender As Object, e As EventArgs) _
            Handles cboEDatum.Leave, cboESource.Leave,
            cboVTech.Leave, cboVClass.Leave, cboVCode.Leave, cboVOrder.Leave, cboVDatum.Leave, cboVSource.Leave,
            cboHOrder.Leave, cboHDatum.Leave, cboHSource.Leave, cboHTech.Leave,
            cboGeoidSource.Leave
        ' The text is uppercased before it is cut, so "nad" in cboHDatum becomes "NAD" and then
        ' "NA".
        sender.text = UCase$(sender.text)
        ' The cut length is chosen by the control's Name string, so renaming a control in the
        ' designer silently turns off its truncation.
        Select Case sender.name
            Case "cboESource", "cboGeoidSource", "cboHOrder", "cboHSource", "cboHTech",
                    "cboVClass", "cboVOrder", "cboVSource", "cboVTech", "cboTransCode", "cboVCode"
                sender.text = Microsoft.VisualBasic.Left(sender.text, 1)
            Case "cboEClass", "cboEDatum", "cboHDatum", "cboVDatum", "cboGeoidModel"
                sender.text = Microsoft.VisualBasic.Left(sender.text, 2)
            Case "txtPack"
                sender.text = Microsoft.VisualBasic.Left(sender.text, 4)
            Case Else
        End Select
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        ' Takes the first three characters of the item text, trimmed and without hyphens. For
        ' example, an item starting "F2-" gives "F2"; the "Shift F3-" item gives "Shi", which is F3
        ' with Shift.
        Dim key As String = Replace(Trim(Microsoft.VisualBasic.Left(e.ClickedItem.ToString, 3)), "-", "")
        ' The Shift item calls FKP with "F3" and True. Every other item passes its trimmed prefix
        ' with False.
        If key = "Shi" Then FKP("F3", True) Else FKP(key, False)
    End Sub

End Class
