' Shared helpers for the application's start-up and for text-file handling. Main sets up the state
' the other routines rely on: it writes the per-user browser emulation value, stops a second
' instance, resolves gblAppDataFolder and the log names in gblArrLogFName, then shows the splash
' form for four seconds. Most other routines read a file into a string or a line array (FTS, FTA),
' convert line endings in place, or write arrays back (STF, ATF). They report failures through a
' ByRef ErrMsg and record them with SaveErrorInfo. Several routines drive controls on frmMain
' (progress bar PB, status labels, file dialogs), so they expect that form to exist.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.IO
Imports System.Management

Module modFU
    ' globals for the Static Applications Data Locations
    Public gblAppDataFolder As String
    Public gblOutputFolder As String
    ''' <summary>
    ''' Number of attached screens, counted once in Main from Screen.AllScreens.
    ''' </summary>
    Public gblMonitors As Int16

    Public blnWorkOffline As Boolean
    Public blnCapsLockSet As Boolean
    ''' <summary>
    ''' Declared with upper bound 16, so it has 17 slots. Main fills indexes 1 through 16, and index
    ''' 0 stays unset.
    ''' </summary>
    Public gblArrLogFName(16) As String
    Public NM As New NativeMethods

    ''' <summary>
    ''' Strips the extension only when the last dot comes after the last backslash, so dots in
    ''' folder names are left alone. For "C:\dir\file.txt" the dot is at 12 and the backslash at 7,
    ''' giving "C:\dir\file". For "C:\a.b\file" the dot (5) comes before the backslash (6), so the
    ''' name comes back unchanged, as it does when there is no dot at all.
    ''' </summary>
    Public Function GetBaseFName(ByVal strFileName As String) As String

        Dim intDot, intBackSlash As Int16

        intDot = InStrRev(strFileName, ".")
        intBackSlash = InStrRev(strFileName, "\")
        If intBackSlash < intDot Then
            GetBaseFName = Left(strFileName, intDot - 1)
        Else
            GetBaseFName = strFileName
        End If
    End Function
    ''' <summary>
    ''' Sets the browser emulation value that matches the installed Internet Explorer major version
    ''' for this executable, under the current user's FEATURE_BROWSER_EMULATION key, so no
    ''' machine-wide write rights are needed. Any failure is swallowed by the empty Catch, including
    ''' a missing Internet Explorer key or an unsupported version, and start-up continues with
    ''' whatever emulation was already in place.
    ''' </summary>
    Public Sub EnsureBrowserEmulationEnabled()
        Dim AppName As String = My.Application.Info.AssemblyName
        Dim ExistingValueString As String = ""
        Dim ExistingValue As Object
        Dim DesiredValue As Integer
        Dim RegPath As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        Dim RegRoot As String = "HKEY_CURRENT_USER\"
        Dim VersionString As String = ""
        Try
            ' If returns its first operand whenever that is not Nothing, so svcUpdateVersion is
            ' preferred and Version is read only when it is absent. If the Internet Explorer key
            ' itself is missing, OpenSubKey returns Nothing and the resulting exception lands in
            ' the Catch.
            ExistingValue = If(Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer").GetValue("svcUpdateVersion"), Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer").GetValue("Version"))
            If ExistingValue IsNot Nothing Then
                ' Only the major part before the first dot is kept: "11.0.9600.0" gives "11",
                ' which reaches Case Else and maps to 11001.
                VersionString = ExistingValue.ToString.Substring(0, ExistingValue.ToString.IndexOf("."c))
                Select Case VersionString
                    Case "7"
                        DesiredValue = 7000 ' 7000 (0x1B58) - Indicates that the application should be rendered in Quirks mode of IE 7. 
                    Case "8"
                        DesiredValue = 8888 ' 8888 (0x22B8) - Indicates that the application should be rendered in Quirks mode of IE 8. 
                    Case "9"
                        DesiredValue = 9999 ' 9999 (0x270F) - Indicates that the application should be rendered in Quirks mode of IE 9. 
                    Case "10"
                        DesiredValue = 10001 ' 10001 (0x2711) - Indicates that the application should be rendered in Quirks mode of IE 10. 
                    Case Else
                        ' 11001 (0x2AF9) - Indicates that the application should be rendered in Quirks mode of IE11.
                        If CInt(VersionString) < 11 Then
                            Throw New Exception("IE Version no supported")
                        Else  'future versions
                            DesiredValue = 11001
                        End If
                End Select
            Else
                ' Having no version value at all counts as a failure, so nothing is written.
                Throw New Exception("Registry error")
            End If
            ' Get the existing value, if any
            ExistingValueString = CStr(Registry.GetValue(RegRoot & RegPath, AppName & ".exe", Nothing))
            ' compare to the desired value
            If ExistingValueString Is Nothing OrElse Not CInt(ExistingValueString) = DesiredValue Then
                ' set the required value
                Registry.SetValue(RegRoot & RegPath, AppName & ".exe", DesiredValue)
                ' Both entries are written together, and only when the .exe entry is missing or
                ' differs. The .vshost entry is never checked on its own.
                Registry.SetValue(RegRoot & RegPath, AppName & ".vshost.exe", DesiredValue) ' Note - may not be needed
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the start-up steps in a fixed order: browser emulation before any form is created, then
    ''' the single-instance check, folder and log-path setup, and finally the splash screen. From
    ''' the next line on, On Error Resume Next is active for the rest of Main. A failure in any
    ''' later step, such as creating the data folder, is skipped silently and the next statement
    ''' runs.
    ''' </summary>
    Public Sub Main()
        EnsureBrowserEmulationEnabled() ' Needed for POC/DSW Code
        On Error Resume Next

        ' the Application.Info.ApplicationName can vary based on the location of the project file
        ' after compile to and exec file.  One always exists and one not depending on the location of the project file
        ' and where compile to exec,
        ' System.Diagnostics.Process.GetCurrentProcess.ProcessName is working great all the time.
        ' Hence the following replacement code:
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' Another process with the same executable name already exists. The message is shown
            ' before both exit calls.
            MessageBox.Show("Already running! - Exiting")
            Application.Exit()         ' quits the code and release all the resources
            ' Environment.Exit ends the process at once with code 0. Application.Exit alone only
            ' closes message loops and would let Main carry on.
            Environment.Exit(0)
        End If

        Dim objSplash As New frmELVIVEXSplash
        Dim intDelayTime As Integer

        'Determines the total number of monitors
        gblMonitors = Screen.AllScreens.Length

        ' set any start up state for this execution
        gblAppDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If InStr(gblAppDataFolder, "Roaming") > 0 Then
            gblAppDataFolder = Microsoft.VisualBasic.Left(gblAppDataFolder, InStr(gblAppDataFolder, "Roaming")) & "oaming\" & My.Application.Info.ProductName & "\"
        ElseIf InStr(gblAppDataFolder, "Local") > 0 Then
            ' Same trimming as the Roaming case, applied at the "L" of Local.
            gblAppDataFolder = Microsoft.VisualBasic.Left(gblAppDataFolder, InStr(gblAppDataFolder, "Local")) & "ocal\" & My.Application.Info.ProductName & "\"
        ElseIf InStr(gblAppDataFolder, "LocalLow") > 0 Then
            gblAppDataFolder = Microsoft.VisualBasic.Left(gblAppDataFolder, InStr(gblAppDataFolder, "LocalLow")) & "ocalLow\" & My.Application.Info.ProductName & "\"
        Else
            ' Falls back to the executable's folder when neither name appears in the path.
            gblAppDataFolder = My.Application.Info.DirectoryPath & "\"
        End If
        ' The log paths below and the Temp.$$$ scratch files all depend on this folder existing.
        If Not (Directory.Exists(gblAppDataFolder)) Then
            MkDir(gblAppDataFolder)
        End If

        ' define the repository of settings
        gblArrLogFName(1) = gblAppDataFolder & "CountyCorr.log"
        ' Each slot index stands for one log file, so any code that reads the array by index
        ' depends on this order being kept.
        gblArrLogFName(2) = gblAppDataFolder & "FTP.log"
        gblArrLogFName(3) = gblAppDataFolder & "GPXSubmit.log"
        gblArrLogFName(4) = gblAppDataFolder & "HHSubmit.log"
        gblArrLogFName(5) = gblAppDataFolder & "PhotoSubmit.log"
        gblArrLogFName(6) = gblAppDataFolder & "PhotoTrSubmit.log"
        gblArrLogFName(7) = gblAppDataFolder & "RecoverySubmit.log"
        gblArrLogFName(8) = gblAppDataFolder & "MkTypeCorrection.log"
        gblArrLogFName(9) = gblAppDataFolder & "LogoCorrection.log"
        gblArrLogFName(10) = gblAppDataFolder & "StampingCorrection.log"
        gblArrLogFName(11) = gblAppDataFolder & "SettingClass.log"
        gblArrLogFName(12) = gblAppDataFolder & "Designation.log"
        gblArrLogFName(13) = gblAppDataFolder & "TextProblem.log"
        gblArrLogFName(14) = gblAppDataFolder & "FPR.log"
        gblArrLogFName(15) = gblAppDataFolder & "UndergroundMkType.log"
        gblArrLogFName(16) = gblAppDataFolder & "UndergroundSet.log"

        If My.Application.Info.Title = "DSWorld" Then
            objSplash.Image1.Visible = False
        End If
        objSplash.lblProductName.Text = My.Application.Info.Title

        ' Minor is zero-padded to two digits and Major is not: version 3.5 shows as "Version
        ' 3.05." followed by gblRevision.
        objSplash.lblVersion.Text = "Version " & My.Application.Info.Version.Major.ToString("#0") & "." & My.Application.Info.Version.Minor.ToString("00") & "." & gblRevision

        objSplash.Show()
        objSplash.Refresh()
        ' Show, Refresh and DoEvents paint the splash before the wait below, because that wait
        ' does not pump messages.
        Application.DoEvents()

        intDelayTime = 4
        ' The busy loop compares against an absolute end time four seconds ahead, which keeps the
        ' UI thread occupied until then. The splash is then hidden and disposed, ending Main's use
        ' of it.
        Dim ExitTime As DateTime = DateTime.Now.AddSeconds(intDelayTime)
        Do While ExitTime > DateTime.Now
            ' Paus for 4 seconds to display the splash screen
        Loop
        objSplash.Hide()
        objSplash.Dispose()
    End Sub

    ''' <summary>
    ''' Reads a text file into arrFile, one line per element, and reports its line-ending style in
    ''' strFileType: CR with LF gives "DOS", CR alone gives "MAC", and LF alone gives "UNIX". For
    ''' DOS files the CRs are removed before splitting on LF. A missing or zero-length file sets
    ''' ErrMsg and leaves arrFile as it was passed. With blnAddToArray, the current arrFile
    ''' contents, joined with the same separator, are placed in front of the file text before
    ''' splitting.
    ''' </summary>
    Public Sub FTA(ByRef strFileName As String, ByRef arrFile() As String, ByRef strFileType As String, ByRef ErrMsg As String, Optional ByVal blnAddToArray As Boolean = False)

        Dim strFileCon, strJFI As String
        On Error GoTo SubErr

        ErrMsg = ""
        If File.Exists(strFileName) Then
            If FileLen(strFileName) > 0 Then
                strFileCon = My.Computer.FileSystem.ReadAllText(strFileName)

                ' vbBinaryCompare makes these exact character searches. CR is checked first, so a
                ' file with both CR and LF anywhere in it is treated as DOS, even if some of its
                ' lines end in LF alone.
                If InStr(1, strFileCon, Chr(13), vbBinaryCompare) > 0 Then
                    If InStr(1, strFileCon, Chr(10), vbBinaryCompare) > 0 Then
                        strFileType = "DOS"
                        strFileCon = Replace(strFileCon, Chr(13), "", 1, -1, vbBinaryCompare)
                        If blnAddToArray Then
                            strJFI = Join(arrFile, Chr(10))
                            strFileCon = strJFI & strFileCon
                        End If

                        ' Dropping one trailing separator before Split keeps the last element from
                        ' being empty: "a\nb\n" becomes "a\nb" and then {"a","b"}.
                        If Right$(strFileCon, 1) = Chr(10) Then
                            strFileCon = Microsoft.VisualBasic.Left$(strFileCon, Len(strFileCon) - 1)
                        End If
                        arrFile = Split(strFileCon, Chr(10))
                    Else
                        strFileType = "MAC"
                        If blnAddToArray Then
                            strJFI = Join(arrFile, Chr(13))
                            strFileCon = strJFI & strFileCon
                        End If

                        If Right$(strFileCon, 1) = Chr(13) Then
                            strFileCon = Microsoft.VisualBasic.Left$(strFileCon, Len(strFileCon) - 1)
                        End If
                        arrFile = Split(strFileCon, Chr(13))
                    End If
                ElseIf InStr(1, strFileCon, Chr(10), vbBinaryCompare) > 0 Then
                    strFileType = "UNIX"
                    If blnAddToArray Then
                        strJFI = Join(arrFile, Chr(10))
                        strFileCon = strJFI & strFileCon
                    End If
                    If Right$(strFileCon, 1) = Chr(10) Then
                        strFileCon = Microsoft.VisualBasic.Left$(strFileCon, Len(strFileCon) - 1)
                    End If
                    arrFile = Split(strFileCon, Chr(10))
                Else
                    ' A file with no line ends is a single line. It is either appended as a new
                    ' last element or becomes the whole array. When appending, strFileType keeps
                    ' the caller's value.
                    If blnAddToArray Then
                        ReDim Preserve arrFile(UBound(arrFile) + 1)
                        arrFile(UBound(arrFile)) = strFileCon
                    Else
                        strFileType = "DOS"
                        ReDim arrFile(0)
                        arrFile(0) = strFileCon
                    End If
                End If
            Else
                ErrMsg = strFileName & " file empty!"
            End If
        Else
            ErrMsg = strFileName & " file not found!"
        End If

        Exit Sub
' The error numbers are Visual Basic runtime codes. FileClose with no arguments closes every file
' opened with FileOpen, not only this routine's.
SubErr:
        FileClose()
        Select Case Err.Number
            Case 53
                ErrMsg = "File " & strFileName & " not found!"
            Case 70
                ErrMsg = "Permission to open " & strFileName & " denied."
            Case 75
                ErrMsg = "Unable to read from " & strFileName
            Case Else
                ErrMsg = Err.Description
        End Select
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "FTA")
    End Sub

    ''' <summary>
    ''' Reads the whole file into strFiCon and clears ErrMsg. A missing file leaves strFiCon
    ''' unchanged and sets ErrMsg, and ViewFile relies on that non-empty ErrMsg to stop before
    ''' showing anything.
    ''' </summary>
    Public Sub FTS(ByRef strFileName As String, ByRef strFiCon As String, ByRef ErrMsg As String)
        ' Purpose: Places contents of a text file in a STRING.
        Dim strTemp As String

        On Error GoTo FileErr

        If File.Exists(strFileName) Then
            strFiCon = My.Computer.FileSystem.ReadAllText(strFileName)
            strTemp = Replace(strTemp, vbCr, "")
            strTemp = Replace(strTemp, vbLf, " ")
            strTemp = Replace(strTemp, Chr(0), "")
            ErrMsg = ""
        Else
            ErrMsg = strFileName & " file not found!"
        End If
        Exit Sub

