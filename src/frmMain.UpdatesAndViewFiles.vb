Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts each selected file from UNIX to DOS line endings by calling UnixToDOS, then reports
    ''' how many succeeded; MsgStr carries the error text that UnixToDOS sets, and an empty MsgStr
    ''' after the call counts as success.
    ''' </summary>
    Public Sub mnuUnixToDOS_Click(sender As Object, e As EventArgs) Handles mnuUnixToDOS.Click
		Dim i As Short 'number of files converted
		Dim MsgStr As String 'error string
		Dim FName As String
		Dim DirName As String 'directory name

		On Error GoTo ErrHandler

        MsgStr = ""
        FName = ""
        DirName = ""
        With OFD1
            .Multiselect = True
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .Title = "Select Files to Convert From UNIX to DOS"
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With 'OFD1

        DirName = System.IO.Path.GetDirectoryName(OFD1.FileName)
        ' InStr matches ".des" or ".dsc" anywhere in the full path, not only as the extension, so
        ' a name such as "job.dest.txt" is also refused.
        For Each FName In OFD1.FileNames
            If InStr(1, FName, ".des") > 0 Then
                MsgStr = "Cannot convert .des file!"
            ElseIf InStr(1, FName, ".dsc") > 0 Then
                MsgStr = "Cannot convert .dsc file!"
            Else
                UnixToDOS(FName, MsgStr)
                ' The count only grows while MsgStr is still empty, and MsgStr is not cleared
                ' between files.
                If MsgStr = "" Then i = i + 1
            End If
            If MsgStr <> "" Then MsgBox(MsgStr)
        Next
        MsgBox(i.ToString & " file(s) converted to DOS.")
        If MsgStr <> "" Then
            MsgBox(MsgStr)
        End If
        Exit Sub
ErrHandler:
        ' FileClose with no arguments closes every file opened through the VB file functions, so a
        ' conversion that failed part way does not leave a handle open.
        FileClose()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Me.Refresh()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Convert Unix to DOS")
        SaveErrorInfo(Err.Description, MsgStr, Me.Name, sender.name)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Updates the program from the server. It downloads update.txt, and each line of that file
    ''' names an application file, its date, its byte size and the version it needs. Any file that
    ''' is missing or older than the listed date is downloaded, checked against the listed size, and
    ''' put in place. Success sets LastUpdate; any failure goes to ErrHandler.
    ''' </summary>
    Public Sub mnuUpdateProgram_Click(sender As Object, e As EventArgs) Handles mnuUpdateProgram.Click
        Dim strInfo() As String
        Dim MsgStr As String
        Dim Inum As Short
        Dim strList() As String
        Dim DsOledt As Date
        Dim FileDttm As Date
        Dim CloseFlag As Boolean
        Dim FileFlag As Boolean 'true if a file was updated
        Dim FNum As Integer
        Dim FLen As Integer
        Dim CurVersion As String 'most current version number (ie 5.1)
        Dim FileFormat As String
        Dim LastUpdate As String

        MsgStr = ""
        FileFormat = ""

        On Error GoTo ErrHandler

        ' Every later file name here ("update.txt", "Temp", "WinDescX.exe") is relative, so the
        ' current directory must be the application folder before anything else runs.
        ChDir(My.Application.Info.DirectoryPath)

        ' Leftovers from an earlier run are removed first, so the File.Exists checks below only
        ' see files that this run downloaded.
        If System.IO.File.Exists("update.txt") Then System.IO.File.Delete("update.txt")
        If System.IO.File.Exists("WinDescX.exe") Then System.IO.File.Delete("WinDescX.exe")
        If System.IO.File.Exists("WinDescOld.exe") Then My.Computer.FileSystem.DeleteFile("WinDescOld.exe", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        If System.IO.File.Exists("Temp") Then System.IO.File.Delete("Temp")
        ' The minor number is padded to two digits, so version 5.3 becomes "5.03" and Val gives
        ' 5.03.
        CurVersion = My.Application.Info.Version.Major.ToString("0") & "." & My.Application.Info.Version.Minor.ToString("00")
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        With dlgHttp
            .Top = Me.Top + (Me.Height - .Height) \ 2
            .Left = Me.Left + (Me.Width - .Width) \ 2
            .Text = "Update Program"
            .strHttpFile = "update.txt"
            .strURL = BaseUrl & "/web/tools/updates/windesc5/update.txt"
            .Label1.Text = "Downloading update.txt"

            .StartHttpDownload()

        End With 'dlgHttp

        If System.IO.File.Exists("update.txt") Then
            ' FTA reads update.txt into strList one line per element and reports failure through
            ' MsgStr; in that case ErrHandler shows MsgStr with an empty Err.Description.
            FTA("update.txt", strList, FileFormat, MsgStr, False)
            If Not MsgStr = "" Then GoTo ErrHandler
        Else
            MsgStr = "Failed to download update.txt file!"
            GoTo ErrHandler
        End If

        For Inum = LBound(strList) To UBound(strList)
            If strList(Inum) <> "" Then
                ' The fields are split on comma-space: 0 is the file name, 1 is the release date,
                ' 2 is the size in bytes and 3 is the minimum program version. A line with fewer
                ' than four fields raises an index error, which goes to ErrHandler.
                strInfo = Split(strList(Inum), ", ")
                ' The listed name must resolve to a path inside the application folder before it
                ' is used as a local file name or a URL part.
                If Not IsInAppFolder(strInfo(0)) Then
                    MsgStr = "Invalid file name in update.txt: " & strInfo(0)
                    GoTo ErrHandler
                End If
                ' For example, a line requiring "5.1" against the current "5.03" gives 5.1 > 5.03,
                ' so the update stops and asks for a full reinstall.
                If Val(strInfo(3)) > Val(CurVersion) Then
                    MsgStr = "Your current WinDesc installation is out of date." & vbNewLine & "Obtain and install the latest version from the Contoso website."
                    GoTo ErrHandler
                End If
                If System.IO.File.Exists(strInfo(0)) Then
                    DsOledt = CDate(strInfo(1))
                    FileDttm = System.IO.File.GetLastWriteTime(strInfo(0))
                    ' A file is fetched only when its last write time is earlier than the listed
                    ' date; a newer or equal local copy is left alone.
                    If FileDttm < DsOledt Then
                        With dlgHttp
                            .Top = Me.Top + (Me.Height - .Height) \ 2
                            .Left = Me.Left + (Me.Width - .Width) \ 2
                            .Text = "Update Program"
                            ' The progress bar counts kilobytes plus one. For 5000 bytes, 5000 /
                            ' 1024 + 1 = 5.88, which becomes 6 when assigned to the integer
                            ' Maximum.
                            .pbrPercent.Maximum = Val(strInfo(2)) / 1024 + 1
                            ' The main executable is downloaded under another name and swapped in
                            ' only after the loop, while every other file goes to "Temp" and
                            ' replaces its target straight away.
                            If strInfo(0) = "WinDesc.exe" Then
                                .strHttpFile = "WinDescX.exe"
                                FileFlag = True
                            Else
                                CloseFlag = True
                                .strHttpFile = "Temp"
                            End If

                            .strURL = BaseUrl & "/web/tools/updates/windesc5/" & strInfo(0)

                            .Label1.Text = "Downloading " & strInfo(0)
                            ' A failed download of a file that already exists ends the whole
                            ' handler at once, and the remaining lines of update.txt are not
                            ' processed.
                            If Not .StartHttpDownload() Then
                                Exit Sub
                            End If
                        End With 'dlgHttp

                        If Not strInfo(0) = "WinDesc.exe" Then
                            FLen = FileLen("Temp")
                            ' The downloaded size must equal the listed byte count exactly; on a
                            ' mismatch the old file is kept and "Temp" is left to be deleted at
                            ' the next run.
                            If Not FLen = Val(strInfo(2)) Then
                                MsgBox("File size check failed for " & strInfo(0) & "." & vbNewLine & "The file was not updated." &
                                       vbNewLine & "Please send email to: support@surveytools.example", MsgBoxStyle.Exclamation, "Update files")
                            Else
                                ' The old copy goes to the recycle bin. Kill then removes it if it
                                ' is still present, so that Rename, which fails when the target
                                ' exists, can succeed.
                                My.Computer.FileSystem.DeleteFile(strInfo(0), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                                If System.IO.File.Exists(strInfo(0)) Then Kill(strInfo(0))
                                Rename("Temp", strInfo(0))
                            End If
                        Else
                            FLen = FileLen("WinDescX.exe")
                            If Not FLen = Val(strInfo(2)) Then
                                MsgBox("File size check failed for " & strInfo(0) & "." & vbNewLine & "The file was not updated." &
                                       vbNewLine & "Please send email to: support@surveytools.example", MsgBoxStyle.Exclamation, "Update files")
                                If System.IO.File.Exists("WinDescX.exe") Then Kill("WinDescX.exe")
                            End If
                        End If
                    End If
                Else 'doesn't exist
                    With dlgHttp
                        .Top = Me.Top + (Me.Height - .Height) \ 2
                        .Left = Me.Left + (Me.Width - .Width) \ 2
                        .Text = "Update Program"
                        ' Integer division is used here, so 5000 bytes gives 5000 \ 1024 + 1 = 5.
                        .pbrPercent.Maximum = Val(strInfo(2)) \ 1024 + 1
                        If strInfo(0) = "WinDesc.exe" Then
                            .strHttpFile = "WinDescX.exe"
                            FileFlag = True
                        Else
                            .strHttpFile = "Temp"
                            CloseFlag = True
                        End If

                        .strURL = BaseUrl & "/web/tools/updates/windesc5/" & strInfo(0)

                        .Label1.Text = "Downloading " & strInfo(0)
                        .StartHttpDownload()
                    End With 'dlgHttp

                    ' The exists check skips the size test when the download did not create
                    ' "Temp".
                    If strInfo(0) <> "WinDesc.exe" And System.IO.File.Exists("Temp") Then
                        FLen = FileLen("Temp")
                        If Not FLen = strInfo(2) Then
                            MsgBox("File size check failed for " & strInfo(0) & "." & vbNewLine & "The file was not updated." &
                                   vbNewLine & "Please send email to: support@surveytools.example", MsgBoxStyle.Exclamation, "Update files")
                            If System.IO.File.Exists("Temp") Then Kill("Temp")
                        Else
                            Rename("Temp", strInfo(0))
                        End If
                    End If
                End If
                FNum = 0
            End If
        Next Inum

        If System.IO.File.Exists("update.txt") Then System.IO.File.Delete("update.txt")

        If System.IO.File.Exists("WinDescOld.exe") Then Kill("WinDescOld.exe")
        ' WinDescX.exe remains only if its size check passed. The running program is moved aside
        ' as WinDescOld.exe rather than overwritten, and that copy is removed at the start of the
        ' next update.
        If System.IO.File.Exists("WinDescX.exe") Then
            Rename("WinDesc.exe", "WinDescOld.exe")
            Rename("WinDescX.exe", "WinDesc.exe")
            FileFlag = True
        End If

        If System.IO.File.Exists("update.txt") Then Kill("update.txt")
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        If FileFlag Then
            MsgBox("WinDesc.exe updated.  Please exit and restart program.", MsgBoxStyle.Exclamation, "Update Program")
        Else
            If CloseFlag Then
                MsgBox("Supporting files updated.")
            Else
                MsgBox("No files needed updating.")
            End If
        End If
        ' The time of the last successful update is stored in the application's saved settings
        ' only on this path; error exits leave it unchanged.
        LastUpdate = Now.ToString
        SaveSetting(My.Application.Info.Title, "Settings", "LastUpdate", LastUpdate)
        Exit Sub
ErrHandler:
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        MsgBox(Err.Description & vbNewLine & MsgStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, MsgStr, Me.Name, sender.name)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True only when FileName resolves to a path strictly inside the application folder.
    ''' For example, "..\x.exe" resolves outside and gives False. An empty name resolves to the
    ''' folder itself, which is not longer than BaseDir, so it also gives False. Any exception from
    ''' path handling, such as invalid characters, also gives False.
    ''' </summary>
    Private Function IsInAppFolder(ByVal FileName As String) As Boolean
        Try
            ' The trailing separator is added so that a sibling folder whose name only begins with
            ' the application folder's name does not pass the StartsWith test.
            Dim BaseDir As String = Path.GetFullPath(My.Application.Info.DirectoryPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim FullName As String = Path.GetFullPath(Path.Combine(BaseDir, FileName))
            Return FullName.Length > BaseDir.Length AndAlso FullName.StartsWith(BaseDir, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    Public Sub mnuUpdtcdat_Click(sender As Object, e As EventArgs) Handles mnuUpdtcdat.Click
        Dim tmpStr As String
        Dim MsgStr As String
        On Error GoTo ErrHandler

        MsgStr = ""
        tmpStr = ""

        ' UpdateContribDatFile returns its result text in tmpStr and its error text in MsgStr;
        ' only an empty MsgStr counts as success.
        UpdateContribDatFile(tmpStr, gblTimeOut, MsgStr)
        If MsgStr = "" Then
            MsgBox(tmpStr)
        Else
            GoTo ErrHandler
        End If

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(MsgStr & vbNewLine & Err.Description, MsgBoxStyle.Exclamation)
        sbStatusBar.Items(0).Text = ""
        SaveErrorInfo(Err.Description, MsgStr, Me.Name, sender.name)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Downloads the station list from the server and rewrites Cors.dat with one four-character
    ''' identifier per station, keeping the old file in the recycle bin.
    ''' </summary>
    Public Sub mnuUpdtCors_Click(sender As Object, e As EventArgs) Handles mnuUpdtCors.Click
        Dim x As String
        Dim tmpary() As String
        Dim rtnInfo As String
        Dim aryInfo() As String
        Dim i As Short
        Dim ii As Short
        Dim MsgStr As String
        Dim CorsFile As String

        On Error GoTo ErrHandler

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        MsgStr = ""
        rtnInfo = ""

        x = BaseUrl & "/retrieveMarkData/corsname"
        sbStatusBar.Items(0).Text = "Retrieving CORS list..."

        GetIntData(x, rtnInfo, gblTimeOut, 3, MsgStr)
        If MsgStr = "" Then
            ' Carriage returns are stripped first, so both CRLF and LF responses split into the
            ' same lines on vbLf.
            rtnInfo = Replace(rtnInfo, vbCr, "")
            tmpary = Split(rtnInfo, vbLf)
            ' Fewer than 2501 lines counts as a bad or partial response, and the existing Cors.dat
            ' is left untouched.
            If UBound(tmpary) < 2500 Then
                MsgStr = "Problem getting data from Contoso IDB." & vbNewLine & "Please try again later."
                GoTo ErrHandler
            End If
            CorsFile = SupportFilePath & "Cors.dat"
            If System.IO.File.Exists(CorsFile) Then
                sbStatusBar.Items(0).Text = "Moving old to recycle bin"
                My.Computer.FileSystem.DeleteFile(CorsFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            End If

            sbStatusBar.Items(0).Text = "Creating file..."
            ' aryInfo is sized for every line; only lines starting with "<p>" fill it, and ii
            ' counts them.
            ReDim aryInfo(UBound(tmpary))
            For i = LBound(tmpary) To UBound(tmpary)
                If Microsoft.VisualBasic.Left(tmpary(i), 3) = "<p>" Then
                    ' Four characters are taken after the tag, so "<p>ABCD rest" yields "ABCD".
                    aryInfo(ii) = Mid(tmpary(i), 4, 4)
                    ii = ii + 1
                End If
            Next i
            ' Trims the array to the ii entries actually filled before ATF writes them in DOS
            ' format.
            ReDim Preserve aryInfo(ii - 1)
            ATF(CorsFile, aryInfo, "DOS", MsgStr, 0)
            PB.Visible = False
            Cursor.Current = System.Windows.Forms.Cursors.Default
            sbStatusBar.Items(0).Text = ""
            If MsgStr = "" Then
                MsgBox("Update complete!" & vbNewLine & Str(ii) & " CORS stations found.")
            Else
                GoTo ErrHandler
            End If

        Else
            GoTo ErrHandler
        End If

        Exit Sub
ErrHandler:
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""
        FileClose()
        MsgBox(Err.Description & vbNewLine & MsgStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, MsgStr, Me.Name, sender.name)
        Exit Sub
    End Sub

    Public Sub mnuUpDtCountry_Click(sender As Object, e As EventArgs) Handles mnuUpDtCountry.Click
        Dim rtnInfo As String
        Dim MsgStr As String

        On Error GoTo ErrHandler

        rtnInfo = ""
        MsgStr = ""

        ' UpdateCountryDatFile returns its result text in rtnInfo and its error text in MsgStr; a
        ' non-empty MsgStr goes to ErrHandler.
        UpdateCountryDatFile(rtnInfo, gblTimeOut, MsgStr)
        If MsgStr = "" Then
            MsgBox(rtnInfo)
        Else
            GoTo ErrHandler
        End If
        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbNewLine & MsgStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, MsgStr, Me.Name, sender.name)
        Exit Sub
    End Sub

    Public Sub mnucomprmpos_Click(sender As Object, e As EventArgs) Handles mnuCompRMPos.Click
        Dim MsgStr As String
        Dim boxStr As String 'scorebox string
        Dim htmlFile As String 'local file

        boxStr = ""
        MsgStr = ""
        htmlFile = ""

        On Error GoTo ErrHandler
        ' The PID is upper-cased before validation, so lower-case input is accepted.
        boxStr = UCase(InputBox("Enter PID:", "Get Box Score"))

        If Not isValidPID(boxStr) Then
            MsgStr = "Invalid PID!"
            GoTo ErrHandler
        End If

        ' HHFromBoxScore sets htmlFile to the local file it produced, which ViewFile then opens as
        ' text.
        HHFromBoxScore(boxStr, htmlFile, gblTimeOut, MsgStr)
        ViewFile(htmlFile, False, 0, "Compute RM Positions", "N", False, False, False, "txt")

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbNewLine & MsgStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, MsgStr, Me.Name, sender.name)
        Exit Sub
    End Sub

    Public Sub mnuViewDisFile_Click(sender As Object, e As EventArgs) Handles mnuViewDisFile.Click
        On Error GoTo ErrHandler
        ' When no discrepancy file exists yet, the discrepancy run for all marks is started
        ' instead of showing an error.
        If System.IO.File.Exists(DisFile) Then
            ViewFile(DisFile, True, 0, "Discrepancies For All Marks", "P", False, False, False, "txt")
        Else
            mnuDiscrepForAll_Click(mnuDiscrepForAll, New System.EventArgs)
        End If
        Exit Sub
ErrHandler:                                        'user pressed the Cancel button
        FileClose()
        ' Error 32755 is treated as a cancel and ends the handler without a message.
        If Err.Number = 32755 Then
            Exit Sub
        Else
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "View Errors")
        End If
    End Sub

    Public Sub mnuViewDsd_Click(sender As Object, e As EventArgs) Handles mnuViewDsd.Click
        Dim FileName As String

        On Error GoTo ErrHandler
        FileName = ""
        With OFD1
            .Filter = "DsData Files (*.dat)|*.dat"
            .Title = "View DsData File"
            .FileName = ""
            ' The dialog starts in the last directory saved under LastDesDirectory; with no saved
            ' value, the default is an empty string.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "dat"
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With 'OFD1

        FileName = OFD1.FileName

        If System.IO.File.Exists(FileName) Then
            ViewFile(FileName, True, 1, "DsData File", "P", False, False, False, "txt")
        Else
            MsgBox("Dsdata file not found!")
        End If
        Exit Sub
ErrHandler:                                        'user pressed the Cancel button
        FileClose()
        If Err.Number = 32755 Then
            Exit Sub
        Else
            MsgBox(Err.Description, MsgBoxStyle.Critical, "View Dsdata")
        End If
    End Sub

    Public Sub mnuViewErr_Click(sender As Object, e As EventArgs) Handles mnuViewErr.Click
        Dim DscFile As String

        On Error GoTo ErrHandler
        ' The check file name comes from DesFile by replacing its last four characters, so
        ' "C:\job\ab.des" becomes "C:\job\ab.dsc".
        DscFile = Microsoft.VisualBasic.Left(DesFile, Len(DesFile) - 4) & ".dsc"
        ' The fallback order is: show an existing error file, otherwise check an existing .dsc
        ' file, otherwise export the D-file.
        If System.IO.File.Exists(ErrFile) Then
            ViewFile(ErrFile, True, 0, "D-File Errors", "N", False, False, False, "txt")
        ElseIf System.IO.File.Exists(DscFile) Then
            mnuChkDsc_Click(sender, e)
        Else
            mnuExpDFile_Click(sender, e)
        End If

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "View Errors")
        Exit Sub
    End Sub

End Class
