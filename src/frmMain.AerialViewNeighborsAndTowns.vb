Imports System.IO
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuAerialViewNeighbors_Click(sender As Object, e As EventArgs) Handles mnuAerialViewNeighbors.Click
        Dim intFNum As Short, strtemp As String = ""
        Dim sngDegLat, sngDegLon, sngNorthLat, sngSouthLat, sngEastLon As Double
        Dim IntCount As Integer, intSequence As Short, sngLat(9999) As Double, sngLon(9999) As Double
        Dim strLatDMS(), strLonDMS(), strNbrs(), strNbrLines(), strDataArray() As String
        Dim strResults As String = ""
        Dim strNS As String = ""
        Dim strEW As String = ""
        Dim strLine(5) As String
        Dim intRecLength As Integer
        Dim strNbrFullFileName As String = ""
        Dim strNbrDirName As String = ""
        Dim blnSorted As Boolean

        'Create Neighbors.kml in the datasheet's directory showing all marks and their neighbors
        'Then write a 3 line header and
        'PID   |VMNUM |UID     |DESIGNATION  123456789 123456789 123456789 123456789 123456789 |SET BY|DATE SET|M |S |C|REC_BY|DATE REC|ST|CNT|STAMPING  123456789 123456789 123456789 1234567890

        ReDim strLatDMS(0)
        ReDim strLonDMS(0)

        On Error GoTo L1

        'Find the number of records in the datasheet
        intRecLength = Len(Desc)
        ' With 200-byte records, a 2000-byte file gives 10. Fewer than 2 records returns before
        ' anything is written.
        IntCount = FileLen(DesFile) / intRecLength
        If IntCount < 2 Then Exit Sub

        PB.Maximum = IntCount
        PB.Value = 0
        PB.Visible = True
        sbStatusBar.Items(0).Text = "Retrieving data from NGSIDB..."

        strNbrDirName = Path.GetDirectoryName(DesFile) & "\"
        strNbrFullFileName = strNbrDirName & "Neighbors.kml"

        intFNum = FreeFile()
        ' Output mode replaces any existing Neighbors.kml.
        FileOpen(intFNum, strNbrFullFileName, OpenMode.Output, , )

        'Print the header
        GoogleHdr(intFNum, "0.7")

        'get the lat/lon of the database converted to DMS
        Call GetLatLonDMS(DesFile, strLatDMS, strLonDMS)

        'Get the limits and center of the database in DMS and degress
        Call GetLatLonLimits(DesFile, sngSouthLat, sngDegLon, sngNorthLat, sngDegLat, sngEastLon, strNS, strEW, sngLat, sngLon)

        If strtemp <> "" Then

        Else
            ReDim strNbrs(IntCount)
            Call GetNeighborsForAllJSON(strLatDMS, strLonDMS, strNbrs, strtemp, True)
            If Not strtemp = "" Then
                GoTo L1
            End If

            ' Longitudes above 180 are folded to the east, 200 becoming 160 E; then south
            ' latitudes and west longitudes are made negative, so 97.5 W is sent as -97.5.
            If sngLon(0) > 180 Then
                sngLon(0) = 360 - sngLon(0)
                strEW = "E"
            End If
            If strNS = "S" Then sngLat(0) = -sngLat(0)
            If strEW = "W" Then sngLon(0) = -sngLon(0)
            ' Range is the latitude span times 111006, so a 0.5 degree span gives 55503.
            GoogleLookAt(intFNum, sngLat(0), sngLon(0), Math.Abs(sngNorthLat - sngSouthLat) * 111006, 0, 0)
            If strtemp <> "" Then GoTo L1

            'Now it's ready to write data to the KML file
            'Only want the points that start with the PID, not associated marks
            Call GetNeighborsForAllJSON(strLatDMS, strLonDMS, strNbrs, strtemp, True)
            If Not strtemp = "" Then GoTo L1
            ' Joining and re-splitting on CRLF turns entries that hold several lines into one
            ' array element per line before RemDupsAndBlanksInArray runs.
            strResults = Join(strNbrs, vbCrLf)
            strNbrs = Split(strResults, vbCrLf)
            blnSorted = RemDupsAndBlanksInArray(strNbrs, True, False)

            'Now write the data to the kml file
            'Add 3 to max to write 3 header lines before data
            ReDim strNbrLines(UBound(strNbrs) + 2 + 1)
            ' intSequence is a Short, so more than 32767 entries overflow and the error jumps to
            ' L1.
            For intSequence = LBound(strNbrs) To UBound(strNbrs)
                ' Each entry needs at least 17 pipe-separated fields; a shorter one raises an
                ' error and jumps to L1. Fields 15 and 16 start with a hemisphere letter followed
                ' by the coordinate.
                strDataArray = Split(strNbrs(intSequence), "|")
                GooglePlacePt(intFNum, strDataArray(4), strDataArray(1), strDataArray(4), Strings.Left(strDataArray(15), 1), Trim(Mid(strDataArray(15), 2)), Strings.Left(strDataArray(16), 1), Trim(Mid(strDataArray(16), 2)), "", "5", "", "", "Web", "", strLine, strDataArray(7), strDataArray(8), strDataArray(14), "", Fmt3(strDataArray(9), 1), "", "", strDataArray(2), strtemp)
                ' Column widths here must match the header written at index 1.
                strNbrLines(intSequence + 3) = strDataArray(1) & "|" & Fmt3(strDataArray(2), 6) & "|" & strDataArray(3) & "|" & Fmt3(strDataArray(4), 50) & "|" & Fmt3(strDataArray(5), 6) & "|" & Fmt3(strDataArray(6), 8) & "|" & Fmt3(strDataArray(7), 2) & "|" & Fmt3(strDataArray(8), 2) & "|" & strDataArray(9) & "|" & Fmt3(strDataArray(10), 6) & "|" & Fmt3(strDataArray(11), 8) & "|" & Fmt3(strDataArray(12), 2) & "|" & Fmt3(strDataArray(13), 3) & "|" & Fmt3(strDataArray(14), 30)
            Next intSequence

            'Write the footer and close the file
            PrintLine(intFNum, "</Document>")
            PrintLine(intFNum, "</kml>")
            ' The file is closed before ATF and StartGoogleEarth so the viewer reads the complete
            ' file.
            FileClose(intFNum)

            strNbrLines(0) = "Neighbors of all marks:  "
            strNbrLines(1) = "PID   |VMNUM |UID     |" & Fmt3("DESIGNATION", 50) & "|SET BY|DATE SET|M |S |C|REC_BY|DATE REC|ST|CNT|STAMPING"
            strNbrLines(2) = New String("-"c, 132)
            ' An error reported by ATF is only shown; the viewer is still started.
            Call ATF(NbrFile, strNbrLines, "DOS", strtemp, 0)
            If Not strtemp = "" Then MsgBox(strtemp)

            PB.Visible = False
            ToolStripStatusLabel1.Text = ""

            'Show the final results in Google Earth
            StartGoogleEarth(strNbrFullFileName, strtemp)
            If Not strtemp = "" Then GoTo L1

            Exit Sub

        End If
