' Builds KML files for Google Earth, shows a neighbor table, opens or deletes server photos, and
' sets which controls are visible when the form is activated. The two plot routines work the same
' way: read a position from Desc or the text boxes and check it, open Dsdata.kml in the app data
' folder, write GoogleHdr and GoogleLookAt, write one GooglePlacePt per point, close the Document
' and kml tags, then call StartGoogleEarth. Helpers report failure by putting text into a message
' string. When that string is not empty, the code jumps to the error label, which closes every
' open file, shows the text and logs it with SaveErrorInfo. The photo handler keeps three things
' in step when a photo is removed: cboIDBPhotos, arrIDBData and the server.
Partial Friend Class dlgPicData
    Inherits System.Windows.Forms.Form

    Public Sub OldGooglePlot()

        Dim gblMsgTitle As String, intFN As Short
        Dim strOutputKML As String
        Dim gblMsg As String
        Dim strSurfLine() As String
        Dim dblDegLat As Double, dblLat As Double, dblDegLon As Double, dblLon As Double
        Dim dblSpheroidRAD As Double
        Dim strHemi1 As String, strHemi2 As String, strDesig As String, strLat As String, strLon As String, strPid As String
        Dim strCondition As String

        On Error GoTo gplot_err


        ' When the designation is blank, focus moves to the PID box and a Tab is sent. The same
        ' check runs again just below, and the sub leaves if the designation is still blank.
        If Trim(txtDesignation.Text) = "" Then
            txtPid.Focus()
            SendKeys.Send("{tab}")
        End If
        If Trim(txtDesignation.Text) = "" Then
            MsgBox("PID and Designation required!")
            Exit Sub
        End If


        ' The array has six empty elements (0 to 5) and is passed unchanged to GooglePlacePt as
        ' the surface-line argument.
        ReDim strSurfLine(5)
        strDesig = Trim(txtDesignation.Text)
        strLat = Trim(txtLat.Text)
        strLon = Trim(txtLon.Text)
        ' A missing coordinate jumps to the error label with no runtime error raised, so the
        ' message box shows only gblMsg under an empty title.
        If strLat = "" Or strLon = "" Then
            gblMsg = "Lat and Lon required!"
            GoTo gplot_err
        End If

        ' If Desc has no hemisphere letters, the point is treated as north latitude and west
        ' longitude.
        If Desc.Hemi1 = "" Then
            strHemi1 = "N"
        Else
            strHemi1 = Desc.Hemi1
        End If

        If Desc.Hemi2 = "" Then
            strHemi2 = "W"
        Else
            strHemi2 = Desc.Hemi2
        End If

        strPid = Trim(txtPid.Text)
        strOutputKML = gblAppDataFolder & "Dsdata.kml"
        'Open file for output.
        intFN = FreeFile()

        gblMsgTitle = "Creating KML File"
        ' Output mode overwrites Dsdata.kml, which is the same file the neighbor view writes.
        FileOpen(intFN, strOutputKML, OpenMode.Output)
        GoogleHdr(intFN, "0.7")
        'Convert Lat to radians
        dblDegLat = DMSToRad(strLat)

        'Convert Lon to radians
        dblDegLon = DMSToRad(strLon)


        'Convert from radians to degrees
        dblLat = RadToDeg(dblDegLat)
        ' South latitudes and west longitudes become negative decimal degrees, so 77 degrees W is
        ' written as -77.
        If strHemi1 = "S" Then dblLat = -dblLat

        dblLon = RadToDeg(dblDegLon)
        If strHemi2 = "W" Then dblLon = -dblLon
        ' A west value past -180 is wrapped around. For example, 200 W becomes -200 and then 360 +
        ' -200 = 160.
        If dblLon < -180 Then dblLon = 360 + dblLon
        ' GoogleLookAt receives 0.25 * 1000 = 250 as its fourth argument.
        dblSpheroidRAD = 0.25
        GoogleLookAt(intFN, dblLat, dblLon, (dblSpheroidRAD * 1000), 0, 0)
        strCondition = ""
        If gblMsg <> "" Then GoTo gplot_err
        gblMsgTitle = "Place Point In Google Earth"
        GooglePlacePt(intFN, strDesig, strPid, strDesig, strHemi1, strLat, strHemi2, strLon, "", Desc.HOrder, "", "", "Web", "", strSurfLine, Desc.SurfMkr, Desc.SurfSet, Desc.Stamping, Desc.StabOver, Desc.Condition, "", "", Desc.VMNum, gblMsg)

        If gblMsg <> "" Then GoTo gplot_err 'If err, leave

        ' The closing tags must come after the last placemark and before FileClose, or the KML
        ' file is left incomplete.
        PrintLine(intFN, "</Document>")
        PrintLine(intFN, "</kml>")
        FileClose(intFN)
        gblMsgTitle = "Start Google Earth"

        ' The file is already closed here, so Google Earth opens a complete, flushed file.
        StartGoogleEarth(strOutputKML, gblMsg)
        If gblMsg <> "" Then GoTo gplot_err 'If err, leave
        Exit Sub
