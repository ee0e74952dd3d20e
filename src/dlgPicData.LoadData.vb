' Fills the photo data dialog from the description record (Desc) for the PID typed in txtPid, and
' keeps the dialog's field visibility in step with the codes the user edits. LoadData reloads only
' when the PID differs from Desc.Pid or the UID box is empty. It clears Desc, then fills it from
' the local data file when offline, from a matching cached row in arrIDBData, or from GetMkData.
' It then copies Desc into the controls and gathers photo names from the cached row or a web page.
' The combo handlers trim typed or picked text to short codes, tab onward after a drop-down
' closes, filter keystrokes, and re-run the same set-class rules through ShowHide.
Partial Friend Class dlgPicData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects txtPid to be set before the call. On a runtime error control jumps to ErrHandler,
    ''' which skips the final frmMain.Hide.
    ''' </summary>
    Public Sub LoadData()
        Dim i As Int16, arrTmp() As String, arrDa() As String
        Dim strDsDta As String, blnReadFromDatFile As Boolean, blnFuPosted As Boolean
        Dim strIDBErr As String, strPrevLogoAgcyCode As String, strPageDta As String
        Dim arrLogoInfo() As String, strDataIn As String, strArrData() As String
        Dim strInfo As String, blnZPtExists As Boolean, strScale As String
        Dim varModelData As Object, blnMonumentZ As Boolean, strClass As String
        Dim blnEnablePhrase As Boolean, blnEnableStamping As Boolean
        Dim blnEnableDesign As Boolean, strLookupPhotoName As String

        ' Starts the result strings at sNull, because later steps test them against sNull to tell
        ' whether a loader or request returned anything.
        strDsDta = sNull : strIDBErr = sNull : strPageDta = sNull

        ReDim arrLogoInfo(0)

        On Error GoTo ErrHandler

        If isValidPID(txtPid.Text) Then
            If strClass = "1" Or strClass = "2" Then cboDirection.Text = sNull

            ' Same PID with a UID present takes the Else branch, which redisplays the current Desc
            ' without another lookup or photo fetch.
            If txtPid.Text <> Desc.Pid Or Trim(txtUID.Text) = sNull Then
                If blnExif Then
                    Text = "Exif Info Available"
                Else
                    Text = "Photograph Data"
                End If

                ' Clears the photo list and the reference-point and surface fields first, so
                ' values from the previous PID do not survive when the new record leaves them
                ' empty.
                cboIDBPhotos.Items.Clear()
                cboIDBPhotos.Text = ""

                cboFPRCode.Text = sNull : txtFPRDist.Text = sNull : cboFPRUnits.Text = sNull
                cboSurfType.Text = sNull : cboSetClass.Text = sNull

                ' The wait cursor is restored near the end of this branch or in ErrHandler.
                Cursor.Current = Cursors.WaitCursor

                ClearDescVariable()

                blnFuPosted = False

                ' Looks for a cached row whose fifth pipe field (index 4) equals the PID. For
                ' example, "a|b|c|d|X1|..." matches when txtPid is X1. Rows with five or fewer
                ' fields are skipped. When nothing matches, intDbRecIndex ends past UBound, but it
                ' is read only when blnFuPosted is True.
                If IsNothing(arrIDBData) Then
                    intDbRecIndex = -1
                Else
                    For intDbRecIndex = LBound(arrIDBData) To UBound(arrIDBData)
                        arrDa = Split(arrIDBData(intDbRecIndex), "|")
                        If UBound(arrDa) > 3 Then
                            If arrDa(4) = txtPid.Text Then
                                blnFuPosted = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                If blnWorkOffline Then
                    'Read from DAT file and populate data sheet array
                    GetDsData(frmMain.DatFile, txtPid.Text, strDsDta, strIDBErr, False)

                    ' Nothing is parsed when the data file yields no text for the PID; Desc then
                    ' stays as ClearDescVariable left it.
                    If strDsDta <> sNull Then
                        arrDSht = Split(strDsDta, vbCrLf)

                        GetDsht(txtPid.Text, arrDSht, 0, True, True, True, True, strIDBErr)
                    End If
                Else
                    If blnFuPosted Then
                        ' A matching cached row is loaded directly, so no network lookup runs for
                        ' PIDs already in arrIDBData.
                        LoadDescFromIDB(arrIDBData(intDbRecIndex), "", "", True, False, True, False, strIDBErr)
                    Else
                        ' Both buttons are disabled while the lookup runs. The error handler
                        ' re-enables both if GetMkData raises.
                        OKButton.Enabled = False
                        btnCancel.Enabled = False
                        GetMkData(txtPid.Text, strIDBErr, False, False)
                        OKButton.Enabled = True : btnCancel.Enabled = True
                    End If
                End If

                ' From here Desc is read as the result of whichever loader ran above.
                txtUID.Text = Desc.UID
                txtDesignation.Text = Trim(RemNull(Desc.Designation))
                txtCond.Text = Desc.Condition
                ' With no receiver date, the monument agency and date fill the "recovered by"
                ' boxes instead.
                If Trim(RemNull(Desc.RcvrDate)) = sNull Then
                    txtRecBy.Text = Desc.MonAgcySymbol
                    txtRecDt.Text = Desc.MonDate
                Else
                    txtRecBy.Text = Desc.RcvrAgcySymbol
                    txtRecDt.Text = Desc.RcvrDate
                End If
                txtLat.Text = " " & Trim(RemNull(Desc.Latitude))
                txtLon.Text = Trim(RemNull(Desc.Longitude))

                txtState.Text = Desc.State
                txtCounty.Text = Trim(RemNull(Desc.County))
                cboSurfType.Text = Trim(RemNull(Desc.SurfMkr))
                cboSetClass.Text = Trim(RemNull(Desc.SurfSet))
                cboAgcyInsc.Text = Trim(RemNull(Desc.LogoAgcyCode))
                txtStamping.Text = Trim(RemNull(Desc.Stamping))
                txtFPRDist.Text = Trim(RemNull(Desc.RFPHeight))
                cboFPRCode.Text = Trim(RemNull(Desc.RFP))
                ' Units become CM only when a height exists; otherwise they stay cleared from the
                ' reset above.
                If Trim(RemNull(Desc.RFPHeight)) <> sNull Then
                    cboFPRUnits.Text = "CM"
                End If

                ' Val turns the text into a number, so "07" and "7" both hit the first case. Blank
                ' text gives 0 and falls to Case Else, which shows the phrase. Classes 66 and 80
                ' disable both the phrase and the stamping.
                Select Case Val(cboSetClass.Text)
                    Case 7, 9, 15 To 17, 21, 46 To 50, 56 To 60
                        txtSetPhrase.Text = sNull
                        blnEnablePhrase = False
                        blnEnableStamping = True
                    Case 66, 80
                        txtSetPhrase.Text = sNull
                        blnEnablePhrase = False
                        blnEnableStamping = False
                    Case Else
                        txtSetPhrase.Text = Trim(RemNull(Desc.SurfSetPhrase))
                        blnEnablePhrase = True
                        blnEnableStamping = False
                End Select

                ' Only the listed surface-marker codes enable the design field. Any other code,
                ' including an empty one, disables it.
                Select Case Desc.SurfMkr
                    Case "DA", "DB", "DD", "DE", "DG", "DH", "DO", "DP", "DQ", "DR", "DS", "DT", "DU", "DV", "DW", "DZ", "F", "I", "P"
                        blnEnableDesign = True
                    Case Else
                        blnEnableDesign = False
                End Select

                ' A set class whose numeric value is above zero sets the first ShowHide flag.
                If Val(Desc.SurfSet) > 0 Then
                    blnMonumentZ = True
                Else
                    blnMonumentZ = False
                End If

                ShowHide(blnMonumentZ, blnEnablePhrase, blnEnableDesign, blnEnableStamping)

                ' A DateMethod outside 1 to 4 leaves lblMethod unchanged.
                Select Case DateMethod
                    Case 1
                        lblMethod.Text = "Filename"
                    Case 2
                        lblMethod.Text = "Exif Info"
                    Case 3
                        lblMethod.Text = "File Mod Dt"
                    Case 4
                        lblMethod.Text = "Recovery Dt"
                End Select

                ' Lets the form repaint before the web request below, which can take a while.
                Application.DoEvents()

                If Not blnWorkOffline Then
                    cboIDBPhotos.Items.Clear()

                    ' For a cached row, every field from index 38 onward is a photo name. A row
                    ' with 41 fields adds indices 38, 39 and 40.
                    If blnFuPosted Then
                        arrDa = Split(arrIDBData(intDbRecIndex), "|")

                        If UBound(arrDa) > 37 Then
                            For i = 38 To UBound(arrDa)
                                cboIDBPhotos.Items.Add(arrDa(i))
                            Next
                        End If
                    Else
                        ' OK is disabled while the list page is fetched, so the dialog cannot be
                        ' confirmed mid-request.
                        OKButton.Enabled = False
                        strInfo = BaseUrl & "/cgi-bin/get_image.prl?PROCESSING=list&PID=" & txtPid.Text

                        GetIntData(strInfo, strPageDta, 60, 3, strIDBErr)

                        OKButton.Enabled = True


                        ' On an error the message is shown and parsing is skipped; the rest of
                        ' the load still runs.
                        If strIDBErr <> sNull Then MsgBox(strIDBErr) : GoTo PhotoListDone

                        ' Removes line breaks so a name split across lines is joined before the
                        ' split on the filename marker.
                        strPageDta = Replace(strPageDta, vbCr, sNull)
                        strPageDta = Replace(strPageDta, vbLf, sNull)

                        'Parse the photo names from the received page

                        arrTmp = Split(strPageDta, "&filename=")

                        ' Holds the last name added, so consecutive repeats are added once. The
                        ' same name appearing again later, after a different one, is added again.
                        strLookupPhotoName = sNull

                        For i = LBound(arrTmp) To UBound(arrTmp)
                            ' Pieces starting with "<" are skipped. Each other piece yields the
                            ' text before its first double quote. A piece with no quote gives Left
                            ' a length of -1, which raises and goes to ErrHandler.
                            If Microsoft.VisualBasic.Left(arrTmp(i), 1) <> "<" Then
                                strDataIn = Microsoft.VisualBasic.Left(arrTmp(i), InStr(arrTmp(i), Chr(34)) - 1)

                                If strDataIn <> strLookupPhotoName Then
                                    cboIDBPhotos.Items.Add(strDataIn)
                                    strLookupPhotoName = strDataIn
                                End If
                            End If
                        Next
                    End If
                End If