L1:
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' FileClose with no argument closes every file opened with FileOpen, including a KML left
        ' open by the error.
        FileClose()

        ' When reached by GoTo after a helper set strtemp, Err.Description may be empty and only
        ' strtemp explains the failure.
        MsgBox(Err.Description & vbCrLf & strtemp, vbOKOnly + vbExclamation)
        SaveErrorInfo(Err.Description, strtemp, Me.Name, sender.name)
        Exit Sub
    End Sub

    Public Sub mnuAVFromFile_Click(sender As Object, e As EventArgs) Handles mnuAVFromFile.Click
        Dim strFilename As String = ""
        Dim strExt As String = ""
        Dim intFNum As Short
        Dim strData As String = ""
        Dim i As Integer
        Dim Arr() As String
        Dim strSplitChar As String = ""
        Dim strTowns() As String
        Dim dblLatPM, dblLonPM, dblSouthBoundLat, dblWestBoundLon, dblNorthBoundLat, dblEastBoundLon As Double
        Dim strSF As String = ""
        Dim strTownsKmlFileName As String = ""
        Dim strTownsKmlDirectory As String = ""
        Dim strStart As String = ""
        Dim dblLatTemp As Double
        Dim dblLonTemp As Double
        Dim strLatDMS As String = ""
        Dim strLonDMS As String = ""
        Dim strNS As String = ""
        Dim strEW As String = ""
        Dim strTown As String = ""

        'This is called when the User selects mnuAVFromFile

        ReDim strTowns(0)

        'Any error enter it in the error text file
        On Error GoTo L4

        'Open the file
        With OFD1
            .Filter = "Towns.txt Files (*.txt)|*.txt|GNIS CSV Files (*.csv)|*.csv"
            .Title = "Open Towns File"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        'Full file name
        strFilename = OFD1.FileName
        'Get the directory of the file, so user has Towns.kml file in same directory
        strTownsKmlDirectory = Path.GetDirectoryName(strFilename) & "\"

        'Remove the dot from the extension
        strExt = LCase(Replace(Path.GetExtension(strFilename), ".", ""))

        'Check the file type
        Select Case strExt
            'Case txt file
            Case "txt"
                'Read the file into an array
                Call FTA(strFilename, strTowns, strData, strStart, False)
                If strStart = "" Then
                    strTownsKmlFileName = strTownsKmlDirectory & "Towns.kml"
                    'Initialize variables for display area
                    dblNorthBoundLat = 90 'so all latitudes should be smaller than this
                    dblSouthBoundLat = 0 'so all latitudes should be greater than this
                    dblEastBoundLon = 360 'so all longitudes should be smaller than this
                    dblWestBoundLon = 0 'so all longitudes should be greater than this

                    intFNum = FreeFile()
                    FileOpen(intFNum, strTownsKmlFileName, OpenMode.Output, , )

                    'Print the header
                    GoogleHdr(intFNum, "0.7")

                    'Loop through each line in the file
                    For i = LBound(strTowns) To UBound(strTowns)
                        strTown = Trim(Strings.Left(strTowns(i), 28))

                        'Want to plot the latitude and longitude
                        'First latitude
                        strLatDMS = Mid(strTowns(i), 30, 2) & "." & Mid(strTowns(i), 32, 4)
                        dblLatTemp = DMSToDeg(strLatDMS)
                        strLonDMS = Mid(strTowns(i), 36, 3) & "." & Mid(strTowns(i), 39, 4)
                        dblLonTemp = DMSToDeg(strLonDMS)

                        'Get minimum and maximum values for the display area
                        If dblLatTemp < dblNorthBoundLat And dblLatTemp > 0 Then dblNorthBoundLat = dblLatTemp
                        If dblLatTemp > dblSouthBoundLat Then dblSouthBoundLat = dblLatTemp
                        If dblLonTemp < dblEastBoundLon And dblLonTemp > 0 Then dblEastBoundLon = dblLonTemp
                        If dblLonTemp > dblWestBoundLon Then dblWestBoundLon = dblLonTemp

                        ' Every town from a text file is plotted as north and west.
                        GooglePlotTown(intFNum, strTown, "N", strLatDMS, "W", strLonDMS, strStart)
                    Next i

                    dblLatPM = (dblNorthBoundLat + dblSouthBoundLat) / 2
                    dblLonPM = (dblEastBoundLon + dblWestBoundLon) / 2

                    'Texas longitude is negative
                    If dblLonPM > 180 Then
                        dblLonPM = 360 - dblLonPM
                    Else
                        dblLonPM = -dblLonPM
                    End If

                    GoogleLookAt(intFNum, dblLatPM, dblLonPM, Math.Abs(dblSouthBoundLat - dblNorthBoundLat) * 111006, 0, 0)

                    'Write the footer and close the file
                    PrintLine(intFNum, "</Document>")
                    PrintLine(intFNum, "</kml>")
                    FileClose(intFNum)
                Else
                    GoTo L4
                End If
            Case "csv"
                'Read the file into an array
                Call FTA(strFilename, strTowns, strData, strStart, False)
                If strStart = "" Then
                    strTownsKmlFileName = strTownsKmlDirectory & "Towns.kml"
                    'Initialize variables for display area
                    dblNorthBoundLat = 90 'so all latitudes should be smaller than this
                    dblSouthBoundLat = 0 'so all latitudes should be greater than this
                    dblEastBoundLon = 360 'so all longitudes should be smaller than this
                    dblWestBoundLon = 0 'so all longitudes should be greater than this

                    intFNum = FreeFile()
                    FileOpen(intFNum, strTownsKmlFileName, OpenMode.Output, , )

                    'Print the header
                    GoogleHdr(intFNum, "0.7")

                    'Loop through each line in the file
                    For i = LBound(strTowns) To UBound(strTowns)
                        ' Quotes are removed first; a pipe anywhere in the line selects pipe as
                        ' the separator, otherwise comma.
                        strSF = Replace(strTowns(i), Chr(34), "")
                        If InStr(1, strSF, "|") > 0 Then
                            strSplitChar = "|"
                        Else
                            strSplitChar = ","
                        End If

                        If Not strSF = "" Then
                            Arr = Split(strSF, strSplitChar)
                            strTown = UCase(Arr(0))

                            'Want to plot the latitude and longitude
                            'First latitude
                            strLatDMS = Strings.Left(Arr(5), 6)
                            dblLatTemp = DMSToDeg(strLatDMS)
                            strNS = Mid(Arr(5), 7, 1)
                            strLonDMS = Strings.Left(Arr(6), 7)
                            strEW = Mid(Arr(6), 8, 1)
                            dblLonTemp = DMSToDeg(strLonDMS)

                            ' Rows where either coordinate converts to 0 are neither plotted nor
                            ' counted in the bounds.
                            If Not dblLatTemp = 0 And Not dblLonTemp = 0 Then
                                'Get minimum and maximum values for the display area
                                If dblLatTemp < dblNorthBoundLat And dblLatTemp > 0 Then dblNorthBoundLat = dblLatTemp
                                If dblLatTemp > dblSouthBoundLat Then dblSouthBoundLat = dblLatTemp
                                If dblLonTemp < dblEastBoundLon And dblLonTemp > 0 Then dblEastBoundLon = dblLonTemp
                                If dblLonTemp > dblWestBoundLon Then dblWestBoundLon = dblLonTemp

                                GooglePlotTown(intFNum, strTown, strNS, strLatDMS, strEW, strLonDMS, strStart)
                            End If
                        End If
                    Next i

                    'Average min and max longitude with look at N to get pm
                    dblLatPM = (dblNorthBoundLat + dblSouthBoundLat) / 2
                    dblLonPM = (dblEastBoundLon + dblWestBoundLon) / 2

                    'Texas longitude is negative
                    If dblLonPM > 180 Then
                        dblLonPM = 360 - dblLonPM
                    Else
                        dblLonPM = -dblLonPM
                    End If

                    GoogleLookAt(intFNum, dblLatPM, dblLonPM, Math.Abs(dblSouthBoundLat - dblNorthBoundLat) * 111006, 0, 0)

                    'Write the footer and close the file
                    PrintLine(intFNum, "</Document>")
                    PrintLine(intFNum, "</kml>")
                    FileClose(intFNum)
                Else
                    GoTo L4
                End If
            Case Else
                MsgBox("Invalid file type!")
                Exit Sub
        End Select

        'Show the plot in Google Earth
        StartGoogleEarth(strTownsKmlFileName, strStart)
        ' StartGoogleEarth reports failure through strStart, not through a runtime error.
        If Not strStart = "" Then GoTo L4

        Exit Sub