' FileClose with no argument closes every file opened with FileOpen, including the half-written
' KML when an error happens partway through.
gplot_err:
        FileClose()
        MsgBox(Err.Description & vbCrLf & gblMsg, MsgBoxStyle.Exclamation, gblMsgTitle)
        SaveErrorInfo(Err.Description, gblMsg, Me.Name, "GooglePlot")
    End Sub
    Public Sub cmdGoogleViewNeighbors_Click(sender As System.Object, e As System.EventArgs) Handles cmdGoogleViewNeighbors.Click

        Dim strSurfLine(5) As String, lngRow As Short, intFN As Short
        Dim strOutputKML As String
        Dim gblMsg As String
        Dim dblLat As Double, dblLon As Double, dblSpheroidRAD As Double, dblDegLat As Double, dblDegLon As Double
        Dim strLat As String, strLon As String
        Dim arrNeighbors(0) As String

        On Error GoTo VewNeigh_Err

        ' Only the latitude gets a sign, a leading minus for south. The longitude stays unsigned.
        strLat = Trim(RemNull(Desc.Latitude)) 'takes off single quote before hh mm ss 
        If Desc.Hemi1 = "S" Then strLat = "-" & strLat
        strLon = Trim(RemNull(Desc.Longitude))

        ' Latitude is checked against a bound of 90 and longitude against 360.
        If Not IsValidDMS(strLat, 90) Then
            MsgBox("Invalid Latitude!" & vbNewLine & "Operation aborted.", MsgBoxStyle.Critical, "View Neighbors")
            Exit Sub
        End If

        If Not IsValidDMS(strLon, 360) Then
            Cursor.Current = Cursors.Default
            MsgBox("Invalid Longitude!" & vbNewLine & "Operation aborted.", MsgBoxStyle.Critical, "View Neighbors")
            Exit Sub
        End If

        ' This call passes True as its sixth argument, while the table view passes False. The
        ' result is an array of fixed-width text rows.
        GetNeighborJSON(strLat, strLon, arrNeighbors, gblTimeOut, gblMsg, True, False, False, False)
        If gblMsg <> "" Then GoTo VewNeigh_Err
        strOutputKML = gblAppDataFolder & "Dsdata.kml"
        'Open file for output.
        intFN = FreeFile()
        FileOpen(intFN, strOutputKML, OpenMode.Output)
        GoogleHdr(intFN, "0.7")
        dblDegLat = DMSToRad(strLat)
        dblDegLon = DMSToRad(strLon)
        'Convert from radians to degrees
        dblLat = RadToDeg(dblDegLat)
        dblLon = RadToDeg(dblDegLon)

        dblSpheroidRAD = 0.25
        ' The longitude is negated here, so a positive stored value is centred as west.
        GoogleLookAt(intFN, dblLat, -dblLon, (dblSpheroidRAD * 1000), 0, 0)
        ' Each row is read by column position: 1-6 PID, 24-53 designation, 133 and 147 hemisphere
        ' letters, 134-145 latitude, 148-160 longitude, 71-72 and 74-75 into the surface-marker
        ' and surface-set slots, 102-131 stamping, and 77 condition. The horizontal order is
        ' always passed as "5". Rows whose designation starts with TBM are skipped.
        For lngRow = LBound(arrNeighbors) To UBound(arrNeighbors)
            If Mid(arrNeighbors(lngRow), 24, 3) <> "TBM" Then
                GooglePlacePt(intFN, Trim(Mid(arrNeighbors(lngRow), 24, 30)), Strings.Left(arrNeighbors(lngRow), 6), Trim(Mid(arrNeighbors(lngRow), 24, 30)), Mid(arrNeighbors(lngRow), 133, 1), Trim(Mid(arrNeighbors(lngRow), 134, 12)), Mid(arrNeighbors(lngRow), 147, 1), Trim(Mid(arrNeighbors(lngRow), 148, 13)), "", "5", "", "", "Web", "", strSurfLine, Trim(Mid(arrNeighbors(lngRow), 71, 2)), Trim(Mid(arrNeighbors(lngRow), 74, 2)), Trim(Mid(arrNeighbors(lngRow), 102, 30)), "", Mid(arrNeighbors(lngRow), 77, 1), "", "", "", gblMsg)
                ' The first placemark that fails stops the loop and leaves the KML file
                ' unfinished. The error handler closes it.
                If gblMsg <> "" Then GoTo VewNeigh_Err
            End If
        Next lngRow

        PrintLine(intFN, "</Document>")
        PrintLine(intFN, "</kml>")
        FileClose(intFN)

        StartGoogleEarth(strOutputKML, gblMsg)
        If gblMsg <> "" Then GoTo VewNeigh_Err
        Exit Sub

