' Imports positions and place names from KML text into the program's data. The hand-held positions
' menu item picks a .kml file, remembers its folder and passes the path to GetKmlHHPositions. That
' function walks the file line by line, tracks the current placemark's number, name, PID and
' coordinates, and stores matching or new records in DesFile through the shared Desc structure and
' the HighSSN counter. The place names menu item walks a .kml file the same way, pairs each
' geographical name and province with the coordinates that follow, and writes the rows to
' Towns.txt beside the .kml. Both handlers report failures through ERR_TAG, which closes open
' files, resets the cursor and logs the message.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuGetKmlHH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetKmlHH.Click
        Dim sErrMsg As String
        Dim iAdded, iUpdated As Short
        Dim sKmlFileName, sKmlDir, sFunction As String

        ' Any runtime error, and a True return from GetKmlHHPositions, lands in ERR_TAG. On a True
        ' return with no runtime error, Err().Description is empty, so the box shows only sErrMsg.
        On Error GoTo ERR_TAG
        'data source can be opus results dat file
        ',nsrwebsite kml, pathfinder result kml, state geodetic survey www kml,
        'Tx DOT site ITGF kml

        sKmlFileName = Strings.Left(DesFile, Len(DesFile) - 4) & ".kml"
        sFunction = "Get Positions From a .kml File"

        With OFD1
            .Filter = ".kml Files (*.kml)|*.kml"
            .Title = "Open .kml File"
            ' Both menu items keep the folder of the last .kml opened in the per-user settings
            ' under LastKmlDirectory, defaulting to C:\.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastKmlDirectory", "C:\")
            .DefaultExt = "kml"
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        sKmlFileName = OFD1.FileName

        sKmlDir = Path.GetDirectoryName(OFD1.FileName) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastKmlDirectory", sKmlDir)

        ' True means GetKmlHHPositions stopped early and left its reason in sErrMsg; the counts
        ' gathered before the stop are not shown.
        If GetKmlHHPositions(sKmlFileName, iAdded, iUpdated, sErrMsg) Then GoTo ERR_TAG

        ' The description form is reloaded only after the whole file has been processed without an
        ' early stop.
        frmDescription.LoadSSNBox()

        System.Windows.Forms.Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = vbNullString

        ' Str puts a leading space before non-negative numbers, so the box reads " 3 Points
        ' added.".
        MsgBox(Str(iAdded) & " Points added." & vbNewLine & Str(iUpdated) & " Points updated.", MsgBoxStyle.OkOnly, sFunction)

        Exit Sub

