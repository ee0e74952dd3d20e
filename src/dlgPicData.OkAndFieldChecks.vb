' Saves the dialog's edits when OK is clicked. Each changed mark field is appended as a
' pipe-delimited line to its own text file in gblAppDataFolder and copied into Desc. If anything
' was saved, the matching arrIDBData record is rebuilt from Desc. The photo date, direction and
' number are then handed to frmImage and the dialog is hidden. The other handlers show or hide
' fields for the selected photo option, filter typed characters, and reload or clear the form from
' the PID.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Friend Class dlgPicData
	Inherits System.Windows.Forms.Form
	
	Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim arrSTData() As String
        Dim blnSaveIDB As Boolean = False
        Dim intfilenum As Short
        Dim c As Integer
        Dim strHHString As String = ""
        Dim strNSEWDir As String = ""

        ' Any runtime error from here on is skipped and the next statement runs. For example, an
        ' arrIDBData line with fewer than 38 fields does not stop the handler.
        On Error Resume Next

        ' For the listed classes the set phrase is blanked before the save logic compares it. A
        ' phrase typed for such a class is never written.
        Select Case cboSetClass.Text
            Case "", "0"
            ' Each listed value is matched as exact text.
            Case "7", "9", "07", "09", "15", "16", "17", "21", "46", "47", "48", "49", "50", "56", "57", "58", "59", "60", "66", "80"
                txtSetPhrase.Text = ""
        End Select

        ' This is checked before any file is touched, so a blank PID writes nothing.
        If Trim(txtPid.Text) = "" Then
            MsgBox("PID required!")
            Exit Sub
        End If

        '**************************************************************************************************************************
        'The following code checks to see if new HH data been added...if so, then it writes it to the .txt file included in IDB.
        '**************************************************************************************************************************
        intfilenum = FreeFile()

        ' The HH record is written only when latitude or longitude differs from Desc and both
        ' boxes are non-blank. Clearing a coordinate leaves Desc as it was.
        If Trim(txtLat.Text) <> Trim(RemNull(Desc.Latitude)) Or Trim(txtLon.Text) <> Trim(RemNull(Desc.Longitude)) Then
            If Trim(txtLat.Text) <> "" And Trim(txtLon.Text) <> "" Then
                Desc.Latitude = txtLat.Text
                Desc.Longitude = txtLon.Text
                ' Blank hemispheres default to N and W before they are prefixed to the
                ' coordinates.
                If Trim(RemNull(Desc.Hemi1)) = "" Then Desc.Hemi1 = "N"
                If Trim(RemNull(Desc.Hemi2)) = "" Then Desc.Hemi2 = "W"

                ' A NumDec result of 1 gives HH2 and 2 gives HH1. Any other result leaves
                ' strNSEWDir empty, so that field of the line is blank.
                If NumDec(txtLat.Text, True) = 1 Then strNSEWDir = "HH2"
                If NumDec(txtLat.Text, True) = 2 Then strNSEWDir = "HH1"

                strHHString = Desc.PID & "|" & Desc.Designation & "|" & Desc.Hemi1 & txtLat.Text & "|" & Desc.Hemi2 & txtLon.Text & "|" & strNSEWDir & "|" & Fmt3(gblAgency, 6)

                ' Each file is closed before the next open, so one handle number can be reused by
                ' every section below.
                intfilenum = FreeFile()
                FileOpen(intfilenum, gblAppDataFolder & "HHFile.txt", OpenMode.Append)
                PrintLine(intfilenum, strHHString)
                FileClose(intfilenum)
                blnSaveIDB = True
            End If
        End If

        '**************************************************************************************************************************
        'The following code checks to see if new SD data added...if so then it writes it to the .txt file included in IDB.
        '**************************************************************************************************************************
        If Val(Desc.UID) > 0 Then
            ' Each field follows the same rule: it is written only when non-blank and different
            ' from the value in Desc. The Desc value is updated first, so pressing OK again does
            ' not append a duplicate.
            If Trim(txtStamping.Text) <> "" And Trim(txtStamping.Text) <> Trim(RemNull(Desc.Stamping)) Then
                Desc.Stamping = Trim(txtStamping.Text)
                FileOpen(intfilenum, gblAppDataFolder & "STFile.txt", OpenMode.Append)
                PrintLine(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|" & Trim(txtStamping.Text))
                FileClose(intfilenum)
                blnSaveIDB = True
            End If

            If Trim(cboAgcyInsc.Text) <> "" And Trim(cboAgcyInsc.Text) <> Trim(RemNull(Desc.LogoAgcyCode)) Then
                Desc.LogoAgcyCode = Trim(cboAgcyInsc.Text)
                FileOpen(intfilenum, gblAppDataFolder & "LCFile.txt", OpenMode.Append)
                PrintLine(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|" & Trim(cboAgcyInsc.Text))
                FileClose(intfilenum)
                blnSaveIDB = True
            End If

            If Trim(cboSurfType.Text) <> "" And Trim(cboSurfType.Text) <> Trim(RemNull(Desc.SurfMkr)) Then
                Desc.SurfMkr = Trim(cboSurfType.Text)
                FileOpen(intfilenum, gblAppDataFolder & "MTFile.txt", OpenMode.Append)
                PrintLine(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|" & Trim(cboSurfType.Text))
                FileClose(intfilenum)
                blnSaveIDB = True
            End If

            ' A changed set class writes the class together with the current phrase. Otherwise, a
            ' changed phrase alone writes the same line format with the unchanged class.
            If Trim(cboSetClass.Text) <> "" And Trim(cboSetClass.Text) <> Trim(RemNull(Desc.SurfSet)) Then
                Desc.SurfSet = Trim(cboSetClass.Text)
                Desc.SurfSetPhrase = Trim(txtSetPhrase.Text)
                FileOpen(intfilenum, gblAppDataFolder & "SCFile.txt", OpenMode.Append)
                Print(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|")
                PrintLine(intfilenum, Trim(cboSetClass.Text) & "|" & Trim(txtSetPhrase.Text))
                FileClose(intfilenum)
                blnSaveIDB = True
            Else
                ' This comparison uses Desc.SurfSetPhrase without RemNull, unlike the other
                ' fields.
                If Trim(txtSetPhrase.Text) <> "" And Trim(txtSetPhrase.Text) <> Trim(Desc.SurfSetPhrase) Then
                    Desc.SurfSetPhrase = Trim(txtSetPhrase.Text)
                    FileOpen(intfilenum, gblAppDataFolder & "SCFile.txt", OpenMode.Append)
                    Print(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|")
                    PrintLine(intfilenum, Trim(cboSetClass.Text) & "|" & Trim(txtSetPhrase.Text))
                    FileClose(intfilenum)
                    blnSaveIDB = True
                End If
            End If

            If Trim(txtDesignation.Text) <> "" And Trim(txtDesignation.Text) <> Trim(RemNull(Desc.Designation)) Then
                Desc.Designation = Trim(txtDesignation.Text)
                FileOpen(intfilenum, gblAppDataFolder & "DNFile.txt", OpenMode.Append)
                PrintLine(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|" & Trim(txtDesignation.Text))
                FileClose(intfilenum)
                blnSaveIDB = True
            End If

            ' F never carries a distance. P or R without a distance drops the code, so nothing is
            ' written for it.
            If cboFPRCode.Text = "F" Then
                txtFPRDist.Text = ""
            End If

            If (cboFPRCode.Text = "P" Or cboFPRCode.Text = "R") And txtFPRDist.Text = "" Then
                cboFPRCode.Text = ""
            End If

            If cboFPRCode.Text <> "" Then
                If cboFPRCode.Text <> Trim(RemNull(Desc.RFP)) Or txtFPRDist.Text <> Trim(RemNull(Desc.RFPHeight)) Then
                    ' The FP line is written only for these set classes. Class "21" blanks the
                    ' phrase above but is absent here, so it writes no FP line, yet blnSaveIDB is
                    ' still set below.
                    Select Case cboSetClass.Text
                        Case "7", "9", "07", "09", "15", "16", "17", "46", "47", "48", "49", "50", "56", "57", "58", "59", "60"
                            If cboFPRCode.Text = "F" Then
                                FileOpen(intfilenum, gblAppDataFolder & "FPFile.txt", OpenMode.Append)
                                PrintLine(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000") & "|F")
                                FileClose(intfilenum)
                                Desc.RFP = "F"
                            Else
                                FileOpen(intfilenum, gblAppDataFolder & "FPFile.txt", OpenMode.Append)
                                Print(intfilenum, Desc.PID & "|" & Format(Val(Desc.UID), "00000000"))
                                PrintLine(intfilenum, "|" & cboFPRCode.Text & "|" & txtFPRDist.Text)
                                FileClose(intfilenum)
                                Desc.RFP = cboFPRCode.Text
                                Desc.RFPHeight = txtFPRDist.Text
                            End If
                    End Select
                    blnSaveIDB = True
                End If
            End If
        End If
        ' Both FPR fields are cleared whatever happened above, including when the handler exits
        ' later for a missing direction.
        cboFPRCode.Text = ""
        txtFPRDist.Text = ""

        If blnSaveIDB Then
            ' The first record whose field 4 equals the PID has fields 2, 15, 18 to 21, 31, 32, 36
            ' and 37 replaced from Desc. Coordinates are stored with the hemisphere letter in
            ' front.
            For c = LBound(arrIDBData) To UBound(arrIDBData)
                arrSTData = Split(arrIDBData(c), "|")

                If Desc.PID = arrSTData(4) Then
                    arrSTData(2) = Trim(RemNull(Desc.Designation))
                    arrSTData(15) = Trim(RemNull(Desc.SurfMkr))
                    arrSTData(18) = Trim(RemNull(Desc.SurfSet))
                    arrSTData(19) = Trim(RemNull(Desc.SurfSetPhrase))
                    arrSTData(20) = Trim(RemNull(Desc.LogoAgcyCode))
                    arrSTData(21) = Trim(RemNull(Desc.Stamping))
                    arrSTData(31) = Trim(RemNull(Desc.Hemi1 & Desc.Latitude))
                    arrSTData(32) = Trim(RemNull(Desc.Hemi2 & Desc.Longitude))
                    arrSTData(36) = Trim(RemNull(Desc.RFP))
                    arrSTData(37) = Trim(RemNull(Desc.RFPHeight))

                    ' The rejoined line is stored at intDbRecIndex, not at c. intDbRecIndex must
                    ' therefore point at the matched record for it to be updated.
                    arrIDBData(intDbRecIndex) = VB.Join(arrSTData, "|")
                    Exit For
                End If
            Next
        End If

        ' PicDate is passed as an eight-digit year, month and day string.
        frmImage.PicDate = Format(DTPicker1.Value, "yyyyMMdd")
        frmImage.PicDirection = cboDirection.Text

        If optPhotoNum1.Checked = True Then
            frmImage.PicNumber = 1
        Else
            If optPhotoNum2.Checked = True Then
                frmImage.PicNumber = 2
            Else
                If optPhotoNum3.Checked = True Then
                    frmImage.PicNumber = 3
                    ' Option 3 needs a direction unless blnOkay is True. Exiting here keeps the
                    ' dialog open, but the file lines above have already been appended.
                    If Trim(cboDirection.Text) = "" And blnOkay = False Then
                        MsgBox("Photo direction required!")
                        Exit Sub
                    End If
                Else
                    ' When none of the first three options is checked, the number is 4 and any
                    ' direction is dropped.
                    frmImage.PicNumber = 4
                    cboDirection.Text = ""
                End If
            End If
        End If

        ' Tag is set to "Okay" before hiding. The image is disposed and released so its resources
        ' are freed while the form stays loaded.
        Me.Tag = "Okay"
        Image1.Image.Dispose()

        Image1.Image = Nothing
        Me.Hide()
	End Sub
	
	Private Sub optPhotoNum1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPhotoNum1.CheckedChanged
		' CheckedChanged also fires on the button being unchecked, so only the newly checked
		' option changes visibility. Option 1 shows the logo, stamping, marker-type and set-class
		' fields and hides and clears the direction.
		If sender.Checked Then
			cboAgcyInsc.Visible = True
			lbLogo.Visible = True
			cboSurfType.Visible = True
			lblMkType.Visible = True
			txtStamping.Visible = True
			lblStamp.Visible = True
			cboSetClass.Visible = True
			lblSetClass.Visible = True
			cboDirection.Visible = False
			lblDirection.Visible = False
			cboDirection.Text = ""
		End If
	End Sub
	
	''' <summary>
	''' Option 2 hides logo, stamping and direction and clears the direction, but leaves the
	''' marker-type visibility unchanged.
	''' </summary>
	Private Sub optPhotoNum2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPhotoNum2.CheckedChanged
		If sender.Checked Then
			cboAgcyInsc.Visible = False
			lbLogo.Visible = False
			cboDirection.Visible = False
			lblDirection.Visible = False
			cboDirection.Text = ""
			txtStamping.Visible = False
			lblStamp.Visible = False
			cboSetClass.Visible = True
			lblSetClass.Visible = True
		End If
	End Sub
	
	''' <summary>
	''' Option 3 shows the direction box without clearing it, because OKButton_Click requires a
	''' direction for this option.
	''' </summary>
	Private Sub optPhotoNum3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPhotoNum3.CheckedChanged
		If sender.Checked Then
			cboAgcyInsc.Visible = False
			lbLogo.Visible = False
			txtStamping.Visible = False
			lblStamp.Visible = False
			cboSetClass.Visible = True
			lblSetClass.Visible = True
			
			cboDirection.Visible = True
			lblDirection.Visible = True
		End If
	End Sub
	
	Private Sub txtDesignation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesignation.KeyPress
        ' Enter becomes a Tab to the next control. Lowercase letters become uppercase by
        ' subtracting 32, e.g. 'a' (97) becomes 'A' (65). Codes 0 and 8 (backspace) pass through.
        ' Any other disallowed key beeps and is suppressed by setting Handled.
        Dim KeyAscii As Short = Microsoft.VisualBasic.Asc(e.KeyChar)

        Select Case KeyAscii
            Case 0, 8
            Case 13
                System.Windows.Forms.SendKeys.Send("{tab}")
                KeyAscii = 0
            ' The allowed punctuation is space, & ' + , - . / and =, plus digits, uppercase
            ' letters and underscore.
            Case 32, 38, 39, 43, 44, 45, 46, 47, 61
            Case 48 To 57, 65 To 90, 95
            Case 97 To 122
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()
                KeyAscii = 0
        End Select

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
	End Sub
	
	Private Sub txtPid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPid.DoubleClick
		If txtPid.Text = "" Then
			' A double-click refills an empty PID box with strLastPID and never overwrites typed
			' text.
			txtPid.Text = strLastPID
		End If
	End Sub
	
	Private Sub txtPid_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPid.Leave
		Dim blnValid As Boolean
		
		' A valid PID reloads the form's data when focus leaves the box; an invalid one clears the
		' form.
		blnValid = isValidPID(txtPid.Text)
		
		If blnValid Then
			LoadData()
		Else
			Clearform()
		End If
	End Sub

    Private Sub txtStamping_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStamping.KeyPress
        On Error Resume Next

        Dim KeyAscii As Short = Microsoft.VisualBasic.Asc(e.KeyChar)

        ' Stamping allows space, & ( ) + - . / =, digits, letters and underscore. Apostrophe and
        ' comma are rejected here, though the designation box accepts them.
        Select Case KeyAscii
            Case 0, 8, 32
            Case 13
                System.Windows.Forms.SendKeys.Send("{tab}")
                KeyAscii = 0
            Case 38, 40, 41, 43, 45 To 47, 48 To 57, 61, 65 To 90, 95
            Case 97 To 122
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()
                KeyAscii = 0
        End Select

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
	End Sub
	
	Private Sub dlgPicData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		Dim strEmpty As String = ""
		
		' Data is reloaded when the PID differs from the last one used. When they match, it
		' reloads only if the box is blank and isValidPID accepts strLastPID.
		If txtPid.Text <> strLastPID Then
			LoadData()
		Else
			If Trim(txtPid.Text) = "" And isValidPID(strLastPID) Then LoadData()
		End If
		
		Dim blnValidPid As Boolean
		Dim blnPlotGoogleEarth As Boolean
		
		blnPlotGoogleEarth = frmMain.mnuPlotInGoogleEarth.Checked
		blnValidPid = isValidPID(txtPid.Text)
		
		' The plot runs only for option 1 with a valid PID while the Google Earth menu item is
		' checked. It uses the coordinates just loaded into Desc.
		If blnPlotGoogleEarth And blnValidPid And optPhotoNum1.Checked = True Then
			GooglePlot(txtPid.Text, Desc.Designation, Desc.Latitude, Desc.Hemi1, Desc.Longitude, Desc.Hemi2, strEmpty, 100)
		End If
	End Sub
	
	Private Sub txtSetPhrase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSetPhrase.KeyPress
        CheckKeyPress(e, 3)
	End Sub
	
	''' <summary>
	''' The parameters switch the set-class group, set-phrase group, stamping-and-logo group and FPR
	''' group. The IDB photo controls depend only on whether cboIDBPhotos has any items.
	''' </summary>
	Private Sub ShowHide(ByVal blnSC As Boolean, ByVal blnSP As Boolean, ByVal blnStampLogo As Boolean, ByVal blnShowFPR As Boolean)
		lblSetClass.Visible = blnSC
		cboSetClass.Visible = blnSC
		
		lblSetPhrase.Visible = blnSP
		txtSetPhrase.Visible = blnSP
		
		lblStamp.Visible = blnStampLogo
		txtStamping.Visible = blnStampLogo
		lbLogo.Visible = blnStampLogo
		cboAgcyInsc.Visible = blnStampLogo
		
		cboFPRCode.Visible = blnShowFPR
		txtFPRDist.Visible = blnShowFPR
		cboFPRUnits.Visible = blnShowFPR
		
		If cboIDBPhotos.Items.Count = 0 Then
			cmdViewPhotos.Visible = False
			lblIDBPhoto.Visible = False
			cboIDBPhotos.Visible = False
		Else
			cmdViewPhotos.Visible = True
			lblIDBPhoto.Visible = True
			cboIDBPhotos.Visible = True
		End If
	End Sub
	
	Private Sub txtLat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLat.Leave
		txtLat.Text = Trim(txtLat.Text)
		
		' The trimmed latitude goes through DMToDMS only when it is exactly 8 characters with the
		' period at position 5, e.g. "3845.123". Any other form is left as typed.
		If InStr(txtLat.Text, ".") = 5 And Len(txtLat.Text) = 8 Then txtLat.Text = DMToDMS(txtLat.Text)
	End Sub
End Class