PhotoListDone:
                ' The first photo is preselected. The view button, label and list are shown only
                ' when at least one name was found.
                If cboIDBPhotos.Items.Count > 0 Then
                    cboIDBPhotos.Text = cboIDBPhotos.Items(0).ToString

                    cmdViewPhotos.Visible = True
                    lblIDBPhoto.Visible = True
                    cboIDBPhotos.Visible = True
                Else
                    cmdViewPhotos.Visible = False
                    lblIDBPhoto.Visible = False
                    cboIDBPhotos.Visible = False
                End If


                Cursor.Current = Cursors.Default
                ' Records the PID that was just loaded.
                strLastPID = txtPid.Text
            Else
                txtUID.Text = Desc.UID
                txtDesignation.Text = Trim(RemNull(Desc.Designation))
                txtCond.Text = Desc.Condition
                If Trim(RemNull(Desc.RcvrDate)) <> sNull Then
                    txtRecBy.Text = Desc.RcvrAgcySymbol
                    txtRecDt.Text = Desc.RcvrDate
                Else
                    txtRecBy.Text = Desc.MonAgcySymbol
                    txtRecDt.Text = Desc.MonDate
                End If

                txtLat.Text = " " & Trim(RemNull(Desc.Latitude))
                txtLon.Text = Trim(RemNull(Desc.Longitude))

                txtState.Text = Desc.State
                txtCounty.Text = Trim(RemNull(Desc.County))
                cboSurfType.Text = Trim(RemNull(Desc.SurfMkr))
                cboSetClass.Text = Trim(RemNull(Desc.SurfSet))

                txtSetPhrase.Text = Trim(RemNull(Desc.SurfSetPhrase))

                cboAgcyInsc.Text = Trim(RemNull(Desc.LogoAgcyCode))
                txtStamping.Text = Trim(RemNull(Desc.Stamping))
                txtFPRDist.Text = Trim(RemNull(Desc.RFPHeight))
                cboFPRCode.Text = Trim(RemNull(Desc.RFP))

                ' An empty or "F" reference-point code clears the distance.
                If cboFPRCode.Text = sNull Or cboFPRCode.Text = "F" Then
                    txtFPRDist.Text = sNull : cboFPRUnits.Text = sNull
                Else
                    cboFPRUnits.Text = "CM"
                End If

                ' This second test sets the final units: CM whenever a distance remains, empty
                ' otherwise.
                If txtFPRDist.Text = sNull Then
                    cboFPRUnits.Text = sNull
                Else
                    cboFPRUnits.Text = "CM"
                End If

                ' The photo list keeps the items from the earlier load; it is hidden only when
                ' there are none.
                If cboIDBPhotos.Items.Count = 0 Then
                    cboIDBPhotos.Visible = False : lblIDBPhoto.Visible = False
                End If
            End If

            ' For HSource "A" the coordinates become read-only and take the form's background
            ' colour. Any other source makes them editable on white.
            If Desc.HSource = "A" Then
                txtLat.ReadOnly = True : txtLat.BackColor = Me.BackColor
                txtLon.ReadOnly = True : txtLon.BackColor = Me.BackColor
            Else
                txtLat.ReadOnly = False : txtLat.BackColor = Color.White
                txtLon.ReadOnly = False : txtLon.BackColor = Color.White
            End If
        Else
            ' An empty PID is ignored silently; only non-empty invalid text gets a message.
            If txtPid.Text <> sNull Then MsgBox("Invalid PID!")
        End If

        Application.DoEvents()

        ' Runs after both valid and invalid PIDs, but not after an error.
        frmMain.Hide()

        Exit Sub

