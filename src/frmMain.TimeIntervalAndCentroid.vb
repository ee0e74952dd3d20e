' Menu handlers of the main form that report on or rewrite the open .des file of fixed-length
' description records, check a D-file for repeated PIDs, and compute the centroid of a state's
' CORS sites from downloaded data. The .des handlers share the global Desc record and DesFile
' path. They open the file in Random mode with a record length of Len(Desc) and work from record 2
' onward. Helpers report failure through a string out-argument (strMsg or strDataTag), which is
' checked after each call. A non-empty value sends control to the handler's ErrHandler, which
' closes all open files, shows the text and logs it with SaveErrorInfo.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports System.IO
Imports System.Management
Imports WinDesc.modCalcs
Imports WinDesc.modConvert
Imports WinDesc.modDistFncs
Imports WinDesc.modFU
Imports WinDesc.modGeodesyIO
Imports WinDesc.modGeoComps
Imports WinDesc.modIntData
Imports WinDesc.modReadDesc
Imports WinDesc.modWriteDesc

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mnuTimeInterval_Click(sender As Object, e As EventArgs) Handles mnuTimeInterval.Click
        Dim sngYears As Double
        Dim arrStr() As String
        Dim arrIDB() As String
        Dim arrRptStr() As String
        Dim arrPidsAll() As String
        Dim dtCurRecovDate As Date
        Dim dtLastRecvr As Date
        Dim strDataTag As String
        Dim strViewTitle As String = ""
        Dim intIDB As Integer
        Dim intCounter1 As Integer
        Dim intMax As Integer
        Dim intDescLen As Integer
        Dim intFqStr As Short
        Dim intNumDscRecs As Integer
        Dim strCurRecovMM As String = ""
        Dim strCurRecovDD As String = ""
        Dim strOrderMark As String = ""
        Dim strMark As String = ""
        Dim strSearch As String = ""
        Dim strLastPid As String = ""
        Dim strPid As String = ""
        Dim strCurRecovDate As String = ""
        Dim strRptStr As String = ""
        Dim strMsg As String = ""

        ' Any runtime error, or any helper message that jumps here, ends in ErrHandler, so
        ' FileClose there also releases the random-access file if it failed mid-loop.
        On Error GoTo ErrHandler
        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
        Else
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ToolStripStatusLabel1.Text = "Getting Pids From File..."
            ' Collects the PIDs of the open file into arrStr, which is then passed on as the list
            ' to look up historical text for.
            GetAllPids(DesFile, arrPidsAll, arrStr, strPid, strMsg, False)
            If (strMsg <> "") Then GoTo ErrHandler
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ToolStripStatusLabel1.Text = "Getting Hist Text..."
            GetIntHistTextForAll(arrStr, arrIDB, gblTimeOut, strMsg, True)
            ' A timeout message does not stop the report; it only adds a note to the viewer title,
            ' so the report may be built from partial history.
            If InStr(strMsg, "Try again later.", CompareMethod.Binary) > 0 Then strViewTitle = "Not all historical text retrieved!"
            If arrIDB Is Nothing Then GoTo ErrHandler
            ' A history array whose upper bound is 0 (one entry or none) is handled as a failure,
            ' not as an empty report.
            If UBound(arrIDB) = 0 Then GoTo ErrHandler
            ATF(gblAppDataFolder & "IDB_Text_Data.txt", arrIDB, "DOS", strMsg, 0)
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            intDescLen = Len(Desc)
            ' Record count is the file length divided by the record length, rounded by CInt.
            ' Records are numbered from 1, and record 1 is skipped by the loop below.
            intNumDscRecs = CInt((FileLen(DesFile) / intDescLen))
            If intNumDscRecs > 1 Then
                intFqStr = FreeFile()
                FileOpen(intFqStr, DesFile, OpenMode.Random, OpenAccess.Default, OpenShare.Default, intDescLen)
                strRptStr = "SSN   PID     DESIGNATION                     LAST RECOVERY   CURRENT RECOVERY" & vbCrLf & vbCrLf
                For intCounter1 = 2 To intNumDscRecs
                    FileGet(intFqStr, Desc, intCounter1)
                    ' Blank PIDs get no report line, and their slot in arrRptStr is left unset;
                    ' Join treats such slots as empty strings.
                    If Trim(RemNull(Desc.Pid)) <> "" Then
                        ReDim Preserve arrRptStr(intCounter1 - 2)
                        ' 01/01/1800 marks "no date found". If no history or recovery date parses,
                        ' it stays in place and prints as 18000101.
                        dtCurRecovDate = CDate("01/01/1800")
                        dtLastRecvr = CDate("01/01/1800")
                        sngYears = 0
                        intMax = UBound(arrIDB)
                        For intIDB = LBound(arrIDB) To intMax
                            ' History lines start with the six-character PID. This match relies on
                            ' each PID's lines being adjacent in arrIDB.
                            If Strings.Left(arrIDB(intIDB), 6) = Desc.Pid Then
                                ' Moves intIDB to the last line of this PID's block, so the
                                ' newest-listed entry supplies the last recovery. Because the For
                                ' variable is advanced, the outer loop resumes after the block.
                                Do Until intIDB = UBound(arrIDB)
                                    If Strings.Left(arrIDB(intIDB + 1), 6) <> Desc.Pid Then Exit Do
                                    intIDB = intIDB + 1
                                Loop
                                ' The history line layout is year at columns 8-11, month at 12-13
                                ' and day at 14-15. Example: year "2010" with month "01" and blank
                                ' day gives "01/01/2010", because blank fields default to "01".
                                strOrderMark = Mid(arrIDB(intIDB), 8, 4)
                                strCurRecovMM = Mid(arrIDB(intIDB), 12, 2)
                                If strCurRecovMM = "  " Then strCurRecovMM = "01"
                                strCurRecovDD = Mid(arrIDB(intIDB), 14, 2)
                                If strCurRecovDD = "  " Then strCurRecovDD = "01"
                                ''''''''''''''''''''
                                If strOrderMark <> "UNK " Then
                                    strCurRecovDate = strCurRecovMM & "/" & strCurRecovDD & "/" & strOrderMark
                                    SetIfMDYDate(strCurRecovDate, dtLastRecvr)
                                End If
                                ''''''''''''''''''''''''''''''
                                strOrderMark = Strings.Left(Desc.RcvrDate, 4)
                                If Trim(strOrderMark) <> "" Then
                                    strCurRecovMM = Mid(Desc.RcvrDate, 5, 2)
                                    If strCurRecovMM = "  " Then strCurRecovMM = "01"
                                    strCurRecovDD = Mid(Desc.RcvrDate, 7, 2)
                                    If strCurRecovDD = "  " Then strCurRecovDD = "01"
                                    strCurRecovDate = strCurRecovMM & "/" & strCurRecovDD & "/" & strOrderMark
                                    SetIfMDYDate(strCurRecovDate, dtCurRecovDate)
                                    ' Interval in years is days divided by 365.25. Example: last
                                    ' recovery 01/01/2010 and current 07/02/2020 are 3835 days
                                    ' apart, and 3835 / 365.25 = 10.4997, shown as 10.50.
                                    sngYears = DateDiff("d", dtLastRecvr, dtCurRecovDate, vbSunday, vbFirstJan1) / 365.25
                                End If
                            End If
                        Next
                        ' Column widths match the header line above, and the interval is appended
                        ' directly after the current-recovery date.
                        arrRptStr(intCounter1 - 2) = Desc.SSNum & "  " & Desc.Pid & "  " & Fmt3(Desc.Designation, 30) & "  " & Format(dtLastRecvr, "yyyyMMdd") & "       " & Format(dtCurRecovDate, "yyyyMMdd") & Fmt(sngYears, "##0.00")
                    End If
                Next
                FileClose(intFqStr)
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                strDataTag = strRptStr & Join(arrRptStr, vbCrLf)
                ' RemNull is applied to the joined text because the fixed-length record fields are
                ' copied into it as they are.
                strRptStr = RemNull(strDataTag)
                ViewFile(strRptStr, False, 0, If(strViewTitle = "", "Recovery Time Intervals", "Recovery Time Intervals - " & strViewTitle), "N", False, False, False, "txt")
            End If
        End If

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strMsg, Name, "mnuTimeInterval.Click")

    End Sub

    ''' <summary>
    ''' Parses strDate as month/day/year with the invariant culture, whether or not it has leading
    ''' zeros. On failure it leaves dtTarget unchanged, so the caller's sentinel date survives. For
    ''' example, "13/01/2010" does not parse.
    ''' </summary>
    Private Sub SetIfMDYDate(strDate As String, ByRef dtTarget As Date)
        Dim dtParsed As Date
        If Date.TryParseExact(strDate, New String() {"MM/dd/yyyy", "M/d/yyyy"}, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces, dtParsed) Then
            dtTarget = dtParsed
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mnuChkForDupPids_Click(sender As Object, e As EventArgs) Handles mnuChkForDupPids.Click
        Dim strFileName As String = ""
        Dim strShortName As String = ""
        Dim strMsg As String = ""
        Dim intIDX1 As Integer
        Dim intIDX2 As Integer
        Dim strPath As String = ""
        Dim intIntCount As Integer
        Dim strOutFile As String = ""
        Dim arrPIDs(0) As String
        On Error GoTo ErrHandler

        With OFD1
            .FileName = ""
            .Filter = "D-Files (*.dsc)|*.dsc;*.dsc.27"
            .Title = "Open D-File"
            ' Starts the dialog in the last .des folder saved in the registry settings, or c:\ if
            ' no folder was saved.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            .DefaultExt = "dsc"
            .ShowDialog()
        End With

        strFileName = OFD1.FileName
        ' A cancelled dialog leaves FileName empty and ends the handler without any message.
        If strFileName = "" Then Return
        strPath = Path.GetDirectoryName(OFD1.FileName) & "\"
        GetPIDsFromDFile(strFileName, arrPIDs, intIntCount, strMsg)
        If strMsg <> "" Then GoTo ErrHandler

        ' Compares every pair of positions once, which takes quadratic time. A PID that appears k
        ' times is written k(k-1)/2 times, so three copies give three lines. With no repeats, the
        ' viewer shows empty text.
        For intIDX1 = LBound(arrPIDs) To UBound(arrPIDs) - 1
            For intIDX2 = intIDX1 + 1 To UBound(arrPIDs)
                If arrPIDs(intIDX2) = arrPIDs(intIDX1) Then strOutFile = strOutFile & arrPIDs(intIDX1) & vbCrLf
            Next
        Next
        ViewFile(strOutFile, False, 0, "Duplicate PIDs", "P", False, False, False, "txt")
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Name, "mnuChkForDupPids.Click")
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mnuRemVMNum_Click(sender As Object, e As EventArgs) Handles mnuRemVMNum.Click
        On Error GoTo ErrHandler
        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
        Else
            RemoveVMNumbers()
            MsgBox("Done!")
        End If
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        ' The handler name is read late-bound from sender, which Option Strict Off permits.
        SaveErrorInfo(Err.Description, "", Name, sender.name)
    End Sub

    ''' <summary>The work of NGS Tools > Remove > VM Numbers in .des File: blanks the VM numbers of
    ''' each record after the first of the open .des.</summary>
    Friend Sub RemoveVMNumbers()
        Dim intFqStr As Short
        Dim intNumDscRecs As Integer
        Dim intCounter1 As Integer
        Dim intDescLen As Integer

        ' Uses the same record-count rule as the interval report, so any partial record at the end
        ' of the file is counted only through CInt rounding.
        intDescLen = Len(Desc)
        intNumDscRecs = CInt((FileLen(DesFile) / intDescLen))
        If intNumDscRecs > 1 Then
            intFqStr = FreeFile()
            FileOpen(intFqStr, DesFile, OpenMode.Random, OpenAccess.Default, OpenShare.Default, intDescLen)
            For intCounter1 = 2 To intNumDscRecs
                ' The shared Desc is cleared before each read, so no field from the previous
                ' record carries over.
                ClearDescVariable()
                FileGet(intFqStr, Desc, intCounter1)
                Desc.VMNum = "" : Desc.VMNum2 = "" : Desc.VMNum3 = "" : Desc.VMNum4 = ""
                ' Writes the record back to the same position, blanking only the four VM number
                ' fields; record 1 is not touched.
                FilePut(intFqStr, Desc, intCounter1)
            Next
            FileClose(intFqStr)
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mnuRenUsingBFile_Click(sender As Object, e As EventArgs) Handles mnuRenUsingBFile.Click
        Dim arrBfile() As String
        Dim strMsg As String = ""
        Dim intOpt As Short
        Dim strDataTag As String = ""
        Dim strShortName As String = ""
        Dim strNewName As String = ""
        On Error GoTo ErrHandler

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open BFile"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            If .ShowDialog = DialogResult.Cancel Then Return
        End With

        FTA(OFD1.FileName, arrBfile, strShortName, strDataTag, False)
        ' The output name replaces the last four characters of DesFile. For example, "job.des"
        ' becomes "job_Renum.txt".
        strNewName = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"

        ' DefaultButton2 makes No the default answer, so pressing Enter cancels the renumbering.
        intOpt = MsgBox("Warning!" & vbCrLf & "This will renumber all descriptions in this file." & vbCrLf & "Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Renumber Descriptions")
        If intOpt = vbNo Then Exit Sub
        ' strDataTag is reused here as the error channel. After this call and after
        ' RenumberSSNbyBFile, any text in it means failure.
        GetHighestSSN(strDataTag)

        If strDataTag <> "" Then GoTo ErrHandler
        RenumberSSNbyBFile(arrBfile, strNewName, strDataTag)

        If strDataTag <> "" Then GoTo ErrHandler
        ' The SSN list on the description form is reloaded after the file has been renumbered.
        frmDescription.LoadSSNBox()
        ' True is passed here, where the first argument is a file path instead of report text as
        ' in the other ViewFile calls.
        ViewFile(strNewName, True, 0, "Renumbered Descriptions", "N", False, False, False, "txt")
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strDataTag)
        SaveErrorInfo(Err.Description, strDataTag, Name, "mnuRenUsingBFile.click")

    End Sub

    Private Sub mnuCentroid_Click(sender As Object, e As EventArgs) Handles mnuCentroid.Click
        Dim arrSorted() As String
        Dim arrResults() As String
        Dim sngLat() As Double
        Dim sngLon() As Double
        Dim sngLatC As Double
        Dim sngLonC As Double
        Dim sngdLats() As Double
        Dim sngdLons() As Double
        Dim arrPid() As String
        Dim arrStations() As String
        Dim arrStateSites() As String
        Dim arrLatDMS() As String
        Dim arrLonDMS() As String
        Dim intCtr As Integer
        Dim intMax As Integer
        Dim strMsg As String = ""
        Dim strAzimuth As String = ""
        Dim strOutput As String = ""
        Dim strDestFolder As String = GetSetting(My.Application.Info.Title, "Settings", "LastCORSDirectory", "c:\")
        Dim strLatC As String = ""
        Dim strLonC As String = ""
        Dim strResults As String = "Centroid Computation for "
        Dim strState As String = ""
        Dim vURL As Object = ""
        On Error GoTo ErrHandler

        '----------------------------------------------------------------------------------
        strState = InputBox("Enter two-character State code:", "Centroid", "MD")
        ' An invalid code skips the Else branch and falls through to ErrHandler, which shows
        ' "Invalid State code!" with an empty error description.
        If Not IsValidState(strState) Then

            '----------------------------------------------------------------------------------
            strMsg = "Invalid State code!"
        Else
            '----------------------------------------------------------------------------------
            With FBD1
                .Description = "Select Output Directory:"
                .SelectedPath = strDestFolder
                If .ShowDialog = DialogResult.Cancel Then Return
            End With

            '----------------------------------------------------------------------------------
            strDestFolder = FBD1.SelectedPath
            ' The current directory and the saved setting both follow the chosen folder, which is
            ' also where the coordinate files are downloaded.
            Microsoft.VisualBasic.ChDir(strDestFolder)
            SaveSetting(My.Application.Info.Title, "Settings", "LastCORSDirectory", FBD1.SelectedPath)

            '----------------------------------------------------------------------------------
            strResults = strResults & strState & vbCrLf & vbCrLf & "PID" & Space(5) & "STATION" & Space(25) & "83 LATITUDE" & Space(3) & "83 LONGITUDE" & Space(3) & "AZIMUTH" & Space(8) & "DIST (M)" & vbCrLf

            '----------------------------------------------------------------------------------
            vURL = BaseUrl & "/CORS/sort_sites.shtml"
            GetIntData(CStr(vURL), strRXD, gblTimeOut, 3, strMsg)
            If strMsg <> "" Then GoTo ErrHandler

            '----------------------------------------------------------------------------------
            sbStatusBar.Items(0).Text = "Parsing CORS file"
            ' Fills arrStateSites with the site identifiers found for the state in the downloaded
            ' listing page.
            ParseHTMLCorsWebPage(strRXD, strState, arrStateSites, strMsg) 'arrStateSites here for centroid site
            If strMsg <> "" Then GoTo ErrHandler

            '-------------------------------------------------------------------------
            sbStatusBar.Items(0).Text = "Download CORS files..."
            ' The progress bar holds one step per site and is advanced after each successful
            ' download.
            PB.Maximum = UBound(arrStateSites) + 1
            PB.Value = 0
            PB.Visible = True

            'Use arrSites later to get the STATION data
            For intCtr = LBound(arrStateSites) To UBound(arrStateSites)
                vURL = BaseFtp & "/cors/coord/coord_08/" & LCase(arrStateSites(intCtr)) & "_08.coord.txt"
                FtpDnldFile("anonymous", "ftpuser@mail.example", CStr(vURL), strDestFolder, LCase(arrStateSites(intCtr)) & "_08.coord.txt", False, strMsg)
                ' The first failed download stops the loop and leaves the later sites
                ' undownloaded.
                If strMsg <> "" Then Exit For
                PB.Value = intCtr + 1
            Next
            PB.Visible = False
            sbStatusBar.Items(0).Text = ""

            '--------------------------------------------------
            'Use strState to get all sites
            '-------------------------------------------------------------------------
            vURL = BaseUrl & "/retrieveMarkData/corspid?st=" & strState
            GetIntData(CStr(vURL), strRXD, gblTimeOut, 3, strMsg)
            If strMsg <> "" Then GoTo ErrHandler

            '----------------------------------------------------------------------------------
            sbStatusBar.Items(0).Text = "Parsing CORS file"

            ' intMax counts the sites whose PID is found, starting from -1, so it ends as the last
            ' index of arrPid.
            intMax = -1

            For intCtr = LBound(arrStateSites) To UBound(arrStateSites)
                ' The PID is read as the six characters that start 15 positions before the site
                ' identifier. Requiring a position above 15 keeps that start at 1 or more. For
                ' example, a site found at position 40 gives a PID from positions 25 to 30.
                If InStr(1, strRXD, arrStateSites(intCtr)) > 15 Then
                    intMax = intMax + 1
                    ReDim Preserve arrPid(intMax)
                    arrPid(intMax) = Mid(strRXD, (InStr(1, strRXD, arrStateSites(intCtr)) - 15), 6)
                End If
            Next

            'arrSorted will contain all the state sites and the first two columns will 
            'duplicate the above arrPid data set.
            '-------------------------------------------------------------------------
            If strMsg <> "" Then GoTo ErrHandler
            ' arrSorted holds one pipe-delimited record per PID.
            GetIDBDataForAllJson(arrPid, arrSorted, gblTimeOut, strMsg, False)
            If strMsg <> "" Then
                If strMsg = "Location of pids Not found in array." Then
                    ' This one lookup failure text is replaced with a longer message before it is
                    ' shown.
                    strMsg = "NGS changed the darn web page again!" & vbCrLf & vbCrLf & "Send Jordan an email to let him know:" & vbCrLf & "jordan.contact@mail.example"
                End If
                GoTo ErrHandler
            End If

            ' All per-site arrays are sized to intMax, the count of PIDs found, not to the number
            ' of state sites.
            ReDim sngdLats(intMax)
            ReDim sngdLons(intMax)

            ReDim sngLat(intMax)
            ReDim sngLon(intMax)

            ReDim arrStations(intMax)
            ReDim arrLatDMS(intMax)
            ReDim arrLonDMS(intMax)

            '------------------------------------------------------------
            'Now gather the sites that are for this state
            For intCtr = LBound(arrSorted) To intMax
                arrResults = Strings.Split(arrSorted(intCtr), "|")
                ' Only records with at least 32 fields are used. Field 2 is the station name, and
                ' fields 31 and 32 hold latitude and longitude with their first character dropped.
                If UBound(arrResults) > 30 Then
                    arrStations(intCtr) = arrResults(2)

                    arrLatDMS(intCtr) = Mid(arrResults(31), 2)
                    arrLonDMS(intCtr) = Mid(arrResults(32), 2)

                    ' The same coordinate text is kept for display and also converted to radians
                    ' for the centroid computation.
                    sngLat(intCtr) = DMSToRad(Mid(arrResults(31), 2))
                    sngLon(intCtr) = DMSToRad(Mid(arrResults(32), 2))
                End If
            Next

            'sngLat  = RP Lat Array
            'sngLon  = RP Lon Array
            'sngLatC = Received Centroid Lat
            'sngLonC = Received Centroid Lon
            'sngdLats = returned Distance to Centroid Array in Meters
            'sngdLons = receved Interim Distance to Centroid (Delta Latitude) in meters
            'strMsg  = returned error message or blank
            '-------------------------------------------------------------------------
            Centroid(sngLat, sngLon, sngLatC, sngLonC, sngdLats, sngdLons, strMsg)
            ' Centroid fills the centroid position and the two per-site result arrays, or sets
            ' strMsg on failure.
            If strMsg <> "" Then GoTo ErrHandler
            '-------------------------------------------------------------------------

            For intCtr = LBound(sngLat) To intMax
                ' Each site's sngdLats value is formatted as an angle into the AZIMUTH column, and
                ' its sngdLons value fills the DIST (M) column.
                RadToDMS(sngdLats(intCtr), strAzimuth, 4, 5, True, False)
                strResults = strResults & arrPid(intCtr) & "  " & Fmt3(arrStations(intCtr), 30) & "  " & arrLatDMS(intCtr) & "  " & arrLonDMS(intCtr) & "  " & strAzimuth & "  " & Fmt(sngdLons(intCtr), "#####0.000") & vbCrLf
            Next

            RadToDMS(sngLatC, strLatC, 4, 5, False, False) 'strLatC used as a Return
            ' The final True flag is set only for the longitude conversion and false for the
            ' latitude.
            RadToDMS(sngLonC, strLonC, 4, 5, False, True) 'strLonC used as a Return

            strResults = strResults & vbCrLf & "CENTROID: " & strLatC & "  " & strLonC & vbCrLf
            ' An empty title is passed here, unlike the other reports.
            ViewFile(strResults, False, 0, "", "N", False, False, False, "txt")

            Exit Sub
        End If

ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen. This handler is
        ' reached both by runtime errors and by a non-empty strMsg.
        FileClose()
        MsgBox(Err.Description & vbCrLf & strMsg)
        SaveErrorInfo(Err.Description, strMsg, Name, sender.name)

    End Sub

End Class
