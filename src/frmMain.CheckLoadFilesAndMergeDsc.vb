' Loads program settings and defaults at startup, and handles three menu commands that work on
' random-access description record files through the shared Desc buffer, DesFile, the progress bar
' and the status bar. CheckLoadFiles reads two key=value files into shared globals and appends the
' name of each missing file to ErrMsg. The gravity command asks a lookup service for each record's
' gravity and writes the value back into the same record, then chains into the orthometric/dynamic
' command. The merge command imports the chosen .dsc files into a temporary record file, exports
' them as one sorted .dsc file and can then check that file against database data.
Partial Friend Class frmMain

    Inherits System.Windows.Forms.Form

    Public Sub CheckLoadFiles(ByRef ErrMsg As String)

        Dim intLoc As Short

        Dim intPos As Short

        Dim tmpValue As String

        Dim tmpCode As String

        Dim tmpArray() As String

        Dim tmpInput As String

        tmpInput = ""

        tmpCode = ""

        tmpValue = ""

        ReDim tmpArray(0)

        If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Windesc.ini") Or Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Defaults.txt") Then


        End If

        ' The application folder is the default, so support files are found there unless
        ' Windesc.ini names another path that passes the zones.txt test below.
        SupportFilePath = My.Application.Info.DirectoryPath & "\"

        ' When Windesc.ini is missing, only its name is recorded and Defaults.txt is not read, so
        ' the ellipsoid values and ep2 are left as they were.
        If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Windesc.ini") Then

            ErrMsg = ErrMsg & "Windesc.ini" & vbCrLf

        Else

            FTA(My.Application.Info.DirectoryPath & "\Windesc.ini", tmpArray, tmpInput, ErrMsg, False)

            ' ErrMsg is ByRef and is tested as a whole, so text the caller already put in it also
            ' ends the load here.
            If Not (ErrMsg = "") Then

                Exit Sub

            End If


            For intLoc = LBound(tmpArray) To UBound(tmpArray)

                ' The key keeps its '=', so each Case label ends in '='. For "Base URL=x", intPos
                ' is 9, the key is "BASE URL=" and the value is "X". A line with no '=' gives
                ' intPos 0, an empty key and no match.
                intPos = InStr(1, tmpArray(intLoc), "=")

                tmpCode = UCase(Microsoft.VisualBasic.Left(tmpArray(intLoc), intPos))

                tmpValue = UCase(Mid(tmpArray(intLoc), intPos + 1))

                Select Case tmpCode

                    Case Is = "BASE FTP="

                        BaseFtp = tmpValue

                    Case Is = "BASE URL="

                        BaseUrl = tmpValue

                    Case Is = "SUPPORT FILE PATH="

                        SupportFilePath = tmpValue

                        ' The override is accepted only if zones.txt exists there. The path is
                        ' joined directly to file names, so it must end in a separator. The value
                        ' was upper-cased along with the others.
                        If Not (System.IO.File.Exists(SupportFilePath & "zones.txt")) Then SupportFilePath = My.Application.Info.DirectoryPath & "\"

                    Case Is = "HELP FILE="

                End Select

            Next intLoc

            ' A missing Spell.doc is recorded, but reading goes on.
            If Not System.IO.File.Exists(SupportFilePath & "Spell.doc") Then

                ErrMsg = ErrMsg & "Spell.doc" & vbCrLf

            End If

            If Not System.IO.File.Exists(SupportFilePath & "Defaults.txt") Then

                ErrMsg = ErrMsg & "Defaults.txt" & vbCrLf

            Else

                ' A separate error string is used so that names already in ErrMsg, such as
                ' Spell.doc, do not end the read; only an error from FTA itself does.
                Dim tmpErr As String = ""

                FTA(SupportFilePath & "Defaults.txt", tmpArray, tmpInput, tmpErr, False)

                If Not (tmpErr = "") Then

                    ErrMsg = ErrMsg & tmpErr

                    Exit Sub

                End If


                For intLoc = LBound(tmpArray) To UBound(tmpArray) Step 1

                    intPos = InStr(1, tmpArray(intLoc), "=")

                    tmpCode = UCase(Microsoft.VisualBasic.Left(tmpArray(intLoc), intPos))

                    tmpValue = UCase(Mid(tmpArray(intLoc), intPos + 1))

                    Select Case tmpCode

                        ' Both the spaced and unspaced datum keys set the same globals. If both
                        ' appear, the later line wins.
                        Case Is = "HORIZONTAL DATUM="

                            gblHorzDatum = tmpValue

                        Case Is = "VERTICAL DATUM="

                            gblVertDatum = tmpValue

                        Case Is = "ELLIPSOID A="

                            ' Val reads the leading number and gives 0 for text that does not
                            ' start with one.
                            dbla = Val(tmpValue)

                        Case Is = "ELLIPSOID E2="

                            e2 = Val(tmpValue)

                        Case Is = "SPC ZONE1="

                            gblZone1 = tmpValue

                        Case Is = "SPC ZONE2="

                            gblZone2 = tmpValue

                        Case Is = "SPC ZONE3="

                            gblZone3 = tmpValue

                        Case Is = "SPC ZONE4="

                            gblZone4 = tmpValue

                        Case Is = "SPC ZONE5="

                            gblZone5 = tmpValue

                        Case Is = "COUNTRY="

                            gblCountry = tmpValue

                        Case Is = "STATE="

                            gblState = tmpValue

                        Case Is = "GROUP="

                            gblGroup = tmpValue

                        Case Is = "AGENCY="

                            gblAgency = tmpValue

                        Case Is = "COP="

                            gblCOP = tmpValue

                        Case Is = "UNITS="

                            gblUnits = tmpValue

                        Case Is = "HEMI1="

                            gblHemi1 = tmpValue

                        Case Is = "HEMI2="

                            gblHemi2 = tmpValue

                        Case Is = "HORIZONTALDATUM="

                            gblHorzDatum = tmpValue

                        Case Is = "VERTICALDATUM="

                            gblVertDatum = tmpValue

                        Case Is = "NEWMARKCAT="

                            gblMkCat = tmpValue

                        Case Is = "NEWMARKTYPE="

                            gblMkType = tmpValue

                        Case Is = "NEWMARKMAGCODE="

                            gblMkMagCode = tmpValue

                        Case Is = "NEWMARKSETCODE="

                            gblMkSetCode = tmpValue

                        Case Is = "NEWMARKSTABILITY="

                            gblMkStab = tmpValue

                    End Select

                Next intLoc

                Dim es As Double = Math.Sqrt(e2)

                ' Second eccentricity squared, es²/(1−e2) = e2/(1−e2). With e2 = 0.00669438 this
                ' gives about 0.0067395. If no E2 key was read, the e2 already held is used.
                ep2 = (es / Math.Sqrt(1 - e2)) ^ 2

            End If

        End If

    End Sub

    Public Sub mnuWebToolsGrav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWebToolsGrav.Click
        ' L counts updated marks as a Short. Going past 32767 raises an error that is handled at
        ' bye.
        Dim J, L As Short
        Dim NumRecs As Integer
        Dim TotalRecs As Integer
        Dim RecLen As Integer
        Dim OutString As String = ""
        Dim OutFile As String = ""
        Dim H As String = ""
        Dim X As String = ""
        Dim xSigma As String = ""
        Dim Lat As String = ""
        Dim Lon As String = ""
        On Error GoTo bye

        RecLen = Len(Desc)
        ' The record count is file length divided by the Desc record length. CInt rounds any
        ' partial record.
        NumRecs = CInt(FileLen(DesFile) / RecLen)
        J = FreeFile()
        PB.Maximum = NumRecs
        PB.Value = 0
        PB.Visible = True
        sbStatusBar.Items(0).Text = "Retrieving gravity data..."
        ' Open the file.
        FileOpen(J, DesFile, OpenMode.Random, , , RecLen)
        ' Processing starts at record 2, so record 1 is never read or rewritten.
        For TotalRecs = 2 To NumRecs Step 1
            ClearDescVariable()
            ' Read the record.
            FileGet(J, Desc, TotalRecs)
            Lat = Trim(Desc.Latitude)
            Lon = Trim(Desc.Longitude)
            H = Trim(Desc.OHt)
            X = ""
            ' Records with no latitude or longitude are skipped without being listed as errors.
            If Lat <> "" And Lon <> "" Then
                NAVDGravity(Lat, Lon, X, xSigma, gblTimeOut, OutFile)
                ' A result counts only if no error text came back in OutFile and X is a nonzero
                ' number. Anything else goes into the error listing.
                If OutFile = "" And X <> "" And Val(X) <> 0 Then
                    ' X is scaled by 1000 and padded to six digits and one decimal. For example,
                    ' "980.1234" becomes "980123.4" and 9.5 becomes "009500.0".
                    Desc.ModGrav = Format(Val(X) * 1000, "000000.0")
                    Desc.GravSigma = xSigma
                    ' The record is written back in place at the same record number it was read
                    ' from.
                    FilePut(J, Desc, TotalRecs)
                    L = L + 1
                Else
                    OutString = OutString & Desc.SSNum & " " & Fmt3(Desc.Designation, 30) & " " & Fmt3(OutFile, 40) & vbCrLf
                End If


            End If

            ' Progress runs from 2 up to NumRecs, which is the bar's Maximum.
            PB.Value = TotalRecs
        Next TotalRecs
        FileClose(J)
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""

        If OutString <> "" Then
            ViewFile(OutString, False, 0, "Gravity Errors", "P", False, False, False, "txt")
        End If

        MsgBox(L.ToString & " mark(s) updated.")

        ' After the gravity values are stored, the orthometric/dynamic handler is run directly
        ' with its own menu item as sender.
        mnuOrthoDynGrav_Click(mnuOrthoDynGrav, New System.EventArgs())

        Exit Sub