FileErr:
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "FTS")
    End Sub

    ''' <summary>
    ''' Writes strFiCon to strFileName, replacing any existing file. Print adds no line end of its
    ''' own, so the file ends exactly as the string does. An empty name returns through SubEnd with
    ''' a message and skips the error handler.
    ''' </summary>
    Public Sub STF(ByRef strFileName As String, ByRef strFiCon As String, ByRef ErrMsg As String)

        On Error GoTo SubErr

        ErrMsg = ""
        If strFileName = "" Then
            ErrMsg = "Filename not specified!"
            GoTo SubEnd
        End If
        Dim intFF As Int16
        ' FreeFile gives the next unused file number, so this handle does not clash with files
        ' that other routines have open.
        intFF = FreeFile()
        FileOpen(intFF, strFileName, OpenMode.Output)
        Print(intFF, strFiCon)
        FileClose(intFF)
        Return
SubErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "STF")
SubEnd:
    End Sub

    ''' <summary>
    ''' Writes arrFile back to disk, the reverse of FTA, with the separator chosen by strFileType:
    ''' UNIX uses LF, MAC uses CR, and DOS, WINDOWS, PC or an empty type use CRLF. With intMaxLines
    ''' 0, or at most intMaxLines elements, one file is written and made to end with a separator.
    ''' Otherwise the lines are spread over numbered files built from the name and extension. A
    ''' Nothing array returns at once without touching ErrMsg.
    ''' </summary>
    Public Sub ATF(strFileName As String, ByRef arrFile() As String, ByVal strFileType As String, ByRef ErrMsg As String, Optional ByVal intMaxLines As Integer = 0)
        Dim intFF As Int16
        Dim strSep As String = ""
        Dim strFile As String = ""
        Dim strName As String = ""
        Dim strExt As String = ""
        Dim strNewFile As String = ""
        Dim intDot As Integer = InStrRev(strFileName, ".")
        Dim i As Integer
        Dim j As Integer = 1
        Dim strPath As String = ""

        On Error GoTo WriteErr
        If arrFile Is Nothing Then Exit Sub
        ErrMsg = ""
        intFF = FreeFile()
        ' UBound is one less than the element count. So 100 lines with intMaxLines 100 (UBound 99)
        ' still fit in one file, while 101 lines go to the split branch.
        If intMaxLines = 0 Or UBound(arrFile) < intMaxLines Then
            Select Case UCase(strFileType)
                Case "UNIX"
                    strFile = Join(arrFile, Chr(10))
                    If Right(strFile, 1) <> Chr(10) Then
                        strFile = strFile & Chr(10)
                    End If
                Case "MAC"
                    strFile = Join(arrFile, Chr(13))
                    If Right(strFile, 1) <> Chr(13) Then
                        strFile = strFile & Chr(13)
                    End If
                Case "DOS", "WINDOWS", "PC", ""
                    strFile = Join(arrFile, vbCrLf)
                    ' Join puts separators only between elements, so the final one is appended
                    ' here. An empty array still produces a file holding a single CRLF.
                    If Right(strFile, 2) <> vbCrLf Then
                        strFile = strFile & vbCrLf
                    End If
                Case Else
                    ErrMsg = "Invalid file type!"
                    Exit Sub
            End Select

            FileOpen(intFF, strFileName, OpenMode.Output)
            Print(intFF, strFile)
            FileClose(intFF)
        Else
            ' An unknown type in this branch exits without writing anything and without setting
            ' ErrMsg.
            Select Case UCase(strFileType)
                Case "UNIX"
                    strSep = Chr(10)
                Case "MAC"
                    strSep = Chr(13)
                Case "DOS", "WINDOWS", "PC", ""
                    strSep = vbCrLf
                Case Else
                    Exit Sub
            End Select

            ' A name without a dot gets ".txt": "report" becomes "report1.txt", "report2.txt" and
            ' so on, while "out.csv" becomes "out1.csv".
            If intDot = 0 Then
                intDot = Len(strFileName) + 1
                strExt = ".txt"
            Else
                strExt = Mid(strFileName, intDot)
            End If
            strName = Left(strFileName, intDot - 1)

            ' Each piece is opened in Output mode, so it starts empty, with shared access for
            ' writing.
            FileOpen(intFF, strName & j.ToString & strExt, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

            For i = LBound(arrFile) To UBound(arrFile)
                If i > 0 AndAlso i Mod intMaxLines = 0 Then
                    FileClose(intFF)
                    j = j + 1
                    FileOpen(intFF, strName & j.ToString & strExt, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                End If
                Print(intFF, arrFile(i) & strSep)
            Next
            FileClose(intFF)
        End If
        Exit Sub
WriteErr:
        FileClose()
        Select Case Err.Number
            Case 53
                ErrMsg = "File " & strFileName & " not found!"
            Case 70
                ErrMsg = "Permission to open " & strFileName & " denied."
            Case 75
                ErrMsg = "Unable to write to " & strFileName
            Case Else
                ErrMsg = Err.Description
        End Select
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "ATF")
    End Sub

    ''' <summary>
    ''' Removes the base file and the numbered pieces that ATF's split mode makes from it, trying
    ''' suffixes 1 to 200: "out.txt" also removes any of "out1.txt" through "out200.txt". A name
    ''' with no dot makes it return without deleting anything.
    ''' </summary>
    Public Sub DeleteFileSeries(ByVal strFileName As String)

        Dim intDot As Integer = InStrRev(strFileName, ".")

        Dim j As Integer
        Dim strName As String = ""
        Dim strExt As String = ""
        Dim strNewFile As String = ""

        If intDot = 0 Then Exit Sub
        strExt = Mid(strFileName, intDot)
        strName = Left(strFileName, intDot - 1)
        ' Remove base file
        If File.Exists(strFileName) Then
            File.Delete(strFileName)
        End If
        For j = 1 To 200
            strNewFile = strName & j.ToString & strExt
            If File.Exists(strNewFile) Then
                Kill(strNewFile)
            End If
        Next
    End Sub

    Public Sub FileChangeExt(ByVal strDirName As String, ByVal strOldExt As String, ByVal strNewExt As String)

        ' A failed move, such as onto an existing name, is skipped and the loop goes on to the
        ' next file.
        On Error Resume Next

        Dim f As String
        Dim LForestState As Object
        Dim strFile, strNewFile As String

        LForestState = Directory.GetFiles(strDirName, "*" & strOldExt)
        For Each strFile In LForestState
            strNewFile = strFile.Replace(strOldExt, strNewExt)
            File.Move(strFile, strNewFile)
        Next
    End Sub
    ''' <summary>
    ''' Joins the listed files into strCombFileName line by line through FTA, skipping the output
    ''' file itself and any names that do not exist. Lines are written with PrintLine, so the
    ''' combined file uses CRLF whatever the sources used. From ordinary files only non-blank lines
    ''' without "@" are kept, while files ending in "-tx.txt" or "Registration.txt" contribute every
    ''' line.
    ''' </summary>
    Public Sub CombineTextFiles(ByRef arrFileNames() As String, ByRef strCombFileName As String, ByRef ErrMsg As String)

        Dim strCont As String = ""
        Dim intFF1, i, j As Int16
        Dim strJFI As String = ""
        Dim arrStr(0) As String

        On Error GoTo WriteErr

        frmMain.sbStatusBar.Items(0).Text = "Combining files"

        intFF1 = FreeFile()
        frmMain.PB.Visible = True
        ' The progress maximum comes from the number of files picked in frmMain.OFD1, not from
        ' arrFileNames. The bar advances once for each file actually combined.
        frmMain.PB.Maximum = UBound(frmMain.OFD1.FileNames) + 1
        frmMain.PB.Value = 0
        FileOpen(intFF1, strCombFileName, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        For i = LBound(arrFileNames) To UBound(arrFileNames)
            If File.Exists(arrFileNames(i)) And arrFileNames(i) <> strCombFileName Then
                ' arrStr is reset to an empty array so that FTA replaces it with this file's
                ' lines. The line-ending type FTA detects lands in strCont.
                arrStr = New String() {}
                FTA(arrFileNames(i), arrStr, strCont, ErrMsg)
                For j = LBound(arrStr) To UBound(arrStr)
                    If arrStr(j) <> "" And InStr(arrStr(j), "@") = 0 Then
                        PrintLine(intFF1, arrStr(j))
                    ElseIf Right(arrFileNames(i), 7) = "-tx.txt" Then
                        PrintLine(intFF1, arrStr(j))
                    ElseIf Right(arrFileNames(i), 16) = "Registration.txt" Then
                        PrintLine(intFF1, arrStr(j))
                    End If
                Next
                frmMain.PB.Value += 1
            End If
        Next
        FileClose(intFF1)
        frmMain.PB.Visible = False
        Exit Sub
WriteErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "CombineTextFiles")
    End Sub


    ''' <summary>
    ''' Converts a CR-only file to CRLF in place. The file is read whole in Binary mode into a
    ''' space-filled string of exactly its length. Files that already contain any LF, or have no CR
    ''' at all, are left untouched. During the rewrite, one character code is also swapped for
    ''' another.
    ''' </summary>
    Public Sub MacToDOS(ByRef strFileName As String, ByRef ErrMsg As String)

        Dim intFF As Int16
        Dim l As Integer
        Dim strFC As String = ""

        ErrMsg = ""
        On Error GoTo WriteErr

        l = FileLen(strFileName)
        intFF = FreeFile()
        FileOpen(intFF, strFileName, OpenMode.Binary)
        strFC = Space(l)
        FileGet(intFF, strFC)
        FileClose(intFF)
        If InStr(1, strFC, Chr(10)) = 0 And InStr(1, strFC, Chr(13)) > 0 Then

            ' The skip test checks fixed positions: the first character must be "D" and positions
            ' 5 and 8 must be dots, as in "D123.56.xyz".
            If Microsoft.VisualBasic.Left$(strFC, 1) = "D" And Mid$(strFC, 5, 1) = "." And Mid$(strFC, 8, 1) = "." Then
                ' It's one of the HOA3 files.  dont do anything to these
            Else
                strFC = Replace(strFC, Chr(13), Chr(13) & Chr(10))
                strFC = Replace(strFC, Chr(161), Chr(248))
                ' Output mode truncates the file before the converted text is printed, and Print
                ' adds nothing after it.
                FileOpen(intFF, strFileName, OpenMode.Output)
                Print(intFF, strFC)
                FileClose(intFF)
            End If
        End If

        Exit Sub

WriteErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "MacToDOS")
    End Sub

    ''' <summary>
    ''' Deletes every CR in the file in place, turning CRLF endings into LF. A CR-only file ends up
    ''' with no line breaks at all.
    ''' </summary>
    Public Sub DTU(ByRef strFileName As String, ByRef ErrMsg As String)

        Dim intFF As Int16
        Dim lngLength As Integer
        Dim strFileCont As String = ""

        On Error GoTo WriteErr

        ErrMsg = ""

        lngLength = FileLen(strFileName)
        intFF = FreeFile()
        FileOpen(intFF, strFileName, OpenMode.Binary)
        strFileCont = Space(lngLength)
        FileGet(intFF, strFileCont)
        FileClose(intFF)
        strFileCont = Replace(strFileCont, Chr(13), "")
        FileOpen(intFF, strFileName, OpenMode.Output)
        Print(intFF, strFileCont)
        FileClose(intFF)
        Exit Sub
WriteErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "DTU")
    End Sub
    ''' <summary>
    ''' Removes CRs from a file in place by one of two paths. Names ending in "dsc" are copied byte
    ''' by byte to a scratch file that then replaces the original. Other files are read whole,
    ''' stripped and written back. The read-only test compares the attribute set for equality, so it
    ''' returns early only when ReadOnly is the sole attribute set.
    ''' </summary>
    Public Sub DOSToUnix(ByRef strFileName As String, ByRef ErrMsg As String)

        Dim intFFIn, intFFOut, intEveryOther As Int16
        Dim lngLength, lngCrCount As Integer
        Dim strChar As String = ""
        Dim strFileText As String = ""
        Dim fltTime As Single
        Dim strTempFile As String = ""

        On Error GoTo WriteErr

        ErrMsg = ""

        Dim strNewFl = "c:\test.xml"

        If My.Computer.FileSystem.FileExists(strFileName) Then
            Dim Attrs As FileAttributes = File.GetAttributes(strFileName)
            If Attrs = FileAttributes.ReadOnly Then
                ErrMsg = strFileName & " is read-only!"
                Exit Sub
            End If
        End If

        ' Temp.$$$ in gblAppDataFolder is the same scratch name UnixToDOS uses. A leftover copy is
        ' deleted so that the Binary-mode writes below start from an empty file.
        strTempFile = gblAppDataFolder & "Temp.$$$"
        If File.Exists(strTempFile) Then Kill(strTempFile)

        intFFIn = FreeFile()
        ' The test looks at the last three characters only, case-insensitively, so "file.dsc",
        ' "FILE.DSC" and "filedsc" all take this path.
        If LCase(Microsoft.VisualBasic.Right$(strFileName, 3)) = "dsc" Then
            fltTime = Microsoft.VisualBasic.Timer
            ' Remove cr/lf pairs from desc file, this makes it easy to read with STRING VERB.
            FileOpen(intFFIn, strFileName, OpenMode.Binary)
            intFFOut = FreeFile()
            FileOpen(intFFOut, strTempFile, OpenMode.Binary)

            Do While Not EOF(intFFIn)
                strChar = " "
                FileGet(intFFIn, strChar)
                If EOF(intFFIn) Then Exit Do
                ' Each FileGet fills the one-character buffer. CRs are simply not copied to the
                ' output, and intEveryOther counts them.
                If strChar <> Chr(13) Then
                    FilePut(intFFOut, strChar)
                Else
                    intEveryOther = intEveryOther + 1
                End If
                If lngCrCount Mod 100 = 0 Then
                    If frmMain.PB.Value < frmMain.PB.Maximum Then
                        frmMain.PB.Value += 1
                    End If
                End If
            Loop

            FileClose(intFFIn, intFFOut)
            ' The original is deleted only after both handles are closed, and then the scratch
            ' file takes its name.
            Kill(strFileName)
            Rename(strTempFile, strFileName)
            fltTime = Microsoft.VisualBasic.Timer - fltTime
        Else
            ' See if the file is all on one line, read entire file into a string
            ' are there cr/lf pairs?
            ' or just lfs
            fltTime = Microsoft.VisualBasic.Timer

            If strFileName = "" Then GoTo WriteErr
            ' Input mode with InputString reads LOF characters, which is the whole file, in one
            ' call.
            FileOpen(intFFIn, strFileName, OpenMode.Input)
            strFileText = InputString(intFFIn, LOF(intFFIn))
            FileClose(intFFIn)
            strFileText = Replace(strFileText, Chr(13), "")
            ' The file is deleted before being reopened because Binary mode does not truncate an
            ' existing file. Without this, the shorter stripped text would leave the old tail in
            ' place.
            Kill(strFileName)
            FileOpen(intFFIn, strFileName, OpenMode.Binary)
            FilePut(intFFIn, strFileText)

            FileClose(intFFIn)
            fltTime = Microsoft.VisualBasic.Timer - fltTime
        End If
        Exit Sub

WriteErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "DOSToUnix")
    End Sub
    ''' <summary>
    ''' Converts an LF-only file to CRLF in place. It is rewritten only when it has at least one LF
    ''' and no CR at all, so a file that mixes both endings is not changed. Files matching the fixed
    ''' "D"-and-dots pattern are also left alone.
    ''' </summary>
    Public Sub UTD(ByRef strFileName As String, ByRef ErrMsg As String)

        Dim intFF As Int16
        Dim l As Integer
        Dim strFC As String = ""

        On Error GoTo WriteErr

        ErrMsg = ""

        l = FileLen(strFileName)
        intFF = FreeFile()
        FileOpen(intFF, strFileName, OpenMode.Binary)
        strFC = Space(l)
        FileGet(intFF, strFC)
        FileClose(intFF)
        If InStr(1, strFC, Chr(10)) > 0 And InStr(1, strFC, Chr(13)) = 0 Then
            ' It's one of the HOA3 files.  dont do anything to these
            If Microsoft.VisualBasic.Left$(strFC, 1) = "D" And Mid$(strFC, 5, 1) = "." And Mid$(strFC, 8, 1) = "." Then Exit Sub
            strFC = Replace(strFC, Chr(10), Chr(13) & Chr(10))
            FileOpen(intFF, strFileName, OpenMode.Output)
            Print(intFF, strFC)
            FileClose(intFF)
        End If
        Exit Sub

WriteErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "ModFU", "UTD")
    End Sub

    ''' <summary>
    ''' Converts a file to CRLF endings in place by one of three routes. Names ending in "dsc" go
    ''' byte by byte, files over 10,000,000 bytes go through a line reader, and all others use a
    ''' whole-string replace. On each route an existing CRLF comes out as a single CRLF rather than
    ''' CR CR LF. Errors set Msg and record the text read so far.
    ''' </summary>
    Public Sub UnixToDOS(ByRef strFilename As String, ByRef Msg As String)

        Dim intFFOut, intFFIn, intEveryOther As Int16
        Dim lngLength, lngCrCount As Integer
        Dim strChar As String = ""
        Dim strJunk As String = ""
        Dim strTempFile As String = ""

        On Error GoTo WriteErr

        ' Same sole-attribute read-only test as DOSToUnix, with the message going to Msg.
        If My.Computer.FileSystem.FileExists(strFilename) Then
            Dim Attrs As FileAttributes = File.GetAttributes(strFilename)
            If Attrs = FileAttributes.ReadOnly Then
                Msg = strFilename & " is read-only!"
                Exit Sub
            End If
        End If

        strTempFile = gblAppDataFolder & "Temp.$$$"
        If File.Exists(strTempFile) Then Kill(strTempFile)

        intFFIn = FreeFile()
        If LCase(Microsoft.VisualBasic.Right$(strFilename, 3)) = "dsc" Then
            ' Remove cr/lf pairs from desc file, this makes it easy to read with STRING VERB.
            FileOpen(intFFIn, strFilename, OpenMode.Binary)
            intFFOut = FreeFile()
            FileOpen(intFFOut, strTempFile, OpenMode.Binary)

            Do While Not EOF(intFFIn)
                strChar = " "
                FileGet(intFFIn, strChar)
                If EOF(intFFIn) Then Exit Do
                ' An LF is written as CR LF, and a CR is dropped by jumping to Drop, so a lone CR
                ' joins its two lines.
                If strChar = Chr(10) Then
                    strChar = Chr(13) + strChar
                    FilePut(intFFOut, strChar)
                    intEveryOther = intEveryOther + 1
                ElseIf strChar = Chr(13) Then
                    GoTo Drop
                Else
                    FilePut(intFFOut, strChar)
                End If
Drop:
                If lngCrCount Mod 100 = 0 Then
                    If frmMain.PB.Value < frmMain.PB.Maximum Then
                        frmMain.PB.Value += 1
                    End If
                End If
            Loop

            FileClose(intFFIn, intFFOut)
            Kill(strFilename)
            Rename(strTempFile, strFilename)
        Else
            ' See if the file is all on one line, read entire file into a string
            ' are there cr/lf pairs?
            ' or just lfs
            If FileLen(strFilename) > 10000000 Then
                ' se a stream reader for large files
                Dim sr As New System.IO.StreamReader(strFilename)
                Dim strLine As String
                intFFOut = FreeFile()
                FileOpen(intFFOut, strTempFile, OpenMode.Output)

                ' ReadLine accepts CR, LF or CRLF as a line end, and PrintLine writes each line
                ' with CRLF, so all three styles become CRLF. The last line gains a CRLF even if
                ' it had none.
                Do While Not sr.EndOfStream()
                    strLine = sr.ReadLine
                    PrintLine(intFFOut, strLine)
                Loop
                FileClose(intFFOut)
                sr.Close()
                sr = Nothing
                Kill(strFilename)
                Rename(strTempFile, strFilename)
            Else
                strJunk = My.Computer.FileSystem.ReadAllText(strFilename)
                ' Files below the size limit are loaded whole. Those with no LF are left as they
                ' are, so a CR-only file is not converted on this route.
                If InStr(1, strJunk, Chr(10)) > 0 Then
                    strJunk = Replace(strJunk, Chr(13), "")
                    strJunk = Replace(strJunk, Chr(10), vbCrLf)
                    ' Deleted first because Binary mode writes over the start of an existing file
                    ' without truncating it.
                    Kill(strFilename)
                    FileOpen(intFFIn, strFilename, OpenMode.Binary)
                    FilePut(intFFIn, strJunk)
                    FileClose(intFFIn)
                End If
            End If
        End If
        Exit Sub

WriteErr:
        FileClose()
        Msg = Err.Description
        SaveErrorInfo(Err.Description, strJunk, "ModFU", "UnixToDOS")
    End Sub

    ''' <summary>
    ''' Classifies a file. The extensions .dsc, .jpg and .bmp decide first, without reading any
    ''' content. Otherwise the whole content is scanned in a fixed order where the first match wins:
    ''' a specific marker text gives "PHOTO", any NUL byte "BINARY", any CR "TEXT - DOS" (even
    ''' alongside LFs), any LF "TEXT - UNIX", and anything else "BINARY". An empty file gives
    ''' "UNDETERMINED", and an open or read error returns "Error checking file!".
    ''' </summary>
    Public Function FType(ByRef strFileName As String) As String

        Dim intFF As Int16
        Dim lngLength As Integer
        Dim strJFI As String = ""

        On Error GoTo ReadError

        intFF = FreeFile()
        FileOpen(intFF, strFileName, OpenMode.Binary)
        lngLength = LOF(intFF)

        If LCase$(Microsoft.VisualBasic.Right$(strFileName, 4)) = ".dsc" Then
            FType = "BINARY"
        ElseIf LCase$(Microsoft.VisualBasic.Right$(strFileName, 4)) = ".jpg" Then
            FType = "PHOTO"
        ElseIf LCase$(Microsoft.VisualBasic.Right$(strFileName, 4)) = ".bmp" Then
            FType = "BITMAP"
        Else
            If lngLength > 0 Then
                strJFI = Space(lngLength)
                FileGet(intFF, strJFI)
                If InStr(1, strJFI, "Panasonic") > 0 Then
                    FType = "PHOTO"
                ElseIf InStr(1, strJFI, Chr(0)) > 0 Then
                    FType = "BINARY"
                ElseIf InStr(1, strJFI, vbCr) > 0 Then
                    FType = "TEXT - DOS"
                ElseIf InStr(1, strJFI, Chr(10)) > 0 Then
                    FType = "TEXT - UNIX"
                Else
                    FType = "BINARY"
                End If
            Else
                FType = "UNDETERMINED"
            End If
        End If
        ' FileClose with no arguments closes this handle along with any other FileOpen handles
        ' still open.
        FileClose()
        Exit Function