VewNeigh_Err:
        FileClose()
        MsgBox(Err.Description & vbNewLine & gblMsg)
        SaveErrorInfo(Err.Description, gblMsg, Me.Name, sender.name)
    End Sub
    Public Sub cmdNeighbors_Click(sender As Object, e As EventArgs) Handles cmdNeighbors.Click

        Dim arrNb(0) As Object, arrPid(0) As Object, arrNeigh(0) As String
        Dim strMsg As String, strTblHdr As String
        Dim strLat As String, strLon As String, strLine As String

        On Error GoTo get_nb

        'Get Lat/Lon
        strLat = Trim(RemNull(Desc.Latitude)) 'takes off single quote before hh mm ss 
        strLon = Trim(RemNull(Desc.Longitude))
        ' If Desc has no coordinates, the EXIF labels are used instead. Their text is read from
        ' the seventh character on, which drops a six-character caption.
        If strLat = "" Or strLon = "" Then
            strLat = Trim(Mid(lblExifLat.Text, 7))
            strLon = Trim(Mid(lblExifLon.Text, 7))
        End If
        If Not IsValidDMS(strLat, 90) Then
            MsgBox("Invalid Latitude!" & vbNewLine & "Operation aborted.", MsgBoxStyle.Critical, "Neighbor")
            Exit Sub
        End If

        If Not IsValidDMS(strLon, 360) Then
            Cursor.Current = Cursors.Default
            MsgBox("Invalid Longitude!" & vbNewLine & "Operation aborted.", MsgBoxStyle.Critical, "Neighbor")
            Exit Sub
        End If


        GetNeighborJSON(strLat, strLon, arrNeigh, gblTimeOut, strMsg, False, False, False, False)
        If strMsg <> "" Then GoTo get_nb
        ' The rows are already fixed-width text, so joining them with line breaks under the
        ' pipe-separated header makes the table. The 132-dash rule sets the table width.
        strLine = Join(arrNeigh, vbNewLine)
        strTblHdr = "Neighbors of " & Desc.Designation & vbNewLine
        strTblHdr = strTblHdr & "PID   |DIST |DIRECTION|" & Fmt3("DESIGNATION", 30) & "|SET BY|DATE SET|M |S |C|REC BY|DATE REC|ST|CNT|STAMPING" & vbNewLine
        strTblHdr = strTblHdr & StrDup(132, "-") & vbNewLine
        strTblHdr = strTblHdr & strLine

        ViewFile(strTblHdr, False, 1, "Neighbors", "P", False, False, False, "txt")
        TopMost = True

        Exit Sub