bye:
        ' FileClose with no argument closes every open file, including the record file left open
        ' by the failed loop.
        FileClose()
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""
        MsgBox(Err.Description & vbCrLf & OutFile, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, OutFile, Me.Name, sender.name)

    End Sub

    Public Sub mnuWinDescHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWinDescHelp.Click

        ' F1 is handed to KeyDown directly: a key sent while the menu is open never reaches the form.
        frmMain_KeyDown(Me, New KeyEventArgs(Keys.F1))

    End Sub

    Public Sub ToolsMergeDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMergeDsc.Click
        Dim row1 As Short
        Dim ErrMsg As String = ""
        Dim NewDesFile As String = ""
        Dim TempDesFile As String = ""
        Dim strNoDesg() As String
        Dim SortedDsg() As String
        Dim tmpSSN As Short
        Dim PIDArray() As String
        Dim I As Short
        Dim L, M As Short
        Dim TotalRecs As Integer
        Dim NumRecs As Integer
        Dim RecLen As Integer
        ' Whether the check menu item is ticked is captured once and later passed to GetDRecords.
        Dim DscFiles As Boolean = mnuSupThreeParChk.Checked
        Dim ErrFile As String = ""
        Dim ErrFileNum As Short
        Dim answer As Short
        Dim tmpDir As String = ""
        Dim tmpFile As String = ""
        Dim tmpText As String = ""
        On Error GoTo bye
        With OFD1
            .Multiselect = True
            .FileName = ""
            .Filter = "D-Files (*.dsc)|*.dsc"
            .Title = "Select D-Files to be Merged:"

            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then

                Exit Sub

            End If

        End With

        With SFD1
            .Filter = "WDesc Files (*.dsc)|*.dsc"
            .Title = "Enter the new .dsc file name to be created:"
            .FileName = "Merged.dsc"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "dsc"
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        NewDesFile = SFD1.FileName

        TempDesFile = gblAppDataFolder & "TempDesFile.des"

        ' The temporary file is deleted first, so the merge starts from an empty record file that
        ' each selected file is imported into.
        If System.IO.File.Exists(TempDesFile) Then

            Kill(TempDesFile)

        End If

        tmpDir = OFD1.FileName.Substring(0, OFD1.FileName.LastIndexOfAny("\/".ToCharArray))

        For Each tmpFile In OFD1.FileNames

            ImportDFile(tmpFile, TempDesFile, True, ErrMsg)

            ' The first failed import jumps to bye, which shows ErrMsg. Files after it are not
            ' imported.
            If Not ErrMsg = "" Then

                GoTo bye

            End If

        Next

        L = 0

        RecLen = Len(Desc)

        NumRecs = CInt(FileLen(TempDesFile) / RecLen)

        M = FreeFile()

        FileOpen(M, TempDesFile, OpenMode.Random, , , RecLen)

        For TotalRecs = 2 To NumRecs Step 1

            ' Read the record.

            FileGet(M, Desc, TotalRecs)

            ' Records whose SSNum is "0000" are left out of the export list.
            If Not (Desc.SSNum = "0000") Then

                L = L + 1

                ReDim Preserve PIDArray(L)

                ' The number is normalised through Val to four digits, so "12" becomes "0012". A
                ' value above 32767 overflows the Short and goes to bye.
                tmpSSN = Val(Desc.SSNum)

                ' Entries start at index 1. Index 0 stays empty.
                PIDArray(L) = tmpSSN.ToString("0000") & " " & Desc.Designation

            End If


        Next TotalRecs

        FileClose(M)

        If NumRecs > 1 Then

            ' Sort position 1 orders by the four-digit number. Position 6 skips "0000 " and orders
            ' by designation.
            If mnuBySSN.Checked Then

                I = 1

                SortStringList(PIDArray, I)

            Else

                I = 6

                SortStringList(PIDArray, I)

            End If


            ' The temporary file is reindexed before its records are exported in PIDArray order to
            ' the new file.
            ReIndex(TempDesFile, ErrMsg)

            ExportDscFile(TempDesFile, PIDArray, NewDesFile)

        End If

        ' The file currently loaded as DesFile is reindexed too, and any error text is not checked
        ' here.
        ReIndex(DesFile, ErrMsg)

        Cursor.Current = Windows.Forms.Cursors.Default

        answer = MsgBox("File merge complete!" & vbCrLf & "Would you like to check the D-File?", MsgBoxStyle.YesNo, "Create D-File")

        If answer = vbYes Then

            ' The check report goes beside the merged file with the same name and an .err
            ' extension.
            ErrFile = GetPathFNameWOExt(NewDesFile) & ".err"

            tmpText = frmDataSet.txtGPSStart.Text

            ' The date falls back to a prompt; a YYYYMMDD date is reordered to MM/DD/YYYY. Text that
            ' IsDate rejects cancels the check, but the merged file is already written.
            If Not isValidDate(tmpText) Then

                tmpText = InputBox("Enter the date of the first leveling/GPS observation (MM/DD/YYYY):", "Check D-File", "")

            Else
                tmpText = Mid(tmpText, 5, 2) & "/" & Mid(tmpText, 7, 2) & "/" & Strings.Left(tmpText, 4)
            End If

            If IsDate(tmpText) Then

                dtFirstObs = CDate(tmpText)

            Else

                MsgBox("Invalid observation date!")

                Exit Sub

            End If

            ' row1 receives the number of descriptions found, which is shown in the summary later.
            GetPIDsFromDFile(NewDesFile, strNoDesg, row1, ErrMsg)

            If Not (ErrMsg = "") Then

                GoTo bye

            End If

            ' Database data is fetched for the IDs read from the merged file. Any error text stops
            ' the check at bye.
            GetIDBDataForAllJson(strNoDesg, SortedDsg, gblTimeOut, ErrMsg, False)

            If Not (ErrMsg = "") Then

                GoTo bye

            End If

            M = FreeFile()

            FileOpen(M, NewDesFile, OpenMode.Binary)

            ErrFileNum = FreeFile()

            FileOpen(ErrFileNum, ErrFile, OpenMode.Output)

            Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' GetDRecords reads the merged file in binary mode and writes its findings to the .err
            ' file. NumErrs and NumWarn are then reported from shared state.
            GetDRecords(M, ErrFileNum, row1, NewDesFile, SortedDsg, DscFiles)

            FileClose(M, ErrFileNum)

            Cursor.Current = Windows.Forms.Cursors.Default

            Me.Refresh()

            MsgBox("Checking complete." & vbCrLf & Str(row1) & " Descriptions checked." & vbCrLf & Str(NumErrs) & " Errors found" & vbCrLf & Str(NumWarn) & " Warnings found", MsgBoxStyle.OkOnly, "Check .dsc file")

            ViewFile(ErrFile, True, 0, "Merge Errors", "P", False, False, False, "txt")

        Else

            Cursor.Current = Windows.Forms.Cursors.Default

        End If

        Exit Sub

bye:
        ' Every open file is closed here, whichever step failed, and both the caller's error text
        ' and the runtime error are shown and logged.
        FileClose()

        Cursor.Current = Windows.Forms.Cursors.Default

        MsgBox(ErrMsg & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)

        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)

    End Sub


End Class
