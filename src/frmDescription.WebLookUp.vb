' Fills the description form with a survey mark's data from the NGS IDB, opens the mark's page in
' a reusable browser window, and sends the station to Google Earth. The Get From Web click
' restores the four option checkboxes from saved settings, shows the options dialog and passes the
' chosen groups to GetMarkFromWeb. GetMarkFromWeb finds a PID (typed in, or picked from a county
' station list) and copies the form values of unrequested groups into Desc. It then downloads the
' datasheet, falls back to IDB queries when the datasheet has no data, and finishes by reloading
' the form. The Google view click appends a LookAt and placemark to a shared KML file in the app
' data folder, writes an HTML datasheet beside DesFile and starts Google Earth on the KML. Helpers
' report failure by setting gblMessage; each handler routes a non-empty message to an ErrTrap that
' closes files, shows the message and logs it.
Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    Private Sub cmdGeoCac_Click(sender As Object, e As System.EventArgs)

        ' Any failure while finding, naming or navigating the browser is skipped silently, so no
        ' error box is ever shown here.
        On Error Resume Next

        Dim frm As frmBrowser

        ' The window is looked up by the name assigned just below, so repeated clicks reuse one
        ' browser instead of opening a new one each time.
        frm = TryCast(System.Windows.Forms.Application.OpenForms("frmGEOCACBrowser"), frmBrowser)
        If frm Is Nothing Then frm = New frmBrowser
        frm.Name = "frmGEOCACBrowser"
        ' A window already showing navigates at once; a new or hidden one receives the address
        ' through StartingAddress before Show.
        If frm.Visible = True Then
            frm.cboAddress.Text = "http://www.geocaching.com/mark/details.aspx?PID=" & txtPid.Text
            frm.brwWebBrowser.Navigate("http://www.geocaching.com/mark/details.aspx?PID=" & txtPid.Text)
        Else
            frm.StartingAddress = "http://www.geocaching.com/mark/details.aspx?PID=" & txtPid.Text
            frm.Show()
        End If

    End Sub

    Private Sub cmdGetFromWeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGetFromWeb.Click

        ' Collects failure text from the helpers; ErrTrap adds it below Err.Description in the
        ' message box and in the error log.
        Dim gblMessage As String = ""
        Dim choice As Short
        Dim hpos As Boolean
        Dim vpos As Boolean
        Dim vdat As Boolean
        Dim pdat As Boolean

        On Error GoTo ErrTrap

        ' Confirmation is asked only when the designation or stamping already holds text; the
        ' default button is No, so pressing Enter cancels.
        If Trim(txtDesignation.Text) <> "" Or Trim(txtStamp.Text) <> "" Then
            choice = MsgBox("Warning!" & vbCrLf _
                            & "This will overwrite data with data from the NGS IDB." & vbCrLf _
                            & "Are you sure you want to do this?", vbQuestion Or vbExclamation Or vbYesNo Or vbDefaultButton2, "Get data from NGS IDB")
            If choice = vbNo Then
                Exit Sub
            End If
        End If

        With dlgIntOpt
            ' Each setting is stored under the dialog's name and defaults to "1" (checked), so a
            ' first run requests all four groups.
            .chkHeading.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Heading", "1"))
            .chkPosition.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Position", "1"))
            .chkElevation.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Elevation", "1"))
            .chkText.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Text", 1))
            dlgIntOpt.ShowDialog(Me)
            ' Only state 1 (Checked) turns a group on, and an indeterminate box counts as off;
            ' Heading maps to hpos, Position to vpos, Text to vdat and Elevation to pdat.
            If .chkHeading.CheckState = 1 Then hpos = True Else hpos = False
            If .chkPosition.CheckState = 1 Then vpos = True Else vpos = False
            If .chkText.CheckState = 1 Then vdat = True Else vdat = False
            If .chkElevation.CheckState = 1 Then pdat = True Else pdat = False
            ' The states are saved before the cancel test below, so choices persist even when the
            ' dialog is dismissed without fetching.
            SaveSetting(My.Application.Info.Title, .Name, "Heading", .chkHeading.CheckState)
            SaveSetting(My.Application.Info.Title, .Name, "Position", .chkPosition.CheckState)
            SaveSetting(My.Application.Info.Title, .Name, "Elevation", .chkElevation.CheckState)
            SaveSetting(My.Application.Info.Title, .Name, "Text", .chkText.CheckState)
        End With

        ' An empty Tag is read as a cancel, so the dialog must set Tag to non-empty text on
        ' acceptance for any fetch to run.
        If dlgIntOpt.Tag = "" Then Exit Sub

        If hpos = False And vpos = False And vdat = False And pdat = False Then
            Exit Sub
        End If

        ' A False return jumps to ErrTrap so the helper's gblMessage reaches the user and the log;
        ' Err.Description may then be empty.
        If Not GetMarkFromWeb(hpos, vpos, vdat, pdat, gblMessage) Then GoTo ErrTrap

        Exit Sub

