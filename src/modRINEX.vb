' Batch tools for RINEX observation files in a folder the user picks through frmMain's folder
' dialog, whose path is remembered under the LastRinexDir setting. Every routine follows the same
' path: modFU.DirSearch collects the files, modFU.FTA loads each one as an array of lines, and
' fixed-column text is read or overwritten, either at the header label starting in column 61 or at
' epoch lines. The lines then go back to disk through modFU.ATF or into a text report shown by
' modFU.ViewFile. The edits shift epoch dates forward by 1024 weeks into renamed copies, strip
' non-G and empty G satellite readings, or rewrite marker, receiver and antenna header lines; the
' report lists header data with the nearest mark. Shared state is frmMain's progress bar and
' status bar, the DesFile path and the Desc record read from it; the header update needs DesFile
' set before it runs.
Imports System.IO

Module modRINEX

    ''' <summary>
    ''' There is no On Error statement in this routine, so ErrHandler is reached only through the
    ''' GoTo jumps after the directory search, and a runtime error rises to the caller. ErrMsg is
    ''' ByRef and collects messages from DirSearch and FTA.
    ''' </summary>
    Public Sub Add1024Weeks(ByRef ErrMsg As String)
        'Moves the epoch dates of RINEX observation files forward by 1024 weeks (7168 days)
        'and saves each file under a new name built from the new day of year and year

        'GPS week rollover date
        Dim ds1 As Date = CDate("#4/06/2019#")
        Dim ds2 As Date
        Dim newdate As Date
        ' Position of the last "." in the current file path, used to cut the old day number and
        ' session character out of the name.
        Dim ipos As Integer
        Dim doy As Integer
        Dim dates As String = ""
        Dim newfile As String = ""
        Dim strMsg As String = "New files created: " & vbCrLf
        Dim rinexdir As String = ""
        Dim filpat As String = ""
        Dim yr As String = ""
        Dim mom As String = ""
        Dim dad As String = ""
        Dim ext As String = ""
        Dim doynum As String = ""
        Dim strNewDoy As String = ""
        ' DatYrL80 counts files written under a new name and DatYrGE80 counts files skipped
        ' because their shifted date is not yet past; neither count is shown in the report.
        Dim DatYrL80 As Integer = 0
        Dim DatYrGE80 As Integer = 0
        Dim iloop1 As Integer
        Dim iloop2 As Integer
        Dim LoN As Integer
        Dim HiN As Integer
        Dim LoS As Integer
        Dim HiS As Integer

        Dim RinexDateLine() As String
        Dim strLines() As String

        ReDim RinexDateLine(0)
        ReDim strLines(0)

        'get rinex directory
        rinexdir = GetSetting(My.Application.Info.Title, "Settings", "LastRinexDir", "C:\")
        ' A stored folder that no longer exists falls back to the drive root, so the dialog always
        ' opens on a real path.
        If Not Directory.Exists(rinexdir) Then rinexdir = "C:\"
        With frmMain.FBD1
            .Description = "Select Main RINEX Directory:"
            .SelectedPath = rinexdir
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        frmMain.sbStatusBar.Items(0).Text = "Retrieving RINEX Files..."
        rinexdir = frmMain.FBD1.SelectedPath
        FileIO.FileSystem.CurrentDirectory = rinexdir
        ' The pattern "*.??o" matches two-character year extensions ending in o, such as ".99o".
        ' RinexDateLine starts as one empty element, so an empty first entry afterwards means
        ' nothing matched.
        modFU.DirSearch(rinexdir, "*.??o", RinexDateLine, ErrMsg)
        If RinexDateLine(0) = "" Then ErrMsg = "No RINEX files found!"
        If ErrMsg <> "" Then GoTo ErrHandler

        SaveSetting(My.Application.Info.Title, "Settings", "LastRinexDir", rinexdir)

        If ErrMsg <> "" Then GoTo ErrHandler

        frmMain.sbStatusBar.Items(0).Text = "Updating RINEX Files..."

        Cursor.Current = Cursors.WaitCursor
        frmMain.PB.Visible = True
        ' Maximum is the file count, while Value is set to the zero-based file index below, so the
        ' bar ends one step short of full.
        frmMain.PB.Maximum = UBound(RinexDateLine) + 1
        frmMain.PB.Value = 0
        frmMain.Refresh()

        LoN = LBound(RinexDateLine)
        HiN = UBound(RinexDateLine)
        For iloop2 = LoN To HiN 'For each rinex file:

            ' ext receives the separator kind of the file and is handed unchanged to ATF when the
            ' copy is written, so the copy keeps the same line endings.
            modFU.FTA(RinexDateLine(iloop2), strLines, ext, ErrMsg, False)

            LoS = LBound(strLines)
            HiS = UBound(strLines)
            For iloop1 = LoS To HiS     'For each line in file:

                ' A RINEX 2 epoch line is recognised by fixed columns: for " 99  8 22  0  0
                ' 0.0000000" columns 1, 4, 7 and 10 are blank and the seconds field puts its "."
                ' in column 19, while header lines carry text in those columns.
                If Left(strLines(iloop1), 1) = " " And Mid(strLines(iloop1), 4, 1) = " " _
                    And Mid(strLines(iloop1), 7, 1) = " " And Mid(strLines(iloop1), 10, 1) = " " _
                        And Mid(strLines(iloop1), 19, 1) = "." Then 'RINEX 2 epoch line

                    'Convert the 2 digit year to a full year with leading 19 or 20 so we can do date math.
                    yr = Mid(strLines(iloop1), 2, 2)
                    mom = Mid(strLines(iloop1), 5, 2)
                    dad = Mid(strLines(iloop1), 8, 2)
                    ' Two-digit years above 50 are read as 19xx and the rest, including "00" to
                    ' "50", as 20xx: "99" gives 1999 and "05" gives 2005.
                    If Val(yr) > 50 Then
                        yr = "19" & yr
                    Else
                        yr = "20" & yr
                    End If
                    dates = "#" & mom & "/" & dad & "/" & yr & "#"
                    ds2 = CDate(dates)

                    ' 7168 days is 1024 weeks of 7 days; an epoch on 1999-08-22 becomes
                    ' 2019-04-07.
                    newdate = DateAdd(DateInterval.Day, +7168, ds2)
                    strNewDoy = Format(newdate, "yy MM dd")

                    ' The new "yy MM dd" text is exactly 8 characters and replaces columns 2 to 9
                    ' in place, so the rest of the line keeps its columns; month and day come out
                    ' zero-padded, e.g. "19 04 07".
                    Mid(strLines(iloop1), 2, 8) = strNewDoy

                ElseIf Left(strLines(iloop1), 1) = ">" Then 'RINEX 3 epoch line

                    ' RINEX 3 epoch lines start with ">" and hold a four-digit year in columns
                    ' 3-6, month in 8-9 and day in 11-12, so no century guess is needed.
                    yr = Mid(strLines(iloop1), 3, 4)
                    mom = Mid(strLines(iloop1), 8, 2)
                    dad = Mid(strLines(iloop1), 11, 2)
                    dates = "#" & mom & "/" & dad & "/" & yr & "#"
                    ds2 = CDate(dates)
                    newdate = DateAdd(DateInterval.Day, +7168, ds2)
                    strNewDoy = Format(newdate, "yyyy MM dd")
                    ' "yyyy MM dd" is 10 characters, overwriting columns 3 to 12 and nothing else.
                    Mid(strLines(iloop1), 3, 10) = strNewDoy

                ElseIf Mid(strLines(iloop1), 61, 8) = "TIME OF " Then 'TIME OF FIRST/LAST OBS header line

                    ' In the TIME OF FIRST OBS and TIME OF LAST OBS header lines the year is in
                    ' columns 3-6, the month right-aligned ending at column 12 and the day ending
                    ' at column 18.
                    yr = Mid(strLines(iloop1), 3, 4)
                    mom = Mid(strLines(iloop1), 11, 2)
                    dad = Mid(strLines(iloop1), 17, 2)
                    dates = "#" & mom & "/" & dad & "/" & yr & "#"
                    ds2 = CDate(dates)
                    newdate = DateAdd(DateInterval.Day, +7168, ds2)
                    strNewDoy = Format(newdate, "yyyy    MM    dd")
                    ' "yyyy    MM    dd" is 16 characters (4+4+2+4+2), covering columns 3 to 18
                    ' and leaving the time fields after them untouched.
                    Mid(strLines(iloop1), 3, 16) = strNewDoy

                End If
            Next

            'Check the date and write the lines to the new RINEX file
            If newdate < Now() Then

                ' newdate is not reset per file; it holds the date from the last line converted,
                ' which in a file with epochs is the last epoch. Only a file whose shifted date is
                ' already in the past is written.
                doy = newdate.DayOfYear
                doynum = Format(doy, "000") 'convert doy number to 3 digit doynum
                strNewDoy = Format(newdate, "yyyy")
                strNewDoy = Mid(strNewDoy, 3) 'take out 20 from 2009
                ' For a path ending "ABCD2340.99o", ipos is the index of the "." and the character
                ' just before it is the session character "0".
                ipos = InStrRev(RinexDateLine(iloop2), ".")

                filpat = Mid(RinexDateLine(iloop2), ipos - 1, 1)
                ' Left(..., ipos - 5) drops the three-digit day and the session character, so
                ' "ABCD2340.99o" with a new date of 2019-04-07 (day 97) becomes "ABCD0970.19O";
                ' the source file keeps its old name and is not overwritten.
                newfile = Left(RinexDateLine(iloop2), ipos - 5) & doynum & filpat & "." & strNewDoy & "O"

                strMsg = strMsg & newfile & vbCrLf

                'Save these file lines to the new file
                modFU.ATF(newfile, strLines, ext, ErrMsg, 0)

                ' The file has been written under its new name here.
                DatYrL80 += 1
            Else
                DatYrGE80 += 1

            End If
            ' The bar follows the zero-based index of the file just finished.
            frmMain.PB.Value = iloop2
        Next
        frmMain.PB.Visible = False
        Cursor.Current = Cursors.Default
        frmMain.sbStatusBar.Items(0).Text = ""
        ' The report is the list of new file names gathered in strMsg.
        modFU.ViewFile(strMsg, False, 0, "", "P", False, False, False, "txt")

        Exit Sub
ErrHandler:
        ' Closes every file opened through the FileSystem file numbers before the error is logged.
        FileSystem.FileClose()
        frmMain.PB.Visible = False
        frmMain.sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default
        modFU.SaveErrorInfo(Err.Description, "", "modRNIEX.Add1024Weeks", "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' For every RINEX 2 file in the chosen folder, readings of non-G satellites and of G
    ''' satellites with a blank observation line are blanked, each epoch's satellite count and list
    ''' are rewritten with the kept G satellites only, and the lines are written back over the same
    ''' path. strMsg returns the total of deleted readings across all files.
    ''' </summary>
    Public Sub CleanupSatInfo(ByRef strMsg As String, ByRef ErrMsg As String)
        Dim iloop1 As Integer
        Dim iloop2 As Integer
        Dim iFile As Integer
        Dim i1 As Integer
        ' Number of G satellites kept in the current epoch; it becomes the new count in columns
        ' 30-32.
        Dim iNewGList As Integer = 0
        Dim SatInfoDone As Boolean = False
        Dim NumSats As Integer
        Dim NumCont As Integer
        ' Observation types from the header; up to 5 fit on one line per satellite, more take two
        ' lines, and every offset below depends on it.
        Dim NumObs As Integer = 0
        ' Total across all files, not reset per file, reported in strMsg at the end.
        Dim DelSat As Integer = 0
        Dim LastSat As String = ""
        Dim newlens As String = ""
        Dim rinexdir As String = ""
        Dim NewList As String = ""
        Dim LoN As Integer
        Dim HiN As Integer
        Dim LoS As Integer
        Dim HiS As Integer
        Dim RinexFiles() As String
        Dim RinexV3Files() As String
        Dim strLines() As String

        ReDim RinexFiles(0)
        ReDim RinexV3Files(0)
        ReDim strLines(0)

        'Take out G satellites with no data, update line with # sats and delete obs names

        On Error GoTo ErrHandler

        'get rinex directory
        rinexdir = GetSetting(My.Application.Info.Title, "Settings", "LastRinexDir", "C:\")
        If Not Directory.Exists(rinexdir) Then rinexdir = "C:\"
        With frmMain.FBD1
            .Description = "Select Main RINEX Directory:"
            .SelectedPath = rinexdir
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        rinexdir = frmMain.FBD1.SelectedPath
        SaveSetting(My.Application.Info.Title, "Settings", "LastRinexDir", rinexdir)

        If ErrMsg <> "" Then GoTo ErrHandler
        FileIO.FileSystem.CurrentDirectory = rinexdir

        ' Only "*.??o" files are searched; RinexV3Files stays a single empty element, so the
        ' empty-folder check below turns on RinexFiles(0).
        DirSearch(rinexdir, "*.??o", RinexFiles, ErrMsg)

        If ErrMsg <> "" Then GoTo ErrHandler
        frmMain.sbStatusBar.Items(0).Text = "Updating RINEX Files..."
        If ErrMsg <> "" Then GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor

        frmMain.PB.Maximum = UBound(RinexFiles)
        frmMain.PB.Visible = True
        frmMain.Refresh()

        If RinexFiles(0) = "" And RinexV3Files(0) = "" Then
            ErrMsg = "No RINEX files found!"
            GoTo ErrHandler
        End If

        LoN = LBound(RinexFiles)
        HiN = UBound(RinexFiles)
        For iFile = LoN To HiN

            ' newlens receives the separator kind of the file and is passed back to ATF so the
            ' rewritten file keeps its line endings.
            FTA(RinexFiles(iFile), strLines, newlens, ErrMsg, False)
            ' Reset per file so the header of each file is scanned before any line is treated as
            ' an epoch.
            SatInfoDone = False

            LoS = LBound(strLines)
            HiS = UBound(strLines)
            For iloop1 = LoS To HiS
                'Make list of good G sats and remove the readings of the others

                If SatInfoDone = False Then

                    If Mid(strLines(iloop1), 61, 19) = "# / TYPES OF OBSERV" Then
                        ' The count is in the first 6 columns, e.g. "     8    L1    L2..." gives
                        ' 8 and so two lines per satellite.
                        NumObs = CInt(Val(Left(strLines(iloop1), 6)))
                    End If
                    ' The search starts at column 61 so the label is only found in the label area,
                    ' not in free text earlier on the line.
                    If InStr(61, strLines(iloop1), "END OF HEADER") > 0 Then
                        SatInfoDone = True
                    End If

                Else
                    'It's sat record time:
                    If InStr(31, strLines(iloop1), "G") > 0 And Trim(Left(strLines(iloop1), 32)) <> "" Then
                        ' Only lines with a G at or after column 31 and text in columns 1-32 get
                        ' here and are taken as epoch lines. Columns 30-32 hold the satellite count.
                        NumSats = CInt(Val(Mid(strLines(iloop1), 30, 3)))
                        ' Up to 12 ids per line; the rest of the list continues on following lines.
                        NumCont = (NumSats - 1) \ 12
                        ' NewList gathers the kept 3-character ids of this epoch, e.g.
                        ' "G05G12G30".
                        NewList = ""
                        iNewGList = 0
                        For iloop2 = 0 To NumSats - 1
                            i1 = 33 + (iloop2 Mod 12) * 3
                            ' The id of satellite k is on line iloop1 + k\12 at column 33 + (k Mod
                            ' 12)*3; for k = 13 that is the first continuation line at column 36.
                            LastSat = Mid(strLines(iloop1 + iloop2 \ 12), i1, 3)
                            If Left(LastSat, 1) = "G" Then 'read a G satellite 
                                ' A G satellite is dropped when its only observation line is
                                ' blank, or, with more than 5 observation types, when either of
                                ' its two lines is blank. The observation lines start right after
                                ' the epoch line and its NumCont continuation lines.
                                If (NumObs <= 5 AndAlso Trim(strLines(iloop1 + NumCont + 1 + iloop2)) = "") OrElse (NumObs > 5 AndAlso (Trim(strLines(iloop1 + NumCont + 1 + iloop2 * 2)) = "" Or Trim(strLines(iloop1 + NumCont + 2 + iloop2 * 2)) = "")) Then
                                    'del G sat
                                    If NumObs <= 5 Then
                                        ' Readings are blanked, not removed, so the offsets of the
                                        ' remaining satellites in this epoch stay valid. With
                                        ' 5 or fewer observation types satellite k owns the
                                        ' single line iloop1+NumCont+1+k.
                                        strLines(iloop1 + NumCont + 1 + iloop2) = ""
                                    Else
                                        ' With more than 5 observation types satellite k (0-based)
                                        ' owns lines iloop1+NumCont+1+2k and iloop1+NumCont+2+2k,
                                        ' e.g. k = 3 owns the 7th and 8th lines after the satellite list.
                                        strLines(iloop1 + NumCont + 1 + iloop2 * 2) = ""
                                        strLines(iloop1 + NumCont + 2 + iloop2 * 2) = ""
                                    End If
                                    DelSat += 1
                                Else
                                    ' Satellites kept are listed in their original order.
                                    NewList = NewList & LastSat
                                    iNewGList += 1
                                End If
                            Else ' if not a G sat then delete it
                                If NumObs <= 5 Then
                                    strLines(iloop1 + NumCont + 1 + iloop2) = ""
                                Else
                                    strLines(iloop1 + NumCont + 1 + iloop2 * 2) = ""
                                    strLines(iloop1 + NumCont + 2 + iloop2 * 2) = ""
                                End If
                                DelSat += 1
                            End If
                        Next
                        ' The new count replaces the three characters in columns 30-32.
                        Mid(strLines(iloop1), 30, 3) = Fmt(iNewGList, 3)

                        For iloop2 = 0 To NumCont
                            If iloop2 > 0 And Len(NewList) <= iloop2 * 36 Then
                                strLines(iloop1 + iloop2) = ""
                            Else
                                ' The Mid statement replaces only as many characters as the chunk
                                ' holds, starting at column 33.
                                Mid(strLines(iloop1 + iloop2), 33, Len(Mid(NewList, iloop2 * 36 + 1, 36))) = Mid(NewList, iloop2 * 36 + 1, 36)
                            End If
                        Next
                    End If 'G record

                End If

            Next 'for each line

            ' Blanked lines stay in the array until here so the line offsets used above stay valid
            ' while the file is processed; the result is then written back over the source file.
            RemDupsAndBlanksInArray(strLines, False, False)
            modFU.ATF(RinexFiles(iFile), strLines, newlens, ErrMsg, 0) 'write out final file

        Next
        Cursor.Current = Cursors.Default
        frmMain.sbStatusBar.Items(0).Text = ""
        frmMain.PB.Visible = False
        frmMain.Refresh()
        ' DelSat counts satellites removed from epochs, one for each satellite whatever the number
        ' of its lines.
        strMsg = DelSat.ToString & " readings deleted."
        Exit Sub

ErrHandler:
        Cursor.Current = Cursors.Default
        frmMain.Visible = True
        FileSystem.FileClose()
        frmMain.PB.Visible = False
        frmMain.sbStatusBar.Items(0).Text = "Error!"
        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrMsg, "modRINEX.DeleteSatInfo", "")

    End Sub

    ''' <summary>
    ''' For each RINEX 2 file and then each RINEX 3 file in the chosen folder, selected header
    ''' fields and the first and last epoch times are read into one fixed-width report row, and the
    ''' row's approximate position is kept in LatList and LonList. When the web service answers, the
    ''' nearest mark from it is appended to each row; otherwise the Pid and Designation of Desc
    ''' after ReadRecLatLon are appended.
    ''' </summary>
    Public Sub ListRinexInfo(ByRef ErrMsg As String)
        'Lists the header information of the RINEX files in a folder with the nearest IDB mark

        Dim FirstDate As String = ""
        ' False while the header is read; after END OF HEADER the loop looks for the first epoch
        ' instead.
        Dim ReportComplete As Boolean
        Dim ChkAnt As Boolean
        Dim rinexdir As String = ""
        Dim publisher As String = ""
        Dim antsn As String = ""
        Dim antType As String = ""
        Dim antDiffH As String = ""
        Dim ext As String = ""
        Dim latstr As String = ""
        Dim tmplat As String = ""
        Dim lonstr As String = ""
        Dim tmplon As String = ""
        Dim corsid As String = ""
        Dim DispLine As String = ""
        Dim time_start As String = ""
        Dim time_end As String = ""
        Dim TD As String = ""
        Dim numsats As String = ""
        Dim recsn As String = ""
        Dim rectype As String = ""
        Dim OutputRetrieved As String = ""
        Dim ele As Double
        Dim lat As Double
        Dim lon As Double
        Dim lat2 As Double
        Dim lon2 As Double
        ' s12, ccw and s21 are outputs of GeoInv2; s21 is used below as the distance to each mark.
        Dim s12 As Double
        Dim ccw As Double
        Dim s21 As Double
        Dim c1StartDateTime As Date
        Dim c1StopDateTime As Date
        Dim TimeDiff As Long
        ' Starts at 1 because row 0 of RinexInfo is the column header; the same index addresses
        ' LatList, LonList and IDBLines.
        Dim NumFiles As Integer = 1
        Dim i As Integer
        Dim iloop1 As Integer
        Dim loS As Integer
        Dim hiS As Integer
        Dim loF As Integer
        Dim hiN As Integer
        Dim strLines() As String
        Dim DateFiles() As String
        Dim RINEXFiles() As String
        Dim LatList() As String
        Dim LonList() As String
        Dim IDBLines() As String
        Dim IDBRecs() As String
        Dim Fields() As String
        Dim RinexInfo() As String

        ReDim strLines(0)
        ReDim DateFiles(0)
        ReDim RINEXFiles(0)
        ReDim LatList(0)
        ReDim LonList(0)
        ReDim IDBLines(0)

        On Error GoTo ErrHandler

        'get rinex directory
        rinexdir = GetSetting(My.Application.Info.Title, "Settings", "LastRinexDir", "C:\")
        If Not Directory.Exists(rinexdir) Then rinexdir = "C:\"
        With frmMain.FBD1
            .Description = "Select Main RINEX Directory:"
            .SelectedPath = rinexdir
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        rinexdir = frmMain.FBD1.SelectedPath
        FileIO.FileSystem.CurrentDirectory = rinexdir

        modFU.DirSearch(rinexdir, "*.??o", DateFiles, ErrMsg)
        ' RINEX 3 files are found by the "*O.rnx" suffix and are reported after all RINEX 2 files.
        modFU.DirSearch(rinexdir, "*O.rnx", RINEXFiles, ErrMsg) 'rinex3

        If DateFiles(0) = "" And RINEXFiles(0) = "" Then ErrMsg = "No RINEX files found!"
        If ErrMsg <> "" Then GoTo ErrHandler

        SaveSetting(My.Application.Info.Title, "Settings", "LastRinexDir", rinexdir)
        If ErrMsg <> "" Then GoTo ErrHandler

        ' Resets the report so a second run in the same session starts with a header row only.
        ReDim RinexInfo(0) 'reset number if consecutive report is executed

        'Column header
        RinexInfo(0) = Space(50) & "Main Folder - " & rinexdir & vbCrLf & _
            "Filename" & Space(33) & "Agency  " & "Receiver      Type                  Antenna       Type                  DeltaH  Latitude  Longitude  Start Date Time      Stop Date  Time      Duration  Name  Nearest IDB Mark"

        Cursor.Current = Cursors.WaitCursor

        ' Only the RINEX 2 count sets the maximum here; it is set again before the RINEX 3 files.
        frmMain.PB.Maximum = UBound(DateFiles)
        frmMain.PB.Visible = True
        frmMain.Refresh()

        If DateFiles(0) = "" And RINEXFiles(0) = "" Then
            ErrMsg = "No RINEX files found!"
            GoTo ErrHandler
        End If

        If DateFiles(0) <> "" Then 'RINEX 2 files

            loF = LBound(DateFiles)
            hiN = UBound(DateFiles)
            For i = loF To hiN 'each rinex file

                frmMain.PB.Value = i
                ' Cleared before each file so no lines of the previous file remain in the array.
                strLines = New String() {}
                modFU.FTA(DateFiles(i), strLines, ext, ErrMsg, False)

                ReportComplete = False

                publisher = ""
                antsn = ""
                antType = ""
                antDiffH = ""
                latstr = ""
                lonstr = ""
                corsid = ""
                recsn = ""
                rectype = ""
                time_start = ""
                time_end = ""
                TD = ""
                numsats = ""

                loS = LBound(strLines)
                hiS = UBound(strLines)
                For iloop1 = loS To hiS  'for each line in the rinex file
                    If ReportComplete = False Then
                        ' Header labels start at column 61; trimming lets a line match whatever
                        ' padding follows the label.
                        Select Case Trim(Mid(strLines(iloop1), 61))

                            Case "RINEX VERSION / TYPE"

                            Case "PGM / RUN BY / DATE"

                            Case "OBSERVER / AGENCY"
                                ' Agency is columns 21-26 and the marker name columns 1-4, both
                                ' upper-cased for the report.
                                publisher = UCase(Mid(strLines(iloop1), 21, 6))

                            Case "MARKER NAME"
                                corsid = UCase(Mid(strLines(iloop1), 1, 4))

                            Case "MARKER NUMBER"
                                ChkAnt = True

                            Case "REC # / TYPE / VERS"
                                recsn = Left(strLines(iloop1), 12)
                                rectype = Mid(strLines(iloop1), 21, 20)

                            Case "ANT # / TYPE"
                                antsn = Left(strLines(iloop1), 12)
                                antType = Mid(strLines(iloop1), 21, 20)

                            Case "APPROX POSITION XYZ"
                                Dim Xa As Double = Val(Left(strLines(iloop1), 14)) 'x
                                Dim Ya As Double = Val(Mid(strLines(iloop1), 15, 14)) 'y
                                Dim Za As Double = Val(Mid(strLines(iloop1), 29, 14)) 'z
                                ' The ECEF XYZ position is turned into latitude, longitude and
                                ' height; lat and lon then go to RadToDMS as text for the report
                                ' and for the mark lookup.
                                XYZToGeo(Xa, Ya, Za, ele, lat, lon)
                                Dim D As Short = 4
                                Dim M As Short = 1
                                Dim posfix As Boolean = False
                                Dim tf As Boolean = False
                                RadToDMS(lat, latstr, D, M, posfix, tf) 'lat
                                D = 4
                                M = 1
                                ' The longitude call differs from the latitude call only by tf and
                                ' posfix being True; D and M are set again to the same values
                                ' before it.
                                tf = True
                                posfix = True
                                RadToDMS(lon, lonstr, D, M, posfix, tf) 'lon

                            Case "ANTENNA: DELTA H/E/N"
                                antDiffH = Mid(strLines(iloop1), 9, 6)

                            Case "COMMENT"

                            Case "WAVELENGTH FACT L1/2"

                            Case "# / TYPES OF OBSERV"

                            Case "TIME OF FIRST OBS"

                            Case "TIME OF LAST OBS"

                            Case "LEAP SECONDS"

                            Case "# OF SATELLITES"
                                numsats = Mid(strLines(iloop1), 5, 2)

                            Case "END OF HEADER"
                                ReportComplete = True
                        End Select

                    Else
                        'get start date from the first epoch line
                        If time_start = "" Then
                            ' The first line after the header that contains "G" or has "." in
                            ' column 19 is taken as an epoch. Its month, day, two-digit year and
                            ' time are rebuilt as a "#...#" date string; if IsDate rejects it, the
                            ' next line is tried.
                            If InStr(strLines(iloop1), "G") > 0 Or Mid(strLines(iloop1), 19, 1) = "." Then
                                time_start = "#" & Mid(strLines(iloop1), 5, 2) & "/" & Mid(strLines(iloop1), 8, 2) & "/" & Mid(strLines(iloop1), 2, 2) & " " & Mid(strLines(iloop1), 11, 2) & ":" & Mid(strLines(iloop1), 14, 2) & ":" & Mid(strLines(iloop1), 17, 2) & "#"
                                If IsDate(time_start) Then
                                    c1StartDateTime = CDate(time_start)
                                    time_start = c1StartDateTime.ToString("MM/dd/yyyy HH:mm:ss")
                                    ' Leaves the line loop once a valid start time is found, so
                                    ' the rest of the file is not scanned forward.
                                    Exit For
                                End If
                                ' Reached only when a candidate epoch line fails IsDate; time_end
                                ' gets a 19-space placeholder so the report columns stay aligned
                                ' if no stop time is found either.
                                time_end = Space(19)
                            End If
                        End If

                    End If
                Next 'for each line in the rinex file

                'get stop date at the end of the file, backing up until a valid date is found
                For iloop1 = UBound(strLines) To LBound(strLines) Step -1
                    ' The backward scan uses the same epoch test, so the stop time is the last
                    ' line that parses as a date.
                    If InStr(strLines(iloop1), "G") > 0 Or Mid(strLines(iloop1), 19, 1) = "." Then
                        time_end = "#" & Mid(strLines(iloop1), 5, 2) & "/" & Mid(strLines(iloop1), 8, 2) & "/" & Mid(strLines(iloop1), 2, 2) & " " & Mid(strLines(iloop1), 11, 2) & ":" & Mid(strLines(iloop1), 14, 2) & ":" & Mid(strLines(iloop1), 17, 2) & "#"
                        If IsDate(time_end) Then
                            c1StopDateTime = CDate(time_end)
                            time_end = c1StopDateTime.ToString("MM/dd/yyyy HH:mm:ss")
                            ' Duration in seconds from the start time to the stop time, formatted
                            ' by SecToHMS.
                            TimeDiff = DateDiff(DateInterval.Second, c1StartDateTime, c1StopDateTime)
                            TD = SecToHMS(TimeDiff)
                            Exit For
                        End If
                    End If
                Next

                ' The four arrays grow together so row NumFiles of the report lines up with its
                ' position and neighbour list in the loop further down.
                ReDim Preserve RinexInfo(NumFiles)
                ReDim Preserve LatList(NumFiles)
                ReDim Preserve LonList(NumFiles)
                ReDim Preserve IDBLines(NumFiles)

                LatList(NumFiles) = latstr
                LonList(NumFiles) = lonstr
                ' The folder part is removed so the report shows paths relative to the chosen
                ' folder.
                DispLine = Replace(DateFiles(i), rinexdir, "")

                ' A file with no epoch lines after the header gets 27 spaces in place of the stop
                ' time.
                If time_end = "" Then
                    time_end = Space(27)
                End If

                ' Fmt3 pads the name to 40 characters so each later field starts in the same
                ' column on every row.
                RinexInfo(NumFiles) = Fmt3(DispLine, 40) & " " & publisher & "  " & recsn & "  " & rectype & "  " & antsn & "  " & antType & "  " & antDiffH & "  " & latstr & "  " & lonstr & "  " & time_start & "  " & time_end & "  " & TD & "  " & corsid

                NumFiles += 1

            Next

        End If

        ' RINEX 3 files follow the same steps as above; only the epoch detection and the date
        ' columns differ.
        If RINEXFiles(0) <> "" Then 'Add any V3 files to the list

            frmMain.PB.Maximum = UBound(RINEXFiles)
            loF = LBound(RINEXFiles)
            hiN = UBound(RINEXFiles)

            For i = loF To hiN 'each rinex file

                frmMain.PB.Value = i
                strLines = New String() {}
                modFU.FTA(RINEXFiles(i), strLines, ext, ErrMsg, False)

                ReportComplete = False

                publisher = ""
                antsn = ""
                antType = ""
                antDiffH = ""
                latstr = ""
                lonstr = ""
                corsid = ""
                recsn = ""
                rectype = ""
                time_start = ""
                time_end = ""
                TD = ""
                numsats = ""

                loS = LBound(strLines)
                hiS = UBound(strLines)
                For iloop1 = loS To hiS  'for each line in the rinex file
                    If ReportComplete = False Then
                        Select Case Trim(Mid(strLines(iloop1), 61))

                            Case "RINEX VERSION / TYPE"

                            Case "PGM / RUN BY / DATE"

                            Case "OBSERVER / AGENCY"
                                publisher = UCase(Mid(strLines(iloop1), 21, 6))

                            Case "MARKER NAME"
                                corsid = UCase(Mid(strLines(iloop1), 1, 4))

                            Case "MARKER NUMBER"

                            Case "REC # / TYPE / VERS"
                                recsn = Left(strLines(iloop1), 12)
                                rectype = Mid(strLines(iloop1), 21, 20)

                            Case "ANT # / TYPE"
                                antsn = Left(strLines(iloop1), 12)
                                antType = Mid(strLines(iloop1), 21, 20)

                            Case "APPROX POSITION XYZ"
                                Dim Xa As Double = Val(Left(strLines(iloop1), 14)) 'x
                                Dim Ya As Double = Val(Mid(strLines(iloop1), 15, 14)) 'y
                                Dim Za As Double = Val(Mid(strLines(iloop1), 29, 14)) 'z
                                XYZToGeo(Xa, Ya, Za, ele, lat, lon)
                                Dim D As Short = 4
                                Dim M As Short = 1
                                Dim posfix As Boolean = False
                                Dim tf As Boolean = False
                                RadToDMS(lat, latstr, D, M, posfix, tf) 'lat
                                D = 4
                                M = 1
                                tf = True
                                posfix = True
                                RadToDMS(lon, lonstr, D, M, posfix, tf) 'lon

                            Case "ANTENNA: DELTA H/E/N"
                                antDiffH = Mid(strLines(iloop1), 9, 6)

                            Case "COMMENT"

                            Case "WAVELENGTH FACT L1/2"

                            Case "# / TYPES OF OBSERV"

                            Case "TIME OF FIRST OBS"

                            Case "TIME OF LAST OBS"

                            Case "LEAP SECONDS"

                            Case "# OF SATELLITES"
                                numsats = Mid(strLines(iloop1), 5, 2)

                            Case "END OF HEADER"
                                ReportComplete = True
                        End Select

                    Else
                        'get start date from the first epoch line
                        If time_start = "" Then
                            If Left(strLines(iloop1), 1) = ">" Then
                                ' RINEX 3 epochs carry a four-digit year in columns 3-6, month
                                ' 8-9, day 11-12, hour 14-15, minute 17-18 and whole seconds
                                ' 20-21.
                                time_start = "#" & Mid(strLines(iloop1), 8, 2) & "/" & Mid(strLines(iloop1), 11, 2) & "/" & Mid(strLines(iloop1), 3, 4) & " " & Mid(strLines(iloop1), 14, 2) & ":" & Mid(strLines(iloop1), 17, 2) & ":" & Mid(strLines(iloop1), 20, 2) & "#"
                                If IsDate(time_start) Then
                                    c1StartDateTime = CDate(time_start)
                                    time_start = c1StartDateTime.ToString("MM/dd/yyyy HH:mm:ss")
                                    Exit For
                                End If
                                time_end = Space(19)
                            End If
                        End If

                    End If
                Next 'for each line in the rinex file

                'get stop date at the end of the file, backing up until a valid date is found
                For iloop1 = UBound(strLines) To LBound(strLines) Step -1
                    If Left(strLines(iloop1), 1) = ">" Then
                        time_end = "#" & Mid(strLines(iloop1), 8, 2) & "/" & Mid(strLines(iloop1), 11, 2) & "/" & Mid(strLines(iloop1), 3, 4) & " " & Mid(strLines(iloop1), 14, 2) & ":" & Mid(strLines(iloop1), 17, 2) & ":" & Mid(strLines(iloop1), 20, 2) & "#"
                        If IsDate(time_end) Then
                            c1StopDateTime = CDate(time_end)
                            time_end = c1StopDateTime.ToString("MM/dd/yyyy HH:mm:ss")
                            TimeDiff = DateDiff(DateInterval.Second, c1StartDateTime, c1StopDateTime)
                            TD = SecToHMS(TimeDiff)
                            Exit For
                        End If
                        ' A ">" line that does not parse leaves a 19-space placeholder, and the
                        ' scan moves on to the line before it.
                        time_end = Space(19)
                    End If
                Next

                ReDim Preserve RinexInfo(NumFiles)
                ReDim Preserve LatList(NumFiles)
                ReDim Preserve LonList(NumFiles)
                ReDim Preserve IDBLines(NumFiles)

                LatList(NumFiles) = latstr
                LonList(NumFiles) = lonstr
                DispLine = Replace(RINEXFiles(i), rinexdir, "")

                If time_end = "" Then
                    time_end = Space(27)
                End If

                ' A positive latitude gets a leading space to fill the place of the "-" sign, and
                ' the separator before it below is one space, so latitudes line up.
                If Val(latstr) >= 0 Then
                    latstr = " " & latstr
                End If

                RinexInfo(NumFiles) = Fmt3(DispLine, 40) & " " & publisher & "  " & recsn & "  " & rectype & "  " & antsn & "  " & antType & "  " & antDiffH & " " & latstr & "  " & lonstr & "  " & time_start & "  " & time_end & "  " & TD & "  " & corsid

                NumFiles += 1

            Next
        End If

        frmMain.PB.Value = 0

        ' Online, all neighbour lists are fetched in one request; otherwise the open .des file, if
        ' any, is used.
        If IsWebConnected(BaseUrl) Then
            '...get all of the neighbors at once from the NGS web site
            frmMain.sbStatusBar.Items(0).Text = "Retrieving data from NGS IDB..."
            ' IDBLines comes back with one text block per report row, records separated by CRLF
            ' and fields by "|".
            GetNeighborsForAllJSON(LatList, LonList, IDBLines, ErrMsg, True)
            If ErrMsg <> "" Then GoTo ErrHandler
            frmMain.sbStatusBar.Items(0).Text = ""

            frmMain.PB.Maximum = UBound(IDBLines)
            For i = LBound(IDBLines) To UBound(IDBLines) 'each RINEX file
                frmMain.PB.Value = i
                ' Row 0 is the header and has no latitude, so it is skipped, as is any file
                ' without an APPROX POSITION XYZ line.
                If LatList(i) <> "" Then 'don't try to get data if no lat and lon

                    lat = DMSToRad(LatList(i))
                    lon = DMSToRad(LonList(i))
                    IDBRecs = Split(IDBLines(i), vbCrLf)
                    For iloop1 = LBound(IDBRecs) To UBound(IDBRecs) 'for each station...
                        Fields = Split(IDBRecs(iloop1), "|")
                        'Make sure there are values to process
                        If UBound(Fields) > 15 Then
                            tmplat = Mid(Fields(15), 2)
                            ' Field 15 starts with a hemisphere letter; "S" turns into a minus
                            ' sign. Only the first character of the longitude field is dropped,
                            ' with no sign change.
                            If Left(Fields(15), 1) = "S" Then
                                tmplat = "-" & tmplat
                            End If
                            tmplon = Mid(Fields(16), 2)
                            lat2 = DMSToRad(tmplat)
                            lon2 = DMSToRad(tmplon)
                            ' Longitudes are passed negated to GeoInv2, the same way
                            ' UpdateRinexFolder calls it.
                            GeoInv2(lat, -lon, lat2, -lon2, s12, ccw, s21, ErrMsg)
                            ' Each record is rebuilt as id padded to 6, |, distance divided by
                            ' 1000 with three decimals, |, field 4; e.g. 2345.6 gives 00002.346. The
                            ' distance starts at column 8 and takes nine characters.
                            IDBRecs(iloop1) = Fmt3(Fields(1), 6) & "|" & (s21 / 1000).ToString("00000.000") & "|" & Fields(4)
                        End If
                    Next
                    ' At least two records are needed; with a single record nothing is appended to
                    ' the row.
                    If UBound(IDBRecs) > 0 Then
                        SortStringList(IDBRecs, 8) 'sort by distance
                        ' An empty record sorts first, so row 1 is used instead. Column 18 is
                        ' where field 4 begins after the nine-character distance, as in 00002.346.
                        If IDBRecs(0) = "" Then
                            RinexInfo(i) += "  " & Left(IDBRecs(1), 6) & "  " & Mid(IDBRecs(1), 18)
                        Else
                            RinexInfo(i) += "  " & Left(IDBRecs(0), 6) & "  " & Mid(IDBRecs(0), 18)
                        End If
                    End If
                End If
            Next
        Else
            ' Offline, a nearby mark is taken from the .des file when one is open.
            If DesFile <> "" Then
                For i = 1 To UBound(RinexInfo)
                    latstr = LatList(i)
                    lonstr = LonList(i)
                    ' ReadRecLatLon gets the row's latitude, longitude and 30; after it the Pid
                    ' and Designation fields of Desc are appended to the row.
                    ReadRecLatLon(latstr, lonstr, 30, ErrMsg)
                    If ErrMsg <> "" Then GoTo ErrHandler
                    RinexInfo(i) += "  " & Desc.Pid & "  " & Desc.Designation
                Next
            End If
        End If

        ' Rows are joined with CRLF into one report, header row first.
        OutputRetrieved = Join(RinexInfo, vbCrLf)

        frmMain.Visible = True
        frmMain.sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default
        modFU.ViewFile(OutputRetrieved, False, 0, "Report", "N", False, False, False, "txt")
        Exit Sub

ErrHandler:
        Cursor.Current = Cursors.Default
        frmMain.Visible = True
        FileSystem.FileClose()
        frmMain.PB.Visible = False
        frmMain.sbStatusBar.Items(0).Text = "Error!"
        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrMsg, "modRINEX.ListRinexInfo", "")

    End Sub

    ''' <summary>
    ''' Checks that a .des file is open, asks for ReceiverAntenna.dat and the RINEX folder, storing
    ''' both folders in the settings, then hands the work to UpdateRinexFolder. Errors raised there
    ''' end in this routine's ErrHandler because UpdateRinexFolder has no handler of its own.
    ''' </summary>
    Public Sub UpdateRinexHeaders(ByRef ErrMsg As String)
        'Used to put information from the receiver/antenna file and the .des file into the header lines of rinex files

        Dim RecAntFilePath As String = ""
        Dim rinexdir As String = ""

        On Error GoTo ErrHandler

        ' The marker name and number come from the .des records, so nothing is done without one.
        If DesFile = "" Then
            MsgBox("Please open a .des file first!")
            Exit Sub
        End If

        With frmMain.OFD1
            .Multiselect = False
            .FileName = "ReceiverAntenna.dat"
            .Filter = "ReceiverAntenna.dat|ReceiverAntenna.dat"
            .Title = "Open ReceiverAntenna Data File"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastRecAntFolder", SupportFilePath)
            .DefaultExt = ".dat"
            ' The dialog result is not checked; the path used next is whatever FileName holds
            ' after the dialog closes.
            .ShowDialog()
        End With

        RecAntFilePath = frmMain.OFD1.FileName
        SaveSetting(My.Application.Info.Title, "Settings", "LastRecAntFolder", Path.GetDirectoryName(RecAntFilePath))
        rinexdir = GetSetting(My.Application.Info.Title, "Settings", "LastRinexDir", "C:\")
        If Not Directory.Exists(rinexdir) Then rinexdir = "C:\"
        With frmMain.FBD1
            .Description = "Select Main RINEX Directory:"
            .SelectedPath = rinexdir
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        ' ErrMsg set by UpdateRinexFolder is logged through ErrHandler.
        UpdateRinexFolder(RecAntFilePath, frmMain.FBD1.SelectedPath, ErrMsg)
        If ErrMsg <> "" Then GoTo ErrHandler
        Exit Sub
ErrHandler:
        frmMain.PB.Visible = False
        frmMain.sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default
        FileSystem.FileClose()
        SaveErrorInfo(Err.Description, ErrMsg, "modRINEX.UpdateRinexHeaders", "")
    End Sub

    ''' <summary>The work of UpdateRinexHeaders on the chosen ReceiverAntenna.dat and RINEX folder;
    ''' an error ends in the caller's handler.</summary>
    Friend Sub UpdateRinexFolder(ByVal RecAntFilePath As String, ByVal rinexdir As String, ByRef ErrMsg As String)
        ' File number of the .des file opened for random access below.
        Dim desln As Integer
        Dim desRecNum As Integer
        Dim NumRecs As Integer
        ' Length of the Desc record; the .des file is opened with this record length so FileGet
        ' reads whole records.
        Dim lenDesc As Integer = Len(Desc)
        Dim iloop1 As Integer
        Dim iloop2 As Integer
        Dim recV3 As String
        Dim frameconv As String = ""
        Dim CRLF As String = ""
        Dim LastSeparator As String = ""
        Dim rectype As String = ""
        Dim c3LastDateTime As String = ""
        Dim LastAntName As String = ""
        ' Report header; each later row has a 20-column item label, the old value and then the new
        ' value.
        Dim msg As String = "ITEM" & Space(16) & "OLD" & Space(18) & "NEW" & vbCrLf
        Dim c3LastDate As Date
        ' Line indices of header records in the current file. Only EndTOS and MarkNumLine are
        ' reset per file; the others, like the approximate position, keep the previous file's
        ' values until the current header sets them.
        Dim RinexNum As Integer = 0
        Dim desRecStart As Integer = 0
        Dim MarkNumLine As Integer = 0
        Dim RecLine As Integer = 0
        Dim AntLine As Integer = 0
        Dim DeltaLine As Integer = 0
        Dim BegTOS As Integer = 0
        Dim EndTOS As Integer = 0
        Dim ApproxPosLine As Integer
        Dim ApproxX As Double
        Dim ApproxY As Double
        Dim ApproxZ As Double
        Dim ApproxEle As Double
        Dim ApproxLat As Double
        Dim ApproxLon As Double
        Dim rlat As Double
        Dim rlon As Double
        Dim fwd As Double
        Dim bck As Double
        Dim Dis As Double
        Dim LoP As Integer
        Dim HiP As Integer
        Dim LoN As Integer
        Dim HiN As Integer
        Dim RinexLines() As String
        Dim RinexFiles() As String
        Dim RecAntLines() As String 'ReceiverAntenna.dat file array

        ReDim RinexLines(0)
        ReDim RinexFiles(0)
        ReDim RecAntLines(0)

        ' LastSeparator is overwritten by each RINEX file read below, and each output file is
        ' written with its own separator.
        modFU.FTA(RecAntFilePath, RecAntLines, LastSeparator, ErrMsg, False)
        ' CRLF joins extra header lines into an existing element. It follows the separator
        ' of each RINEX file as it is read.
        If LastSeparator = "UNIX" Then CRLF = vbLf Else CRLF = vbCrLf

        If ErrMsg <> "" Then Exit Sub

        frmMain.sbStatusBar.Items(0).Text = "Retrieving RINEX Files..."
        FileIO.FileSystem.CurrentDirectory = rinexdir
        ' Only RINEX 2 files ("*.??o") are updated.
        modFU.DirSearch(rinexdir, "*.??o", RinexFiles, ErrMsg)
        If RinexFiles(0) = "" Then ErrMsg = "No RINEX files found!"

        If ErrMsg <> "" Then Exit Sub

        SaveSetting(My.Application.Info.Title, "Settings", "LastRinexDir", rinexdir)

        If ErrMsg <> "" Then Exit Sub

        frmMain.sbStatusBar.Items(0).Text = "Updating RINEX Files..."
        Cursor.Current = Cursors.WaitCursor

        desln = FileSystem.FreeFile()
        FileSystem.FileOpen(desln, DesFile, OpenMode.Random, , , lenDesc) 'Make sure to open it w/correct length
        ' Number of records is file length over record length, rounded by CInt.
        NumRecs = CInt(FileSystem.FileLen(DesFile) / lenDesc)

        With frmMain
            .PB.Visible = True
            ' Maximum is the file count; the bar is set to the one-based count of files done after
            ' each write.
            .PB.Maximum = UBound(RinexFiles) + 1
            .PB.Value = 0
            .Refresh()
        End With

        LoP = LBound(RinexFiles)
        HiP = UBound(RinexFiles)
        For iloop1 = LoP To HiP 'each rinex file

            frmMain.sbStatusBar.Items(0).Text = "Updating file " & RinexFiles(iloop1)
            EndTOS = 0
            MarkNumLine = 0

            modFU.FTA(RinexFiles(iloop1), RinexLines, LastSeparator, ErrMsg, False)
            ' A file that fails to load is skipped and not written.
            If ErrMsg <> "" Then Continue For
            If LastSeparator = "UNIX" Then CRLF = vbLf Else CRLF = vbCrLf

            msg = msg & vbCrLf & "FILENAME" & Space(12) & RinexFiles(iloop1) & vbCrLf

            'Find the header lines
            LoN = LBound(RinexLines)
            HiN = UBound(RinexLines)
            For iloop2 = LoN To HiN
                ' The header label starts at column 61; the trimmed text selects which line index
                ' to remember.
                recV3 = Trim(Mid(RinexLines(iloop2), 61))
                Select Case recV3
                    Case "RINEX VERSION / TYPE"

                    Case "PGM / RUN BY / DATE"

                    Case "OBSERVER / AGENCY"
                        RinexNum = iloop2
                    Case "MARKER NAME"
                        desRecStart = iloop2
                    Case "MARKER NUMBER"
                        MarkNumLine = iloop2
                    Case "REC # / TYPE / VERS"
                        RecLine = iloop2
                    Case "ANT # / TYPE"
                        AntLine = iloop2
                    Case "APPROX POSITION XYZ"
                        ApproxPosLine = iloop2
                        ApproxX = Val(Left(RinexLines(iloop2), 14)) 'x
                        ApproxY = Val(Mid(RinexLines(iloop2), 15, 14)) 'y
                        ApproxZ = Val(Mid(RinexLines(iloop2), 29, 14)) 'z
                        XYZToGeo(ApproxX, ApproxY, ApproxZ, ApproxEle, ApproxLat, ApproxLon)

                    Case "ANTENNA: DELTA H/E/N"
                        DeltaLine = iloop2
                    Case "COMMENT"

                    Case "WAVELENGTH FACT L1/2"

                    Case "# / TYPES OF OBSERV"

                    Case "TIME OF FIRST OBS"
                        BegTOS = iloop2
                    Case "TIME OF LAST OBS"
                        EndTOS = iloop2
                    Case "LEAP SECONDS"

                    Case "# OF SATELLITES"

                End Select

                ' Header labels are searched only up to array index 75; labels placed beyond it
                ' are not found.
                If iloop2 = 75 Then Exit For
            Next

            ' Without a TIME OF LAST OBS line, one is built from the last epoch line that parses
            ' as a date.
            If EndTOS = 0 Then
                'get the last epoch date, backing up until a valid date is found
                For iloop2 = UBound(RinexLines) To LBound(RinexLines) Step -1
                    If InStr(RinexLines(iloop2), "G") > 0 Or Mid(RinexLines(iloop2), 19, 1) = "." Then
                        c3LastDateTime = "#" & Mid(RinexLines(iloop2), 5, 2) & "/" & Mid(RinexLines(iloop2), 8, 2) & "/" & Mid(RinexLines(iloop2), 2, 2) & " " & Mid(RinexLines(iloop2), 11, 2) & ":" & Mid(RinexLines(iloop2), 14, 2) & ":" & Mid(RinexLines(iloop2), 17, 2) & "#"

                        If IsDate(c3LastDateTime) Then
                            c3LastDate = CDate(c3LastDateTime)
                            ' The text is laid out to RINEX header columns: "  yyyy    MM    dd
                            ' HH    mm   ss.0000000" is 43 characters, 5 spaces take it to 48,
                            ' "GPS" fills 49-51 and 9 spaces end at 60, so the label starts at
                            ' column 61.
                            c3LastDateTime = c3LastDate.ToString("  yyyy    MM    dd    HH    mm   ss.0000000") & Space(5) & "GPS" & Space(9) & "TIME OF LAST OBS    "
                            Exit For
                        Else
                            ' A candidate line that fails IsDate leaves 19 spaces and the scan
                            ' continues toward the start of the file.
                            c3LastDateTime = Space(19)
                        End If
                    End If
                Next
            End If

            'Find a .des record near the approximate position
            For desRecNum = 2 To NumRecs
                ' Records are read from number 2 on; record 1 is never compared.
                FileSystem.FileGet(desln, Desc, desRecNum)

                rlat = DMSToRad(Desc.Latitude)
                rlon = DMSToRad(Desc.Longitude)

                ' Dis is the distance output of GeoInv2 between the file's approximate position
                ' and the record's position, with longitudes negated as elsewhere.
                GeoInv2(ApproxLat, -ApproxLon, rlat, -rlon, fwd, bck, Dis, ErrMsg)

                ' The first record with 0 < Dis < 30 and a non-blank CORSID is used; one at
                ' exactly zero distance does not qualify, and one in range with a blank CORSID is
                ' passed over.
                If Dis > 0 And Dis < 30 Then
                    If Trim(RemNull(Desc.CORSID)) <> "" Then
                        msg = msg & "MARKER NAME         " & Mid(RinexLines(desRecStart), 1, 4) & Space(17) & Desc.CORSID & vbCrLf
                        'Fix the marker name line with the new CORS id
                        Mid(RinexLines(desRecStart), 1, 4) = Desc.CORSID
                        ' Columns 5-20 are blanked so no part of the old, longer marker name
                        ' remains.
                        Mid(RinexLines(desRecStart), 5, 16) = Space(16)

                        ' The marker number is changed only if the file has a MARKER NUMBER line.
                        If MarkNumLine > 0 Then
                            msg = msg & "MARKER NUMBER       " & Mid(RinexLines(MarkNumLine), 1, 4) & Space(17) & Desc.SSNum & vbCrLf
                            'Fix the marker number line
                            Mid(RinexLines(MarkNumLine), 1, 4) = Desc.SSNum
                            Mid(RinexLines(MarkNumLine), 5, 16) = Space(16)
                        End If

                        Exit For
                    End If
                End If
            Next

            'Write new lines in appropriate positions
            LastAntName = Left(RinexLines(RecLine), 12)
            ' The first 12 columns of the REC # / TYPE / VERS line are compared with the table,
            ' with "_" read as a space.
            LastAntName = Replace(LastAntName, "_", " ")
            LoN = LBound(RecAntLines)
            HiN = UBound(RecAntLines)
            For iloop2 = LoN To HiN 'Get rec and ant info from receiver/antenna file
                ' A table line matches when its trimmed columns 12-23 equal the trimmed value, or
                ' when its columns 14-23 plus two spaces equal the 12-character value exactly.
                If (Trim(Mid(RecAntLines(iloop2), 12, 12)) = Trim(LastAntName) Or Mid(RecAntLines(iloop2), 14, 10) & "  " = LastAntName) Then

                    ' Columns 108-113 of the table line hold the antenna height written into the
                    ' DELTA H/E/N line further down.
                    frameconv = Mid(RecAntLines(iloop2), 108, 6)
                    rectype = Left(RecAntLines(iloop2), 3)
                    ' A value with more than 10 non-blank characters is replaced by the table's
                    ' 10-character form in columns 14-23, padded back to 12.
                    If Len(Trim(Left(RinexLines(RecLine), 12))) > 10 Then
                        Mid(RinexLines(RecLine), 1, 12) = Mid(RecAntLines(iloop2), 14, 10) & "  "
                    End If

                    ' RinexNum - 1 is the line just before OBSERVER / AGENCY. An existing stamp is
                    ' replaced rather than repeated; the 44-character test covers the stamp text
                    ' without its date.
                    If Left(RinexLines(RinexNum - 1), 44) = "THE FOLLOWING 5 LINES WERE EDITED BY WINDESC" Then
                        RinexLines(RinexNum - 1) = "THE FOLLOWING 5 LINES WERE EDITED BY WINDESC " & Format(Now(), "yyyyMMdd hh:mm") & " COMMENT"
                    Else
                        ' The stamp is joined with CRLF into the previous element so it is written
                        ' as its own line without shifting the array indices held above. 45
                        ' characters of text plus the 14-character "yyyyMMdd hh:mm" date end at
                        ' column 59, so " COMMENT" puts the label at column 61.
                        RinexLines(RinexNum - 1) += CRLF & "THE FOLLOWING 5 LINES WERE EDITED BY WINDESC " & Format(Now(), "yyyyMMdd hh:mm") & " COMMENT"
                    End If

                    ' The observer is replaced only when the table gives a non-blank code in
                    ' columns 1-3.
                    If Trim(rectype) <> "" Then
                        msg = msg & "OBSERVER            " & Mid(RinexLines(RinexNum), 1, 20) & Space(1) & Mid(RecAntLines(iloop2), 1, 3) & vbCrLf
                        'Fix the observer line with rec type
                        Mid(RinexLines(RinexNum), 1, 3) = Left(RecAntLines(iloop2), 3)
                        Mid(RinexLines(RinexNum), 4, 17) = Space(17)
                    End If

                    'Fix the agency
                    msg = msg & "AGENCY              " & Mid(RinexLines(RinexNum), 21, 20) & Space(1) & Mid(RecAntLines(iloop2), 5, 6) & vbCrLf
                    ' Agency comes from table columns 5-10 and is always written; columns 27-40
                    ' are blanked.
                    Mid(RinexLines(RinexNum), 21, 6) = Mid(RecAntLines(iloop2), 5, 6)
                    Mid(RinexLines(RinexNum), 27, 14) = Space(14)

                    'Fix the receiver line with the receiver type
                    msg = msg & "TYPE                " & Mid(RinexLines(RecLine), 21, 8) & Space(13) & Mid(RecAntLines(iloop2), 48, 8) & vbCrLf
                    ' Receiver type from table columns 48-55 goes into columns 21-28, with 29-40
                    ' blanked.
                    Mid(RinexLines(RecLine), 21, 8) = Mid(RecAntLines(iloop2), 48, 8)
                    Mid(RinexLines(RecLine), 29, 12) = Space(12)

                    'Fix the antenna line with the antenna number and type
                    msg = msg & "ANT #               " & Mid(RinexLines(AntLine), 1, 20) & Space(1) & Mid(RecAntLines(iloop2), 66, 20) & vbCrLf
                    ' Antenna number (table 66-85) and type (table 87-106) replace columns 1-20
                    ' and 21-40 of the ANT # / TYPE line.
                    Mid(RinexLines(AntLine), 1, 20) = Mid(RecAntLines(iloop2), 66, 20)

                    msg = msg & "TYPE                " & Mid(RinexLines(AntLine), 21, 20) & " " & Mid(RecAntLines(iloop2), 87, 20) & vbCrLf
                    Mid(RinexLines(AntLine), 21, 20) = Mid(RecAntLines(iloop2), 87, 20)

                    ' The antenna height is written only when the table gives one.
                    If Trim(frameconv) <> "" Then
                        'Fix the antenna delta line with the antenna height
                        msg = msg & "ANTENNA: DELTA H    " & Mid(RinexLines(DeltaLine), 9, 6) & Space(15) & Mid(RecAntLines(iloop2), 108, 6) & vbCrLf
                        Mid(RinexLines(DeltaLine), 9, 6) = Mid(RecAntLines(iloop2), 108, 6)
                    End If

                    ' Only the first matching table line is applied; a file with no match keeps
                    ' its receiver and antenna lines.
                    Exit For
                End If
            Next

            If EndTOS = 0 Then
                ' The built line is joined after TIME OF FIRST OBS, so both are written as
                ' separate lines.
                RinexLines(BegTOS) += CRLF & c3LastDateTime
            End If

            ' Writes the edited lines back over the same path, with the separator of this file.
            modFU.ATF(RinexFiles(iloop1), RinexLines, LastSeparator, ErrMsg, 0)
            frmMain.PB.Value = iloop1 + 1

        Next

        ' Closes the .des file opened above along with any other open file numbers.
        FileSystem.FileClose()
        frmMain.PB.Visible = False
        frmMain.sbStatusBar.Items(0).Text = ""
        Cursor.Current = Cursors.Default

        ' The report shows, per file, each item's old value beside its new value.
        modFU.ViewFile(msg, False, 0, "Report", "P", False, False, False, "txt")

    End Sub

End Module
