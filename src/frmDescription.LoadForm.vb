' LoadForm copies the shared Desc record into this form's controls and into frmDescText and
' frmPosition, and it also writes a few values back into Desc. Before that it can download server
' photos into image windows and open or refresh the photo list viewer. Agency symbols are turned
' into a group and symbol pair through GetAgcyGrpCode. The DRCode decides whether the recovery
' fields are filled or cleared, and the surface setting code sets the phrase box's color and
' tooltip. LoadDiscrepViewer reads the block of the discrepancy file that belongs to the SSN
' chosen in cboSSN and shows it on frmDiscrep.
Imports System.IO
Imports WinDesc.frmMain
Imports WinDesc.modClasses
Imports WinDesc.modIntData
Imports WinDesc.modLibCalls
Imports WinDesc.modPhoto
Imports WinDesc.modCalcs
Imports WinDesc.modEditData
Imports WinDesc.ErrClass
Partial Friend Class frmDescription
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Reads Desc and fills controls in a fixed order. For DRCode "N" it also changes Desc.RecCode
	''' and Desc.Condition, and for codes other than "N" and "R" it sets Desc.Condition to "S".
	''' </summary>
	Public Sub LoadForm()
		Dim arrPhotoList(0) As String
		Dim TempArray() As String
		Dim pic As Integer
		Dim i As Integer
		Dim eCode As Short
		Dim strPhotoCode As String = ""
		Dim strPhotoNumber As String = ""
		Dim strPhotoDate As String = ""
		Dim strAgency As String = ""
		Dim strAgcyGrp As String = ""
		Dim strAgcySymb As String = ""
		Dim strPhotoList As String = ""

		On Error GoTo Errhandler

		cboDRCode.Text = Desc.DRCode

		If frmMain.mnuViewServerPhotos.Checked And modCalcs.isValidPID(Desc.Pid) Then
			' Fills arrPhotoList with photo file names for the PID. An empty first element means
			' no photos came back, and the loop is skipped.
			GetIntPhotoListForOne(Desc.Pid, arrPhotoList, 30, strPhotoList)

			If arrPhotoList(0) <> "" Then
				For pic = 0 To UBound(arrPhotoList)
					GetIntPhotoFile(Desc.Pid, "", gblAppDataFolder, arrPhotoList(pic), strPhotoList)
					' A non-empty strPhotoList after the download ends LoadForm at once, so none
					' of the fields below get loaded.
					If strPhotoList <> "" Then
						Exit Sub
					End If

					With New frmImage

						.PicFName = gblAppDataFolder & arrPhotoList(pic)
						.LoadPic()
						' Splits the photo file name into its code, designation, number and date
						' parts, which are then copied onto the image window.
						ParsePhotoName(arrPhotoList(pic), strPhotoCode, Desc.Designation, strPhotoNumber, strPhotoDate)
						.picDesig = Desc.Designation
						.PicNumber = Val(strPhotoNumber)
						.PicDate = strPhotoDate
						' If strPhotoNumber were "3E", PicNumber would be Val("3E") = 3 and
						' PicDirection would be "E".
						.PicDirection = Mid(strPhotoNumber, 2)
						.PicPid = Desc.Pid
						' The Tag holds the photo's index in arrPhotoList.
						.Tag = pic
						.Show()

					End With

					' Any Temp.jpg left in gblAppDataFolder is removed after each photo window is
					' shown.
					If My.Computer.FileSystem.FileExists(gblAppDataFolder & "Temp.jpg") Then
						My.Computer.FileSystem.DeleteFile(gblAppDataFolder & "Temp.jpg")
					End If
				Next
			End If
		End If

		If frmMain.mnuViewPhotoList.Checked And modCalcs.isValidPID(Desc.Pid) Then
			' The photo list window is created and placed only once and is reused afterwards.
			' strPhotoList is filled only when the server photo branch ran, otherwise it is still
			' empty here.
			If IsFormLoaded("frmPhotoList") = False Then
				frmPhotoList = New frmEdit
				frmPhotoList.Name = "frmPhotoList"
				Call LoadFormLocationSize(frmPhotoList)
				frmPhotoList.Show()
			End If
			LoadPhotoListViewer(strPhotoList)
		End If

		'Display decision input rec code
		If IsDBNull(Desc.RecCode) Then
			cboRecCode.Text = " "
		ElseIf Desc.DRCode = "N" Then
			' For DRCode "N" the rec code is blanked in the record as well as on screen, and the
			' condition is forced to "N".
			cboRecCode.Text = " "
			Desc.Condition = "N"
			Desc.RecCode = " "
		Else
			cboRecCode.Text = Desc.RecCode
		End If

		txtDesignation.Text = Trim(Desc.Designation)

		txtPid.Text = Trim(Desc.Pid)
		' The button is only ever shown here, never hidden, so it stays visible when a later
		' record has an invalid PID.
		If isValidPID(Desc.Pid) Then
			cmdPhotoList.Visible = True
		End If
		txtAlias.Text = Trim(Desc.Alias_Renamed)
		cboCountry.Text = Trim(Desc.Country)
		cboState.Text = Trim(Desc.State)
		cboCounty.Text = Trim(Desc.County)

		' Any value other than "N", including an empty one, checks the load box.
		If Desc.LoadThisDesc = "N" Then
			chkLoad.CheckState = System.Windows.Forms.CheckState.Unchecked
		Else
			chkLoad.CheckState = System.Windows.Forms.CheckState.Checked
		End If

		If Desc.OrigBMDest = "Y" Then
			chkOrigDest.Checked = True
		Else
			chkOrigDest.Checked = False
		End If

		txtQuad.Text = Trim(Desc.Quad)
		cboApp.Text = Trim(Desc.Application)
		cboSatellite.Text = Trim(Desc.Satellite)
		txt4chid.Text = Trim(Desc.CORSID)

		'Get bench mark monument agency group and symbol
		strAgency = Trim(Desc.MonAgcySymbol)
		strAgcyGrp = ""
		strAgcySymb = ""
		' Only the group output is used here. The agency box shows the record's own symbol.
		GetAgcyGrpCode(strAgency, strAgcyGrp, strAgcySymb)
		cboMonAgcyGrp.Text = strAgcyGrp
		cboMonAgcy.Text = Trim(Desc.MonAgcySymbol)

		'Set date and Suorce of Coordinates
		txtDateSet.Text = Trim(Desc.MonDate)
		txtSetCOP.Text = Trim(Desc.MonCOP)

		txtVMNum.Text = Trim(Desc.VMNum)
		' The extra VM numbers are tested untrimmed and then joined with single spaces, so "A1"
		' and "B2" give "A1 B2".
		If Desc.VMNum2 <> "" Then
			txtVMNum.Text = txtVMNum.Text & " " & Trim(Desc.VMNum2)
		End If
		If Desc.VMNum3 <> "" Then
			txtVMNum.Text = txtVMNum.Text & " " & Trim(Desc.VMNum3)
		End If
		If Desc.VMNum4 <> "" Then
			txtVMNum.Text = txtVMNum.Text & " " & Trim(Desc.VMNum4)
		End If

		' Codes "N" and "R" fill the recovery fields. Every other code clears them and forces the
		' condition to "S".
		If Desc.DRCode = "N" Or Desc.DRCode = "R" Then
			'not recovered
			If Trim(Desc.RcvrAgcySymbol) <> "" Then
				strAgency = Trim(Desc.RcvrAgcySymbol)
			Else
				' When no recovery agency is stored, the agency is taken from the submitter's
				' email.
				strAgency = GetAgcySymbFromEmail(Desc.SubmitEmail)
			End If

			If strAgency <> "" Then
				strAgcyGrp = ""
				strAgcySymb = ""
				GetAgcyGrpCode(strAgency, strAgcyGrp, strAgcySymb)
				cboRcvrAgcyGrp.Text = strAgcyGrp
				cboRecAgcy.Text = strAgency
			End If

			'Setting only requires that you insert the agency cop
			txtDateRec.Text = Trim(Desc.RcvrDate)

			If Trim(Desc.RcvrCOP) <> "" Then
				txtRecCOP.Text = Trim(Desc.RcvrCOP)
			Else
				' A submitter name of exactly 3 characters is used as the COP in upper case.
				' Otherwise the first letters of the space-separated words are joined and cut to
				' 3, so "Survey Crew North Team" gives "SCN". If there is no name, gblCOP is used.
				If Trim(RemNull(Desc.SubmitName)) <> "" Then
					If Len(Trim(RemNull(Desc.SubmitName))) = 3 Then
						txtRecCOP.Text = UCase(Trim(RemNull(Desc.SubmitName)))
					Else
						TempArray = Split(Trim(RemNull(Desc.SubmitName)))
						strAgcySymb = ""
						' Repeated spaces produce empty elements, and those add nothing to the
						' initials.
						For i = LBound(TempArray) To UBound(TempArray)
							strAgcySymb = strAgcySymb & Microsoft.VisualBasic.Left(TempArray(i), 1)
						Next i
						txtRecCOP.Text = UCase(Microsoft.VisualBasic.Left(strAgcySymb, 3))
					End If
				Else
					txtRecCOP.Text = gblCOP
				End If
			End If

			cboCondition.Text = Trim(Desc.Condition)

		Else
			cboRcvrAgcyGrp.Text = ""
			cboRecAgcy.Text = ""
			txtDateRec.Text = ""
			txtRecCOP.Text = ""
			cboCondition.Text = "S"
			Desc.Condition = "S"

		End If

		cboSurfCat.Text = Trim(Desc.SurfCat)
		' The magnitude combo and its label are made visible for every record.
		cboSurfMag.Visible = True
		lblSurfMag.Visible = True

		cboSurfType.Text = Trim(Desc.SurfMkr)
		cboSurfMag.Text = Trim(Desc.SurfMag)
		cboStabOver.Text = Trim(Desc.StabOver)
		cboFPRCode.Text = Trim(Desc.RFP)
		txtFPRHt.Text = Trim(Desc.RFPHeight)
		cboFPRUnits.Text = Trim(Desc.RFPUnits)
		cboSurfSet.Text = Trim(Desc.SurfSet)

		' eCode holds the numeric value of SurfSet and drives the phrase rules below.
		eCode = Val(Desc.SurfSet)

		txtSetPhrase.Text = Trim(Desc.SurfSetPhrase)

		'Logo agency and group
		strAgency = Trim(Desc.LogoAgcyCode)
		strAgcyGrp = ""
		strAgcySymb = ""
		GetAgcyGrpCode(strAgency, strAgcyGrp, strAgcySymb)
		cboLogoGroup.Text = strAgcyGrp
		cboAgcyInsc.Text = strAgency

		txtStamp.Text = Trim(Desc.Stamping)

		cboUMkType.Text = Trim(Desc.UdgMkr)
		cboUMagCode.Text = Trim(Desc.UdgMag)
		cboUStab.Text = Trim(Desc.UdgStab)
		cboUSetCode.Text = Trim(Desc.UdgSet)
		txtUdgSetDate.Text = Trim(Desc.UdgSetDate)

		'Rec depth
		txtDepth.Text = Trim(Desc.RPDepth)
		cboDepthUnits.Text = Trim(Desc.RPUnits)

		txtSleve.Text = Trim(Desc.SleeveDepth)
		cboSleeveUnits.Text = Trim(Desc.SlDepthUnits)

		'getOldPID
		txtOldPID.Text = Trim(Desc.RstPid)
		txtRstDesig.Text = Trim(Desc.RstDesig)

		txtUID.Text = Trim(Desc.UID)

		If Desc.Photo = "Y" Then
			chkPhoto.Checked = True
		Else
			chkPhoto.Checked = False
		End If

		' The first group marks the phrase as not allowed and greys the box. Codes 30 to 41
		' require a phrase, and all others make it optional.
		Select Case eCode
			Case "07", "09", "15", "16", "17", "21",
				"46" To "50", "56" To "60",
				"66", "80"
				txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
				ToolTip1.SetToolTip(txtSetPhrase, "Phrase not allowed with this setting")
			Case "30" To "41"
				txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				ToolTip1.SetToolTip(txtSetPhrase, "Phrase required with this setting")
			Case Else
				txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				ToolTip1.SetToolTip(txtSetPhrase, "Phrase optional with this setting")
		End Select

		If Desc.SpellCheck = "Y" Then
			ToolStripStatusLabel1.Text = "Spelling Checked: YES"
		Else
			ToolStripStatusLabel1.Text = "Spelling Checked: NO"
		End If

		If Desc.NeighborRun = "Y" Then
			ToolStripStatusLabel2.Text = "Neighbor Run: YES"
		Else
			ToolStripStatusLabel2.Text = "Neighbor Run: NO"
		End If

		If Desc.DiscrepRun = "Y" Then
			ToolStripStatusLabel3.Text = "Discrep Run: YES"
		ElseIf Desc.DiscrepRun = "N" Then
			ToolStripStatusLabel3.Text = "Discrep Run: NO"
		Else
			ToolStripStatusLabel3.Text = ""
		End If

		' The status shows "RAD" for the standard recovery sentence, "NO TEXT" when the text is
		' empty, and otherwise the trimmed length, for example "Text: 120 Chr.".
		If Trim(Desc.DescriptiveText) = "RECOVERED AS DESCRIBED." Then
			ToolStripStatusLabel4.Text = "Text: RAD"
		ElseIf Trim(Desc.DescriptiveText) = "" Then
			ToolStripStatusLabel4.Text = "Text: NO TEXT"
		Else
			ToolStripStatusLabel4.Text = "Text: " & Len(Trim(Desc.DescriptiveText)).ToString & " Chr."
		End If

		frmDescText.txtViewFile.Text = Trim(Desc.DescriptiveText)
		frmDescText.txtViewFile.SelectionStart = 0
		' Keeps a copy of the text as loaded in strOrigText on the text window.
		frmDescText.strOrigText = frmDescText.txtViewFile.Text
		frmDescText.txtViewHist.Text = Trim(Desc.HistoricalText)

		frmDescText.Text = "Descriptive text for " & txtDesignation.Text

		' Required position fields get the &H80000005 background when filled and &HE0FFFF when
		' empty.
		With frmPosition
			.txtLatitude.Text = Trim(Desc.Latitude)
			If Trim(.txtLatitude.Text) <> "" Then
				.txtLatitude.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.txtLatitude.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			.txtLongitude.Text = Trim(Desc.Longitude)
			If Trim(.txtLongitude.Text) <> "" Then
				.txtLongitude.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.txtLongitude.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			.txtHemi1.Text = Trim(Desc.Hemi1)
			' An empty hemisphere takes the global default first, so the empty color shows only
			' when both are blank.
			If .txtHemi1.Text = "" Then
				.txtHemi1.Text = gblHemi1
			End If

			If Trim(.txtHemi1.Text) <> "" Then
				.txtHemi1.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.txtHemi1.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			.txtHemi2.Text = Trim(Desc.Hemi2)
			.txtHemi2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			If .txtHemi2.Text = "" Then
				.txtHemi2.Text = gblHemi2
			End If
			If Trim(.txtHemi2.Text) <> "" Then
				.txtHemi2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.txtHemi2.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			' RemNull is applied to the date fields before they are trimmed.
			.txtHAdjDt.Text = Trim(RemNull(Desc.HAdjDate))

			.cboHDatum.Text = Trim(Desc.HDat)
			If .cboHDatum.Text <> "" Then
				.cboHDatum.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.cboHDatum.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			.cboHOrder.Text = Trim(Desc.HOrder)
			If .cboHOrder.Text <> "" Then
				.cboHOrder.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.cboHOrder.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			.txtHEpoch.Text = Trim(Desc.Epoch)

			.cboHSource.Text = Trim(Desc.HSource)
			If .cboHSource.Text <> "" Then
				.cboHSource.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Else
				.cboHSource.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0FFFF)
			End If

			.cboHTech.Text = Trim(Desc.HTech)

			.txtStdN.Text = Trim(Desc.NRANorth)
			.txtStdE.Text = Trim(Desc.NRAEast)

			.txtStdh.Text = Trim(Desc.NRAh)
			.txtCorrSn.Text = Trim(Desc.CorrSn)
			.txtCorrNE.Text = Trim(Desc.CorrNE)

			'vertical
			.cboVSource.Text = Trim(Desc.VSource)

			.txtOrthoHt.Text = Trim(Desc.OHt)
			.txtVAdjDt.Text = Trim(RemNull(Desc.VAdjDt))
			.cboVClass.Text = Trim(Desc.VClass)

			.cboVDatum.Text = Trim(Desc.VDatum)

			.txtVEpoch.Text = Trim(Desc.OrthoEpoch)
			.cboVOrder.Text = Trim(Desc.VOrder)
			.cboVTech.Text = Trim(Desc.VTech)

			.cboVCode.Text = Trim(Desc.OHC)

			.txtVObsDt.Text = Trim(RemNull(Desc.VObsDt))

			.txtGravity.Text = Trim(Desc.ModGrav)
			.txtGravSigma.Text = Trim(Desc.GravSigma)

			.txtDynHt.Text = Trim(Desc.DynHt)

			'ellipsod
			.txtEHt.Text = Trim(Desc.EHt)
			.txtEAdjDt.Text = Trim(RemNull(Desc.EAdjDt))

			.cboEClass.Text = Trim(RemNull(Desc.EClass))
			.cboEDatum.Text = Trim(Desc.EDatum)
			.txtEEpoch.Text = Trim(Desc.EEpoch)
			.cboEOrder.Text = Trim(Desc.EOrder)
			.cboETech.Text = Trim(Desc.ETech)
			.cboESource.Text = Trim(Desc.ESource)

			'geoid
			.txtGeoidHt.Text = Trim(Desc.GHt)
			.cboGeoidModel.Text = Trim(Desc.GModel)
			.cboGeoidSource.Text = Trim(Desc.GSource)

			.cboTransCode.Text = Trim(Desc.Trans)
			.txtPack.Text = Trim(Desc.Pack)

			' Zone values are assigned untrimmed, unlike most other fields.
			.cboZone_1.Text = Desc.SPCSZone1
			.cboZone_2.Text = Desc.SPCSZone2
			.cboZone_3.Text = Desc.SPCSZone3
			.cboZone_4.Text = Desc.SPCSZone4
			.cboZone_5.Text = Desc.SPCSZone5

		End With

		' After a load, the cancel button is labelled "Clear".
		cmdCancel.Text = "Clear"

		Exit Sub