ErrTrap:
        ' FileClose with no arguments closes every file opened through FileOpen, so a failure
        ' partway through leaves no handle open.
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & gblMessage, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, gblMessage, Me.Name, sender.name)

    End Sub

    ''' <summary>The work of Dsdata (web) after its options dialog (hpos heading, vpos position,
    ''' vdat text, pdat elevation): the mark of the PID, or of the station chosen from the county's
    ''' list, is read from the NGS IDB into Desc and the form; False where it stops for the
    ''' handler's error report (gblMessage).</summary>
    Friend Function GetMarkFromWeb(ByVal hpos As Boolean, ByVal vpos As Boolean, ByVal vdat As Boolean, ByVal pdat As Boolean, ByRef gblMessage As String) As Boolean

        Dim aryLines() As String
        Dim aryPhoto(0) As String
        Dim aryLine(0) As String
        Dim cou As String = ""
        Dim sta As String = ""
        Dim FIPSDig As String = ""
        Dim URL As String = ""
        Dim ret As String = ""
        Dim dat As String = ""
        Dim j As Short
        Dim pid As String = ""
        Dim AlphaCode As String = ""
        Dim blnZ As Boolean
        Dim pid1 As String = ""
        Dim pid2 As String = ""
        Dim hdat As String = ""
        Dim sRecCode As String = ""

        ' The record code is put back into its combo after GetDsht, so the user's choice survives
        ' the download.
        sRecCode = cboRecCode.Text

        ' Without a PID, a station is chosen from the county list; returning True on missing input
        ' makes the caller show no second error.
        If Trim(txtPid.Text) = "" Then
            If Trim(cboState.Text) = "" Or Trim(cboCounty.Text) = "" Then
                MsgBox("You must enter either a PID or the State and County", vbOKOnly, "Get From Web")
                Return True
            End If

            cou = cboState.Text
            sta = cboCounty.Text
            ' GetStateCo works from the state and county text and supplies FIPSDig; Val gives 0
            ' for a blank or non-numeric code, which stops here.
            Call GetStateCo(cou, sta, FIPSDig)
            If Val(FIPSDig) = 0 Then
                MsgBox("Invalid FIPS Code!")
                Return True
            End If
            URL = BaseUrl & "/cgi-bin/get_mark_list.prl?1=" & "COUNTY" & "&2=" & cou & "&3=" & FIPSDig & "&4=" & "X-0-0"
            Call GetIntData(URL, ret, gblTimeOut, 3, gblMessage)
            ' Download errors are shown here and True is returned, so the caller does not report
            ' the same failure again.
            If gblMessage <> "" Then
                MsgBox(gblMessage, MsgBoxStyle.Critical, My.Application.Info.Title)
                Return True
            End If
            aryLines = Split(ret, vbLf)
            frmOptions.cboChoices.Sorted = False
            frmOptions.cboChoices.Items.Clear()
            For j = LBound(aryLines) To UBound(aryLines)
                dat = aryLines(j)
                ' Only rows starting with "|....|" are stations; each choice is characters 7 to
                ' 12, a space, then characters 52 to 81 of the row.
                If Strings.Left(dat, 6) = "|....|" Then
                    frmOptions.cboChoices.Items.Add(Mid(dat, 7, 6) & " " & Mid(dat, 52, 30))
                End If
            Next
            Cursor.Current = Cursors.Default
            With frmOptions
                ' The form width must be set first so ClientRectangle already reflects it when the
                ' combo and button are stretched to fill it.
                .Width = 440
                'don't change order
                .cboChoices.Width = .ClientRectangle.Width
                .cboChoices.Left = 0
                .cmdOkay.Width = .ClientRectangle.Width
                .cmdOkay.Left = 0
                .Text = "Select Station:"
                .ShowDialog()
            End With
            ' The first six characters of the choice are taken as the PID; with no choice this is
            ' empty and the check below returns True.
            txtPid.Text = Strings.Left(frmOptions.cboChoices.Text, 6)

        End If

        pid = txtPid.Text
        If pid = "" Then Return True

        Call GetIntPhotoListForOne(txtPid.Text, aryPhoto, 30, gblMessage)
        ' An empty first element means no photo was listed, which sets both the Photo flag and the
        ' checkbox to no.
        If aryPhoto(0) = "" Then
            Desc.Photo = "N"
            chkPhoto.Checked = False
        Else
            Desc.Photo = "Y"
            chkPhoto.Checked = True
        End If

        ' For each group the user did not request, the form's current values are copied into Desc
        ' first, so those fields keep what the user had.
        If vpos = False Then
            Desc.HDat = frmPosition.cboHDatum.Text
            Desc.Hemi1 = frmPosition.txtHemi1.Text
            Desc.Latitude = frmPosition.txtLatitude.Text
            Desc.Hemi2 = frmPosition.txtHemi2.Text
            Desc.Longitude = frmPosition.txtLongitude.Text
            Desc.HSource = frmPosition.cboHSource.Text
            Desc.HOrder = frmPosition.cboHOrder.Text
            Desc.HTech = frmPosition.cboHTech.Text
            Desc.EHt = frmPosition.txtEHt.Text
            Desc.GHt = frmPosition.txtGeoidHt.Text
        End If

        If pdat = False Then
            Desc.VClass = frmPosition.cboVClass.Text
            Desc.VOrder = frmPosition.cboVOrder.Text
            Desc.VTech = frmPosition.cboVTech.Text
            Desc.VObsDt = frmPosition.txtVObsDt.Text
            Desc.OHt = frmPosition.txtOrthoHt.Text
        End If

        If hpos = False Then
            Desc.Designation = txtDesignation.Text
            Desc.VMNum = txtVMNum.Text
            Desc.Pid = pid
            Desc.Alias_Renamed = txtAlias.Text
            Desc.Country = cboCountry.Text
            Desc.State = cboState.Text
            Desc.County = cboCounty.Text
            Desc.MonAgcySymbol = cboMonAgcy.Text
            Desc.MonDate = txtDateSet.Text
            Desc.RcvrDate = txtDateRec.Text
            Desc.RcvrAgcySymbol = cboRecAgcy.Text
            Desc.Condition = cboCondition.Text
            Desc.Satellite = cboSatellite.Text  'GPS
            Desc.SurfMkr = cboSurfType.Text
            Desc.SurfMag = cboSurfMag.Text
            Desc.StabOver = cboStabOver.Text
            Desc.SurfSet = cboSurfSet.Text
            Desc.SurfSetPhrase = txtSetPhrase.Text
            Desc.LogoAgcyCode = cboAgcyInsc.Text
            Desc.RFP = cboFPRCode.Text
            Desc.RFPHeight = txtFPRHt.Text
            Desc.RFPUnits = cboFPRUnits.Text
            Desc.Stamping = txtStamp.Text
            Desc.UdgMkr = cboUMkType.Text
            Desc.UdgMag = cboUMagCode.Text
            Desc.UdgStab = cboUStab.Text
            Desc.UdgSet = cboUSetCode.Text
            Desc.UdgSetDate = txtUdgSetDate.Text
            Desc.RPDepth = txtDepth.Text
            Desc.RPUnits = cboDepthUnits.Text
            Desc.SleeveDepth = txtSleve.Text
            Desc.SlDepthUnits = cboSleeveUnits.Text
        End If

        Cursor.Current = Cursors.WaitCursor

        ' The datasheet is fetched by PID and split on line feeds only, so carriage returns may
        ' remain at line ends.
        URL = BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=" & pid
        Call GetIntData(URL, ret, gblTimeOut, 3, gblMessage)
        If gblMessage <> "" Then
            MsgBox(gblMessage, MsgBoxStyle.Critical, My.Application.Info.Title)
            Return True
        End If
        aryLines = Nothing
        aryLines = Split(ret, vbLf)

        Cursor.Current = Cursors.Default

        ' GetDsht takes the flags in the order vpos, pdat, hpos, vdat, which differs from this
        ' function's parameter order; keep that order when editing.
        Call GetDsht(pid, aryLines, 1, vpos, pdat, hpos, vdat, gblMessage)

        ' When heading data was fetched, the record is marked R and M, and the recovery date and
        ' condition are blanked to spaces (8 and 1).
        If hpos Then
            Desc.DRCode = "R"
            Desc.RecCode = "M"
            Desc.RcvrDate = Space(8)
            Desc.Condition = " "
        End If

        cboRecCode.Text = sRecCode

        ' Only this exact message triggers the IDB fallback; any other message skips it, is shown
        ' below, and the function still returns True.
        If gblMessage = "Data not found!" Then
            'no help from NGS
            ReDim aryLines(0)

            Call GetIDBData(pid, aryLines, gblTimeOut, gblMessage)
            If gblMessage <> "" Then Return False

            ' IDB fields are joined with "|"; pid2 holds vertical data and hdat holds history text
            ' only when those groups were requested, otherwise both stay empty.
            pid1 = Join(aryLines, "|")

            If pdat Then
                Call GetVDataForOne(pid, aryLine, gblTimeOut, gblMessage)
                If gblMessage <> "" Then Return False

                pid2 = Join(aryLine, "|")
            End If

            If vdat Then
                Call GetIntHistTextForOne(pid, hdat, gblTimeOut, blnZ, AlphaCode, gblMessage)
                If gblMessage <> "" Then Return False
            End If

            Call LoadDescFromIDB(pid1, pid2, hdat, vpos, pdat, hpos, vdat, gblMessage) 'load Desc()

            If gblMessage <> "" Then Return False
        End If

        If gblMessage <> "" Then
            MsgBox(gblMessage)
        End If

        ' The UID is read from element 1 of the IDB reply only when Desc has none and a network is
        ' present, so the reply must have at least two elements.
        If (Trim(RemNull(Desc.UID)) = "" And My.Computer.Network.IsAvailable) Then
            Call GetIDBData(txtPid.Text, aryLines, 30, gblMessage)
            If gblMessage <> "" Then Return False
            Desc.UID = aryLines(1)
            txtUID.Text = aryLines(1)
        End If

        ' The form is repainted from the finished Desc before the description type is set.
        Call LoadForm()
        SetDescType()

        Return True
    End Function

    Private Sub cmdGoogleView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGoogleView.Click

        Dim aryDir() As String
        Dim kmlFile As String = ""
        Dim kmlFileH As Short
        Dim gblMessage As String = ""
        Dim start As Integer
        Dim ending As Integer
        Dim aryPhoto() As String
        Dim lat1aRad As Double
        Dim long1aRad As Double
        Dim lat1a As Double
        Dim long1a As Double
        Dim no As String = ""
        Dim nm As String = ""
        Dim lattxt As String = ""
        Dim lontxt As String = ""
        Dim hemi1 As String = ""
        Dim hemi2 As String = ""
        Dim PID As String = ""
        Dim PIDno As Short
        Dim photoDir As String = ""
        Dim FileBuf As String = ""
        Dim sIn As String = ""
        Dim ReadFlag As Short
        Dim ExportFlag As Short

        ReDim aryDir(0)

        On Error GoTo ErrTrap

        ' Room for six photo names, indexes 0 to 5, for GetPhotoArray to fill.
        ReDim aryPhoto(5)

        ' sIn names the current stage and becomes the title of the error box, showing the user
        ' where the process stopped.
        sIn = "Aerial View"
        If Trim(txtDesignation.Text) = "" Then
            MsgBox("Designation required", vbExclamation)
            Exit Sub
        End If

        ' With no position on the form but a NAD 27 latitude in Desc, the position is converted (a
        ' state is required) and written back as datum 83, hemispheres N and W.
        If Trim(frmPosition.txtLatitude.Text) = "" Or Trim(frmPosition.txtLongitude.Text) = "" Then
            If Trim(RemNull(Desc.Lat27)) <> "" Then
                If Trim(cboState.Text) = "" Then
                    gblMessage = "State required!"
                End If
                If gblMessage <> "" Then
                    GoTo ErrTrap
                End If

                Call Nadcon2783(Trim(Desc.Lat27), Trim(Desc.Lon27), lattxt, lontxt, cboState.Text, gblTimeOut, gblMessage)
                If gblMessage <> "" Then
                    GoTo ErrTrap
                End If

                ' A converted latitude with more than two decimals sets the horizontal technique
                ' to N.
                If (NumDec(lattxt, True) > 2) Then
                    frmPosition.cboHTech.Text = "N"
                End If
                frmPosition.txtHemi1.Text = "N"
                frmPosition.txtHemi2.Text = "W"
                frmPosition.txtLatitude.Text = lattxt
                frmPosition.txtLongitude.Text = lontxt
                frmPosition.cboHDatum.Text = "83"

            Else 'No position 
                MsgBox("Position required", vbExclamation)
                Exit Sub
            End If
        End If

        photoDir = System.IO.Path.GetDirectoryName(DesFile) & "\"

        nm = Trim(txtDesignation.Text)
        lattxt = Trim(frmPosition.txtLatitude.Text)
        lontxt = Trim(frmPosition.txtLongitude.Text)
        hemi1 = frmPosition.txtHemi1.Text
        hemi2 = frmPosition.txtHemi2.Text
        PID = Trim(txtPid.Text)
        ' CShort raises an error on a non-numeric station number, which goes to ErrTrap.
        PIDno = CShort(cboSSN.Text)

        kmlFile = gblAppDataFolder & "Dsdata.kml"
        kmlFileH = FreeFile()

        sIn = "Creating KML File"

        ' Placemarks accumulate across runs: the old LookAt and the closing tags are cut out, then
        ' the file is reopened for append and the closing tags are written again below.
        If System.IO.File.Exists(kmlFile) Then 'if kml file exists

            Call FTS(kmlFile, FileBuf, gblMessage)
            If gblMessage <> "" Then GoTo ErrTrap

            ' InStr is 1-based, so start is the length of the text before "  <LookAt", and adding
            ' 11 (the length of "  </LookAt>") makes Mid resume just after that tag; without a
            ' LookAt, start is -1 and Left raises an error.
            start = InStr(FileBuf, "  <LookAt") - 1
            ending = InStr(FileBuf, "  </LookAt>") + 11
            FileBuf = Strings.Left(FileBuf, start) & Mid(FileBuf, ending)
            FileBuf = Replace(FileBuf, "</Document>" & vbCrLf, "")
            FileBuf = Replace(FileBuf, "</kml>" & vbCrLf, "")
            Call STF(kmlFile, FileBuf, gblMessage)
            If gblMessage <> "" Then GoTo ErrTrap

            FileOpen(kmlFileH, kmlFile, OpenMode.Append)

        Else 'start a new kml file

            FileOpen(kmlFileH, kmlFile, OpenMode.Output)
            Call GoogleHdr(kmlFileH, "0.7")

        End If

        'Create lookat that centers on station 
        lat1aRad = DMSToRad(lattxt)
        long1aRad = DMSToRad(lontxt)

        lat1a = RadToDeg(lat1aRad)
        If hemi1 = "S" Then
            lat1a = -lat1a
        End If
        long1a = RadToDeg(long1aRad)
        If hemi2 = "W" Then
            long1a = -long1a
        End If
        If long1a < -180 Then long1a = long1a + 360
        Call GoogleLookAt(kmlFileH, lat1a, long1a, 250, 0, 0)

        ' The number is the station number padded to four digits after two dashes, so 12 gives
        ' "--0012".
        no = "--" & PIDno.ToString("0000")
        ' Photos are gathered only when a photo folder is set and exists; otherwise aryPhoto stays
        ' empty.
        If Trim(RemNull(gblPhotoDir)) <> "" Then
            If System.IO.Directory.Exists(gblPhotoDir) Then
                Call GetFileNameArray(gblPhotoDir, "jpg", aryDir, gblMessage)
                If gblMessage <> "" Then GoTo ErrTrap

                Call GetPhotoArray(gblPhotoDir, aryDir, PID, nm, aryPhoto, gblMessage)
                If gblMessage <> "" Then GoTo ErrTrap
            End If
        End If

        If gblMessage <> "" Then
            GoTo ErrTrap
        End If

        sIn = "Place Point In Google Earth"

        Call GooglePlacePt(kmlFileH, nm, PID, nm, hemi1, lattxt, hemi2, lontxt, frmPosition.txtOrthoHt.Text, frmPosition.cboHOrder.Text, frmPosition.cboVOrder.Text, frmPosition.cboVSource.Text, "Both", no, aryPhoto, cboSurfType.Text, cboSurfSet.Text, txtStamp.Text, cboStabOver.Text, cboCondition.Text, "", photoDir, txtVMNum.Text, gblMessage)
        If gblMessage <> "" Then GoTo ErrTrap

        PrintLine(kmlFileH, "</Document>")
        PrintLine(kmlFileH, "</kml>")
        FileClose(kmlFileH)

        sIn = "Creating Datasheet"

        ' The KML file number is reused for the HTML datasheet, which is safe because the KML was
        ' closed just above.
        FileOpen(kmlFileH, photoDir & "\Dsdata.htm", OpenMode.Output)
        ' The form is saved before the record is read back from DesFile, so the exported datasheet
        ' includes the current edits.
        Call SaveData()

        Call ReadRecord(DesFile, ReadFlag, PIDno)

        sIn = "Create Datasheet"

        Call DataSheetHdr(kmlFileH, gblMessage)
        If gblMessage <> "" Then GoTo ErrTrap
        PrintLine(kmlFileH, "<body>")

        no = "--" & PIDno.ToString("0000")
        no = Fmt3(no, 6)

        If no <> vbNullChar Then
            ' The anchor carries the same number, so the datasheet section can be reached by that
            ' name.
            PrintLine(kmlFileH, "<a name=" & Chr(34) & no & Chr(34) & "></a>")
            PrintLine(kmlFileH, "<pre>")
            Call ExportDsdata(no, ExportFlag, kmlFileH, gblMessage)
            If gblMessage <> "" Then GoTo ErrTrap
            PrintLine(kmlFileH, "</pre>")
        End If

        PrintLine(kmlFileH, "</body>")
        PrintLine(kmlFileH, "</html>")
        FileClose(kmlFileH)

        sIn = "Start Google Earth"

        ' Google Earth is opened on the KML, which now ends with the new LookAt, so it centres on
        ' this station.
        Call StartGoogleEarth(kmlFile, gblMessage)
        If gblMessage <> "" Then GoTo ErrTrap

        Exit Sub

ErrTrap:
        ' Closes every FileOpen file, including a half-written KML or HTML file, before the
        ' stage-titled message is shown and logged.
        FileClose()
        MsgBox(Err.Description & vbCrLf & gblMessage, MsgBoxStyle.Exclamation, sIn)
        SaveErrorInfo(Err.Description, gblMessage, Me.Name, sender.name)
    End Sub

End Class