'Errors:
L4:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strStart, vbOKOnly + vbExclamation)
        SaveErrorInfo(Err.Description, strStart, Me.Name, "mnuAVFromFile")
    End Sub

    Public Sub mnuAVTowns_Click(sender As Object, e As EventArgs) Handles mnuAVTowns.Click
        Dim intFNum As Short
        Dim strTownsKmlFileName As String = ""
        Dim dblLatPM, dblLonPM, dblSouthBoundLat, dblWestBoundLon, dblNorthBoundLat, dblEastBoundLon As Double
        Dim dblLatTemp As Double
        Dim dblLonTemp As Double
        Dim strTowns() As String
        Dim strData As String = ""
        Dim strLatDMS As String = ""
        Dim strLonDMS As String = ""
        Dim strFinancial As String = ""
        Dim strCodes As String = ""
        Dim strSelCode As String = ""
        Dim i As Integer
        Dim strSF As String = ""
        Dim strTownsKmlDirectory As String = ""
        Dim strStart As String = ""
        Dim lngHeight As Integer

        'This is called when the user selects mnuAVTowns

        'Any error enter it in the error text file
        On Error GoTo L1

        strFinancial = SupportFilePath & "Country.dat"

        'Read Country.dat into an array, trim and sort it
        Call FTS(strFinancial, strCodes, strStart)
        ' Country.dat entries are separated by "RB*".
        strTowns = Split(strCodes, "RB*")
        Call TrimArray(strTowns, 2, 2)
        Call SortStringList(strTowns, 1)

        'Put the entries in the listbox in frmListings
        intFNum = FreeFile()
        With My.Forms.frmListings
            .lstChoices.Items.Clear()
            .lstChoices.SelectionMode = SelectionMode.One
            For i = LBound(strTowns) To UBound(strTowns)
                .lstChoices.Items.Add(strTowns(i))
            Next i

            .WindowState = FormWindowState.Normal
            .Width = 3
            ' The height is saved here and restored after the dialog closes.
            lngHeight = .Height
            ' The list form is half the primary screen's height, centered on that screen.
            .Height = Screen.PrimaryScreen.Bounds.Height \ 2
            .Top = (Screen.PrimaryScreen.Bounds.Height - .Height) \ 2
            .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) \ 2
            ' The OK button is placed just below the list.
            .cmdOkay.Top = .lstChoices.Height + 1
            .Text = ""

            'Show the list in lstChoices
            My.Forms.frmListings.ShowDialog(Me)
            .WindowState = FormWindowState.Normal
            .Height = lngHeight
        End With

        'Get the selected entry
        If My.Forms.frmListings.Tag = "" Then Exit Sub
        strSelCode = My.Forms.frmListings.lstChoices.SelectedItem
        If strSelCode = "" Then
            Exit Sub
        End If

        'Read Towns.txt from the support directory
        strFinancial = SupportFilePath & "Towns.txt"
        Call FTA(strFinancial, strTowns, strData, strStart, False)
        If strStart = "" Then
            'Get the directory that the datasheet is in, so user has Towns.kml file in same directory
            strTownsKmlDirectory = Path.GetDirectoryName(DesFile) & "\"

            strTownsKmlFileName = strTownsKmlDirectory & "Towns.kml"
            dblNorthBoundLat = 90
            dblSouthBoundLat = 0
            dblEastBoundLon = 360
            dblWestBoundLon = 0

            intFNum = FreeFile()
            FileOpen(intFNum, strTownsKmlFileName, OpenMode.Output, , )

            'Print the header
            GoogleHdr(intFNum, "0.7")

            'Loop through each line in the file
            For i = LBound(strTowns) To UBound(strTowns)
                ' Mid always yields at most 2 characters, so only a selected list entry exactly 2
                ' characters long can match. If no town matches, the bounds stay 90/0 and 360/0,
                ' giving a center of 45 latitude and -180 longitude with a 90-degree span.
                If Mid(strTowns(i), 46, 2) = strSelCode Then
                    strSF = Trim(Strings.Left(strTowns(i), 28))
                    strLatDMS = Mid(strTowns(i), 30, 2) & "." & Mid(strTowns(i), 32, 4)
                    dblLatTemp = DMSToDeg(strLatDMS)
                    strLonDMS = Mid(strTowns(i), 36, 3) & "." & Mid(strTowns(i), 39, 4)
                    dblLonTemp = DMSToDeg(strLonDMS)

                    'Get minimum and maximum values for the display area
                    If dblLatTemp < dblNorthBoundLat And dblLatTemp > 0 Then dblNorthBoundLat = dblLatTemp
                    If dblLatTemp > dblSouthBoundLat Then dblSouthBoundLat = dblLatTemp
                    If dblLonTemp < dblEastBoundLon And dblLonTemp > 0 Then dblEastBoundLon = dblLonTemp
                    If dblLonTemp > dblWestBoundLon Then dblWestBoundLon = dblLonTemp

                    GooglePlotTown(intFNum, strSF, "N", strLatDMS, "W", strLonDMS, strStart)
                End If
            Next i

            'Got the min and max longitudes and latitudes

            'Average min and max longitude with look at N to get pm
            dblLatPM = (dblNorthBoundLat + dblSouthBoundLat) / 2
            dblLonPM = (dblEastBoundLon + dblWestBoundLon) / 2

            'Texas longitude is negative
            If dblLonPM > 180 Then
                dblLonPM = 360 - dblLonPM
            Else
                dblLonPM = -dblLonPM
            End If

            GoogleLookAt(intFNum, dblLatPM, dblLonPM, Math.Abs(dblSouthBoundLat - dblNorthBoundLat) * 111006, 0, 0)

            'Write the footer and close the file
            PrintLine(intFNum, "</Document>")
            PrintLine(intFNum, "</kml>")
            FileClose(intFNum)

            'Show the plot in Google Earth
            Call StartGoogleEarth(strTownsKmlFileName, strStart)
            If Not strStart = "" Then GoTo L1
        Else
            GoTo L1
        End If

        Exit Sub