ERR_TAG:
        ' FileClose with no arguments closes every file opened through FileOpen, including any
        ' left open by the helper calls.
        FileClose()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = vbNullString
        MsgBox(Err().Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err().Description, sErrMsg, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of Get Positions From a .kml File > HH Positions after its file dialog: updates or
    ''' appends the placemarks of sKmlFileName as hand-held positions, counted in iAdded and iUpdated.
    ''' Returns True where the handler's error exit was taken, with the message in sErrMsg.</summary>
    Friend Function GetKmlHHPositions(ByVal sKmlFileName As String, ByRef iAdded As Short, ByRef iUpdated As Short, ByRef sErrMsg As String) As Boolean
        Dim sFile(), sFormat As String
        Dim bSOPUS2K As Boolean
        Dim bError As Boolean
        Dim i As Integer
        Dim dLat, dLon As Double
        Dim sNorS, sEorW, sNorth, sEast, sName As String
        Dim iPid As Short
        Dim sKmlLine As String
        Dim sCrdLon, sCrdLat As String
        Dim i1, i2 As Short
        Dim sTokenID, sHrefToken As String

        ' The loop below walks sFile one element per line; a non-empty sErrMsg from FTA stops the
        ' import before anything is written.
        FTA(sKmlFileName, sFile, sFormat, sErrMsg, False)

        If sErrMsg <> vbNullString Then Return True

        ' HighSSN is raised to the value from GetHighestSSNFromKML when that is larger, so new
        ' points are numbered above both. For example, with HighSSN 40 and 55 from the file, the
        ' first new point is 0056.
        iPid = GetHighestSSNFromKML(sFile)

        'initialize HighSSN
        GetHighestSSN(sErrMsg)
        If sErrMsg <> vbNullString Then Return True
        If HighSSN < iPid Then HighSSN = iPid

        ToolStripStatusLabel1.Text = "Searching .kml file..."
        PB.Value = 0
        ' PB advances once per ten lines. For 95 lines, UBound is 94, Maximum is 10 and the last
        ' Value is 9, so Value stays in range.
        PB.Maximum = UBound(sFile) \ 10 + 1

        ' i is an Integer, so a file of more than 32767 lines is read in full.
        For i = LBound(sFile) To UBound(sFile)
            PB.Value = i \ 10
            sKmlLine = sFile(i)

            If sKmlLine <> vbNullString Then
                ' Lines are lowercased and trimmed before any test, so every tag comparison below
                ' uses lowercase literals; tabs are removed after Trim.
                sKmlLine = LCase(Trim(sKmlLine))
                sKmlLine = Replace(sKmlLine, vbTab, vbNullString)

                ' A new placemark clears the number, name, PID and coordinate strings so nothing
                ' carries over from the previous placemark.
                If Strings.Left(sKmlLine, 11) = "<placemark>" Then
                    i1 = 0  'reset placemark found flag, this indicates that a new Point is about to processed
                    iPid = 0
                    sTokenID = vbNullString
                    sNorth = vbNullString
                    sEast = vbNullString
                    sName = vbNullString
                End If

                If Strings.Left(sKmlLine, 8) = "<a href=" Then
                    'Added call sign search to handle KMLs sent from SOPUS2k.
                    'Call sign will be before pid.
                    i2 = InStr(1, sKmlLine, ">")
                    ' The six characters after the first ">" are taken. When they start with "--",
                    ' the next four become iPid, so ">--0123" gives 123; Val yields 0 for
                    ' non-digits, which leaves the placemark unnumbered.
                    sHrefToken = Mid(sKmlLine, i2 + 1, 6)
                    If Strings.Left(sHrefToken, 2) = "--" Then 'it is not the marker name
                        iPid = Val(Mid(sHrefToken, 3, 4))
                    End If
                ElseIf Strings.Left(sKmlLine, 6) = "<name>" Then
                    i2 = InStr(1, sKmlLine, ">")
                    ' Everything after "<name>" is kept with the closing tag removed and
                    ' uppercased, so "<name>abc 1</name>" becomes "ABC 1". The coordinates branch
                    ' requires this name.
                    sName = Mid(sKmlLine, 7)
                    sName = Replace(sName, "</name>", vbNullString)
                    sName = UCase(sName)
                ElseIf InStr(sKmlLine, "pid=") > 0 Then 'for STATE GEODATIC SURVEY kml  presenation http://www.ngs.noaa.gov/cgi-bin/ds_mark.prl?PidBox=AF0154
                    'GPS DATA Cards   http://www.ngs.noaa.gov/cgi-bin/datasheet.prl?PidBox=ff0255

                    i2 = InStr(1, sKmlLine, "pid=") + 4
                    ' The six characters after "pid=" are taken as the PID and kept only if
                    ' isValidPID accepts them.
                    sTokenID = UCase(Mid(sKmlLine, i2, 6))
                    If isValidPID(sTokenID) Then
                    Else
                        sTokenID = vbNullString 'to avoid setting iptnum = iPid at end of loop
                    End If

                ElseIf Strings.Left(sKmlLine, 13) = "<coordinates>" And sName <> vbNullString Then
                    ' For example, "<coordinates>-97.5,30.25,0</coordinates>" gives "-97.5" for
                    ' longitude. Latitude is the text after the first comma, cut at "<" and at any
                    ' further comma, which gives "30.25".
                    sCrdLon = Mid(sKmlLine, 14)
                    i2 = InStr(1, sCrdLon, ",") 'for SOPUS2k, remove alt
                    If i2 > 0 Then sCrdLon = Strings.Left(sCrdLon, i2 - 1)
                    i2 = InStr(1, sKmlLine, ",") 'for SOPUS2k, remove alt
                    sCrdLat = Mid(sKmlLine, i2 + 1)
                    i2 = InStr(1, sCrdLat, "<")
                    If i2 > 0 Then sCrdLat = Strings.Left(sCrdLat, i2 - 1)
                    i2 = InStr(1, sCrdLat, ",")
                    If i2 > 0 Then sCrdLat = Strings.Left(sCrdLat, i2 - 1)
                    dLat = DegToRad(Val(sCrdLat))
                    ' 206265 is the number of arcseconds in a radian, so gblLatShift is subtracted
                    ' in arcseconds while the latitude is still signed.
                    dLat = dLat - Val(gblLatShift) / 206265#
                    If dLat < 0.0# Then
                        dLat = -dLat
                        sNorS = "S"
                    Else
                        sNorS = "N"
                    End If
                    dLon = DegToRad(Val(sCrdLon))
                    If dLon < 0.0# Then
                        dLon = -dLon
                        sEorW = "W"
                    Else
                        sEorW = "E"
                    End If
                    ' The longitude shift is subtracted after the sign has been moved into sEorW,
                    ' so it applies to the magnitude.
                    dLon = dLon - Val(gblLonShift) / 206265#
                    ' bSOPUS2K was set from the previous non-empty line, so the fourth RadToDMS
                    ' argument is 2 only when that line contained "opusdb".
                    If bSOPUS2K Then
                        RadToDMS(dLat, sNorth, 4, 2, False, False)
                        RadToDMS(dLon, sEast, 4, 2, False, True)
                    Else
                        RadToDMS(dLat, sNorth, 4, 1, False, False)
                        RadToDMS(dLon, sEast, 4, 1, False, True)
                    End If

                    ' Without a number from an href, the point is looked up by name and a found
                    ' record supplies its stored number. On "Point Not Found", a new record is
                    ' numbered HighSSN + 1, e.g. 0056 after 0055.
                    If iPid = 0 Then
                        ReadRecDesig(sName, sErrMsg)
                        If sErrMsg <> "Point Not Found" Then
                            If iPid = 0 Then
                                iPid = CShort(Desc.SSNum)
                            End If
                        Else
                            ' The not-found text is cleared so it does not travel on as an error
                            ' to the checks after WriteRecord.
                            sErrMsg = vbNullString
                            ClearDescVariable()
                            Desc.Designation = sName
                            Desc.PID = sTokenID
                            If Trim(RemNull(Desc.DRCode)) = vbNullString Then Desc.DRCode = "R"
                            If Trim(RemNull(Desc.RecCode)) = vbNullString Then Desc.RecCode = "M"
                            iPid = HighSSN + 1
                            HighSSN = iPid
                            Desc.SSNum = iPid.ToString("0000")
                            iAdded = iAdded + 1
                            i1 = 0  'force it to write record
                        End If
                    Else
                        ' With a number from the href, ReadRecord loads that record. A nonzero i1
                        ' is treated as no stored record, and a new one is built under the same
                        ' number and counted as added.
                        ReadRecord(DesFile, i1, iPid)
                        If i1 > 0 Then
                            sErrMsg = vbNullString
                            ClearDescVariable()
                            Desc.DRCode = "R"
                            Desc.RecCode = "M"
                            Desc.Designation = sName
                            Desc.PID = sTokenID
                            Desc.SSNum = iPid.ToString("0000")
                            iAdded = iAdded + 1
                            i1 = 0  'force it to write record
                        End If
                    End If
                    ' Records whose HSource is already "A" or "O" are left as they are. A point
                    ' added above and then written here counts in both iAdded and iUpdated.
                    If Desc.HSource <> "A" And Desc.HSource <> "O" Then
                        'bypass allignment of big shifts in lat only
                        If Strings.Right(sNorth, 2) <> ".0" Or Strings.Right(sEast, 2) <> ".0" Then
                            Desc.HDat = "83"
                            Desc.HSource = "O"
                            If bSOPUS2K Then 'also have stdv's
                                Desc.HTech = "X"
                            Else
                                Desc.HTech = "W"
                            End If
                            Desc.HOrder = "4"
                            Desc.Hemi1 = sNorS
                            Desc.Hemi2 = sEorW
                            Desc.Latitude = sNorth
                            Desc.Longitude = sEast
                            ' WriteRecord stores the Desc fields loaded or built above under iPid.
                            ' An error message from it ends the import, with earlier placemarks
                            ' already written.
                            WriteRecord(DesFile, iPid, bError, sErrMsg)
                            iUpdated = iUpdated + 1
                            If sErrMsg <> vbNullString Then Return True

                            ' Clearing the name keeps further coordinate lines in the same
                            ' placemark out of the coordinates branch, so each placemark is
                            ' written at most once.
                            iPid = 0
                            sName = vbNullString
                            sNorth = vbNullString
                            sEast = vbNullString

                        End If
                    End If
                Else
                    ' Other lines fall here, including coordinate lines seen before any name. A
                    ' description holding "pid - " supplies the six characters after it as the
                    ' PID.
                    If Strings.Left(sKmlLine, 6) = "<name>" Then
                        sName = UCase(Mid(sKmlLine, 7))
                        i2 = InStr(1, sName, "<")
                        If i2 > 1 Then sName = Strings.Left(sName, i2 - 1)
                    ElseIf Strings.Left(sKmlLine, 13) = "<description>" Then
                        i2 = InStr(1, sKmlLine, "pid - ") 'Senator output has no blank on PID line
                        If i2 > 0 Then
                            sTokenID = UCase(Mid(sKmlLine, i2 + 6, 6))
                        End If
                    End If

                End If

                ' This runs for every non-empty line, so an invalid PID from any branch is dropped
                ' before the next line is read.
                If isValidPID(sTokenID) Then
                Else
                    sTokenID = vbNullString 'to avoid setting iptnum = iPid at end of loop
                End If

                ' bSOPUS2K reflects only the last non-empty line.
                If InStr(1, sKmlLine, "opusdb") > 0 Then
                    bSOPUS2K = True
                Else
                    bSOPUS2K = False
                End If
            End If
        Next i
        Return False
    End Function

    Private Sub mnuGetPlaceNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetPlaceNames.Click
        Dim sFile() As String
        Dim sFormat, sErrMsg, sTownsFile As String
        Dim i, iNamePos, iChrPos2, iNumChars As Integer
        Dim iChrPos1 As Short
        Dim sKmlLine As String
        Dim dLat, dLon As Double
        Dim sNorth, sEast, sNorS, sEorW As String
        Dim sKmlFileName As String
        Dim sPLNsLat, sPLNsLon As String
        Dim sTempString As String
        Dim sFunction As String = "Get Place Names From a .kml File"
        Dim sState As String
        Dim sDesig As String = "designation"
        Dim sPLNsState As String
        Dim sKmlDir As String
        Dim iPlNsFName As Integer
        Dim iPLNsOutNum As Integer
        Dim sPLNsOut(0) As String

        On Error GoTo ERR_TAG

        With OFD1
            ' Clearing FileName keeps the dialog from opening with the previously chosen file's
            ' name.
            .FileName = vbNullString
            .Filter = ".kml Files (*.kml)|*.kml"
            .Title = "Open .kml File"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastKmlDirectory", "C:\")
            .DefaultExt = "kml"

            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        sKmlFileName = OFD1.FileName
        sKmlDir = Path.GetDirectoryName(OFD1.FileName) & "\"
        ' The output goes to Towns.txt in the chosen .kml's folder.
        sTownsFile = sKmlDir & "Towns.txt"
        SaveSetting(My.Application.Info.Title, "Settings", "LastKmlDirectory", sKmlDir)

        FTA(sKmlFileName, sFile, sFormat, sErrMsg, False)
        If sErrMsg <> vbNullString Then GoTo ERR_TAG

        'open file for output
        iPlNsFName = FreeFile()
        ' The handle opened on ErrFile is passed to FindBadCharDesigAlias as its output file, and
        ' it is closed before Towns.txt is written.
        FileOpen(iPlNsFName, ErrFile, OpenMode.Output, OpenAccess.Write)

        For i = LBound(sFile) To UBound(sFile)
            sKmlLine = sFile(i)

            If sKmlLine <> vbNullString Then
                sKmlLine = LCase(Trim(sKmlLine))
                sKmlLine = Replace(sKmlLine, vbTab, vbNullString)

                ' Each simpledata line clears the formatted coordinates and the slice positions.
                ' sTempString and sPLNsState are kept, so a name and a state read from separate
                ' lines still combine.
                If Strings.Left(sKmlLine, 16) = "<simpledata name" Then
                    sPLNsLat = ""
                    sPLNsLon = ""
                    iNamePos = 0
                    iChrPos2 = 0
                    iNumChars = 0

                    'get town/associated feature
                    If InStr(sKmlLine, "geographical name") > 0 Then
                        ' The value is the text between the first ">" and the next "<", so
                        ' `<simpledata name="geographical name">lac-vert</simpledata>` gives
                        ' "lac-vert". An empty value leaves the earlier name in place.
                        iNamePos = InStr(sKmlLine, ">") + 1
                        iChrPos2 = InStr(iNamePos, sKmlLine, "<")
                        iNumChars = iChrPos2 - iNamePos
                        If iNumChars > 0 Then
                            sTempString = Mid(sKmlLine, iNamePos, iNumChars)

                            'chr 180 is prime
                            sTempString = Replace(sTempString, "&apos;", " ")
                            ' Uppercasing happens before the Chr replacements below, so those
                            ' codes are matched against the uppercased text.
                            sTempString = UCase(sTempString)
                            sTempString = Replace(sTempString, Chr(180), " ")
                            sTempString = Replace(sTempString, Chr(192), "A")
                            sTempString = Replace(sTempString, Chr(193), "A")
                            sTempString = Replace(sTempString, Chr(196), "A")
                            sTempString = Replace(sTempString, Chr(205), "I")
                            sTempString = Replace(sTempString, Chr(210), "O")
                            sTempString = Replace(sTempString, Chr(218), "U")

                            FindBadCharDesigAlias(sDesig, sTempString, "", iPlNsFName, "", "", " ", "N")
                        End If

                        'get state
                    ElseIf InStr(sKmlLine, "province - territory") > 0 Then
                        iNamePos = InStr(sKmlLine, ">") + 1
                        iChrPos2 = InStr(iNamePos, sKmlLine, "<")
                        iNumChars = iChrPos2 - iNamePos
                        If iNumChars > 0 Then
                            sState = UCase(Mid(sKmlLine, iNamePos, iNumChars))
                            ' GetState turns the province text into sPLNsState; a non-empty value
                            ' is what allows a row to be written.
                            GetState(sState, sPLNsState, sErrMsg)
                        End If
                    End If

                ElseIf Strings.Left(sKmlLine, 13) = "<coordinates>" And sTempString <> vbNullString Then
                    ' Here sNorth takes the first value (longitude) and sEast the second
                    ' (latitude), and dLon and dLat are built from them accordingly.
                    sNorth = Mid(sKmlLine, 14)
                    iChrPos1 = InStr(1, sNorth, ",")  'for SOPUS2k, remove alt
                    If iChrPos1 > 0 Then sNorth = Strings.Left(sNorth, iChrPos1 - 1)
                    iChrPos1 = InStr(1, sKmlLine, ",")  'for SOPUS2k, remove alt
                    sEast = Mid(sKmlLine, iChrPos1 + 1)
                    iChrPos1 = InStr(1, sEast, "<")
                    If iChrPos1 > 0 Then sEast = Strings.Left(sEast, iChrPos1 - 1)
                    iChrPos1 = InStr(1, sEast, ",")
                    If iChrPos1 > 0 Then sEast = Strings.Left(sEast, iChrPos1 - 1)
                    dLat = DegToRad(Val(sEast))
                    If dLat < 0.0# Then
                        dLat = -dLat
                        sNorS = "S"
                    Else
                        sNorS = "N"
                    End If

                    dLon = DegToRad(Val(sNorth))
                    If dLon < 0.0# Then
                        dLon = -dLon
                        sEorW = "W"
                    Else
                        sEorW = "E"
                    End If

                    'at this time still in radians
                    RadToDMS(dLat, sPLNsLat, 4, 0, False, False)
                    RadToDMS(dLon, sPLNsLon, 4, 0, False, True)

                    ' A row is added only when a state is pending, and the state is then cleared.
                    ' Each province line therefore yields at most one row, using the latest name
                    ' and these coordinates.
                    If sPLNsState <> "" Then
                        ' The array grows by one per row. With no rows, ATF still receives the
                        ' single unset element from the declaration.
                        ReDim Preserve sPLNsOut(iPLNsOutNum)
                        sPLNsOut(iPLNsOutNum) = Fmt3(sTempString, 29) + sPLNsLat + sPLNsLon + Space(3) + sPLNsState
                        iPLNsOutNum = iPLNsOutNum + 1
                        sPLNsState = vbNullString
                    End If

                End If
            End If

        Next

        'write PLNs file
        FileClose(iPlNsFName)
        ' ATF writes the collected rows to Towns.txt with the "DOS" option; its sErrMsg decides
        ' which message is shown.
        ATF(sTownsFile, sPLNsOut, "DOS", sErrMsg, 0)
        System.Windows.Forms.Cursor.Current = Cursors.Default

        If sErrMsg = vbNullString Then
            MsgBox("Towns.txt file created.", MsgBoxStyle.OkOnly, sFunction)
        Else
            MsgBox(sErrMsg, vbExclamation)
        End If

        Exit Sub

ERR_TAG:
        ' When the error comes before the normal close, FileClose() also closes the ErrFile
        ' handle.
        FileClose()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox(Err().Description & vbNewLine & sErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err().Description, sErrMsg, Me.Name, sender.name)
    End Sub

End Class