ErrHandler:
        ' Closes any files opened with VB file I/O during the load.
        FileClose()

        ' Re-enables the buttons the lookup or the photo request may have left disabled.
        OKButton.Enabled = True : btnCancel.Enabled = True
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & strIDBErr)
        SaveErrorInfo(Err.Description, strIDBErr, Me.Name, "LoadData")
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Disposes the shown image so its resources are released before the dialog is hidden.
        If Not IsNothing(Image1.Image) Then
            Image1.Image.Dispose()
            Image1.Image = Nothing
        End If


        Me.Tag = ""

        cboDirection.Text = sNull


        ' The form is hidden, not closed, so its controls and fields remain for the next LoadData.
        Me.Hide()
    End Sub

    Private Sub cboAgcyInsc_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgcyInsc.SelectedIndexChanged
        ' Keeps at most six leading characters, then trims. For example, "XYZ    Something"
        ' becomes "XYZ". The Leave handler applies the same rule to typed text.
        cboAgcyInsc.Text = Trim(Microsoft.VisualBasic.Left(cboAgcyInsc.Text, 6))
    End Sub

    Private Sub cboAgcyInsc_DblClick() Handles cboAgcyInsc.MouseDoubleClick
        cboAgcyInsc.Text = "CGS"
    End Sub

    Private Sub cboAgcyInsc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgcyInsc.Leave
        cboAgcyInsc.Text = Trim(Microsoft.VisualBasic.Left(cboAgcyInsc.Text, 6))
    End Sub

    Private Sub cbo_DropDownClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSetClass.DropDownClosed, cboAgcyInsc.DropDownClosed, cboSurfType.DropDownClosed, cboDirection.DropDownClosed
        ' Any failure of SendKeys is ignored. The Tab moves focus onward, which fires the combo's
        ' Leave handler.
        On Error Resume Next

        SendKeys.Send("{tab}")
    End Sub

    Private Sub cbo_Keypress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboSetClass.KeyPress, cboAgcyInsc.KeyPress, cboSurfType.KeyPress, txtPid.KeyPress, cboDirection.KeyPress
        ' The mode numbers passed to CheckKeyPress differ per control: 3 for cboAgcyInsc, 1 for
        ' cboSetClass, 7 for cboDirection, and 3 for cboSurfType and txtPid.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        'check if alpha or numeric

        If eventSender Is cboAgcyInsc Then
            CheckKeyPress(eventArgs, 3)
        ElseIf eventSender Is cboSetClass Then
            CheckKeyPress(eventArgs, 1)
        ElseIf eventSender Is cboDirection Then
            CheckKeyPress(eventArgs, 7)
        ElseIf eventSender Is cboSurfType Or eventSender Is cboAgcyInsc Or eventSender Is txtPid Then
            CheckKeyPress(eventArgs, 3)
        ElseIf eventSender Is txtPid Then
            CheckKeyPress(eventArgs, 3)
        End If
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub cboSetClass_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSetClass.SelectedIndexChanged
        ' Keeps the first two characters. For example, "07 text" becomes "07".
        cboSetClass.Text = Trim(Microsoft.VisualBasic.Left(cboSetClass.Text, 2))
    End Sub

    Private Sub cboSetClass_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSetClass.Leave
        cboSetClass.Text = Trim(Microsoft.VisualBasic.Left(cboSetClass.Text, 2))

        ' These are string comparisons. Because the text is at most two characters, the ranges
        ' match only the two-digit codes between their ends; for example, "16" matches and "5"
        ' does not. Both "7" and "07" are listed because Val is not applied here.
        Select Case cboSetClass.Text
            'Number set with drilled pipe
            Case "7", "9", "07", "09", "15" To "17", "21", "46" To "49", "50", "56" To "59", "60"
                ' The classes in the first case show the reference-point fields and hide the
                ' phrase. Classes 66 and 80 hide both. Every other class shows only the phrase.
                lblSetPhrase.Visible = False : txtSetPhrase.Visible = False
                cboFPRCode.Visible = True : txtFPRDist.Visible = True : cboFPRUnits.Visible = True
            Case "66", "80"
                lblSetPhrase.Visible = False : txtSetPhrase.Visible = False
                cboFPRCode.Visible = False
                txtFPRDist.Visible = False : cboFPRUnits.Visible = False
            Case Else
                lblSetPhrase.Visible = True : txtSetPhrase.Visible = True
                cboFPRCode.Visible = False : txtFPRDist.Visible = False : cboFPRUnits.Visible = False
        End Select

    End Sub

    Private Sub cboSurfType_SelectedIndexChanged(ByVal eventSender As System.Object, _
                      ByVal eventArgs As System.EventArgs) Handles cboSurfType.SelectedIndexChanged
        cboSurfType.Text = Trim(Microsoft.VisualBasic.Left(cboSurfType.Text, 2))
    End Sub

    Private Sub cboSurfType_Leave(ByVal eventSender As System.Object, _
                        ByVal eventArgs As System.EventArgs) Handles cboSurfType.Leave
        ' Both flags start False on each call, so blnEnableStamping is still False in the numeric
        ' branch below.
        Dim blnEnablePhrase, blnEnableStamping As Boolean

        cboSurfType.Text = Trim(Microsoft.VisualBasic.Left(cboSurfType.Text, 2))

        ' When the surface text has a positive numeric value, all four ShowHide flags are False.
        ' Otherwise the flags come from the same set-class table LoadData uses.
        If Val(cboSurfType.Text) > 0 Then
            ShowHide(False, False, False, blnEnableStamping)
        Else
            Select Case cboSetClass.Text
                Case "7", "9", "07", "09", "15" To "17", "21", "46" To "49", "50", "56" To "59", "60"
                    blnEnablePhrase = False : blnEnableStamping = True
                Case "66", "80"
                    blnEnablePhrase = False : blnEnableStamping = False
                Case Else
                    blnEnablePhrase = True : blnEnableStamping = False
            End Select

            ' Here the first and third ShowHide flags are always True, whereas LoadData derives
            ' them from SurfSet and the marker code list.
            ShowHide(True, blnEnablePhrase, True, blnEnableStamping)
        End If
    End Sub
End Class