get_nb:
        FileClose()
        MsgBox(Err.Description & vbNewLine & strMsg)
        SaveErrorInfo(Err.Description, strMsg, Me.Name, sender.name)
    End Sub


    Private Sub cmdViewPhotos_MouseUp(sender As Object, e As MouseEventArgs) Handles cmdViewPhotos.MouseUp

        ' MouseButtons.Left is &H100000 and Right is &H200000, so integer division gives 1 or 2.
        ' ModifierKeys gives 1 for Shift only, 2 for Control only, and 3 for both. Because of
        ' this, Shift+Ctrl matches neither delete branch.
        Dim intButton As Short = e.Button \ &H100000
        Dim intShift As Short = Control.ModifierKeys \ &H10000
        Dim strMsg As String = ""
        Dim frmImg As New frmImage
        Dim lngRow As Integer, lngRow2 As Integer
        Dim strPhotoNm As String = ""
        Dim strUserName As String = ""
        Dim strPid As String = ""
        Dim strUserid As String = My.User.Name & "@" & My.Computer.Name
        Dim strServerMsg As String = ""

        strUserid = Replace(strUserid, "\", "_")
        On Error GoTo DispPhotoError
        strPhotoNm = Trim(cboIDBPhotos.Text)

        strPid = UCase(txtPid.Text)
        ' A PID that fails the check is sent to the photo calls as an empty string.
        If isValidPID(strPid) = False Then strPid = "" 'Assigning "" does not work accept PID values
        If Trim(strPhotoNm) = "" Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        ' Left click with Shift deletes every listed photo, left click with Control deletes the
        ' selected one, and a plain left click downloads it into the app data folder. Any other
        ' button treats the name as a local path and downloads into the current directory only
        ' when that file is missing. Both delete branches also require IsValidPhotoLoader.
        If intButton = 1 Then
            If intShift = 1 And IsValidPhotoLoader() Then
                If MsgBox("Warning!" & vbNewLine & "All photos on the server will be deleted for this PID!" & vbNewLine & "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    Cursor.Current = Cursors.WaitCursor

                    For lngRow = 0 To cboIDBPhotos.Items.Count - 1
                        strPhotoNm = CStr(cboIDBPhotos.Items(lngRow))
                        DelPhotoOnServer(strPid, strPhotoNm, strServerMsg, strMsg)
                        If strMsg <> "" Then GoTo DispPhotoError
                        ' Only the first arrIDBData entry that contains the name is changed.
                        ' Replace then removes every copy of the name inside that entry.
                        For lngRow2 = LBound(arrIDBData) To UBound(arrIDBData)
                            If InStr(arrIDBData(lngRow2), strPhotoNm) > 0 Then
                                arrIDBData(lngRow2) = Replace(arrIDBData(lngRow2), strPhotoNm, "")
                                Exit For
                            End If
                        Next lngRow2
                        ' This spins for one second between server deletions and blocks the form
                        ' while it waits.
                        Dim start As Date = Now
                        Do While Now < start.AddSeconds(1.0)
                        Loop
                    Next

                    cboIDBPhotos.Items.Clear()
                    cboIDBPhotos.Visible = False
                    Cursor.Current = Cursors.Default
                End If
                ' The sub ends here whether or not the user confirmed, so no viewer is opened.
                Exit Sub
            ElseIf intShift = 2 And IsValidPhotoLoader() Then
                DelPhotoOnServer(strPid, strPhotoNm, strServerMsg, strMsg)
                If strMsg = "" Then
                    cboIDBPhotos.Items.Remove(strPhotoNm)
                    For lngRow = LBound(arrIDBData) To UBound(arrIDBData)
                        If InStr(arrIDBData(lngRow), strPhotoNm) > 0 Then
                            arrIDBData(lngRow) = Replace(arrIDBData(lngRow), strPhotoNm, "")
                            Exit For
                        End If
                    Next lngRow
                    cboIDBPhotos.Text = ""
                    ' Both spellings of the server reply are accepted as success. Any other reply
                    ' removes the photo from the list without showing a message.
                    If strServerMsg = "Success" Or strServerMsg = "Sucess" Then
                        MsgBox("Photo deleted from Survey file server!")
                    End If
                    Exit Sub
                Else
                    GoTo DispPhotoError
                End If
            Else
                GetIntPhotoFile(strPid, strUserName, gblAppDataFolder, strPhotoNm, strMsg)
                If strMsg <> "" Then
                    GoTo DispPhotoError
                End If
                frmImg.PicFName = gblAppDataFolder & strPhotoNm
            End If
        Else
            If Not My.Computer.FileSystem.FileExists(strPhotoNm) Then
                GetIntPhotoFile(strPid, strUserName, My.Computer.FileSystem.CurrentDirectory & "\", strPhotoNm, strMsg)
                If strMsg <> "" Then
                    GoTo DispPhotoError
                End If
            End If
            frmImg.PicFName = strPhotoNm
        End If

        ' The message is set before LoadPic so that a load failure reaching DispPhotoError shows
        ' this text. It is cleared once loading succeeds.
        strMsg = "Unable to load photo!"
        frmImg.LoadPic()
        strMsg = ""
        TopMost = False
        With frmImg
            .mnuFileDelete.Visible = False
            .mnuFileRename.Visible = False
            .mnuSave.Visible = False
            .mnuSaveAs.Visible = True
            .mnuSaveNExit.Visible = False
            .mnuExit.Visible = True
            .mnuEdit.Visible = False
            .mnuPrint.Visible = False
            .mnuHelp.Visible = False

            .PicPid = strPid
            ' Pictures up to 768 * 1024 = 786,432 by PicSize are shown at natural size. Larger
            ' ones are stretched to the box.
            If .PicSize <= 768 * 1024 Then
                .Picture2.SizeMode = PictureBoxSizeMode.AutoSize
            Else
                .Picture2.SizeMode = PictureBoxSizeMode.StretchImage
            End If
            .Text = ""
            .ShowDialog()

        End With

        ' If the viewer deleted the photo from the server, the same list and arrIDBData cleanup
        ' runs as for a Control-click delete.
        If frmImg.blnDeletedFromServer = True Then
            cboIDBPhotos.Items.Remove(strPhotoNm)
            For lngRow = LBound(arrIDBData) To UBound(arrIDBData)
                If InStr(arrIDBData(lngRow), strPhotoNm) > 0 Then
                    arrIDBData(lngRow) = Replace(arrIDBData(lngRow), strPhotoNm, "")
                    Exit For
                End If
            Next lngRow
            cboIDBPhotos.Text = ""
        End If

        TopMost = True
        If IsFormLoaded("frmImage2") Then
            frmImg.Picture2.Dispose()
            frmImg.Close()
            frmImg = Nothing
        End If
        ' The downloaded copy and Temp.jpg in the app data folder are removed. A file fetched into
        ' the current directory is not removed here.
        If My.Computer.FileSystem.FileExists(gblAppDataFolder & strPhotoNm) Then
            Kill(gblAppDataFolder & strPhotoNm)
        End If
        If My.Computer.FileSystem.FileExists(gblAppDataFolder & "Temp.jpg") Then
            Kill(gblAppDataFolder & "Temp.jpg")
        End If
        Exit Sub
' The box shows only strMsg, and both texts are logged. After a plain runtime error with strMsg
' empty, the box is blank.
DispPhotoError:
        FileClose()

        Cursor.Current = Cursors.Default

        MsgBox(strMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strMsg, Me.Name, sender.name)
    End Sub
    Private Sub dlgPicData_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Dim blnFormatOK As Boolean, blnInclNbrView As Boolean, blnViewPhoto1 As Boolean, blnViewPhoto3 As Boolean

        ' Any error in the visibility logic is skipped, so the remaining controls are still set.
        On Error Resume Next

        blnFormatOK = True
        blnInclNbrView = True '' applies to only one photo
        If optPhotoNum1.Checked Then
            blnViewPhoto1 = True
        Else
            blnViewPhoto1 = False
        End If

        ' Val reads the leading number of the class text, so "15 Rod" selects the first case.
        ' Classes 7, 9, 15-17, 45-50 and 55-60 turn on the third-photo view and drop the neighbor
        ' view. Classes 21, 66 and 80 turn both off. Any other class keeps the neighbor view, and
        ' the third-photo view stays False.
        Select Case Val(cboSetClass.Text)
            Case 7, 9, 15 To 17, 45 To 50, 55 To 60 'class A camera/class B,C
                blnViewPhoto3 = True
                blnInclNbrView = False
            Case 21
                blnInclNbrView = False
                blnViewPhoto3 = False
            Case 66, 80
                blnInclNbrView = False
                blnViewPhoto3 = False
            Case Else
                blnInclNbrView = True
        End Select

        ' Any positive surface type turns off all four options, overriding the class result.
        If Val(cboSurfType.Text) > 0 Then
            blnFormatOK = False
            blnInclNbrView = False
            blnViewPhoto1 = False
            blnViewPhoto3 = False
        End If
        ' The direction controls are only hidden here, never shown.
        If optPhotoNum3.Checked = False Then
            cboDirection.Visible = False
            lblDirection.Visible = False
        End If

        ShowHide(blnFormatOK, blnInclNbrView, blnViewPhoto1, blnViewPhoto3)
        'Disable the neighbor option if working offline
        If blnWorkOffline Then
            cboIDBPhotos.Visible = False
            cmdViewPhotos.Visible = False
            fraNeighbors.Visible = False
            lblIDBPhoto.Visible = False
        Else
            If cboIDBPhotos.Items.Count > 0 Then
                cboIDBPhotos.Visible = True
                cmdViewPhotos.Visible = True
                lblIDBPhoto.Visible = True
            End If
            fraNeighbors.Visible = True
        End If
    End Sub
    Private Sub dlgPicData_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim frmBase As Form

        ' Errors while saving the location and size are ignored so they cannot stop the form from
        ' closing.
        On Error Resume Next
        frmBase = Me
        SaveFormLocationSize(frmBase)
    End Sub

End Class