L1:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strStart, vbOKOnly + vbExclamation)
        SaveErrorInfo(Err.Description, strStart, Me.Name, "mnuAVTowns")
    End Sub

    Public Sub mnubySSN_Click(sender As Object, e As EventArgs) Handles mnuBySSN.Click

        ' Exactly one of the two order items stays checked.
        If mnuBySSN.Checked = True Then
            mnuBySSN.Checked = False
            mnubyDesig.Checked = True
        Else
            mnuBySSN.Checked = True
            mnubyDesig.Checked = False
        End If

        ' The list is reloaded after the check marks change so it uses the new order.
        frmDescription.LoadSSNBox()
        ' Stored as "True" or "False".
        SaveSetting(My.Application.Info.Title, "Settings", "ListbySSN", mnuBySSN.Checked)

    End Sub

    Public Sub mnuChgBkGrd_Click(sender As Object, e As EventArgs) Handles mnuChgBkGrd.Click

        On Error GoTo L0

        With OFD1
            .Filter = "Image Files (*.jpg; *.bmp)|*.jpg;*.bmp"
            .Title = "Open Image File"
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "jpg"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With
        ' GDI+ keeps the chosen file locked while the image is in use.
        Dim imgOld As Image = Me.BackgroundImage
        Me.BackgroundImage = Image.FromFile(OFD1.FileName)
        If imgOld IsNot Nothing Then imgOld.Dispose()
        SaveSetting(My.Application.Info.Title, "Settings", "LastPicture", OFD1.FileName)

        Exit Sub
L0:
        MsgBox(Err.Description, vbOKOnly + vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
        Exit Sub
    End Sub

    Public Sub mnuChgFiModDt_Click(sender As Object, e As EventArgs) Handles mnuChgFiModDt.Click
        Dim dtDate As DateTime

        'This is called when the user selects mnuChgFiModDt

        On Error GoTo L0

        'Open browse dialog
        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Change File Modified Time"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        dtDate = Now

        'Ask for the new date, with today's date as default
        dtDate = InputBox("Enter new file date:", "Change File Date", dtDate.ToString)
        File.SetLastWriteTime(OFD1.FileName, dtDate)

        Exit Sub
L0:
        FileClose()
        MsgBox(Err.Description, vbOKOnly + vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub
End Class
