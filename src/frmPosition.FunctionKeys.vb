' Handles the function keys of the position form, filling its coordinate, height, gravity and zone
' fields from several sources. FKP receives the key name and a Shift flag and routes it to one
' branch that either looks up data for the PID in frmDescription, calls a conversion or query
' routine with the typed latitude and longitude, or parses an OPUS solution XML file chosen by the
' user. All routines report failure by setting strResults, and every branch jumps to the shared
' handler EH when it is non-empty. Each branch writes its results straight into the form's text
' boxes and combo boxes, and some write into frmDescription.
Imports System.IO
Imports WinDesc.modCalcs
Imports WinDesc.modFU
Imports WinDesc.modGeoComps
Imports WinDesc.modIntData
Imports WinDesc.modWriteDesc
Imports WinDesc.modZoneProj

Partial Class frmPosition
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the action for strKey ("F1" to "F11"). blnShift is only read by F3, and any other key
    ''' name falls through the Select and does nothing.
    ''' </summary>
    Public Sub FKP(ByVal strKey As String, ByVal blnShift As Boolean)

        Dim blnPos As Boolean
        Dim aryData() As String
        Dim aryTemp(0) As String
        Dim aryPID(0) As String
        Dim aryVData(), aryXML() As String
        Dim dblElev As Double = 0
        Dim strResults As String = ""
        Dim X As Integer
        Dim intCharNum, intLen, ind2 As Short
        Dim dblRadLong As Double = 0
        Dim longIter As Long = 0
        Dim dblRadLat As Double = 0
        Dim strLenLine As String = ""
        Dim strZone As String = ""
        Dim strNewLat As String = ""
        Dim strNewLong As String = ""
        Dim strStCo As String = ""
        ' Latitude and longitude are captured and trimmed once on entry. F5, F6 and F11 use these
        ' copies, while F8 reads the text boxes again.
        Dim strLat As String = Trim(txtLatitude.Text)
        Dim strLong As String = Trim(txtLongitude.Text)
        Dim strHeader As String = ""
        Dim strGeoidHt As String = ""
        Dim strGrav As String = ""
        Dim strGravSigma As String = ""
        Dim strHemi1 As String = txtHemi1.Text
        Dim strHemi2 As String = txtHemi2.Text
        Dim strBoxScore As String = ""
        Dim strPIDs As String = ""
        Dim strHH As String = ""
        Dim strState As String = Trim(frmDescription.cboState.Text)
        Dim strURL As String = ""
        Dim strHGSPCE As String = ""
        Dim strHGSPCN As String = ""
        Dim dblX As Double = 0
        Dim strFile As String = ""
        Dim dblY As Double = 0
        Dim dblZ As Double = 0
        Dim strERDesc As String = ""

        ' The arrays start with one element, so they exist before they are passed to the routines
        ' below.
        ReDim aryData(0), aryXML(0)
        ' Run-time errors and the deliberate GoTo EH jumps share one handler. For a validation
        ' jump Err.Description is empty, so only strResults is shown.
        On Error GoTo EH

        '=====================================
        ' Process function key:
        '   F1    Show help
        '   F2    Fill in PID lat/long
        '   F3    Compute PC (Shift: open GPPC form)
        '   F4    Get vertical data for PID
        '   F5    Convert NAD 27 lat/long to NAD 83
        '   F6    Get Gravity information
        '   F7    OPUS xml Import/Extract Position Info, geodetic coordinates
        '   F8    Get geoid height
        '   F9    Fill in PID NAD 27 lat/long
        '   F10   Fill in lat/long from parent PID
        '   F11   Get state plane zones from state and position
        '=====================================
        aryPID(0) = Trim(frmDescription.txtPid.Text)
        Select Case strKey
            Case "F1"
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Position.htm")
            Case "F2"
                If aryPID(0) = "" Then
                    MsgBox("PID required!")
                Else
                    If Not isValidPID(aryPID(0)) Then
                        MsgBox("Invalid PID!")
                    Else
                        GetIDBData(aryPID(0), aryData, gblTimeOut, strResults)
                        If Not strResults = "" Then GoTo EH
                        ' The first character of each coordinate field is the hemisphere letter
                        ' and the rest is the value. F2 uses fields 31 and 32, while F9 uses 29
                        ' and 30. Both use 33 to 35 for source, order and technique.
                        txtHemi1.Text = Strings.Left(aryData(31), 1)
                        txtLatitude.Text = Mid(aryData(31), 2)
                        txtHemi2.Text = Strings.Left(aryData(32), 1)
                        txtLongitude.Text = Mid(aryData(32), 2)
                        cboHSource.Text = aryData(33)
                        cboHOrder.Text = aryData(34)
                        cboHTech.Text = aryData(35)
                    End If
                End If
            Case "F3"
                If blnShift Then
                    frmGPPC.Show()
                Else
                    ComputePCGP()
                End If
            Case "F4"
                If aryPID(0) = "" Then
                    MsgBox("PID required!")
                Else
                    If Not isValidPID(aryPID(0)) Then
                        MsgBox("Invalid PID!")
                    Else
                        ' The vertical data for the single PID comes back in aryTemp(0) as one
                        ' pipe-delimited record.
                        GetVDataForAll(aryPID, aryTemp, gblTimeOut, strResults, False)
                        If Not strResults = "" Then GoTo EH
                        aryVData = Split(aryTemp(0), "|")
                        cboVSource.Text = aryVData(3) ' source map
                        cboVDatum.Text = aryVData(5) ' vertical datum
                        txtOrthoHt.Text = aryVData(2) ' ortho ht
                        ' A "*" in the observation date field leaves the existing date in place.
                        If Not aryVData(7) = "*" Then
                            txtVObsDt.Text = aryVData(7) ' obs date
                        End If
                        cboVTech.Text = aryVData(9) 'technique
                        cboVOrder.Text = aryVData(12) ' vert order
                        cboVClass.Text = aryVData(13) ' network class
                        ' The gravity field is skipped when it is blank or "*". Otherwise it is
                        ' scaled by 1000 and shown with one decimal, so 979.123456 becomes
                        ' "979123.5".
                        If Not Trim(aryVData(14)) = "" And Not Trim(aryVData(14)) = "*" Then txtGravity.Text = Val(aryVData(14) * 1000).ToString("#####0.0") 'gravity
                    End If
                End If
            Case "F5"
                If cboHDatum.Text = "27" Then
                    ' The checks run in order and each overwrites strResults, so the last missing
                    ' item is reported. With both coordinates blank the message is "Longitude
                    ' required!".
                    If strState = "" Then strResults = "State required!"
                    If strLat = "" Then strResults = "Latitude required!"
                    If strLong = "" Then strResults = "Longitude required!"
                    If Not strResults = "" Then GoTo EH
                    Nadcon2783(strLat, strLong, strNewLat, strNewLong, strState, gblTimeOut, strResults)
                    If Not strResults = "" Then GoTo EH
                    ' When NumDec reports more than two for the converted latitude, the horizontal
                    ' technique is set to "N" before the NAD 83 values replace the NAD 27 ones.
                    If NumDec(strNewLat, True) > 2 Then
                        cboHTech.Text = "N"
                    End If
                    txtLatitude.Text = strNewLat
                    txtLongitude.Text = strNewLong
                    cboHDatum.Text = "83"
                Else
                    MsgBox("Invalid input datum!")
                End If
            Case "F6"
                If strLat = "" Then strResults = "Latitude required!"
                If strLong = "" Then strResults = "Longitude required!"
                If Not strResults = "" Then GoTo EH
                NAVDGravity(strLat, strLong, strGrav, strGravSigma, gblTimeOut, strResults)
                If Not strResults = "" Then GoTo EH
                ' Zero or non-numeric results leave the boxes unchanged. Gravity is scaled by 1000
                ' and padded to six integer digits, so 0.5 becomes "000500.0".
                If Not Val(strGrav) = 0 Then txtGravity.Text = Format(Val(strGrav) * 1000, "000000.0")
                If Not Val(strGravSigma) = 0 Then txtGravSigma.Text = strGravSigma
            Case "F7"

                'OPUS import
                With frmMain.OFD1
                    .Filter = ".xml Files (*.xml)|*.xml"
                    .Title = "Open OPUS Solution xml File"
                    .FileName = ""
                    ' The last folder used is kept in the registry under the application title and
                    ' offered again next time. A cancelled dialog leaves FileName empty and ends
                    ' the sub.
                    .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastXMLDirectory", "")
                    .DefaultExt = "xml"
                    .ShowDialog()
                    strFile = .FileName
                End With
                If strFile = "" Then Exit Sub
                SaveSetting(My.Application.Info.Title, "Settings", "LastXMLDirectory", Path.GetDirectoryName(strFile))
                FTA(strFile, aryXML, strHeader, strResults, False)
                If Not strResults = "" Then GoTo EH
                If Not strResults = "" Then GoTo EH
                ' Lines are upper-cased and trimmed before matching. ind2 is the column after the
                ' first ">", and intLen is the distance to the first "</". For <EL_HEIGHT
                ' UNIT="M">10.5</EL_HEIGHT>, ind2 is 21, "</" is at 25, and intLen is 4, which
                ' yields "10.5".
                For longIter = LBound(aryXML) To UBound(aryXML)
                    strLenLine = Trim(UCase(aryXML(longIter)))
                    ind2 = CShort(InStr(1, strLenLine, ">") + 1)
                    intCharNum = CShort(InStr(ind2, strLenLine, "</"))
                    intLen = CShort(intCharNum - ind2)
                    If Strings.Left(strLenLine, Len("<SOLUTION_TIME>")) = "<SOLUTION_TIME>" Then
                        ' The first ten characters of the solution time are kept with the dashes
                        ' removed, so a YYYY-MM-DD value becomes eight digits. That value is
                        ' copied to the adjustment and observation date boxes.
                        strLenLine = Mid(strLenLine, ind2, 10)
                        txtHAdjDt.Text = Replace(strLenLine, "-", "")
                        txtEAdjDt.Text = txtHAdjDt.Text
                        txtVAdjDt.Text = txtHAdjDt.Text
                        txtVObsDt.Text = txtHAdjDt.Text
                    ElseIf Strings.Left(strLenLine, Len("<REF_FRAME>NAD_83(CORS96)</REF_FRAME>")) = "<REF_FRAME>NAD_83(CORS96)</REF_FRAME>" Then
                        ' blnPos stays True from this reference-frame line until </POSITION>.
                        ' Epoch, XYZ and ellipsoid height are read only inside that block, and it
                        ' sets fixed datum, source, order and technique codes.
                        blnPos = True
                        cboHDatum.Text = "83"
                        cboEDatum.Text = "83"
                        cboHTech.Text = "G"
                        cboHSource.Text = "A"
                        cboESource.Text = "A"
                        cboHOrder.Text = "0"
                        cboETech.Text = "G"
                        cboVSource.Text = "A"
                        cboVTech.Text = "G"
                    End If
                    If blnPos Then
                        If Strings.Left(strLenLine, Len("<EPOCH>")) = "<EPOCH>" Then
                            ' "<EPOCH>" is seven characters, so this takes the first four
                            ' characters of the value.
                            txtHEpoch.Text = Mid(strLenLine, 8, 4)
                            txtEEpoch.Text = Mid(strLenLine, 8, 4)
                        ElseIf Strings.Left(strLenLine, Len("<COORDINATE AXIS=""X""")) = "<COORDINATE AXIS=""X""" Then
                            dblX = Val(Mid(strLenLine, ind2, intLen))
                        ElseIf Strings.Left(strLenLine, Len("<COORDINATE AXIS=""Y""")) = "<COORDINATE AXIS=""Y""" Then
                            dblY = Val(Mid(strLenLine, ind2, intLen))
                        ElseIf Strings.Left(strLenLine, Len("<COORDINATE AXIS=""Z""")) = "<COORDINATE AXIS=""Z""" Then
                            dblZ = Val(Mid(strLenLine, ind2, intLen))
                            ' The conversion runs when the Z line is reached and uses whatever X
                            ' and Y were read before it, so X and Y must precede Z in the file.
                            XYZToGeo(dblX, dblY, dblZ, dblElev, dblRadLat, dblRadLong)
                            '2.) Convert latitudes and longitudes from Radians to DEGMINSECS
                            RadToDMS(dblRadLat, strNewLat, 4, 5, False, False)
                            txtLatitude.Text = strNewLat
                            RadToDMS(dblRadLong, strNewLong, 4, 5, False, True)
                            txtLongitude.Text = strNewLong
                            'Fill in state and county
                            If Trim(frmDescription.cboState.Text) = "" Then
                                'get state/county
                                strURL = BaseUrl & "/get_counties/getcounties?"
                                'Build Query data
                                strURL = strURL & "1=" & Strings.Left(strNewLat, 2) & "-" & Mid(strNewLat, 3, 2) & "-" & Mid(strNewLat, 5, 4) & "_" & Strings.Left(strNewLong, 3) & "-" & Mid(strNewLong, 4, 2) & "-" & Mid(strNewLong, 6, 4)

                                GetIntData(strURL, strState, gblTimeOut, enmNGS, strResults)
                                If strResults = "" Then
                                    ' State and county are cut at fixed offsets from the first
                                    ' "<p>" in the reply: two characters at +32 for the state and
                                    ' 25 at +35 for the county. A failed query leaves
                                    ' frmDescription as it was.
                                    ind2 = CShort(InStr(1, strState, "<p>"))
                                    If Trim(frmDescription.cboCountry.Text) = "" Then frmDescription.cboCountry.Text = "US"
                                    frmDescription.cboState.Text = Mid(strState, ind2 + 32, 2)
                                    frmDescription.cboCounty.Text = Mid(strState, ind2 + 35, 25)
                                    frmDescription.cboSatellite.Text = "Y"
                                End If
                            End If
                        ElseIf Strings.Left(strLenLine, Len("<EL_HEIGHT UNIT=")) = "<EL_HEIGHT UNIT=" Then
                            txtEHt.Text = Mid(strLenLine, ind2, intLen)
                        End If
                    End If
                    ' Orthometric height and the state plane zone are read whether or not blnPos
                    ' is set. "<ORTHO_HGT" spans columns 1 to 10, so any NAVD88 found after column
                    ' 9 sets the vertical datum to "88".
                    If Strings.Left(strLenLine, Len("<ORTHO_HGT")) = "<ORTHO_HGT" Then
                        txtOrthoHt.Text = Mid(strLenLine, ind2, intLen)
                        'Get vertical datum
                        If InStr(1, strLenLine, "NAVD88", CompareMethod.Binary) > 9 Then cboVDatum.Text = "88"
                    ElseIf Strings.Left(strLenLine, Len("<PLANE_COORD_SPEC TYPE=""SPC""")) = "<PLANE_COORD_SPEC TYPE=""SPC""" Then
                        ' The zone is the four characters starting at column 36 of the upper-cased
                        ' line. It is passed to GetZonePar together with the first zone combo
                        ' text.
                        strZone = Mid(strLenLine, 36, 4)
                        GetZonePar(cboZone_1.Text, strZone, strERDesc)
                    End If
                    If Strings.Left(strLenLine, Len("</POSITION>")) = "</POSITION>" Then blnPos = False
                Next longIter
            Case "F8"
                If Trim(txtLatitude.Text) = "" Then strResults = "Latitude required!"
                If Trim(txtLongitude.Text) = "" Then strResults = "Longitude required!"
                If Not strResults = "" Then GoTo EH
                ' The parentheses pass copies of the text box values, so GeoidHt cannot change the
                ' boxes through these arguments.
                GeoidHt((txtLatitude.Text), (txtLongitude.Text), (txtOrthoHt.Text), strGeoidHt, gblTimeOut, strResults)
                If Not strResults = "" Then GoTo EH
                If Not Val(strGeoidHt) = 0 Then txtGeoidHt.Text = strGeoidHt
            Case "F9"
                If aryPID(0) = "" Then
                    MsgBox("PID required!")
                Else
                    If Not isValidPID(aryPID(0)) Then
                        MsgBox("Invalid PID!")
                    Else
                        GetIDBData(aryPID(0), aryData, gblTimeOut, strResults)
                        If Not strResults = "" Then GoTo EH
                        txtHemi1.Text = Strings.Left(aryData(29), 1)
                        txtLatitude.Text = Mid(aryData(29), 2)
                        txtHemi2.Text = Strings.Left(aryData(30), 1)
                        txtLongitude.Text = Mid(aryData(30), 2)
                        cboHSource.Text = aryData(33)
                        cboHOrder.Text = aryData(34)
                        cboHTech.Text = aryData(35)
                        ' Marks the filled position as NAD 27, which is the datum F5 requires
                        ' before it converts.
                        cboHDatum.Text = "27"
                    End If
                End If
            Case "F10"
                If aryPID(0) = "" Then
                    MsgBox("PID required!")
                Else
                    If Not isValidPID(aryPID(0)) Then
                        MsgBox("Invalid PID!")
                    Else
                        ' Finds the parent line for the PID, then fetches the box score for the
                        ' PIDs returned.
                        GetParent(aryPID(0), strPIDs, strHH, gblTimeOut, strResults)
                        If Not strResults = "" Then GoTo EH
                        'now get hh for the line
                        HHFromBoxScore(strPIDs, strBoxScore, gblTimeOut, strResults)
                        If Not strResults = "" Then GoTo EH
                        ' The InStr test avoids splitting when the PID is absent. In the
                        ' pipe-split list, the latitude is two fields after the matching PID and
                        ' the longitude three. The leading character is dropped, and the
                        ' hemisphere boxes are not touched.
                        If InStr(1, strBoxScore, aryPID(0), CompareMethod.Binary) > 0 Then
                            aryData = Split(strBoxScore, "|")
                            For X = LBound(aryData) To UBound(aryData)
                                If aryData(X) = aryPID(0) Then
                                    txtLatitude.Text = Mid(aryData(X + 2), 2)
                                    txtLongitude.Text = Mid(aryData(X + 3), 2)
                                    Exit For
                                End If
                            Next X
                        End If

                    End If
                End If
            Case "F11"
                ' get state plane zones from state and position
                If Trim(strLat) = "" Or Trim(strLong) = "" Then
                    MsgBox("Position required!")
                Else
                    ' The east and north zone results from the state, county and position lookup
                    ' are each passed to GetZonePar, the east one with cboZone_1's text and the
                    ' north one with cboZone_2's.
                    GetStCoSPCZone(strHemi1, strLat, strHemi2, strLong, strState, strStCo, strHGSPCE, strHGSPCN, gblTimeOut, strResults)
                    If Not strResults = "" Then GoTo EH
                    GetZonePar(cboZone_1.Text, strHGSPCE, strERDesc)
                    GetZonePar(cboZone_2.Text, strHGSPCN, strERDesc)
                End If
        End Select
        ' Keeps normal completion from falling into the error handler.
        Exit Sub
EH:
        ' Closes any files opened through VB file numbers, shows the error text with strResults,
        ' and logs both under this form's name and "FKP".
        FileClose()
        MsgBox(Err.Description & vbCrLf & strResults, MsgBoxStyle.Exclamation)
        SaveErrorInfo((Err.Description), strResults, Name, "FKP")
    End Sub
End Class
