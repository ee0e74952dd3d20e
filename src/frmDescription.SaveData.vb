' Fills viewer forms from files and the current record, copies the edited controls into the shared
' Desc record and writes it, and resets the entry form. LoadErrViewer picks out the blocks of the
' error file that belong to the SSN in cboSSN. LoadWebRecViewer and LoadPhotoListViewer fill text
' boxes on other forms and report failure through ErrMsg. SaveData blanks fields that the DR code,
' record code, DesFile and RecType make irrelevant, formats each control value through Fmt3 with a
' fixed width, and passes the record to WriteRecord. Clearform empties this form, frmDescText and
' frmPosition, and marks the form saved and not loaded.
Imports System.IO

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

#Region "Function/Subroutines"

    ''' <summary>
    ''' Shows in frmErrors only the error-file blocks whose SSN matches cboSSN; if ErrFile does not
    ''' exist, nothing is shown and no message is raised.
    ''' </summary>
    Public Sub LoadErrViewer()
        On Error GoTo Error_

        Dim myFile As Short
        Dim SSN As Short
        Dim strLine As String = ""
        Dim strMyFile = ""
        Dim strCurrentRec = ""

        If File.Exists(ErrFile) Then

            myFile = FreeFile()
            FileOpen(myFile, ErrFile, OpenMode.Input)

            ' Non-blank lines build up in strCurrentRec. A line containing "SSN:" closes the
            ' block, which is kept only when its SSN matches, and a line starting with "END OF"
            ' stops the scan.
            Do Until EOF(myFile)
                strLine = LineInput(myFile)
                If Strings.Left(strLine, 6) = "END OF" Then Exit Do
                ' Blank lines are left out of the block, but they still reach the STARTED and SSN
                ' checks below, which they cannot match.
                If Trim(strLine) = "" Then GoTo skip
                strCurrentRec = strCurrentRec & strLine & vbCrLf
skip:
                ' The STARTED line has already been appended, so clearing here makes the block
                ' begin on the line after it.
                If Strings.Left(strLine, 7) = "STARTED" Then strCurrentRec = ""

                If InStr(strLine, "SSN:") > 0 Then
                    ' Reads the four characters at columns 16 to 19, so a line with "0012" there
                    ' yields 12. Text that is not numeric gives 0 through Val.
                    SSN = CShort(Val(Mid(strLine, 16, 4)))
                    ' CShort throws if cboSSN does not hold a number, which sends control to the
                    ' handler with the file still open.
                    If SSN = CShort(cboSSN.Text) Then
                        strMyFile = strMyFile & strCurrentRec & vbCrLf
                        strCurrentRec = ""
                    Else
                        strCurrentRec = ""

                    End If
                End If
            Loop

            FileClose(myFile)

            frmErrors.Text = "Errors for SSN: " & cboSSN.Text
            frmErrors.txtEdit.Text = strMyFile
        End If
        Exit Sub
Error_:
        ' FileClose with no argument closes every file opened through FileOpen, so the handler
        ' does not need myFile.
        FileClose()
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, "LoadErrViewer")
    End Sub

    ''' <summary>
    ''' ErrMsg starts empty, and the caller treats a non-empty value as failure. A missing file sets
    ''' "File not found!" and leaves frmWebRec unchanged.
    ''' </summary>
    Public Sub LoadWebRecViewer(ByRef strFileName As String, ByRef ErrMsg As String)
        On Error GoTo Error_

        Dim TextLine As String
        TextLine = ""

        ErrMsg = ""

        If File.Exists(strFileName) = True Then 'Does file exist?
            ' frmWebRec is filled after this call even if FTS sets ErrMsg, so the caller should
            ' check ErrMsg before showing the form.
            FTS(strFileName, TextLine, ErrMsg)
            frmWebRec.Text = "Original Web Report"
            frmWebRec.txtEdit.Text = TextLine
        Else
            ErrMsg = "File not found!"
        End If
        Exit Sub