ReadError:
        FileClose()
        FType = "Error checking file!"
        SaveErrorInfo(Err.Description, "Error checking file!", "ModFU", "FType")
    End Function

    ''' <summary>
    ''' Splits a full path into server, drive letter, folder, base name and extension, all returned
    ''' through ByRef parameters. For "C:\dir\file.txt" it gives Server "", Dletter "C", PName
    ''' "C:\dir\" (with the trailing backslash), FName "file" and Ext "txt" (without the dot). For
    ''' the UNC path "\\srv\share\a.txt", Server becomes "\\srv" and Dletter is not assigned, so it
    ''' keeps the caller's value.
    ''' </summary>
    Public Sub GetPathFileDir(ByRef FullName As String, ByRef Server As String, ByRef Dletter As String, ByRef PName As String, ByRef FName As String, ByRef Ext As String)

        Dim BSPos, DPos, i, l As Int16
        Dim S As String = ""

        If Microsoft.VisualBasic.Left$(FullName, 2) = "\\" Then
            l = Microsoft.VisualBasic.Len(FullName)
            For i = 3 To l
                If Microsoft.VisualBasic.Mid$(FullName, i, 1) = "\" Then
                    Server = Microsoft.VisualBasic.Left$(FullName, i - 1)
                    Exit For
                End If
            Next
        Else
            Server = ""
        End If

        If Server = "" Then
            If InStr(FullName, ":") Then
                ' The drive letter is the character just before the first colon. Without a colon,
                ' "C" is assumed.
                Dletter = Microsoft.VisualBasic.Mid$(FullName, InStr(FullName, ":") - 1, 1)
            Else
                Dletter = "C"
            End If
        End If

        l = Microsoft.VisualBasic.Len(FullName)
        For i = 1 To l
            S = Microsoft.VisualBasic.Mid$(FullName, i, 1)
            If S = "\" Then BSPos = i
            If S = "." Then DPos = i
        Next

        ' Without a dot, the position is set just past the end, so FName runs to the end and Ext
        ' is empty: "C:\dir\file" gives FName "file" and Ext "".
        If DPos = 0 Then DPos = Microsoft.VisualBasic.Len(FullName) + 1

        PName = Microsoft.VisualBasic.Left$(FullName, BSPos)
        FName = Microsoft.VisualBasic.Mid$(FullName, BSPos + 1, DPos - BSPos - 1)
        Ext = Microsoft.VisualBasic.Mid$(FullName, DPos + 1)

    End Sub

    ''' <summary>
    ''' Drops only the extension and keeps the folder: "C:\d\f.txt" gives "C:\d\f". An empty name
    ''' returns "" without calling the Path methods.
    ''' </summary>
    Public Function GetPathFNameWOExt(ByRef Fullname As String) As String

        If Fullname = "" Then
            GetPathFNameWOExt = ""
        Else
            GetPathFNameWOExt = Path.GetDirectoryName(Fullname) & "\" & Path.GetFileNameWithoutExtension(Fullname)
        End If
    End Function

    ''' <summary>
    ''' Same rule as in GetPathFileDir: "D:\data" gives "D", and a path without a colon gives "C".
    ''' </summary>
    Public Function DriveLetter(ByRef strPath As String) As String
        If InStr(strPath, ":") > 0 Then
            DriveLetter = Mid(strPath, InStr(strPath, ":") - 1, 1)
        Else
            DriveLetter = "C"
        End If
    End Function

    ''' <summary>
    ''' Fills arrFiles with the sorted bare file names that match strFileExt in a folder, and sets
    ''' intFi to the index of the chosen file. With an empty strDirectory, the user picks a folder
    ''' in frmMain.FBD1, which starts from the saved OutputDirectory setting and then updates it.
    ''' With blnPromptForFile, the user then picks a file in frmMain.OFD1, and its folder replaces
    ''' strDirectory. intFi is assigned only when a listed name equals the picked file; otherwise it
    ''' keeps the caller's value. Cancelling the folder dialog returns with ErrMsg empty and
    ''' arrFiles unchanged.
    ''' </summary>
    Public Sub GetFileList(ByRef strDirectory As String, ByVal strFileExt As String, ByRef arrFiles() As String, ByRef intFi As Integer, ByVal blnPromptForFile As Boolean, ByRef ErrMsg As String)

        Dim ThisDir As FolderBrowserDialog
        Dim ThisFile As OpenFileDialog
        Dim MM As Integer
        Dim intJFI As Integer = 0
        Dim strFile As String = "" 'Returns short name for win files

        On Error GoTo SubErr
        ErrMsg = ""

        ' An empty or "*.*" extension becomes "*", so the search pattern below is "*.*".
        If strFileExt = "" Or strFileExt = "*.*" Then strFileExt = "*"

        If strDirectory = "" Then
            ThisDir = frmMain.FBD1
            strDirectory = GetSetting(My.Application.Info.Title, "Settings", "OutputDirectory", "c:\")
            ThisDir.Description = "Select directory:"
            If IO.Directory.Exists(strDirectory) Then
                ThisDir.SelectedPath = strDirectory
            End If
            If ThisDir.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If
            ThisDir = Nothing
            strDirectory = frmMain.FBD1.SelectedPath & "\"
            SaveSetting(My.Application.Info.Title, "Settings", "OutputDirectory", strDirectory)
        End If

        If Not IO.Directory.Exists(strDirectory) Then strDirectory = "c:\"

        If blnPromptForFile = True Then
            ThisFile = frmMain.OFD1
            ' Filter text has the form "description|pattern"; for "txt" it reads "*.txt| *.txt".
            ThisFile.Filter = "*." & strFileExt & "| *." & strFileExt
            ThisFile.Title = "Open File"
            ThisFile.FileName = ""
            ThisFile.InitialDirectory = strDirectory
            ThisFile.DefaultExt = strFileExt

            ThisFile.ShowDialog()
            ThisFile = Nothing
            ' The ShowDialog result is not checked. An empty FileName, which is what Cancel leaves
            ' since the name was cleared above, is what signals that no file was chosen.
            If frmMain.OFD1.FileName = "" Then
                ErrMsg = "No file selected!"
                Exit Sub
            Else
                strDirectory = System.IO.Path.GetDirectoryName(frmMain.OFD1.FileName) & "\"
                strFile = System.IO.Path.GetFileName(frmMain.OFD1.FileName)
            End If
        Else
            If Not IO.Directory.Exists(strDirectory) Then
                ErrMsg = "Directory does not exist"
                Exit Sub
            End If
        End If

        frmMain.ToolStripStatusLabel1.Text = "Getting file list ..."
        Application.DoEvents()

        ' ChDir makes this folder the process's current directory, and that change lasts after the
        ' call returns.
        ChDir(strDirectory)
        arrFiles = IO.Directory.GetFiles(strDirectory, "*." & strFileExt)
        SortStringList(arrFiles, 1)
        For MM = LBound(arrFiles) To UBound(arrFiles)
            arrFiles(MM) = System.IO.Path.GetFileName(arrFiles(MM))
            If arrFiles(MM) = strFile Then
                intFi = MM
            End If
        Next

        frmMain.ToolStripStatusLabel1.Text = ""

        Exit Sub

SubErr:
        FileClose()

        frmMain.ToolStripStatusLabel1.Text = ""

        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "modFU", "GetFileList")
    End Sub
    ''' <summary>
    ''' Lists the .jpg files in strDirectory whose names start with strPID, sorted and stripped of
    ''' their folder. There is no handler, so a missing folder throws to the caller.
    ''' </summary>
    Public Sub GetPhotoFileListByPID(ByRef strDirectory As String, ByVal strPID As String, ByRef arrFiles() As String)
        ' strip access routes
        Dim iLoop As Integer

        arrFiles = IO.Directory.GetFiles(strDirectory, strPID & "*.jpg")
        SortStringList(arrFiles, 1)
        For iLoop = LBound(arrFiles) To UBound(arrFiles)
            arrFiles(iLoop) = System.IO.Path.GetFileName(arrFiles(iLoop))
        Next

        frmMain.ToolStripStatusLabel1.Text = ""

    End Sub
    ''' <summary>
    ''' Replaces spaces with underscores in the file-name part only, keeping the folder as it is:
    ''' "C:\My Docs\a b.txt" becomes "C:\My Docs\a_b.txt". If the text contains any "/", the last
    ''' "/" marks the split and backslashes are ignored.
    ''' </summary>
    Public Function FixFName(ByRef strFileName As String) As String
        ' Strips individual file name from path and replaces blanks w/underscores
        Dim strFName As String = ""
        Dim strPath As String = ""
        Dim intBackSl As Int16

        If InStr(1, strFileName, "/") > 0 Then
            intBackSl = InStrRev(strFileName, "/")
        Else
            intBackSl = InStrRev(strFileName, "\")
        End If

        If intBackSl > 0 Then
            strPath = Microsoft.VisualBasic.Left(strFileName, intBackSl)
            strFName = Mid(strFileName, intBackSl + 1)
            strFName = Replace(strFName, " ", "_")
            FixFName = strPath & strFName
        Else
            strFName = strFileName
            strFName = Replace(strFName, " ", "_")
            FixFName = strFName
        End If
    End Function
    ''' <summary>
    ''' Makes a string usable as a single file name. Path separators and the other listed symbols
    ''' become underscores, while "+" and "&amp;" are removed outright, so "a/b+c&amp;d.txt" becomes
    ''' "a_bcd.txt". A full path such as "C:\x" turns into the single name "C__x".
    ''' </summary>
    Public Function FixFName2(ByRef strFileName As String) As String

        Dim strTemp As String = ""
        ' change: (
        ' \ / < > : " | ? * =   ^ FRO Jacket creation tool  doesnt like these symbols
        ' + & ELVIVEX work reqt. does not like these symbols
        strTemp = Replace(strFileName, "\", "_")
        strTemp = Replace(strTemp, "/", "_")
        strTemp = Replace(strTemp, "<", "_")
        strTemp = Replace(strTemp, ">", "_")
        strTemp = Replace(strTemp, ":", "_")
        strTemp = Replace(strTemp, Chr(34), "_")
        strTemp = Replace(strTemp, "|", "_")
        strTemp = Replace(strTemp, "?", "_")
        strTemp = Replace(strTemp, "*", "_")
        strTemp = Replace(strTemp, "=", "_")
        strTemp = Replace(strTemp, "+", "")
        strTemp = Replace(strTemp, "&", "")
        FixFName2 = strTemp
    End Function

    ''' <summary>
    ''' Normalises a picture name: the base name is upper-cased with spaces turned into underscores,
    ''' the extension is lower-cased, and the folder is kept as given. For "C:\pics\my pic.JPG" the
    ''' last backslash is at 8 and the last dot at 15, so 15-8-1 = 6 characters give "MY_PIC", and
    ''' the result is "C:\pics\MY_PIC.jpg". Because the parameter is ByRef, the caller's variable is
    ''' trimmed as well.
    ''' </summary>
    Public Function FixPicName(ByRef strFileName As String) As String

        Dim intBackSl As Int16
        Dim intDot As Int16
        Dim strFName As String = ""
        Dim strExt As String = ""
        Dim strPath As String = ""

        strFileName = Trim(strFileName)

        If InStr(1, strFileName, "/") > 0 Then
            intBackSl = InStrRev(strFileName, "/")
            strPath = Microsoft.VisualBasic.Left$(strFileName, intBackSl)
            strFName = Mid(strFileName, intBackSl + 1)
        ElseIf InStr(1, strFileName, "\") > 0 Then
            intBackSl = InStrRev(strFileName, "\")
            strPath = Microsoft.VisualBasic.Left$(strFileName, intBackSl)
            strFName = Mid(strFileName, intBackSl + 1)
        Else
            strFName = strFileName
            strPath = ""
        End If

        intDot = InStrRev(strFileName, ".")
        If intDot > 0 Then
            ' Math.Max keeps the length at zero or more when the last dot lies inside the folder
            ' part, which gives an empty base name.
            strFName = UCase(Microsoft.VisualBasic.Left$(strFName, Math.Max(intDot - intBackSl - 1, 0)))
            strFName = Replace(strFName, " ", "_")
            strExt = LCase(Mid(strFileName, intDot + 1))
            FixPicName = strPath + strFName + "." + strExt
        Else
            ' Without any dot, only the upper-cased name part is returned, without its folder.
            FixPicName = UCase(strFName)
        End If
    End Function

    ''' <summary>
    ''' Returns the part after the last separator, with "/" taking precedence when present:
    ''' "C:\d\a.txt" gives "a.txt". A name with no separator comes back whole, because InStrRev
    ''' returns 0.
    ''' </summary>
    Public Function GetFNameExt(ByRef strFileName As String) As String
        ' Strips individual file name from path and returns file name with ext.
        Dim intBackSl As Int16

        If InStr(1, strFileName, "/") > 0 Then
            intBackSl = InStrRev(strFileName, "/")
        Else
            intBackSl = InStrRev(strFileName, "\")
        End If

        GetFNameExt = Mid(strFileName, intBackSl + 1)
    End Function

    ''' <summary>
    ''' Rewrites a text file sorted, with blank and repeated lines removed, keeping its line-ending
    ''' style. A file containing any CRLF is split on CRLF and written back with PrintLine's CRLF;
    ''' otherwise it is split on LF and written back with bare LFs. Each line is compared with the
    ''' last one written, so a duplicate is dropped when the sort places it next to its twin.
    ''' </summary>
    Public Sub SortFile(ByRef strFileName As String, ByRef ErrMsg As String)

        Dim boolCrLf As Boolean
        Dim MM As Integer, intFF As Int16
        Dim strFileCon As String = ""
        Dim arrLines() As String
        Dim strPrevLine As String = ""

        On Error GoTo SubErr
        ErrMsg = ""

        intFF = FreeFile()

        FileOpen(intFF, strFileName, OpenMode.Input)
        strFileCon = InputString(intFF, LOF(intFF))
        FileClose(intFF)

        If InStr(strFileCon, vbCrLf) > 0 Then
            arrLines = Split(strFileCon, vbCrLf)
            boolCrLf = False
        Else
            arrLines = Split(strFileCon, Chr(10))
            ' boolCrLf is True in the LF-only case, and the write loop uses it to choose a bare
            ' LF.
            boolCrLf = True
        End If

        SortStringList(arrLines, 1)

        FileOpen(intFF, strFileName, OpenMode.Output)
        For MM = LBound(arrLines) To UBound(arrLines)
            ' Empty or all-space lines are skipped without updating strPrevLine.
            If arrLines(MM) <> strPrevLine Then
                If Trim(arrLines(MM)) <> "" Then
                    If boolCrLf = True Then
                        Print(intFF, arrLines(MM) & Chr(10))
                    Else
                        PrintLine(intFF, arrLines(MM))
                    End If
                    strPrevLine = arrLines(MM)
                End If
            End If
        Next
        FileClose(intFF)
        Exit Sub

SubErr:
        FileClose()

        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "modFU", "SortFile")
    End Sub

    ''' <summary>
    ''' Collects the lower-cased names of files in strDirName whose last three characters match
    ''' strExt case-insensitively, so strExt is a three-letter extension such as "txt" with no dot.
    ''' The array keeps one spare empty slot at the end: two matches give three elements with index
    ''' 2 unused, and no match leaves a single empty element.
    ''' </summary>
    Public Sub GetFileNameArray(ByRef strDirName As String, ByRef strExt As String, ByRef arrFileNames() As String, ByRef ErrMsg As String)

        Dim intIterator As Int16
        Dim strFile As String = ""

        If Trim(strDirName) = "" Then
            ErrMsg = "Folder not found!"
            Exit Sub
        Else

            On Error GoTo SubErr

            ErrMsg = ""
            ReDim arrFileNames(0)
            If Not IO.Directory.Exists(strDirName) Then
                ErrMsg = "Folder not found!"
                Exit Sub
            End If

            ChDir(strDirName)

            ' Dir with attribute 0 lists normal files, and each later Dir() call returns the next
            ' match until it returns "". Any "~" is removed from a name before matching and
            ' storing, so stored names can differ from the names on disk.
            strFile = Dir(strDirName, 0)
            strFile = Replace(strFile, "~", "")
            While strFile <> ""
                If LCase(Microsoft.VisualBasic.Right$(strFile, 3)) = LCase(strExt) Then
                    intIterator += 1
                    ' Resizing to intIterator after the increment while storing at intIterator - 1
                    ' is what leaves the trailing empty slot.
                    ReDim Preserve arrFileNames(intIterator)
                    arrFileNames(intIterator - 1) = LCase(strFile)
                End If
                strFile = Dir()
                strFile = Replace(strFile, "~", "")
            End While
            Exit Sub

SubErr:
            FileClose()
            ErrMsg = Err.Description
            SaveErrorInfo(Err.Description, ErrMsg, "modFU", "GetFileNameArray")
        End If

    End Sub

    ''' <summary>
    ''' Copies the non-blank entries of arrInput to arrOutput after stripping CR and LF from each,
    ''' leaving surrounding spaces in place. For {"a" &amp; vbCr, "  ", "b"} the output is {"a",
    ''' "b"}. An all-blank input leaves arrOutput as one empty element.
    ''' </summary>
    Public Sub RemBlanksInArray(ByRef arrInput() As String, ByRef arrOutput() As String, ByRef ErrMsg As String)
        ' remove blank entries in a kiss array & resize the array (shorten it)
        Dim strJFI As String
        Dim i, j As Integer

        On Error GoTo SubErr

        ReDim arrOutput(0)

        ' j starts one below the lower bound, so the first kept entry lands at LBound.
        j = LBound(arrInput) - 1
        For i = LBound(arrInput) To UBound(arrInput)
            strJFI = arrInput(i)
            strJFI = Replace(arrInput(i), vbCr, "")
            strJFI = Replace(strJFI, vbLf, "")
            If Trim(strJFI) <> "" Then
                j = j + 1
                ReDim Preserve arrOutput(j)
                arrOutput(j) = strJFI
            End If
        Next
        Exit Sub
SubErr:
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "modFU", "RemBlanksInArray")
    End Sub

    ''' <summary>
    ''' Appends strData plus a CRLF to the log, creating the file if it is missing. There is no
    ''' error handler, so a failure to open the file propagates to the caller.
    ''' </summary>
    Public Sub WriteToLog(ByVal strLogFileName As String, ByVal strData As String)
        Dim intFF As Int16

        intFF = FreeFile()

        FileOpen(intFF, strLogFileName, OpenMode.Append, OpenAccess.Write)
        PrintLine(intFF, strData)
        FileClose(intFF)
    End Sub
    ''' <summary>
    ''' Returns True as soon as one *.err file is found directly in strDirectory. Subfolders are not
    ''' searched, and a missing folder throws.
    ''' </summary>
    Public Function errorFilesExist(ByRef strDirectory As String) As Boolean

        Dim f As String
        errorFilesExist = False
        For Each f In My.Computer.FileSystem.GetFiles(strDirectory, FileIO.SearchOption.SearchTopLevelOnly, "*.err")
            If My.Computer.FileSystem.FileExists(f) Then
                errorFilesExist = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Deletes each zero-length file directly in strDirectory and returns True. The first error
    ''' stops the loop, is recorded with SaveErrorInfo and returns False, so later files are left
    ''' unchecked.
    ''' </summary>
    Public Function KillEmptyFile(ByRef strDirectory As String) As Boolean

        Dim f As String

        On Error GoTo ErrEnd

        For Each f In My.Computer.FileSystem.GetFiles(strDirectory, FileIO.SearchOption.SearchTopLevelOnly)
            If FileLen(f) = 0 Then
                My.Computer.FileSystem.DeleteFile(f)
            End If
        Next
        Return True
ErrEnd:
        SaveErrorInfo(Err.Description, "", "modFU", "KillEmptyFile")
        Return False

    End Function

    ''' <summary>
    ''' Returns the free bytes on the drive as a Double, taken from DriveInfo.TotalFreeSpace. That
    ''' figure counts all free space, not just the space available under the user's quota.
    ''' </summary>
    Public Function FreeDiskSpace(ByVal sDriveLetter As String) As Double

        Dim objDrive As System.IO.DriveInfo = My.Computer.FileSystem.GetDriveInfo(sDriveLetter)

        Return objDrive.TotalFreeSpace
    End Function

    ''' <summary>
    ''' Only "SpecAppDir" is recognised; any other key returns an empty string.
    ''' </summary>
    Public Function GetSpecFolder(ByVal strFolderType As String) As String
        GetSpecFolder = ""
        Select Case strFolderType
            Case "SpecAppDir"
                ' by start of user's Roaming directory
                GetSpecFolder = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        End Select
    End Function

    ''' <summary>
    ''' Fills cbo with the lines of a text file read through FTA, turning semicolons into spaces and
    ''' skipping blank lines. The drop-down width is the longest right-trimmed line times the font
    ''' size in points, so a 20-character longest line at 9 points gives 180 pixels. A positive
    ''' intChar then cuts the current text to that many characters and removes semicolons. If FTA
    ''' reports an error, the routine returns with the list already cleared.
    ''' </summary>
    Public Sub LoadCombo(ByVal strSrcFileName As String, ByRef cbo As ComboBox, ByVal intChar As Integer, _
     ByRef ErrMsg As String)

        Dim MM As Integer
        Dim cboWidth, intPtSize As Int16
        Dim strFi As String = ""
        Dim strCont As String = ""
        Dim arrStr(0) As String

        intPtSize = Val(cbo.Font.Size)
        cbo.Items.Clear()
        FTA(strSrcFileName, arrStr, strCont, ErrMsg)
        If ErrMsg <> "" Then Exit Sub

        For MM = LBound(arrStr) To UBound(arrStr)
            arrStr(MM) = Replace(arrStr(MM), ";", " ")
            If Trim(arrStr(MM)) <> "" Then cbo.Items.Add(RTrim(arrStr(MM)))
            If Len(RTrim(arrStr(MM))) > cboWidth Then cboWidth = Len(RTrim(arrStr(MM)))
        Next

        If cboWidth > 0 Then cbo.DropDownWidth = cboWidth * intPtSize

        If intChar > 0 Then
            cbo.Text = Trim(Microsoft.VisualBasic.Left(cbo.Text, intChar))
            cbo.Text = Replace(cbo.Text, ";", "")
        End If
    End Sub

    ''' <summary>
    ''' Adds intLength characters from the 1-based column intStartCol of each non-blank line, where
    ''' a length of 0 means 80. The drop-down width is a fixed 9 pixels per character, which is 720
    ''' at the default.
    ''' </summary>
    Public Sub LoadComboPart(ByVal strSrcFileName As String, ByRef cbo As ComboBox, ByVal intStartCol As Int16, _
     ByVal intLength As Int16, ByRef ErrMsg As String)

        Dim MM As Integer
        Dim strCont As String = ""
        Dim arrStr(0) As String

        If intLength = 0 Then intLength = 80
        cbo.Items.Clear()
        FTA(strSrcFileName, arrStr, strCont, ErrMsg)
        If ErrMsg <> "" Then Exit Sub

        For MM = LBound(arrStr) To UBound(arrStr)
            If Trim(arrStr(MM)) <> "" Then cbo.Items.Add(Mid$(arrStr(MM), intStartCol, intLength))
        Next
        cbo.DropDownWidth = intLength * 9

    End Sub
    ''' <summary>
    ''' Lists the lines whose field at intMatchCol, intMatchColWidth wide, equals strMatch, or every
    ''' line when strMatch is empty. Each item is the intCol1 field with semicolons turned into
    ''' spaces, plus a space and the intCol2 field when intCol2 &gt; 0. For the line "A01 Widget
    ''' Blue" with the match at 1/3, column 1 at 5/6 and column 2 at 13/4, the item is "Widget
    ''' Blue". The width grows only in the two-column case, to 9 pixels per character of the longest
    ''' trimmed line.
    ''' </summary>
    Public Sub LoadComboCat(ByVal strSrcFileName As String, ByRef cbo As ComboBox, ByVal strMatch As String, _
        ByVal intMatchCol As Integer, ByVal intMatchColWidth As Integer, ByVal intCol1 As Integer, _
         ByVal intCol1Width As Integer, ByVal intCol2 As Integer, ByVal intCol2Width As Integer, ByRef ErrMsg As String)

        Dim MM As Integer
        Dim cboWidth As Int16
        Dim StrOutput, strBuf, strCont As String
        Dim arrStr(0) As String

        strCont = ""
        ' The current text is saved before Items.Clear and put back afterwards, so the user's
        ' entry survives the reload.
        strBuf = Trim(cbo.Text)
        cbo.Items.Clear()
        FTA(strSrcFileName, arrStr, strCont, ErrMsg)
        If ErrMsg <> "" Then Exit Sub

        For MM = LBound(arrStr) To UBound(arrStr)
            If Mid(arrStr(MM), intMatchCol, intMatchColWidth) = strMatch Or strMatch = "" Then
                StrOutput = Mid(arrStr(MM), intCol1, intCol1Width)
                StrOutput = Replace(StrOutput, ";", " ")
                If intCol2 > 0 Then
                    StrOutput = StrOutput & " " & Mid(arrStr(MM), intCol2, intCol2Width)
                    If cboWidth < Len(Trim(arrStr(MM))) Then cboWidth = Len(Trim(arrStr(MM)))
                End If
                If Trim(StrOutput) <> "" Then cbo.Items.Add(StrOutput)
            End If
        Next
        cbo.Text = strBuf
        If cboWidth > 0 Then cbo.DropDownWidth = cboWidth * 9
    End Sub

    ''' <summary>
    ''' Keeps only the part after the last separator of each entry, changing the array in place.
    ''' Entries without a separator are left unchanged.
    ''' </summary>
    Public Sub RemPathFromFileArray(ByRef arrFile() As String)
        Dim MM, BSP As Int16

        For MM = LBound(arrFile) To UBound(arrFile)
            ' Mono's Directory.GetFiles joins folder and name with "/" (e.g. "photos\/a.jpg").
            BSP = InStrRev(Replace(arrFile(MM), "/", "\"), "\")
            If BSP > 0 Then
                arrFile(MM) = Microsoft.VisualBasic.Mid(arrFile(MM), BSP + 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the domain part of My.User.Name, so "DOMAIN\name" becomes "name". A name without a
    ''' backslash is returned as it is.
    ''' </summary>
    Public Function GetUserName() As String
        Dim strUNm As String = ""
        Dim intBSp As Int16

        strUNm = My.User.Name
        intBSp = InStr(strUNm, "\")
        If intBSp > 0 Then
            strUNm = Mid(strUNm, intBSp + 1)
        End If

        GetUserName = strUNm
    End Function
    ''' <summary>
    ''' Kills each process with the given name (which has no ".exe"), waiting up to one second for
    ''' each to exit. The result is True whenever the function returns, and a failure to kill a
    ''' process throws to the caller.
    ''' </summary>
    Public Function KillProcess(strProcName As String) As Boolean
        Dim Prcss As Process
        Dim objs() As Process
        objs = System.Diagnostics.Process.GetProcessesByName(strProcName)
        For Each Prcss In objs
            Prcss.Kill()
            Prcss.WaitForExit(1000)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Replaces each character whose Asc code is below 32 or above 126 with strReplacement, which
    ''' may be empty to delete them instead. Line breaks count too, so multi-line text becomes a
    ''' single line. For example, "a" &amp; vbTab &amp; "b" with "_" gives "a_b".
    ''' </summary>
    Public Function DelBadCharInString(ByRef strInput As String, ByVal strReplacement As String) As String

        Dim strOutput As String
        Dim strChar As String
        Dim i, strLen, intValue As Int32

        strOutput = ""
        strLen = Len(strInput)

        For i = 1 To strLen
            strChar = Mid(strInput, i, 1)
            intValue = Asc(strChar)
            If intValue < 32 Or intValue > 126 Then
                strOutput &= strReplacement
            Else
                strOutput &= strChar
            End If
        Next
        Return strOutput
    End Function

    ''' <summary>
    ''' Writes a report with one row per byte of InFile: its 1-based position, a name for control
    ''' codes or else the character itself, and its numeric code, aligned at columns 14 and 40.
    ''' Every 1000 bytes the progress bar is set to the count in thousands, so its Maximum must
    ''' allow the file size divided by 1000. The report ends with a total formatted with thousands
    ''' separators, such as 12,345.
    ''' </summary>
    Public Sub AnalyzeFile(ByRef InFile As String, ByRef OutFile As String)

        Dim z As Integer
        Dim strAscii As String
        Dim intFF, intOutFF, intAscii As Int16

        intFF = FreeFile()
        FileOpen(intFF, InFile, OpenMode.Binary)
        intOutFF = FreeFile()
        FileOpen(intOutFF, OutFile, OpenMode.Output)

        PrintLine(intOutFF, "Position", TAB(14), "Char", TAB(40), "Ascii Code")

        Do While EOF(intFF) = False
            Dim strChar As String = " "
            FileGet(intFF, strChar)
            z = z + 1
            If z Mod 1000 = 0 Then frmMain.PB.Value = z \ 1000
            intAscii = Asc(strChar)
            Select Case intAscii
                Case 0 : strAscii = "Null"
                Case 1 : strAscii = "SOH"
                Case 2 : strAscii = "SOT"
                Case 3 : strAscii = "EOT"
                Case 6 : strAscii = "ACK"
                Case 7 : strAscii = "Bell"
                Case 8 : strAscii = "Bsp"
                Case 9 : strAscii = "H Tab"
                Case 10 : strAscii = "LF"
                Case 11 : strAscii = "V Tab"
                Case 12 : strAscii = "FF"
                Case 13 : strAscii = "CR"
                Case 14 : strAscii = "Shift out"
                Case 15 : strAscii = "Shift in"
                Case 16 : strAscii = "Data link escape"
                Case 17 : strAscii = "Device control 1"
                Case 18 : strAscii = "Device control 2"
                Case 19 : strAscii = "Device control 3"
                Case 20 : strAscii = "Device control 4"
                Case 21 : strAscii = "NAC"
                Case 22 : strAscii = "Synchronous idic"
                Case 23 : strAscii = "End of transmission block"
                Case 24 : strAscii = "Cancel"
                Case 25 : strAscii = "End of medium"
                Case 26 : strAscii = "Substitute"
                Case 27 : strAscii = "Escape"
                Case 28 : strAscii = "File separator"
                Case 29 : strAscii = "Group separator"
                Case 30 : strAscii = "Record separator"
                Case 31 : strAscii = "Unit separator"
                Case 32 To 125 : strAscii = strChar
                Case 127 : strAscii = "Delete"
                Case 128 To 175 : strAscii = "Extended ASCII character"
                Case 176 : strAscii = "Degree symbol"
                Case 177 To 255 : strAscii = "Extended ASCII character"
                Case Else : strAscii = "Other"
            End Select

            If strAscii <> "" Then
                Print(intOutFF, z)
                Print(intOutFF, TAB(14), strAscii)
                PrintLine(intOutFF, TAB(40), intAscii)
            End If
        Loop

        PrintLine(intOutFF, "")
        PrintLine(intOutFF, z.ToString("###,###,##0"), TAB(13), "Characters checked.")

        FileClose(intFF, intOutFF)

    End Sub
    ''' <summary>
    ''' Appends the user's email address as a final line, ending in CRLF when blnDos is set and in
    ''' LF otherwise. The address comes from the saved Email setting. If none is saved, the user is
    ''' asked, and an entry containing "@" is saved for next time. Any other entry is replaced by
    ''' user name, "@", computer name for this call only, so the prompt appears again on the next
    ''' call.
    ''' </summary>
    Public Sub AddEmailToFile(ByVal strFileName As String, ByVal blnDos As Boolean, ByRef ErrMsg As String)

        Dim strEmail As String = GetSetting(My.Application.Info.Title, "Settings", "Email", "")
        Dim intFF As Integer = FreeFile()

        On Error GoTo WriteErr

        strEmail = GetSetting(My.Application.Info.Title, "Settings", "Email", "")
        If strEmail = "" Then
            strEmail = InputBox("Please enter your email address:", , )
            If InStr(strEmail, "@") > 0 Then
                SaveSetting(My.Application.Info.Title, "Settings", "Email", strEmail)
            Else
                strEmail = GetUserName() & "@" & My.Computer.Name
            End If
        End If

        FileOpen(intFF, strFileName, OpenMode.Append)
        If blnDos Then
            PrintLine(intFF, strEmail)
        Else
            Print(intFF, strEmail & Chr(10))
        End If
        FileClose(intFF)
        Exit Sub
WriteErr:
        FileClose()
        ErrMsg = Err.Description
        SaveErrorInfo(Err.Description, ErrMsg, "modFU", "AddEmailToFile")
    End Sub
    ''' <summary>
    ''' Drops the final line by reading the file with FTA, shortening the array by one and writing
    ''' it back with ATF in the same line-ending style, ending with a line end. FTA already discards
    ''' a trailing empty line, so "a\nb\n" loses "b" and becomes "a\n".
    ''' </summary>
    Public Sub RemoveLastLine(ByVal strFileName As String, ByRef ErrMsg As String)
        Dim arrLines(0) As String
        Dim strFT As String = ""

        FTA(strFileName, arrLines, strFT, ErrMsg)
        If ErrMsg <> "" Then Exit Sub

        Dim nItems As Integer = UBound(arrLines) - 1
        ReDim Preserve arrLines(nItems)
        ATF(strFileName, arrLines, strFT, ErrMsg, 0)
    End Sub
    ''' <summary>
    ''' Upper-cases each element in place.
    ''' </summary>
    Public Sub CapAllText(ByRef arrOfText() As String)

        Dim MM As Integer
        For MM = LBound(arrOfText) To UBound(arrOfText)
            arrOfText(MM) = UCase(arrOfText(MM))
        Next
    End Sub
    ''' <summary>
    ''' Opens a frmEdit window either on a file (blnFile True, with FName as its path) or on text
    ''' passed directly in FName. Line ends appear as LF in the box, and blnUnix records whether the
    ''' source used bare LFs. The window size comes from the line count and the orientation, and
    ''' then intMode picks view, edit or all-character mode, modal or not. Errors are shown in a
    ''' message box rather than returned.
    ''' </summary>
    Public Sub ViewFile(ByRef FName As String, ByVal blnFile As Boolean, Optional ByVal intMode As Int16 = 0, Optional ByVal strCaption As String = "", _
     Optional ByVal strOrient As String = "P", Optional ByVal blnWordWrap As Boolean = False, _
     Optional ByVal blnSort As Boolean = False, Optional blnHighlightO As Boolean = False, Optional strExt As String = "txt")

        Dim z, intRow As Integer
        Dim intCol As Int16
        Dim arrLines() As String
        Dim strCont As String = ""
        Dim z1 As New frmEdit
        Dim FormH As Integer = 16
        ' The Font Size setting is the basis for character width: the default 10 gives
        ' intCharSpace 9 pixels per column, while 12 gives 10.8, rounded to 11.
        Dim FormW As Integer = GetSetting(My.Application.Info.Title, "Settings", "Font Size", "10")
        Dim intCharSpace As Integer
        Dim OScreen As Rectangle
        Dim strT As String = ""

        OScreen = Screen.PrimaryScreen.WorkingArea
        intCharSpace = FormW * 0.9


        On Error GoTo SubErr

        z1.txtEdit.WordWrap = blnWordWrap
        If blnWordWrap = True Then
            z1.mnuWrapText.Text = "Scroll Text"
        Else
            z1.mnuWrapText.Text = "Wrap Text"
        End If


        If blnFile Then
            If File.Exists(FName) Then
                z1.EditFileName = FName
                z1.Tag = FName
                z1.Text = strCaption
                ' FTS sets strT only on failure, so a non-empty strT jumps to the error message.
                FTS(FName, strCont, strT)
                ' Can't detect with Text Verb if file is CRLF or just LF (Unix)
                If strT <> "" Then GoTo SubErr
                If InStr(strCont, vbCrLf) > 0 Then
                    z1.txtEdit.Text = Replace(strCont, vbCrLf, Chr(10))
                    z1.blnUnix = False
                Else
                    z1.txtEdit.Text = strCont
                    z1.blnUnix = True
                End If
            Else
                strT = "File not found!"
                GoTo SubErr
            End If
        Else
            ' may have both diff types
            If InStr(FName, vbCrLf) > 0 Then ' I test for crlf because you cant have an unix file with BOTH types
                z1.txtEdit.Text = Replace(FName, vbCrLf, Chr(10))
                z1.blnUnix = False
            Else
                If InStr(FName, Chr(10)) > 0 Then
                    z1.txtEdit.Text = FName
                    z1.blnUnix = True
                Else
                    z1.txtEdit.Text = FName
                    z1.blnUnix = False
                End If
            End If
            z1.Tag = "Text"
            If strExt = "csv" Then
                z1.Tag = "csv"
            End If
            z1.txtEdit.DetectUrls = True
        End If
        z1.Text = strCaption

        ' intRow is the last index after splitting on LF, one less than the line count. intCol is
        ' the longest line among the first 1001 lines, capped at 150 below. Text without any LF
        ' keeps intRow at 0 and uses its whole length as intCol.
        If InStr(z1.txtEdit.Text, Chr(10)) > 0 Then
            arrLines = Split(z1.txtEdit.Text, Chr(10))
            intRow = UBound(arrLines)
            For z = LBound(arrLines) To UBound(arrLines)
                If Len(arrLines(z)) > intCol Then
                    intCol = Len(arrLines(z))
                End If
                If z = 1000 Then Exit For
            Next
            If blnSort Then
                SortStringList(arrLines, 1)
                z1.txtEdit.Text = Join(arrLines, Chr(10))
            End If
        Else
            intCol = Len(z1.txtEdit.Text)
        End If

        Dim UC As Int16 = (OScreen.Width / 8)  ' default width (usually around 200)
        If strCaption = "Mark Data" Then UC = 80
        If intCol > 150 Then intCol = 150

        z1.intColumns = 80

        If Not z1.WindowState = FormWindowState.Minimized Then

            ' P RIGHT VIEW THE FILE (2 Buttons) L=>  P=> N => D=>

            Select Case strOrient
                Case "P"
                    ' Heights are 16 pixels per line plus 7 lines of margin, so 20 lines (intRow
                    ' 19) give 416. "P" fixes 85 columns for 80-column text and "L" fixes 137 for
                    ' 132 columns. "N" sizes to the longest line, and "D" adds 5 columns and
                    ' passes True for all three flags.
                    z1.SizeForm(85 * intCharSpace, (intRow + 7) * FormH, False, True, blnWordWrap)
                    z1.intColumns = 80
                    z1.intRows = intRow
                Case "L"
                    z1.SizeForm(137 * intCharSpace, (intRow + 7) * FormH, False, True, blnWordWrap)
                    z1.intColumns = 132
                    z1.intRows = intRow
                Case "N"
                    z1.SizeForm(intCol * intCharSpace, (intRow + 7) * FormH, False, True, blnWordWrap)
                    z1.intColumns = intCol
                    z1.intRows = intRow
                Case "D"
                    z1.SizeForm((intCol + 5) * intCharSpace, (intRow + 7) * FormH, True, True, True)
                    z1.intColumns = intCol + 1
                    z1.intRows = intRow
            End Select
        End If

        z1.ChangesNotSaved = False
        z1.Name = "frmViewIt"
        If blnHighlightO Then
        End If

        LoadFormLocationSize(z1)

        Select Case intMode
            Case 0 ' View only, non modal
                z1.EditFileMode = "View"
                z1.Show()
            Case 1 ' view only, modal
                z1.EditFileMode = "View"
                z1.TopMost = True
                z1.ShowDialog()
                z1.TopMost = False
            Case 2 ' edit, non modal
                z1.EditFileMode = "Edit"
                z1.Show()
            Case 3 ' edit, modal
                z1.EditFileMode = "Edit"
                z1.TopMost = True
                z1.ShowDialog()
                z1.TopMost = False
            Case 4 ' Show all characters, non modal
                z1.EditFileMode = "AllChar"
                z1.Show()
            Case 5 ' Show all characters, modal
                z1.EditFileMode = "AllChar"
                z1.TopMost = True
                z1.ShowDialog()
                z1.TopMost = False
        End Select
        Exit Sub

SubErr:
        FileClose()
        MsgBox(strT & vbCrLf & Err.Description, , "View File")
        SaveErrorInfo(Err.Description, strT, "modFU", "ViewFile")
    End Sub

    ''' <summary>
    ''' Keeps only the most recent error: each call overwrites the same five values in the ErrorInfo
    ''' section of the application's settings, with a timestamp in yyyyMMdd-HHmm form. A failure
    ''' while saving is shown in a message box instead of being thrown.
    ''' </summary>
    Public Sub SaveErrorInfo(ByVal strErrorDescription As String, Optional ByVal strErrMsg As String = "", Optional ByVal strFormName As String = "", Optional ByVal strAction As String = "", Optional ByVal strErrType As String = "")
        Try
            SaveSetting(My.Application.Info.Title, "ErrorInfo", "LastErrDesc", strErrorDescription)
            SaveSetting(My.Application.Info.Title, "ErrorInfo", "LastErrMsg", strErrMsg)
            SaveSetting(My.Application.Info.Title, "ErrorInfo", "LastErrDt", Format(Now, "yyyyMMdd-HHmm"))
            SaveSetting(My.Application.Info.Title, "ErrorInfo", "LastErrForm", strFormName)
            SaveSetting(My.Application.Info.Title, "ErrorInfo", "LastErrProc", strAction)
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the full paths of files matching the pattern strExt, such as "*.jpg", in
    ''' strDirectory and all its subfolders. More than 1001 files (UBound above 1000) sets ErrMsg
    ''' and leaves arrFiles as one empty entry, while exactly 1001 files are accepted. No match also
    ''' leaves that single empty entry. Errors while enumerating, such as a missing folder, are not
    ''' caught here.
    ''' </summary>
    Public Sub DirSearch(ByVal strDirectory As String, ByVal strExt As String, ByRef arrFiles() As String, ByRef ErrMsg As String)
        ReDim arrFiles(0)
        Dim intJi As Integer
        Dim dirInfo As New DirectoryInfo(strDirectory)

        Dim files() As FileInfo = dirInfo.GetFiles(strExt, IO.SearchOption.AllDirectories)

        If UBound(files) > 1000 Then
            ErrMsg = "Number of files exceeds 1000"
        Else
            Try
                For Each File As FileInfo In files
                    ReDim Preserve arrFiles(intJi)
                    arrFiles(intJi) = File.FullName
                    intJi += 1
                Next
            Catch ex As Exception
                ErrMsg = ex.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Keeps the file under its own name while a copy goes to the Recycle Bin. "data.txt" is copied
    ''' to "data.bak", the original is deleted to the Recycle Bin, and "data.bak" is renamed back to
    ''' "data.txt". The last four characters are assumed to be a dot followed by a three-letter
    ''' extension.
    ''' </summary>
    Public Sub BackUpFile(ByVal strFileName As String)
        Dim strBackUpFile As String

        strBackUpFile = Microsoft.VisualBasic.Left$(strFileName, Len(strFileName) - 4) & ".bak"
        FileCopy(strFileName, strBackUpFile)
        My.Computer.FileSystem.DeleteFile(strFileName, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
        Rename(strBackUpFile, strFileName)

    End Sub

    ''' <summary>
    ''' Empties a fixed list of per-user, machine-wide and Windows cache, history and temporary
    ''' folders by passing each one to DeleteFilesRecursive. The folders themselves remain, and an
    ''' error in one folder ends the work on that folder only.
    ''' </summary>
    Public Sub DeleteTempWindowsFiles(ByVal strDelFoldersAndFiles As String)

        ' Delete temporary Windows Folders
        ' 1. Files that are saved in Users\[Username]\AppData\Local
        ' 2. Files that are saved in Users\[Username]\AppData\roaming
        ' 3. Files that are saved in Users\[Username]\AppData\LocalLow
        ' 4. Temporary Files inside Windows Folder.
        ' 5. Temporary files inside C:\Windows\Temp folder.
        ' 6. Contain Temporary Files inside Users\[Username]\AppData\Roaming\Microsoft\Windows\Recent Folder.
        ' 7. Temporary files inside
        '    Users\[Username]\AppData\Local\Microsoft\Windows\INetCache\IE  Folder.

        Dim folder_programdata As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Dim folder_local As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' WINDIR is read from the machine environment, so "\Temp" below is the Windows temp
        ' folder, not the user's.
        Dim folder_temp As String = Environment.GetEnvironmentVariable("WINDIR", EnvironmentVariableTarget.Machine)
        Dim folder_roaming As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Appending "Low" turns "...\AppData\Local" into "...\AppData\LocalLow".
        Dim folder_locallow As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "Low"

        'Deleting The Temporary Folders Data.
        Dim i As New List(Of String)
        ' Google Chrome
        i.Add(folder_local & "\Google\Chrome\User Data\Default\Cache")
        i.Add(folder_local & "\Google\Chrome\User Data\Default\Code Cache\js")
        i.Add(folder_local & "\Google\Chrome\User Data\ShaderCache\GPUCache")
        'Second Location
        i.Add(folder_local & "\CrashDumps")
        ' Temporary Internet Files
        i.Add(folder_local & "\Microsoft\Windows\INetCache\IE") ' (TEMPORARY INTERNET FILES)
        i.Add(folder_local & "\Microsoft\Windows\Temporary Internet Files") ' Temporary Internet Files
        i.Add(folder_local & "\Microsoft\Windows\History")
        i.Add(folder_local & "\Microsoft\Windows\Explorer")
        i.Add(folder_local & "\Microsoft\Windows\WER\ReportArchive")
        i.Add(folder_local & "\Microsoft\Windows\WER\ReportQueue")
        i.Add(folder_local & "\Microsoft\Media Player")

        i.Add(folder_roaming & "\Microsoft\Windows\Cookies")
        i.Add(folder_roaming & "\Microsoft\Windows\Recent")
        ' Temporary Internet Files
        i.Add(folder_locallow & "\Microsoft\Internet Explorer\DOMStore")
        i.Add(folder_temp & "\Temp")
        i.Add(folder_temp & "\MiniDump")

        i.Add(folder_programdata & "\Microsoft\Windows\WER\ReportArchive")
        i.Add(folder_programdata & "\Microsoft\Windows\WER\ReportQueue")

        'Getting All Folders...
        Dim s As String
        For Each s In i
            ' A String.
            DeleteFilesRecursive(s, strDelFoldersAndFiles)
        Next

    End Sub
    ''' <summary>
    ''' Deletes the files directly in strFolder, leaving its subfolders and their contents. A file
    ''' that cannot be deleted throws to the caller and stops the loop.
    ''' </summary>
    Public Sub DeleteFiles(ByVal strFolder As String, ByRef ErrMsg As String)

        Dim fi As String

        ErrMsg = ""
        If IO.Directory.Exists(strFolder) Then
            For Each fi In IO.Directory.GetFiles(strFolder) ' NOTE: does not include physical subfolders
                IO.File.Delete(fi)
            Next
        Else
            ErrMsg = "Folder does not exist!"
        End If
    End Sub
    ''' <summary>
    ''' Deletes the files in strFolder that match the wildcard strFileExt, such as "*.tmp", at the
    ''' top level only. A missing folder is silently ignored.
    ''' </summary>
    Public Sub DeleteType(ByVal strFolder As String, ByVal strFileExt As String)

        Dim fi As String

        If IO.Directory.Exists(strFolder) Then
            For Each fi In IO.Directory.GetFiles(strFolder, strFileExt)
                IO.File.Delete(fi)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Empties strFolder: every subfolder is deleted with its contents first, then every file
    ''' directly inside, and strFolder itself remains. The first exception ends the work on this
    ''' folder and is swallowed.
    ''' </summary>
    Private Sub DeleteFilesRecursive(ByVal strFolder As String, ByVal strDelFoldersAndFiles As String)
        Dim MyStr As String = ""
        Dim MyFileLen As String = ""

        Try

            'Kill All The Folders And Sub Folders Under The Folders...
            Dim subdirectoryEntries2 As String

            For Each subdirectoryEntries2 In Directory.GetDirectories(strFolder)
                MyStr = subdirectoryEntries2
                If MyStr <> "" Then
                    'Delete The Folders...
                    System.IO.Directory.Delete(subdirectoryEntries2, True)
                    strDelFoldersAndFiles = strDelFoldersAndFiles & vbCrLf & MyStr
                    MyStr = ""
                End If
            Next subdirectoryEntries2

            For Each subdirectoryEntries2 In Directory.GetFiles(strFolder) ' NOTE: does not include physical subfolders
                MyStr = subdirectoryEntries2
                If MyStr <> "" Then

                    Dim fiFile As IO.FileInfo

                    fiFile = My.Computer.FileSystem.GetFileInfo(subdirectoryEntries2)
                    MyFileLen = fiFile.Length.ToString
                    ' Delete The files...
                    System.IO.File.Delete(subdirectoryEntries2)
                    strDelFoldersAndFiles = strDelFoldersAndFiles & vbCrLf & MyStr & "  " & MyFileLen & " bytes"

                End If
            Next subdirectoryEntries2

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Moves every file that DirSearch finds under strParentFolder, subfolders included, into
    ''' strDestinationFolder, which flattens the folder structure: "C:\in\sub\a.jpg" goes to
    ''' "D:\out\a.jpg". Moves that fail because the target exists are listed in ErrMsg, one line
    ''' each, and other failures are skipped without a message. The progress maximum is the last
    ''' index, and the value is set to each index as the loop runs.
    ''' </summary>
    Public Sub MoveFiles(ByVal strParentFolder As String, ByVal strFileType As String, ByVal strDestinationFolder As String, ByRef ErrMsg As String)

        Dim MM As Int32
        Dim arrFiles(0) As String
        Dim strOldPath, strNewName As String
        Dim strJunk As String = ""

        DirSearch(strParentFolder, strFileType, arrFiles, ErrMsg)
        frmMain.PB.Maximum = UBound(arrFiles)
        If ErrMsg <> "" Then Exit Sub
        ' DirSearch leaves a single empty entry when nothing matched; in VB an empty entry
        ' compares equal to "" here.
        If arrFiles(0) = "" Then
            ErrMsg = "No " & strFileType & " files found!"
            Exit Sub
        Else
            For MM = LBound(arrFiles) To UBound(arrFiles)
                strOldPath = Path.GetDirectoryName(arrFiles(MM))
                strNewName = Replace(arrFiles(MM), strOldPath, strDestinationFolder)
                Try
                    File.Move(arrFiles(MM), strNewName)
                Catch
                    If File.Exists(strNewName) Then ' the destination already holds a file of that name
                        strJunk = strJunk & "File (" & strNewName & ") not moved.  File already exists." & vbCrLf
                    End If

                End Try
                frmMain.PB.Value = MM
            Next
            ErrMsg = strJunk
        End If
    End Sub

    ''' <summary>
    ''' Runs an external handle-listing tool with the path as its argument and returns the tool's
    ''' whole output, or a fixed message when the tool reports no matching handles. Any quotes in
    ''' filePath are removed before it is wrapped in one pair, so a path with spaces stays one
    ''' argument. The output is read to the end before WaitForExit, so a full output pipe cannot
    ''' block the child process while this routine waits.
    ''' </summary>
    Public Function GetLockingProcessName(ByVal filePath As String) As String
        Dim handleProcess As New Process
        handleProcess.StartInfo.FileName = "C:\ELVIVEX-Apps\handle.exe" ' Path to handle.exe
        handleProcess.StartInfo.Arguments = Chr(34) & Replace(filePath, Chr(34), "") & Chr(34)
        handleProcess.StartInfo.UseShellExecute = False
        handleProcess.StartInfo.RedirectStandardOutput = True
        handleProcess.StartInfo.CreateNoWindow = True
        handleProcess.Start()
        Dim output As String = handleProcess.StandardOutput.ReadToEnd()
        handleProcess.WaitForExit()

        If output.Contains("No matching handles found.") Then
            Return "No process is locking the file."
        Else
            Return "Process locking file:" & vbNewLine & output
        End If
    End Function
    ''' <summary>
    ''' Lists file handles through WMI queries: one query for all processes, then a second query per
    ''' process id for its handles, adding a line for each handle whose HandleType is "File". Any
    ''' exception replaces everything collected so far with "Error: " and the message.
    ''' </summary>
    Public Function ListProcesses() As String
        Dim output As String = ""

        Try
            ' Query the Win32_Process class to get all running processes
            Dim searcher As New ManagementObjectSearcher("SELECT * FROM Win32_Process")
            For Each obj As ManagementObject In searcher.Get()
                Dim processId As Integer = Convert.ToInt32(obj("ProcessId"))
                Dim processName As String = obj("Name").ToString()

                ' Check if the process has handles (using Win32_ProcessHandle)
                Dim handleSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_ProcessHandle WHERE ProcessId = " & processId)
                For Each handleObj As ManagementObject In handleSearcher.Get()
                    Dim handleType As String = handleObj("HandleType").ToString()
                    If handleType = "File" Then
                        ' This is a file handle, list it
                        output &= "Process: " & processName & " (" & processId & ") - File Handle: " & handleObj("Handle").ToString() & vbNewLine
                    End If
                Next
            Next
        Catch ex As Exception
            output = "Error: " & ex.Message
        End Try

        Return output
    End Function


End Module