' There is no Resume, so after the message and the log entry the form stays only partly filled.
Errhandler:
		MsgBox("Error in frmDescription.Loadform procedure" & ControlChars.CrLf & Err.Description, vbCritical)
		SaveErrorInfo(Err.Description, "", Name, "LoadForm")
	End Sub
	''' <summary>
	''' Reads the text file DisFile line by line. Collection starts at the first line whose
	''' characters 29 to 32 equal the text in cboSSN and stops at a line beginning with "=========".
	''' </summary>
	Sub LoadDiscrepViewer()

		Dim FileNum As Short
		Dim Line_Input As String
		Dim StrBuf As String
		Dim SubList As Boolean
		Dim FindString As String

		On Error GoTo Errhandler

		StrBuf = ""
		' Only 4 characters are compared, so FindString must be exactly 4 characters long to
		' match.
		FindString = cboSSN.Text

		If File.Exists(DisFile) Then
			FileNum = FreeFile()        ' Get unused file number.
			FileOpen(FileNum, DisFile, OpenMode.Input)    ' Open file.
			Line_Input = ""

			Do While Not EOF(FileNum)    ' Loop until end of file.
				Line_Input = LineInput(FileNum)    ' Read line into variable.
				' Once a line matches, SubList stays true for every later line, and the matching
				' line itself is also collected.
				If Mid(Line_Input, 29, 4) = FindString Then
					SubList = True
				End If

				If SubList = True Then
					Select Case Microsoft.VisualBasic.Left(Line_Input, 9)
						' Lines whose first 9 characters are blank, and "Data Item" heading lines,
						' are skipped.
						Case Space(9)      'blank
						Case "Data Item"
							'ignore
						Case "========="
							Exit Do
						Case Else
							StrBuf &= Line_Input & ControlChars.CrLf
					End Select
				End If
			Loop
			FileClose(FileNum)
			' If no line matches, StrBuf stays empty and the viewer text is cleared. If DisFile
			' does not exist, the viewer is left as it was.
			frmDiscrep.Text = "Discrepancies for SSN: " & cboSSN.Text
			frmDiscrep.txtEdit.Text = StrBuf
		End If

		Exit Sub
Errhandler:
		' FileClose with no arguments closes every file opened with FileOpen, including the one
		' left open when reading fails.
		FileClose()
		MsgBox(Err.Description)
		SaveErrorInfo(Err.Description, "", Name, "LoadDiscrepViewer")

	End Sub
End Class