Error_:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, "", Me.Name, "LoadWebRecViewer")

    End Sub

    ''' <summary>
    ''' On any error from the photo lookup, both the caption and the text of frmPhotoList are
    ''' cleared, so a stale list from another Pid is not left showing.
    ''' </summary>
    Public Sub LoadPhotoListViewer(ByRef ErrMsg As String)
        Dim strPhoto(0) As String

        frmPhotoList.txtEdit.Text = ""

        GetIntPhotoListForOne(Desc.Pid, strPhoto, 30, ErrMsg)
        If ErrMsg <> "" Then
            frmPhotoList.Text = ""
            frmPhotoList.txtEdit.Text = ""
            Exit Sub
        End If

        frmPhotoList.Text = "Photos for " & Desc.Pid
        ' Each photo entry goes on its own line.
        frmPhotoList.txtEdit.Text = Join(strPhoto, vbCrLf)

    End Sub

    ''' <summary>
    ''' Copies every control on this form, frmPosition and frmDescText into Desc, then writes it to
    ''' DesFile at the SSN slot. An empty designation makes the method return without saving and
    ''' without changing blnSaved.
    ''' </summary>
    Public Sub SaveData()
        On Error GoTo Errors
        Dim stay As Boolean
        Dim RMNumUpdate As Boolean

        Dim strMyNum() As String
        Dim SSN As Short
        Dim str4YrDataErrors As String = ""

        ' Keeps only the first four characters, so "0012 label" becomes "0012" and SSN becomes 12.
        cboSSN.Text = Strings.Left(cboSSN.Text, 4)
        SSN = CShort(Val(cboSSN.Text))

        If Trim(txtDesignation.Text) = "" Then Exit Sub

        ' For DR code N or record code M, the monument-setting fields are blanked to their field
        ' widths, except in "-ma.des" files or when the record is a restart.
        If cboDRCode.Text = "N" Or cboRecCode.Text = "M" Then
            If Strings.Right(DesFile, 7) <> "-ma.des" Then
                If Desc.Restart <> "Y" Then
                    cboMonAgcyGrp.Text = " "
                    cboMonAgcy.Text = Space(6)
                    txtDateSet.Text = Space(8)
                    txtSetCOP.Text = Space(3)
                End If
            End If
        End If
        ' DR code D clears the receiver fields and forces condition S.
        If cboDRCode.Text = "D" Then
            cboRcvrAgcyGrp.Text = " "
            cboRecAgcy.Text = Space(6)
            txtDateRec.Text = Space(8)
            txtRecCOP.Text = Space(3)
            cboCondition.Text = "S"
        Else
            ' The restart check guards only the monument fields. Condition N and the blank record
            ' code still apply to a restart outside "-ma.des" files.
            If cboDRCode.Text = "N" Then
                If Strings.Right(DesFile, 7) <> "-ma.des" Then
                    If Desc.Restart <> "Y" Then
                        cboMonAgcyGrp.Text = " "
                        cboMonAgcy.Text = Space(6)
                        txtDateSet.Text = Space(8)
                        txtSetCOP.Text = Space(3)
                    End If
                    cboCondition.Text = "N"
                    cboRecCode.Text = " "
                End If
            End If
        End If
        With Desc
            .Alias_Renamed = Fmt3(txtAlias.Text, 50)
            .Application = Fmt3(cboApp.Text, 5)
            .Condition = Fmt3(cboCondition.Text, 1)
            .Country = Fmt3(cboCountry.Text, 2)
            .County = Fmt3(cboCounty.Text, 25)
            .CorrNE = frmPosition.txtCorrNE.Text
            .CorrSn = frmPosition.txtCorrSn.Text
            .CORSID = Fmt3(txt4chid.Text, 4)
            ' Keeps the last 4900 characters and replaces NUL characters with spaces.
            .DescriptiveText = Strings.Right(frmDescText.txtViewFile.Text, 4900)
            .DescriptiveText = Replace(.DescriptiveText, Chr(0), " ")

            ' Compares before Designation is overwritten, so RMNumUpdate records a rename. A
            ' rename later triggers a reload of the SSN list.
            If Trim(.Designation) <> Trim(txtDesignation.Text) Then RMNumUpdate = True
            .Designation = Fmt3(txtDesignation.Text, 50)

            ' The flag is read from the status label text. When the label does not say YES, DR
            ' code D or record code F give a blank, and anything else gives "N".
            If ToolStripStatusLabel3.Text = "Discrep Run: YES" Then
                .DiscrepRun = "Y"
            Else
                If cboDRCode.Text = "D" Then
                    .DiscrepRun = " "
                ElseIf cboRecCode.Text = "F" Then
                    .DiscrepRun = " "
                Else
                    .DiscrepRun = "N"
                End If
            End If
            .DRCode = Fmt3(cboDRCode.Text, 1)
            .DynHt = Fmt3(frmPosition.txtDynHt.Text, 8)
            .EHt = Fmt3(frmPosition.txtEHt.Text, 8)
            .EAdjDt = Fmt3(frmPosition.txtEAdjDt.Text, 8)
            .EClass = Fmt3(frmPosition.cboEClass.Text, 1)
            .EDatum = Fmt3(frmPosition.cboEDatum.Text, 2)
            .EEpoch = Fmt3(frmPosition.txtEEpoch.Text, 4)
            .EOrder = Fmt3(frmPosition.cboEOrder.Text, 1)
            .ESource = Fmt3(frmPosition.cboESource.Text, 1)
            .ETech = Fmt3(frmPosition.cboETech.Text, 1)
            .GHt = Fmt3(frmPosition.txtGeoidHt.Text, 10)
            .GSource = Fmt3(frmPosition.cboGeoidSource.Text, 1)
            .GModel = Fmt3(frmPosition.cboGeoidModel.Text, 1)
            .HAdjDate = Fmt3(frmPosition.txtHAdjDt.Text, 8)
            .HDat = Fmt3(frmPosition.cboHDatum.Text, 2)
            .Hemi1 = Fmt3(frmPosition.txtHemi1.Text, 1)
            .Hemi2 = Fmt3(frmPosition.txtHemi2.Text, 1)
            .Epoch = Fmt3(frmPosition.txtHEpoch.Text, 9)
            ' Hardware is set to "P" only when it is empty, so a value already in the record is
            ' kept.
            If Trim(RemNull(.Hardware)) = "" Then .Hardware = "P"
            .HistoricalText = Strings.Right(Trim(frmDescText.txtViewHist.Text), 4900)
            ' HObsChk, Laplace, SpecCS and VObsChk are reformatted from their own values, because
            ' no control supplies them.
            .HObsChk = Fmt3(.HObsChk, 1) 'blank if not data
            .HOrder = Fmt3(frmPosition.cboHOrder.Text, 1)
            .HClass = Fmt3(frmPosition.cboHClass.Text, 1)
            .HSource = Fmt3(frmPosition.cboHSource.Text, 1)
            .HTech = Fmt3(frmPosition.cboHTech.Text, 1)
            .Laplace = Fmt3(.Laplace, 6)
            .Latitude = Fmt3(frmPosition.txtLatitude.Text, 12)
            If chkLoad.CheckState = CheckState.Checked Then
                .LoadThisDesc = "Y"
            Else
                .LoadThisDesc = "N"
            End If
            .LogoAgcyCode = Fmt3(cboAgcyInsc.Text, 6)
            .Longitude = Fmt3(frmPosition.txtLongitude.Text, 13)
            .ModGrav = Fmt3(frmPosition.txtGravity.Text, 8)
            ' This date may be replaced by the RecType branch below.
            If Trim(txtDateSet.Text) <> "" Then .MonDate = txtDateSet.Text

            .NRAEast = frmPosition.txtStdE.Text
            .NRAh = Fmt5(frmPosition.txtStdh.Text, 6)
            .NRANorth = frmPosition.txtStdN.Text
            .GravSigma = Fmt3(frmPosition.txtGravSigma.Text, 8)


            ' RecType 3 copies the monument fields without conditions, even blank ones. Types 4
            ' and 6 clear them outside "-ma.des" files. Other types copy agency and COP, but copy
            ' the date only when it is not blank.
            Select Case RecType
                Case 3 'New record
                    .MonAgcySymbol = Fmt3(cboMonAgcy.Text, 6)
                    .MonCOP = Fmt3(txtSetCOP.Text, 3)
                    .MonDate = txtDateSet.Text

                Case 4, 6
                    If Strings.Right(DesFile, 7) <> "-ma.des" Then
                        .MonAgcySymbol = ""
                        .MonCOP = ""
                        .MonDate = ""
                    End If
                Case Else
                    .MonAgcySymbol = Fmt3(cboMonAgcy.Text, 6)
                    .MonCOP = Fmt3(txtSetCOP.Text, 3)
                    If Trim(txtDateSet.Text) <> "" Then .MonDate = Fmt3(txtDateSet.Text, 8)

            End Select

            If ToolStripStatusLabel2.Text = "Neighbor Run: YES" Then
                .NeighborRun = "Y"
            Else
                .NeighborRun = "N"
            End If
            .OHt = Fmt3(frmPosition.txtOrthoHt.Text, 10)

            If chkOrigDest.Checked = True Then
                .OrigBMDest = "Y"
            Else
                .OrigBMDest = "N"
            End If
            .Pack = Fmt3(frmPosition.txtPack.Text, 4)
            ' On a restart the existing Pid is kept. If it is blank, txtPid is taken as typed,
            ' without Fmt3.
            If .Restart = "Y" Then
                If Trim(.Pid) = "" Then
                    .Pid = txtPid.Text
                End If
            Else
                .Pid = Fmt3(txtPid.Text, 6)
            End If
            .Quad = Fmt3(txtQuad.Text, 35)
            .RcvrAgcySymbol = Fmt3(cboRecAgcy.Text, 6)
            .RcvrCOP = Fmt3(txtRecCOP.Text, 3)
            .RcvrDate = Fmt3(txtDateRec.Text, 8)
            .RecCode = Fmt3(cboRecCode.Text, 1)
            .RFP = Fmt3(cboFPRCode.Text, 1)
            .RFPHeight = Fmt3(txtFPRHt.Text, 4)
            .RFPUnits = Fmt3(cboFPRUnits.Text, 2)
            ' Feet are stored as inches. For example, "5" FT becomes "60" IN. The "##" format
            ' turns a height of 0 into an empty string.
            If .RFPUnits = "FT" Then
                .RFPHeight = (Val(.RFPHeight) * 12).ToString("##")
                .RFPUnits = "IN"
            End If
            .RPDepth = Fmt3(txtDepth.Text, 4)
            .RPUnits = Fmt3(cboDepthUnits.Text, 2)

            .RstDesig = Fmt3(txtRstDesig.Text, 50)
            .RstPid = Fmt3(txtOldPID.Text, 6)
            .Satellite = Fmt3(cboSatellite.Text, 1)
            ' A satellite report date comes from the receiver date for DR code R, and then only if
            ' that date is set. Otherwise it comes from the monument date.
            If .Satellite = "Y" Then
                If .DRCode = "R" Then
                    If Trim(RemNull(.RcvrDate)) <> "" Then
                        .SatRptDt = .RcvrDate
                    End If
                Else
                    .SatRptDt = .MonDate
                End If
            End If

            .SlDepthUnits = Fmt3(cboSleeveUnits.Text, 2)
            .SleeveDepth = Fmt3(txtSleve.Text, 4)
            If Trim(RemNull(.Software)) = "" Then .Software = "W"
            .SPCSZone1 = Fmt3(frmPosition.cboZone_1.Text, 5)
            .SPCSZone2 = Fmt3(frmPosition.cboZone_2.Text, 5)
            .SPCSZone3 = Fmt3(frmPosition.cboZone_3.Text, 5)
            .SPCSZone4 = Fmt3(frmPosition.cboZone_4.Text, 5)
            .SPCSZone5 = Fmt3(frmPosition.cboZone_5.Text, 5)
            .SpecCS = Fmt3(.SpecCS, 5)

            If ToolStripStatusLabel1.Text = "Spelling Checked: YES" Then
                .SpellCheck = "Y"
            Else
                .SpellCheck = "N"
            End If
            .SSNum = cboSSN.Text
            .StabOver = Fmt3(cboStabOver.Text, 1)
            .Stamping = Fmt3(txtStamp.Text, 50)
            .State = Fmt3(cboState.Text, 2)
            .SurfCat = Fmt3(cboSurfCat.Text, 1)
            .SurfMag = Fmt3(cboSurfMag.Text, 1)
            .SurfMkr = Fmt3(cboSurfType.Text, 2)
            .SurfSet = Fmt3(cboSurfSet.Text, 2)
            .SurfSetPhrase = Fmt3(txtSetPhrase.Text, 32)
            .Trans = Fmt3(frmPosition.cboTransCode.Text, 1)
            .UdgMag = Fmt3(cboUMagCode.Text, 1)
            .UdgMkr = Fmt3(cboUMkType.Text, 2)
            .UdgSet = Fmt3(cboUSetCode.Text, 2)
            .UdgSetDate = Fmt3(txtUdgSetDate.Text, 8)
            .UdgStab = Fmt3(cboUStab.Text, 1)

            .VAdjDt = Fmt3(frmPosition.txtVAdjDt.Text, 8)
            .VClass = Fmt3(frmPosition.cboVClass.Text, 1)
            .VDatum = Fmt3(frmPosition.cboVDatum.Text, 2)
            .OrthoEpoch = Fmt3(LTrim(frmPosition.txtVEpoch.Text), 9)

            Dim MyNum2 As String
            MyNum2 = txtVMNum.Text
            MyNum2 = Trim(MyNum2)
            ' Split uses a single space, so "A1  B2" gives three entries with an empty middle one,
            ' and that empty entry fills VMNum2.
            strMyNum = Split(MyNum2, " ")

            ' Up to four numbers fill VMNum through VMNum4, and unused slots become six spaces.
            ' Five or more numbers match no case and leave all four fields as they were.
            Select Case UBound(strMyNum)
                Case -1
                    .VMNum = Space(6)
                    .VMNum2 = Space(6)
                    .VMNum3 = Space(6)
                    .VMNum4 = Space(6)
                Case 0
                    .VMNum = Fmt3(MyNum2, 6)
                    .VMNum2 = Space(6)
                    .VMNum3 = Space(6)
                    .VMNum4 = Space(6)
                Case 1
                    .VMNum = Fmt3(strMyNum(0), 6)
                    .VMNum2 = Fmt3(strMyNum(1), 6)
                    .VMNum3 = Space(6)
                    .VMNum4 = Space(6)
                Case 2
                    .VMNum = Fmt3(strMyNum(0), 6)
                    .VMNum2 = Fmt3(strMyNum(1), 6)
                    .VMNum3 = Fmt3(strMyNum(2), 6)
                    .VMNum4 = Space(6)
                Case 3
                    .VMNum = Fmt3(strMyNum(0), 6)
                    .VMNum2 = Fmt3(strMyNum(1), 6)
                    .VMNum3 = Fmt3(strMyNum(2), 6)
                    .VMNum4 = Fmt3(strMyNum(3), 6)
            End Select
            .VObsChk = Fmt3(.VObsChk, 1) 'blank if not data
            .VObsDt = Fmt3(frmPosition.txtVObsDt.Text, 8)
            .VOrder = Fmt3(frmPosition.cboVOrder.Text, 3)
            .VSource = Fmt3(frmPosition.cboVSource.Text, 1)
            .VTech = Fmt3(frmPosition.cboVTech.Text, 1)
        End With
        ' After a write error, the locking process name is added to the message and the save
        ' stops there.
        WriteRecord(DesFile, SSN, stay, str4YrDataErrors)
        ' Jumping to the handler skips LastSSN, the file-changed flag and blnSaved, so the form
        ' still counts as unsaved.
        If str4YrDataErrors <> "" Then
            str4YrDataErrors = str4YrDataErrors & vbCrLf & GetLockingProcessName(DesFile)
            GoTo Errors
        End If
        ' LastSSN and the changed flag are set only after WriteRecord has reported no errors.
        LastSSN = SSN
        frmMain.blnChangesMadeToFile = True

        If str4YrDataErrors <> "" Then GoTo Errors


        ' When stay is set or the designation changed, the SSN list is rebuilt and the record is
        ' reselected in four-digit form, so 12 shows as "0012".
        If stay = True Or RMNumUpdate = True Then
            LoadSSNBox()
            cboSSN.Text = SSN.ToString("0000")
        End If
        blnSaved = True
        Exit Sub

' This handler serves both runtime errors and write errors, so the message combines the
' write-error text with Err.Description.
Errors:
        FileClose()
        MsgBox(str4YrDataErrors & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, str4YrDataErrors, Me.Name, "SaveData")

    End Sub

    ''' <summary>
    ''' Clears and shows every text, combo and list box on this form, one level into GroupBox and
    ''' Panel containers. Controls nested deeper are not reached.
    ''' </summary>
    Public Sub Clearform()
        Dim ctl As Control
        Dim ctfram As Control

        For Each ctl In Me.Controls
            If TypeOf ctl Is GroupBox Or TypeOf ctl Is System.Windows.Forms.Panel Then
                ctl.Visible = True
                For Each ctfram In ctl.Controls
                    If TypeOf ctfram Is TextBox Or TypeOf ctfram Is ComboBox Or TypeOf ctfram Is ListBox Then
                        ctfram.Text = ""
                        ' Text boxes get the same back and fore colors as top-level boxes, which
                        ' removes any highlight set during editing.
                        ctfram.BackColor = ColorTranslator.FromOle(-2147483643)
                        ctfram.ForeColor = ColorTranslator.FromOle(-2147483640)
                        ctfram.Visible = True
                    End If
                Next ctfram
            ElseIf TypeOf ctl Is TextBox Or TypeOf ctl Is ComboBox Or TypeOf ctl Is ListBox Then
                ctl.Text = ""
                ctl.BackColor = ColorTranslator.FromOle(-2147483643)
                ctl.ForeColor = ColorTranslator.FromOle(-2147483640)
                ctl.Visible = True
            ElseIf TypeOf ctl Is System.Windows.Forms.Button Or TypeOf ctl Is Label Then
                ctl.Visible = True
            End If
        Next ctl
        Text = "Description Entry Form"
        frmDescText.txtViewFile.Text = ""
        frmDescText.txtViewHist.Text = ""
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        ToolStripStatusLabel4.Text = ""

        ' A cleared form counts as saved and not loaded, and the Load box is checked again by
        ' default.
        blnSaved = True
        blnLoaded = False
        chkLoad.CheckState = CheckState.Checked
        chkOrigDest.Checked = False

        ' Only the text is cleared on the top-level controls of frmDescText and frmPosition. Their
        ' colors and visibility are left as they are.
        For Each ctl In frmDescText.Controls
            If TypeOf ctl Is TextBox Or TypeOf ctl Is ComboBox Or TypeOf ctl Is ListBox Then
                ctl.Text = ""
            End If
        Next ctl

        For Each ctl In frmPosition.Controls
            If TypeOf ctl Is TextBox Or TypeOf ctl Is ComboBox Or TypeOf ctl Is ListBox Then
                ctl.Text = ""
            End If
        Next ctl

        lblState.Visible = True
        lblCounty.Visible = True
        ' The ampersand makes X the access key of the cancel button.
        cmdCancel.Text = "E&xit"
    End Sub
#End Region

End Class
