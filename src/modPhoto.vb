' Finds, shows and edits survey-mark photos whose file names encode the mark's PID, designation,
' photo type, compass direction and date, in the form PID-DESIG-<type><dir>-yyyyMMdd.jpg. The
' lookup routines pick photos from a local folder or a server listing: GetPhotoName and
' GetPhotoArray scan dash-separated name parts, ParsePhotoName and GetPhotodataFromFilename break
' a name back into fields, and ViewPhoto and ViewWebPhoto put the result into frmImage windows.
' The image routines load a file, draw a new bitmap, release the source, delete the original and
' save JPEG under the same path, and the source must be released before that delete. The server
' routines pair local names with server entries whose '|'-separated fields hold the server name at
' index 4. Module globals gblPhotoDir and gblAppDataFolder, and the shared frmListings picker,
' whose empty Tag after ShowDialog means no choice, tie the routines together.
Imports System.IO

Module modPhoto
    ''' <summary>
    ''' Fetches the photo names for one PID from the server, lets the user pick one or more,
    ''' downloads each pick into gblAppDataFolder and opens a separate frmImage for each. It returns
    ''' early with ErrMsg set when the PID is blank, the lookup reports an error or no photos are
    ''' listed.
    ''' </summary>
    Public Sub ViewWebPhoto(strPID As String, ByRef ErrMsg As String)
        Dim arrWShootDates() As String, strWkFName As String, strTemp As String = ""
        Dim strTemp2 As String = "", imgObject As Object, BorderSize As Integer, strExistName As String = ""
        Dim strPhotoName As String = "", strPhotoDir As String = "", strPhotoNum As String = ""
        Dim strDate As String = ""
        Dim strDt As String = ""
        Dim strComputer As String = ""
        Dim strDesig As String = ""
        Dim strPhotoDate As String = ""
        Dim strTime As String = ""
        Dim intPhotoNum As Integer
        Dim PhotoName As String = ""

        strComputer = GetUserName & "@agency.example"

        ' A one-element array lets the later empty-first-element test act as the "no photos"
        ' check.
        ReDim arrWShootDates(0)
        ' Runtime errors jump to ERR_TRAP, which closes files and resets the cursor but leaves
        ' ErrMsg as it was.
        On Error GoTo ERR_TRAP
        frmListings.lstChoices.Items.Clear()

        If strPID = "" Then
            ErrMsg = "PID Required!"
            Exit Sub
        End If

        ' Fills arrWShootDates with the server's photo names for the PID; a non-empty ErrMsg from
        ' it ends the routine before the list is shown.
        GetIntPhotoListForOne(strPID, arrWShootDates, 30, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        If arrWShootDates(0) = "" Then
            ErrMsg = "No photos for this mark" & vbCrLf & " were found on the NGS server!"
            Exit Sub
        End If

        frmListings.lstChoices.Items.Clear()
        frmListings.lstChoices.Items.AddRange(arrWShootDates)

        Dim newPX As Integer
        ' The list height is 20 px per entry plus room for four more rows, so 10 photos give (10 +
        ' 4) * 20 = 280 px; it is capped at the screen height minus 40.
        newPX = (frmListings.lstChoices.Items.Count + 4) * 20
        If newPX > Screen.PrimaryScreen.Bounds.Height - 40 Then
            newPX = Screen.PrimaryScreen.Bounds.Height - 40
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default
        With frmListings
            .lstChoices.Sorted = True
            ' blnInHse allows picking several photos at once; otherwise one photo can be picked.
            If blnInHse Then
                .lstChoices.SelectionMode = SelectionMode.MultiExtended
            Else
                .lstChoices.SelectionMode = SelectionMode.One
            End If
            .WindowState = FormWindowState.Normal
            .Width = 528
            .Height = newPX
            .Text = "Select photo to view:"
            ' The dialog is modal; after it closes the form is shrunk back to height 82 for its
            ' next use as a picker.
            .ShowDialog()
            .WindowState = FormWindowState.Normal
            .Height = 82
        End With
        ' An empty Tag after the dialog is treated as a cancel, so nothing is downloaded.
        If frmListings.Tag = "" Then Exit Sub

        ' Each selected name gets its own new frmImage, so several windows can be open side by
        ' side.
        For Each imgObject In frmListings.lstChoices.SelectedItems

            Dim frmPhoto As New frmImage

            strPhotoName = Trim(imgObject)
            ' A blank entry ends the whole routine, not just this iteration, so later selections
            ' are not opened.
            If Trim(strPhotoName) = "" Then Exit Sub
            ' Downloads the named photo into gblAppDataFolder; on failure the routine stops and
            ' windows already opened stay open.
            Call GetIntPhotoFile(strPID, "", gblAppDataFolder, strPhotoName, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            ' The picture is loaded from the full path only when the download produced a file; the
            ' form is still shown with its name data otherwise.
            If File.Exists(gblAppDataFolder & strPhotoName) Then
                frmPhoto.PicFName = gblAppDataFolder & strPhotoName
                frmPhoto.LoadPic()
            End If

            ' ParsePhotoName writes back through ByRef into strPID and the other three outputs. It
            ' sets designation, direction and date only when the name has enough parts, so with a
            ' short name those keep the previous selection's values.
            Call ParsePhotoName(strPhotoName, strPID, strDesig, strPhotoDir, strPhotoDate)

            With frmPhoto
                ' PicFName is replaced by the bare name after LoadPic has used the full path.
                .PicFName = strPhotoName
                .picDesig = strDesig
                ' strPhotoDir holds the type digit and direction together. For "3NE", Val gives 3
                ' as the number and Mid(…, 2) gives "NE" as the direction.
                .PicNumber = Val(strPhotoDir)
                .PicDate = strPhotoDate
                .PicDirection = Mid(strPhotoDir, 2)
                .PicPid = strPID
                .Show()
            End With

            ' Removes a Temp.jpg left in the app data folder after each photo is shown.
            If My.Computer.FileSystem.FileExists(gblAppDataFolder & "Temp.jpg") Then
                My.Computer.FileSystem.DeleteFile(gblAppDataFolder & "Temp.jpg")
            End If
            If My.Computer.FileSystem.FileExists(gblAppDataFolder & strPhotoName) Then
            End If
        Next imgObject

        Exit Sub
ERR_TRAP:
        ' FileClose with no arguments closes every file opened through FileOpen.
        FileClose()
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Locates the local photo of the requested type for a mark, or lets the user browse for one.
    ''' It shows the photo in the default frmImage with its direction, number, designation, PID and
    ''' date. Unless renaming is turned off, it then offers to rename a photo whose name does not
    ''' follow the standard pattern.
    ''' </summary>
    Public Sub ViewPhoto(ByRef strPID As String, ByRef strDesig As String, ByRef PhotoNum As Short,
                         ByRef strDRCode As String, ByRef strMonDate As String, ByRef strRcvrDate As String)
        Dim strTemp As String = ""
        Dim lngColNum As Long, lngNewPID As Long = 0
        Dim strYN As MsgBoxResult, PicFileName As String = "", WK As Object
        Dim blnUsedGMDate As Boolean, intPhotoNum As Short, dtDate As Date, strDateFmt As String = ""
        Dim strNewDate As String = "", astrExif() As String, strGMDate As String = "", strExif As String = ""
        Dim dtExifDate As Date, dtGMDate As Date, strCamera As String = "", strTime As String = ""
        Dim strGTitle As String = "", strGMsg As String = "", strDir As String = "", strNewName As String = ""
        Dim PicDataFilename As String = "", strName As String = "", strDateTaken As String = "", strWkGMWDir As String = ""
        Dim strWkaMSG As String = "", strFldrPath As String = "", strNewPhotoName As String = "", strWkMrk As String = ""
        Dim strOldName As String = "", strResp As String = "", strPhotoDate As String = "", strAppPath As String = ""
        Dim GMCount As Integer, intRow As Integer, intBadSt As Integer, strPhotoDir As String = ""

        On Error GoTo ERR_TRAP

        'get photo dir from .des file
        If gblPhotoDir = "" Then
            ' With no photo folder set, the .des file's folder is used. In both branches the value
            ' ends with a backslash because file names are appended to it directly.
            gblPhotoDir = Path.GetDirectoryName(DesFile) & "\"
        Else
            If Right(gblPhotoDir, 1) <> "\" Then
                gblPhotoDir = gblPhotoDir & "\"
            End If
        End If

        'get photoname in .des photo dir
        Call GetPhotoName(gblPhotoDir, strPID, strDesig, PhotoNum, PicFileName, strPhotoDir, False, PicDataFilename)

        ' GetPhotoName returns a full path, "?" when the user chose to search, or "" when nothing
        ' matched. Its error text arrives in PicDataFilename, which GetExif reuses below. Only the
        ' bare name is kept here because the current directory is set to gblPhotoDir next.
        PicFileName = Path.GetFileName(PicFileName)

        'if no photo found then
        If PicFileName = "?" Or PicFileName = "" Then
            'get photoname from the path and user input
            With frmMain.OFD1
                ' The browse dialog's folder becomes the new gblPhotoDir, so later lookups start
                ' there.
                .Filter = "Image Files (*.jpg;*.bmp)|*.jpg;*.bmp"
                .FileName = PicFileName
                .Title = "Find Photo"
                .InitialDirectory = gblPhotoDir
                .DefaultExt = "jpg"
                If .ShowDialog() = DialogResult.Cancel Then Exit Sub
                gblPhotoDir = System.IO.Path.GetDirectoryName(.FileName) & "\"
                PicFileName = .FileName
            End With
        End If

        ' Setting the current directory lets the bare file name resolve in File.Exists, LoadPic
        ' and Rename.
        My.Computer.FileSystem.CurrentDirectory = gblPhotoDir

        If File.Exists(PicFileName) Then
            PicFileName = Path.GetFileName(PicFileName)
            ' For site photos, the direction found by GetPhotoName is shown even if later steps
            ' clear or change it.
            If PhotoNum = 3 And strPhotoDir <> "" Then
                frmImage.PicDirection = strPhotoDir
            End If
            ' The last dash-separated part is taken as the date candidate.
            ' "AB1234-BM_12-3NE-20140305" gives "20140305", and the part before it, minus its
            ' first character, gives the direction "NE".
            strResp = Path.GetFileNameWithoutExtension(PicFileName)
            If InStr(strResp, "-") > 0 Then
                astrExif = Split(strResp, "-")
                strResp = astrExif(UBound(astrExif))
                ' The candidate is tried as a military date, then as a plain date. Failing both,
                ' the mark's monitor date is used when the D/R code is "D" and its receiver date
                ' otherwise.
                If IsMilDate(strResp) Then
                    dtExifDate = CnvMilDtToDate(strResp)       'input as mildate
                ElseIf isValidDate(strResp) Then
                    dtExifDate = CnvDt2(strResp)
                Else
                    If strDRCode = "D" Then
                        strResp = Trim(RemNull(strMonDate))
                    Else
                        strResp = Trim(RemNull(strRcvrDate))
                    End If

                    If strResp <> "" Then
                        dtExifDate = CnvDt2(strResp)        'input as target date
                    End If
                End If
                ' A direction from the file name is used only when GetPhotoName supplied none, and
                ' it is dropped when isValidDir rejects it.
                If strPhotoDir = "" Then
                    strPhotoDir = Mid(astrExif(UBound(astrExif) - 1), 2)
                    If Not isValidDir(strPhotoDir) Then
                        strPhotoDir = ""
                    End If
                End If
            Else            'no dt in filename
                ' Names without a dash carry no date, so the mark's monitor or receiver date is
                ' used as for an unreadable date part.
                If strDRCode = "D" Then
                    strResp = Trim(RemNull(strMonDate))
                Else
                    strResp = Trim(RemNull(strRcvrDate))
                End If

                If strResp <> "" Then
                    dtExifDate = CnvDt2(strResp)        'input as target date i.e. 20140305
                End If
            End If

            ' GetExif returns fixed-layout lines separated by CRLF, and each value starts at
            ' column 31. The indexes 8, 24, 25, 38 and 15 depend on that layout staying unchanged.
            GetExif(PicFileName, strExif, PicDataFilename)
            If strExif <> "" Then
                astrExif = Split(strExif, vbCrLf)
                strGMDate = Trim(Mid(astrExif(8), 31))
                strDateTaken = Trim(Mid(astrExif(24), 31))
                strCamera = Trim(Mid(astrExif(25), 31))
                strResp = Trim(Mid(astrExif(38), 31))

                If Trim(Mid(astrExif(15), 31)) <> "" Then
                    strDir = Trim(Mid(astrExif(15), 31))
                    strPhotoDir = Deg2Compass(Val(strDir))
                Else
                    strDir = ""
                End If

            Else
                PicDataFilename = ""
            End If

            If IsDate(strResp) Then
                dtExifDate = strResp
            End If

            If PicDataFilename = "" Then
                If dtDate <> Date.MinValue Then
                    dtExifDate = dtDate
                End If
            End If

            frmImage.PicDirection = UCase(strPhotoDir)
            frmImage.PicNumber = PhotoNum
            frmImage.picDesig = UCase(strDesig)
            frmImage.PicPid = UCase(strPID)
            ' PicDate is yyyyMMdd; if no date was found, the default Date value formats as
            ' "00010101".
            frmImage.PicDate = dtExifDate.ToString("yyyyMMdd")
            frmImage.PicFName = PicFileName
            frmImage.LoadPic()
            ' The saved window position and size are applied before Show, and RSize runs after the
            ' form is visible.
            Call LoadFormLocationSize(frmImage)

            frmImage.Show()
            frmImage.RSize()
        Else
            MsgBox("Unable to find the file!")
            Exit Sub
        End If

        'check photo name and rename if necessary
        If frmMain.mnuSupPhotoRename.Checked Then Exit Sub

        ' InStr is case-sensitive, so a valid PID counts as present only if the name contains it
        ' in upper case. The flag is reused here to mean the name lacks the PID.
        If isValidPID(UCase(strPID)) And InStr(1, PicFileName, UCase(strPID)) = 0 Then
            blnUsedGMDate = True
        End If

        ' A tilde, a name IsValidPhotoName rejects, or a missing PID triggers the rename prompt.
        If InStr(1, PicFileName, "~") > 0 Or Not IsValidPhotoName(PicFileName) Or blnUsedGMDate Then
            ' TopMost is saved as text ("True"/"False") and cleared so the message box is not
            ' hidden behind the image. It is restored by implicit conversion afterwards.
            strOldName = frmImage.TopMost
            frmImage.TopMost = False
            frmImage.Refresh()
            intBadSt = MsgBox("The photo does not appear to be named correctly." & vbCrLf &
                              "Do you wish to rename the Image?", vbYesNo, "View Photo")
            ' MsgBoxResult.Yes and DialogResult.Yes share the value 6, so this comparison detects
            ' a Yes answer.
            If intBadSt = DialogResult.Yes Then
                strTemp = Replace(Path.GetExtension(PicFileName), ".", "")
                If Not File.Exists(PicFileName) Then
                    PicFileName = Replace(PicFileName, ".bmp", ".jpg")
                End If
                ' PicFileName is a bare name here, so GetDirectoryName gives "" and the folder
                ' falls back to gblPhotoDir.
                strFldrPath = Path.GetDirectoryName(PicFileName) & "\"
                If strFldrPath = "\" Then strFldrPath = gblPhotoDir
                If strPID <> "" Then
                    strName = strPID & "-"
                Else
                    strName = ""
                End If

                ' For PID "AB1234", designation "BM 12", type 3, direction "ne" and date 20140305
                ' the suggestion is "AB1234-BM_12-3NE-20140305.jpg". Types 6 and above get "V"
                ' instead, as in "AB1234-BM_12-V-20140305.jpg".
                If PhotoNum < 6 Then
                    strName = UCase(strName) & UCase(Replace(strDesig, " ", "_")) & "-" & PhotoNum.ToString & UCase(strPhotoDir) & "-" & frmImage.PicDate & ".jpg"
                Else
                    strName = UCase(strName) & UCase(Replace(strDesig, " ", "_")) & "-" & "V" & "-" & frmImage.PicDate & ".jpg"
                End If

                ' The user may edit the suggested name; an empty answer (or Cancel) abandons the
                ' rename, and FixPicName is applied to what was entered.
                strName = InputBox("Enter new name:", "Rename Photo", strName)
                If strName = "" Then Exit Sub
                strNewName = strFldrPath & FixPicName(strName)
                ' The rename happens only when the target name is free; otherwise the user is told
                ' and the routine stops with the old name.
                If Not File.Exists(strNewName) Then
                    Rename(PicFileName, strNewName)
                    PicFileName = strNewName
                    frmImage.PicFName = PicFileName
                Else
                    strOldName = frmImage.TopMost
                    frmImage.TopMost = False
                    MsgBox(strNewName & " file exists!")
                    frmImage.TopMost = strOldName
                    Exit Sub
                End If
                ' Direction and date are re-read from the new name's last two parts, so
                ' "…-3NE-20140305" sets "NE" and "20140305". This needs at least three parts.
                strWkMrk = Path.GetFileNameWithoutExtension(PicFileName)
                astrExif = Split(strWkMrk, "-")
                If UBound(astrExif) > 1 Then
                    frmImage.PicDirection = Mid(astrExif(UBound(astrExif) - 1), 2)
                    frmImage.PicDate = astrExif(UBound(astrExif))
                End If
            End If
            frmImage.TopMost = strOldName
        End If
        Exit Sub
ERR_TRAP:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' The folder is scanned in GetFiles order. Types 1, 2 and 6 stop at the first match. Type 3
    ''' gathers every match and then takes the single one or asks the user to choose among several.
    ''' Types 4 and 5 match nothing in the scan.
    ''' </summary>
    Public Sub GetPhotoName(ByRef strDirName As String, ByRef strPID As String, ByRef strDesig As String,
                            ByRef PhotoNum As Short, ByRef PicFileName As String, ByRef strDirection As String,
                            ByRef blnGoogle As Boolean, ByRef ErrMsg As String)
        '
        ' Return the full path and file name of a photo based on the
        ' passed source file name.
        ' strDirName file location, strPID current point ID, strDesig current point designation
        ' PhotoNum type of photo, PicFileName name of photo file found, strDirection compass reading
        ' of photo: N, NE, E, SE, S, SW, W, NW
        ' looks at all photos in strDirName for a match of PID or designation (only if PID is part of desig.)
        'EXAMPLES: 
        '     PID-1.jpg, BM_H_169-2.jpg, BM_169-3-S.jpg, BM_H_169-V.jpg, BM_H_169.jpg, BM_H_169_BMD4.jpg
        ' 12/11/2012 Added check for all numeric name
        ' 12/27/2012 Rewrote the GPN function - changed the way wrong side photos are checked.
        'This routine is generic and should be independent of any reference info, i.e. .des file, station names, etc.

        Dim strResp As String = "", arrDirFiles() As String, intCount1 As Integer, strArr() As String, intCount As Short
        Dim strPhotoDir(0) As String, strPhotoDirection(0) As String, intCnt As Short = 0, strTitle As String = "",
            strMsg As String = ""
        Dim strPhotoNames() As String, intY As Short

        On Error GoTo ERR_TRAP
        ' This placeholder is replaced by the GetFiles result below.
        ReDim arrDirFiles(1)
        ' Outputs are cleared first so any early exit returns an empty name and direction.
        PicFileName = "" : ErrMsg = "" : strDirection = ""

        If Directory.Exists(strDirName) = False Then
            ErrMsg = "Folder not found!"
            Exit Sub
        End If

        ' Only .jpg files are listed, so .bmp photos are never matched here.
        arrDirFiles = Directory.GetFiles(strDirName, "*.jpg")
        For intCount1 = LBound(arrDirFiles) To UBound(arrDirFiles)
            ' Names are reduced to file names; the comparison copy is lower case without "~". A
            ' leading "re_" becomes "re-" so it splits off as its own part.
            arrDirFiles(intCount1) = My.Computer.FileSystem.GetName(arrDirFiles(intCount1))
            strResp = LCase(arrDirFiles(intCount1))
            strResp = Replace(strResp, "~", "")
            If Left(strResp, 3) = "re_" Then Mid(strResp, 1, 3) = "re-"

            Select Case PhotoNum        'look for type of photo
                Case 1          'close up    'PID-1.jpg
                    ' The search starts at position 3, so a marker in the first two characters is
                    ' ignored. Parts are scanned from last to first, and the first one equal to
                    ' the PID or to the designation (underscores read as spaces) takes the file.
                    If InStr(3, strResp, "-1-") > 0 And LCase(Right(strResp, 4)) = ".jpg" Then    'is closeup 1
                        strArr = Split(strResp, "-")
                        For intCount = UBound(strArr) To 0 Step -1
                            'look for PID match
                            If strArr(intCount) = LCase(strPID) Then
                                PicFileName = arrDirFiles(intCount1)
                                Exit For
                            Else
                                'look for desig match
                                If Replace(LCase(strArr(intCount)), "_", " ") = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                    'look for match where filebase name matches desig
                                ElseIf LCase(strArr(intCount)) = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Case 2          'eye level   'PID-2.jpg
                    ' strResp is already lower case, so the extension test matches ".jpg" the same
                    ' way as for close-ups.
                    If InStr(3, strResp, "-2-") > 0 And Right(strResp, 4) = ".jpg" Then   'is eye level
                        strArr = Split(strResp, "-")
                        For intCount = UBound(strArr) To 0 Step -1
                            'look for PID match
                            strArr(intCount) = LCase(strArr(intCount))
                            If strArr(intCount) = LCase(strPID) Then
                                PicFileName = arrDirFiles(intCount1)
                                Exit For
                            Else    ' look for desig match
                                If Replace(strArr(intCount), "_", " ") = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                ElseIf LCase(strArr(intCount)) = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Case 3          'site or marker   'PID-2_H_17-SE.jpg or BRANCH_3_S-3S.jpg
                    ' Site photos are recognised by "-3" followed by n, e, s, w or a dash. Matches
                    ' are collected instead of ending the scan.
                    If InStr(3, strResp, "-3n") > 0 Or InStr(3, strResp, "-3e") > 0 Or InStr(3, strResp, "-3s") > 0 _
                        Or InStr(3, strResp, "-3w") > 0 Or InStr(3, strResp, "-3-") > 0 Then      'is site or location 3-
                        strArr = Split(strResp, "-")
                        strDirection = ""
                        For intCount = UBound(strArr) To 0 Step -1
                            'look for PID match
                            If strArr(intCount) = LCase(strPID) Then
                                PicFileName = arrDirFiles(intCount1)
                                Exit For        'keep path from last one with desig match
                            Else                 'look for desig match
                                If Replace(strArr(intCount), "_", " ") = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For        'keep path from last one with desig match
                                ElseIf LCase(strArr(intCount)) = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                ElseIf LCase(strArr(0)) = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                        'look for the photo direction
                                ElseIf Left(strArr(intCount), 1) = "3" And Len(strArr(intCount)) > 1 Then
                                    strDirection = Mid(strArr(intCount), 2)
                                    strDirection = Replace(strDirection, ".jpg", "")
                                    strDirection = Replace(strDirection, ".bmp", "")
                                    Select Case strDirection
                                        Case "n", "nne", "ne", "ene", "e", "ese", "se", "sse", "s",
                                             "ssw", "sw", "wsw", "w", "wnw", "nw", "nnw"
                                            strDirection = UCase(strDirection)
                                        Case Else
                                    End Select
                                ElseIf Left(strArr(intCount), 1) = "3" And Len(strArr(intCount)) = 1 Then
                                    strDirection = ""
                                End If
                            End If
                        Next

                        ' Each site match is appended from slot 1 up with its direction; slot 0
                        ' stays empty. PicFileName and strDirection are cleared so the scan
                        ' continues to the next file.
                        If PicFileName <> "" Then
                            intCnt += 1
                            ReDim Preserve strPhotoDir(intCnt)
                            ReDim Preserve strPhotoDirection(intCnt)
                            strPhotoDir(intCnt) = PicFileName
                            strPhotoDirection(intCnt) = strDirection
                            PicFileName = ""
                            strDirection = ""
                        End If      'photo found
                    End If
                Case 6           'vicinity picture
                    ' Vicinity photos are found by "-V-" on the upper-cased name and, unlike types
                    ' 1 and 2, do not try the plain lower-case designation comparison.
                    If InStr(3, UCase(strResp), "-V-") > 0 Then       'is vicinity photo
                        strArr = Split(strResp, "-")
                        For intCount = UBound(strArr) To 0 Step -1
                            'look for PID match
                            If strArr(intCount) = LCase(strPID) Then
                                PicFileName = arrDirFiles(intCount1)
                                Exit For        'keep path from last one with desig match
                            Else                 'look for desig match
                                If Replace(strArr(intCount), "_", " ") = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For        'keep path from last one with desig match
                                ElseIf LCase(strArr(0)) = LCase(strDesig) Then
                                    PicFileName = arrDirFiles(intCount1)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
            End Select

            ' For types 1, 2 and 6 the first match ends the scan. strDirName is prepended as is,
            ' so it must end with a separator.
            If PicFileName <> "" Then
                PicFileName = strDirName & PicFileName
                Exit For        'file found
            End If
        Next
        'gather best photo if more than one
        If PhotoNum > 2 And PhotoNum < 6 Then   'only look for side photos here
            ' When looking for online-bound photos, the first site match is taken without asking.
            If blnGoogle Then                     'if looking for google photos...
                If PhotoNum = 3 Then
                    PicFileName = strDirName & strPhotoDir(1)
                End If
            Else                            'if not looking for google photos...
                ' A single site match is returned directly with its direction.
                If UBound(strPhotoDir) = 1 Then
                    PicFileName = strDirName & strPhotoDir(1)
                    strDirection = strPhotoDirection(1)
                Else
                    With frmListings
                        .lstChoices.Items.Clear()
                        .lstChoices.SelectionMode = SelectionMode.One      'single selection
                        ' With no matches the list stays empty and is not shown, so nothing is
                        ' selected and ErrMsg later reports "No photo selected!".
                        If intCnt > 0 Then
                            For intY = 1 To UBound(strPhotoDir)
                                .lstChoices.Items.Add(strPhotoDir(intY))
                            Next
                            ' intY equals the match count plus one after the loop, so 3 matches
                            ' give ((4 + 2) * 13) + 68 = 146 px, capped at the screen height minus
                            ' 40.
                            intY = ((intY + 2) * 13) + 68
                            If intY > Screen.PrimaryScreen.Bounds.Height - 40 Then
                                intY = Screen.PrimaryScreen.Bounds.Height - 40
                            End If
                            .Height = intY
                            ' The extra entry lets the user ask to browse instead; it is reported
                            ' back as "?".
                            .lstChoices.Items.Add("* SEARCH FOR PHOTO *")
                            .Text = "Select Photo:"
                            .ShowDialog()
                            ' An empty Tag after the dialog means the user cancelled, so an empty
                            ' name is returned.
                            If .Tag = "" Then
                                PicFileName = ""
                                Exit Sub
                            End If

                        End If   'photos found to list

                    End With

                    'search for a photo
                    If frmListings.lstChoices.SelectedItem = "* SEARCH FOR PHOTO *" Then
                        PicFileName = "?"
                        strDirection = ""
                    Else


                        If frmListings.lstChoices.SelectedItem Is Nothing Then
                            ErrMsg = "No photo selected!"
                        Else
                            ' The direction is finally taken from the third dash-separated part of
                            ' the chosen path minus its leading digit.
                            ' "C:\Photos\ab1234-bm_1-3ne-20140305.jpg" gives "ne", so this relies
                            ' on no dashes in the folder path.
                            strDirection = strPhotoDirection(frmListings.lstChoices.SelectedIndex)
                            PicFileName = strDirName & frmListings.lstChoices.SelectedItem
                            strPhotoNames = Split(PicFileName, "-")
                            strDirection = Mid(strPhotoNames(2), 2)
                        End If

                    End If
                End If
            End If
        End If

        ' Any direction that isValidDir rejects is returned as empty.
        If Not isValidDir(strDirection) Then strDirection = ""
        Exit Sub

' Errors are reported through ErrMsg rather than a message box.
ERR_TRAP:
        FileClose()
        ErrMsg = Err.Description

    End Sub

    ''' <summary>
    ''' Sorts a list of bare file names into arrPhoto by photo type for one mark: slot 1 close-up,
    ''' slot 2 eye level, slots 3 upward the site photos. Each name is matched by PID or
    ''' designation, and strDirName is prepended to each stored path.
    ''' </summary>
    Public Sub GetPhotoArray(ByRef strDirName As String, ByRef arrFileNames As String(),
                             ByRef strPID As String, ByRef strDesig As String,
                             ByRef arrPhoto() As String, ByRef ErrMsg As String)
        Dim arrPhotoName As String(), strWkStr As String = ""
        ' Counting starts at 2 so the first site photo lands in slot 3.
        Dim intImage As Short, intCount As Short, intTotalImages As Short = 2

        On Error GoTo ERR_TRAP
        ' Slots 0 to 5 start empty. Slot 0 is never filled, and slots 4 and 5 remain empty unless
        ' more site photos arrive.
        ReDim arrPhoto(5)

        For intImage = LBound(arrFileNames) To UBound(arrFileNames)
            strWkStr = LCase(arrFileNames(intImage))
            ' A later close-up or eye-level match overwrites an earlier one, so the last matching
            ' file in the list wins those slots.
            If InStr(3, strWkStr, "-1-") > 0 Then
                arrPhotoName = Split(strWkStr, "-")
                For intCount = UBound(arrPhotoName) To 0 Step -1
                    If arrPhotoName(intCount) = LCase(strPID) Then
                        arrPhoto(1) = strDirName & arrFileNames(intImage)
                        Exit For
                    ElseIf Replace(arrPhotoName(intCount), "_", " ") = LCase(strDesig) Then
                        arrPhoto(1) = strDirName & arrFileNames(intImage)
                        Exit For
                    End If
                Next
            ElseIf InStr(3, strWkStr, "-2-") > 0 Then
                arrPhotoName = Split(strWkStr, "-")
                For intCount = UBound(arrPhotoName) To 0 Step -1
                    If arrPhotoName(intCount) = LCase(strPID) Then
                        arrPhoto(2) = strDirName & arrFileNames(intImage)
                        Exit For
                    ElseIf Replace(arrPhotoName(intCount), "_", " ") = LCase(strDesig) Then
                        arrPhoto(2) = strDirName & arrFileNames(intImage)
                        Exit For
                    End If
                Next
            ElseIf InStr(3, strWkStr, "-3n") > 0 Or InStr(3, strWkStr, "-3e") > 0 Or InStr(3, strWkStr, "-3s") > 0 _
                    Or InStr(3, strWkStr, "-3w") > 0 Or InStr(3, strWkStr, "-3-") > 0 Then
                ' Each matching site photo grows the array by one, so six site photos extend it to
                ' slot 8.
                arrPhotoName = Split(strWkStr, "-")
                For intCount = UBound(arrPhotoName) To 0 Step -1
                    If arrPhotoName(intCount) = LCase(strPID) Then
                        intTotalImages = intTotalImages + 1
                        ReDim Preserve arrPhoto(intTotalImages)
                        arrPhoto(intTotalImages) = strDirName & arrFileNames(intImage)
                        Exit For
                    ElseIf (Replace(arrPhotoName(intCount), "_", " ") = LCase(strDesig)) Then
                        intTotalImages = intTotalImages + 1
                        ReDim Preserve arrPhoto(intTotalImages)
                        arrPhoto(intTotalImages) = strDirName & arrFileNames(intImage)
                        Exit For
                    End If
                Next
            End If
        Next
        Exit Sub
ERR_TRAP:
        FileClose()
        ErrMsg = Err.Description
    End Sub

    ''' <summary>
    ''' Only fields that are present are set; strPID is cleared when the first part is not a valid
    ''' PID.
    ''' </summary>
    Public Sub ParsePhotoName(ByRef strPhotoName As String, ByRef strPID As String, ByRef strDesig As String,
                              ByRef strDir As String, ByRef strDate As String)

        'parses photo name into pid, designation, direction, and date if present
        'strPhotoName has no path
        'strPID or strDesig = "" if neither is present or photoname was not properly formed

        Dim inputString As String
        Dim intCount As Integer, strArr() As String

        ' Works on the name without extension, so the date part has no ".jpg".
        inputString = Path.GetFileNameWithoutExtension(strPhotoName)

        ' Starting at position 2 means a name whose only dash is its first character is left
        ' unparsed.
        If InStr(2, inputString, "-") > 0 Then
            strArr = Split(inputString, "-")

            ' With a PID first, four parts are needed: "AB1234-BM_12-3NE-20140305" gives PID
            ' "AB1234", designation "BM 12", strDir "3NE" and date "20140305".
            If isValidPID(strArr(0)) Then
                strPID = strArr(0)
                ' strDir keeps the type digit with the direction, and callers split them apart.
                If UBound(strArr) > 2 Then
                    strDesig = Replace(strArr(1), "_", " ")
                    strDir = strArr(2)
                    If isValidDate(strArr(3)) Then
                        strDate = strArr(3)
                    End If
                End If
            Else
                strPID = ""
                ' Without a PID, three parts are needed: "BM_12-3NE-20140305" gives designation
                ' "BM 12", strDir "3NE" and date "20140305".
                If UBound(strArr) > 1 Then
                    strDesig = Replace(strArr(0), "_", " ")
                    strDir = strArr(1)
                    If isValidDate(strArr(2)) Then
                        strDate = strArr(2)
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Scans column 1 up from the bottom row for at most 40 rows and returns the row count at which
    ''' the scan stopped.
    ''' </summary>
    Private Function GetLabelHeight(ByRef m_Bitmap As Bitmap) As Integer
        ' Return the height in pixels of the label area at the bottom of the image

        Dim intCount As Integer, intStart As Integer, clrWkClr As Color

        If m_Bitmap Is Nothing Then
            Return 0
        End If
        Try
            ' intCount includes the row that ends the scan. A 20-row white strip above a dark row
            ' returns 21, and 40 light rows return 40.
            For intStart = m_Bitmap.Height - 1 To m_Bitmap.Height - 40 Step -1
                intCount = m_Bitmap.Height - intStart
                clrWkClr = m_Bitmap.GetPixel(1, intStart)
                ' A row ends the scan only when all three channels are below 230, so a pixel with
                ' any bright channel still counts as label.
                If clrWkClr.R < 230 And clrWkClr.G < 230 And clrWkClr.B < 230 Then
                    ' if the color is not near white then end
                    Exit For
                End If
            Next intStart
        Catch
            ' GetPixel throws for pictures shorter than 40 rows, and that case returns 0.
            Return 0
        End Try
        Return intCount

    End Function

    ''' <summary>
    ''' Writes a one- or two-line label into a white strip at the bottom of a photo and saves it
    ''' over the original as JPEG. It returns False, leaving the file unchanged, when the picture
    ''' exceeds 768x1024 (taller than wide) or 1024x768 (otherwise).
    ''' </summary>
    Public Function InsertLabel(PicFName As String, strLabel As String) As Boolean

        'adds label to bottom of Image

        Dim intX As Short, strPrevPhotName As String = "", intLblHt As Short
        ' This font draws every label line; each line is given a 20-pixel band.
        Dim fontTypeface As System.Drawing.Font = New System.Drawing.Font("MS Sans Serif", 12, FontStyle.Regular)
        Dim bmOut As Bitmap, intPicHt As Short, intPicWid As Short, intStart As Short, intY As Short
        Dim dblScaleFactor As Single = 0.72, r As Rectangle, tempFName As String = "", SF As StringFormat
        ' Loading through New Bitmap keeps the file open until bmp is disposed.
        Dim sngX As Single, sngY As Single, blnLandscape As Boolean, bmp As Bitmap = New Bitmap(PicFName)
        Dim Graph As Graphics

        'first, copy picture into Bitmap
        Dim m_Bitmap = New Bitmap(bmp.Width, bmp.Height)
        intPicWid = bmp.Width
        intPicHt = bmp.Height
        With Graphics.FromImage(m_Bitmap)
            ' The \ operator converts both operands to Long, so 0.72 becomes 1 and the picture is
            ' drawn at its own size.
            .DrawImage(bmp, 0, 0, bmp.Width \ dblScaleFactor, bmp.Height \ dblScaleFactor)
        End With
        ' Releasing bmp frees the file so it can be overwritten at the end.
        bmp.Dispose()

        'determine orientation
        If intPicHt > intPicWid Then
            ' blnLandscape is set for pictures taller than wide, and the size limits below are
            ' chosen from it.
            blnLandscape = True
        Else
            blnLandscape = False
        End If
        If blnLandscape = True Then     'original was not labelled and is a full  image
            If intPicWid > 768 Then Return False
            If intPicHt > 1024 Then Return False
        Else
            If intPicWid > 1024 Then Return False
            If intPicHt > 768 Then Return False
        End If
        sngX = 0.0        'start x position
        ' Measures any existing light strip at the bottom so an existing label can be reused.
        intLblHt = GetLabelHeight(m_Bitmap)

        ' A measured height of 17 shrinks the picture height by 17 before the new label is sized.
        If intLblHt = 17 Then
            intPicHt = intPicHt - 17
        End If

        ' Heights from 749 to 767 are cut to 748 and the measured label is ignored, so a new
        ' 20-row strip brings them to 768.
        If intPicHt > 748 And intPicHt < 768 Then
            intPicHt = 748
            intLblHt = 0
        End If

        ' A measured strip of 20 to 40 rows is written into as is, without growing the canvas.
        If intLblHt >= 20 And intLblHt <= 40 Then
            'write into existing label
        Else
            If blnLandscape Then
                intLblHt = 20
                ' The canvas grows by 20 only while it stays within the limit. At 1005 rows or
                ' more, the label covers the bottom 20 rows of the photo.
                If intPicHt <= 1004 Then
                    intPicHt = intPicHt + 20
                End If
            Else        'Portrait
                intLblHt = 20
                ' For pictures wider than tall, growth stops at 748 so the result stays at most
                ' 768 rows: 748 becomes 768, while 760 stays 760 and the label covers its bottom
                ' rows.
                If intPicHt <= 748 Then
                    intPicHt = intPicHt + 20
                End If
            End If
        End If

        'add BMName if any
        If Len(strLabel) > (intPicWid * 0.08) Then
            ' A label longer than 8% of the width in characters (over 81.92 for a 1024-wide
            ' picture) takes two lines. The canvas grows by another 20 rows when a single-line
            ' strip had been planned.
            If intLblHt = 20 Then
                intPicHt = intPicHt + 20
            End If
            intLblHt = 40
            ' The text is split at its first comma: the part after it goes on the second line, the
            ' part before on the first.
            tempFName = Mid(strLabel, InStr(1, strLabel, ",") + 1)
            strLabel = Left(strLabel, InStr(1, strLabel, ",") - 1)
        End If

        'create new image with zero label
        Dim WorkPic As New Bitmap(intPicWid, intPicHt)
        ' The old bitmap is drawn at the top-left of the new canvas, so rows beyond the new height
        ' are cut off.
        Graph = Graphics.FromImage(WorkPic)
        Graph.DrawImage(m_Bitmap, 0, 0)
        ' The strip starts label-height rows above the bottom; a 768-row canvas with a 20-row
        ' label gives y = 748.
        sngY = intPicHt - intLblHt
        r = New Rectangle(0, sngY, intPicWid, intLblHt)
        Graph.FillRectangle(Brushes.White, r)

        'create stringformat object
        SF = New StringFormat
        ' Text is centred across the full width of the strip.
        SF.Alignment = StringAlignment.Center

        'draw the string into the image
        Graph.DrawString(strLabel, fontTypeface, Brushes.Black, r, SF)
        ' The second line is drawn in the same rectangle moved down 20 pixels.
        If intLblHt = 40 Then       'photo name plus BMName
            r.Y = r.Y + 20
            Graph.DrawString(tempFName, fontTypeface, Brushes.Black, r, SF)
        End If
        ' Saving over PicFName works because the source file was released earlier.
        WorkPic.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
        Graph.Dispose()
        WorkPic.Dispose()


        Return True

    End Function

    ''' <summary>
    ''' Shrinks a photo larger than 1024x768 (wider) or 768x1024 (taller) and rewrites the file as
    ''' JPEG, reporting through blnResized whether it changed.
    ''' </summary>
    Public Sub ResizePhoto(PicFName As String, ByRef blnResized As Boolean)
        Dim img = Image.FromFile(PicFName)
        Dim newPhoto As Image
        Dim intNewHt As Short = 0, intNewWid As Short = 0, int768 As Short = 768, int1024 As Short = 1024
        Dim intOldWid As Short, intOldHt As Short, sngFactor As Single

        intOldWid = img.Width
        intOldHt = img.Height
        ' The height-to-width ratio keeps the proportions: 3000x4000 gives 1.333.
        sngFactor = intOldHt / intOldWid

        If (intOldHt > intOldWid) Then      'portrait
            If intOldHt <= 1024 And intOldWid <= 768 Then
                img.Dispose()
                blnResized = False
                Exit Sub
            Else
                ' Pictures taller than wide are brought to 1024 rows; 3000x4000 becomes 1024 /
                ' 1.333 = 768 wide.
                intNewHt = 1024
                intNewWid = intNewHt / sngFactor
                newPhoto = New Bitmap(intNewWid, intNewHt)
                Using g = Graphics.FromImage(newPhoto)
                    g.InterpolationMode =
                    Drawing2D.InterpolationMode.HighQualityBicubic
                    g.DrawImage(img, 0, 0, intNewWid, intNewHt)
                End Using
            End If
        Else                             'landscape 
            ' Square and wider pictures within 1024x768 are left untouched.
            If intOldWid <= 1024 And intOldHt <= 768 Then
                img.Dispose()
                blnResized = False
                Exit Sub
            End If

            intNewWid = 1024
            ' Wider pictures are brought to 1024 columns; 4000x3000 (ratio 0.75) becomes 768 rows.
            intNewHt = intNewWid * sngFactor
            newPhoto = New Bitmap(intNewWid, intNewHt)
            Using g = Graphics.FromImage(newPhoto)
                g.InterpolationMode =
                Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(img, 0, 0, intNewWid, intNewHt)
            End Using
        End If
        ' Image.FromFile keeps the file locked, so the image is disposed before the original is
        ' deleted and replaced.
        img.Dispose()
        File.Delete(PicFName)

        newPhoto.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
        newPhoto.Dispose()
        blnResized = True

    End Sub

    ''' <summary>
    ''' Scales a photo by dblPercent and rewrites it as JPEG, but refuses when the result would fall
    ''' below 1024x768 (wider or square) or 768x1024 (taller).
    ''' </summary>
    Public Sub AutoResizePercent(PicFName As String, dblPercent As Double, ByRef blnResized As Boolean)
        Dim img = Image.FromFile(PicFName)
        Dim newPhoto As Image
        Dim intNewHt As Short = 0, intNewWid As Short = 0
        Dim intOldWid As Short, intOldHt As Short

        intOldWid = img.Width
        intOldHt = img.Height

        ' Both sides scale by the same factor; 4000x3000 at 0.3 gives 1200x900.
        intNewWid = intOldWid * dblPercent
        intNewHt = intOldHt * dblPercent

        If intOldWid >= intOldHt Then
            ' At 0.25, 4000x3000 would give 1000x750, which is below 1024x768, so the file is left
            ' alone and blnResized is False.
            If (intNewWid) < 1024 Or (intNewHt) < 768 Then
                img.Dispose()
                blnResized = False
                Exit Sub
            End If
        Else    'old portrait
            If (intNewWid) < 768 Or (intNewHt) < 1024 Then
                img.Dispose()
                blnResized = False
                Exit Sub
            End If
        End If

        newPhoto = New Bitmap(intNewWid, intNewHt)
        Using g = Graphics.FromImage(newPhoto)
            g.InterpolationMode =
            Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(img, 0, 0, intNewWid, intNewHt)
        End Using

        ' The source is released before the delete because Image.FromFile holds the file open.
        img.Dispose()
        File.Delete(PicFName)
        newPhoto.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
        newPhoto.Dispose()
        blnResized = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns a new bitmap of NewWd x NewHt containing the whole source scaled to fit; a null
    ''' source is returned as is.
    ''' </summary>
    Public Function ImgResize(ByVal SrcBmp As Bitmap, ByVal intX As Short, ByVal intY As Short,
                              ByVal NewWd As Short, ByVal NewHt As Short) As Bitmap
        ' Resize the Bitmap image to the dimensions specified

        Dim workImg As Bitmap, Img As Bitmap, g As Graphics, r As New Rectangle(intX, intY, NewWd, NewHt)

        If IsNothing(SrcBmp) Then
            Return SrcBmp
        Else
            ' The drawing works on a clone, so the caller's bitmap is not touched.
            workImg = CType(SrcBmp.Clone(), Bitmap)
            Img = New Bitmap(NewWd, NewHt)
            g = Graphics.FromImage(Img)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' Drawing one pixel past the target size on each axis fills the last row and column of
            ' the new bitmap.
            g.DrawImage(workImg, 0, 0, NewWd + 1, NewHt + 1)
        End If
        Return Img

    End Function

    ''' <summary>
    ''' Grows a photo by Amt pixels on every side and fills the border with flipped copies of the
    ''' pixels next to each edge and corner. A bottom label strip is measured first so the main
    ''' area's height leaves it out, and the file is rewritten as JPEG.
    ''' </summary>
    Public Sub AutoMirror(PicFName As String, Amt As Integer, ByRef blnMirrored As Boolean)
        'mirrors photo perimeter [x,y] by amt

        Dim bmOut As Bitmap, intPicHt As Short, intPicWid As Short, r As Rectangle, intLblHt As Integer
        Dim ImageCurr As Bitmap = CType(Image.FromFile(PicFName), Bitmap)
        Dim intStart As Integer, clrWkClr As Color, intHt As Short, intWid As Short
        Dim intLblHt2 As Integer, intY As Integer

        'get label height if any
        For intStart = ImageCurr.Height - 1 To ImageCurr.Height - 50 Step -1
            ' Counts rows up from the bottom in column 1 until a pixel has any channel below 230.
            ' Subtracting one leaves the number of light rows, so a 20-row strip gives 20.
            intLblHt2 = ImageCurr.Height - intStart
            clrWkClr = ImageCurr.GetPixel(1, intStart)
            If clrWkClr.R < 230 Or clrWkClr.G < 230 Or clrWkClr.B < 230 Then
                ' if the color is not near white then end
                intLblHt2 = intLblHt2 - 1
                Exit For
            End If
        Next intStart

        ' Only a light strip of exactly 20 or 40 rows is taken as a label.
        If intLblHt2 = 20 Or intLblHt2 = 40 Then
            intLblHt = intLblHt2
        End If

        'get gray line location

        If intLblHt = 0 Or intLblHt = 1 Then
            ' Without such a strip, the dark rows at the bottom are counted instead, stopping at
            ' the first pixel with any channel above 17.
            For intStart = ImageCurr.Height - 1 To ImageCurr.Height - 40 Step -1
                intLblHt2 = ImageCurr.Height - intStart
                clrWkClr = ImageCurr.GetPixel(1, intStart)
                If clrWkClr.R > 17 Or clrWkClr.G > 17 Or clrWkClr.B > 17 Then
                    ' if the color is not near gray then end
                    intLblHt = intLblHt2 - 1
                    Exit For
                End If
            Next intStart

            ' A dark strip is accepted only when it is 14 to 17 rows high; any other count means
            ' no label.
            If intLblHt < 14 Or intLblHt > 17 Then intLblHt = 0
        End If

        'crop image if label was present
        If intLblHt > 0 Then
            ' With a 20-row label on a 1024x788 picture the main area is 1024x768, and Amt = 10
            ' makes the canvas 1044x788.
            intPicHt = ImageCurr.Height - intLblHt
        Else
            intPicHt = ImageCurr.Height
        End If
        intPicWid = ImageCurr.Width
        ' The canvas gains Amt on both sides of each axis.
        intWid = intPicWid + (Amt * 2)
        intHt = intPicHt + (Amt * 2)
        Dim rect As New System.Drawing.Rectangle(0, 0, intPicWid, intPicHt)
        bmOut = New Bitmap(intWid, intHt)

        Using grMirror As Graphics = Graphics.FromImage(bmOut)
            ' The picture goes in at (Amt, Amt), leaving an Amt-wide frame to fill.
            grMirror.DrawImage(ImageCurr, Amt, Amt, intPicWid, intPicHt)

            'top middle
            r = New Rectangle(Amt, 1, intPicWid, Amt)
            ' Each border strip uses a negative source width or height, so GDI+ draws the Amt
            ' pixels beside that edge flipped outward. The corners flip both ways.
            grMirror.DrawImage(ImageCurr, r, 0, Amt, intPicWid, -Amt, GraphicsUnit.Pixel)

            'bottom middle
            r = New Rectangle(Amt, intPicHt + Amt - 1, intPicWid, Amt)
            grMirror.DrawImage(ImageCurr, r, 0, intPicHt, intPicWid, -Amt, GraphicsUnit.Pixel)

            'left middle
            r = New Rectangle(0, Amt, Amt, intPicHt)
            grMirror.DrawImage(ImageCurr, r, Amt, 0, -Amt, intPicHt, GraphicsUnit.Pixel)

            'right middle
            r = New Rectangle(intPicWid + Amt - 1, Amt, Amt, intPicHt)
            grMirror.DrawImage(ImageCurr, r, intPicWid, 0, -Amt, intPicHt, GraphicsUnit.Pixel)

            'top left
            r = New Rectangle(0, 1, Amt, Amt)
            grMirror.DrawImage(ImageCurr, r, Amt, Amt, -Amt, -Amt, GraphicsUnit.Pixel)

            'top right
            r = New Rectangle(intPicWid + Amt - 1, 1, Amt, Amt)
            grMirror.DrawImage(ImageCurr, r, intPicWid, Amt, -Amt, -Amt, GraphicsUnit.Pixel)

            'bottom right
            r = New Rectangle(intPicWid + Amt - 1, intPicHt + Amt - 1, Amt, Amt)
            grMirror.DrawImage(ImageCurr, r, intPicWid, intPicHt, -Amt, -Amt, GraphicsUnit.Pixel)

            'bottom left
            r = New Rectangle(0, intPicHt + Amt - 1, Amt, Amt)
            grMirror.DrawImage(ImageCurr, r, Amt, intPicHt, -Amt, -Amt, GraphicsUnit.Pixel)

        End Using
        ImageCurr.Dispose()
        ' The original goes to the recycle bin only after ImageCurr is released, and the mirrored
        ' picture is saved under the same name.
        My.Computer.FileSystem.DeleteFile(PicFName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        bmOut.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
        bmOut.Dispose()
        blnMirrored = True

    End Sub

    ''' <summary>
    ''' Crops a photo and rewrites it as JPEG. All four margins zero means automatic centre-cropping
    ''' to the size limits; otherwise the given pixel counts are trimmed from each side.
    ''' </summary>
    Public Sub CropPhoto(PicFName As String, intLtSide As Integer, intRtSide As Integer,
                         intTop As Integer, intBottom As Integer, ByRef blnCropped As Boolean)

        'crops in pixels
        Dim currentBMP As Bitmap = CType(Image.FromFile(PicFName), Bitmap), NewlCBimg As Bitmap, Ht As Single, intYOrg As Integer
        Dim intWd As Short, intHt As Short, intXOrg As Integer, intCrpWid As Short, intCrpHt As Short, intOldWid As Short
        Dim intOldHt As Short, sngFactor As Single, rect As Rectangle

        intOldWid = currentBMP.Width
        intOldHt = currentBMP.Height
        ' A ratio below 1 means wider than tall; square pictures go to the taller branch.
        sngFactor = intOldHt / intOldWid

        If intLtSide = 0 And intRtSide = 0 And intTop = 0 And intBottom = 0 Then    'autocrop
            If sngFactor < 1 Then       'landscape
                ' Wider pictures already within 1024x768 are left alone with blnCropped False.
                If intOldHt <= 768 And intOldWid <= 1024 Then
                    currentBMP.Dispose()
                    blnCropped = False
                Else
                    If intOldHt > 768 Then                                 'if v high pic
                        intCrpHt = 768
                        ' The crop is centred: 4000x3000 cropped to 1024x768 starts at x = (4000 -
                        ' 1024) \ 2 = 1488 and y = (3000 - 768) \ 2 = 1116.
                        intYOrg = (intOldHt - intCrpHt) \ 2     'crop from top pixel
                    Else
                        intCrpHt = intOldHt
                        intYOrg = 0                                        'ok just do max height
                    End If
                    If intOldWid > 1024 Then
                        intCrpWid = 1024
                        intXOrg = (intOldWid - intCrpWid) \ 2  'crop from left pixel
                    Else
                        intCrpWid = intOldWid
                        intXOrg = 0
                    End If
                    rect = New Rectangle(intXOrg, intYOrg, intCrpWid, intCrpHt)
                    ' The cut is taken by cloning the rectangle in the source's pixel format; the
                    ' source is then released so the file can be replaced.
                    NewlCBimg = currentBMP.Clone(rect, currentBMP.PixelFormat)
                    currentBMP.Dispose()
                    File.Delete(PicFName)
                    NewlCBimg.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    NewlCBimg.Dispose()
                    blnCropped = True
                End If
            Else                'portrait
                ' Taller and square pictures are held to 768x1024 in the same centred way.
                If intOldHt <= 1024 And intOldWid <= 768 Then
                    currentBMP.Dispose()
                    blnCropped = False
                Else
                    If intOldHt > 1024 Then
                        intCrpHt = 1024
                        intYOrg = (intOldHt - intCrpHt) \ 2     'crop from top pixel
                    Else
                        intCrpHt = intOldHt
                        intYOrg = 0                                        'ok just do max height
                    End If
                    If intOldWid > 768 Then
                        intCrpWid = 768
                        intXOrg = (intOldWid - intCrpWid) \ 2  'crop from left pixel
                    Else
                        intCrpWid = intOldWid
                        intXOrg = 0
                    End If
                    rect = New Rectangle(intXOrg, intYOrg, intCrpWid, intCrpHt)
                    NewlCBimg = currentBMP.Clone(rect, currentBMP.PixelFormat)
                    currentBMP.Dispose()
                    File.Delete(PicFName)
                    NewlCBimg.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    NewlCBimg.Dispose()
                    blnCropped = True
                End If
            End If
        Else         'crop in pixels
            ' Manual mode keeps what is left after trimming: a 1024x800 picture with 10 off the
            ' top and 22 off the bottom becomes 1024x768 starting at row 10.
            intCrpHt = intOldHt - intTop - intBottom
            intCrpWid = intOldWid - intLtSide - intRtSide

            rect = New Rectangle(intLtSide, intTop, intCrpWid, intCrpHt)
            NewlCBimg = currentBMP.Clone(rect, currentBMP.PixelFormat)
            currentBMP.Dispose()
            File.Delete(PicFName)
            NewlCBimg.Save(PicFName, System.Drawing.Imaging.ImageFormat.Jpeg)
            NewlCBimg.Dispose()
            blnCropped = True
        End If
    End Sub

    ''' <summary>
    ''' Compares local photos with the server's photos PID by PID and writes the pairs to
    ''' Server_PhotoFileList.txt in the photo folder. The pairs are then shown in a grid. Column 0
    ''' checks delete the local file to the recycle bin, column 3 checks delete the server photo
    ''' named in column 5, and the counts of both are reported at the end.
    ''' </summary>
    Public Sub ListPhotosHDIDB(ByRef ErrMsg As String)
        'list photos in the IDB

        Dim arrPhoto() As String, intX As Integer, intAr As Integer, arrDate() As String, dtDate2 As Date
        Dim intZ As Integer, intTotal As Integer = 0, intPhotoLen As Integer, intDtHour As Integer
        Dim intHourLen As Integer, intCount As Integer, A As String = "", J As String = ""
        Dim intCount2 As Integer, arrPhotoDate() As String, intPhotoRel As Integer, strPDate As String = ""
        Dim strExistList As String = "", objDRG As DataGridViewRow, dtDate1 As Date
        Dim arrFileList(0) As String, intCount1 As Integer, strWorkDir As String = ""
        Dim intPhotoCnt As Integer = 0, sngTimeOut As Date, intTotalPhotos As Integer = 0
        Dim strMissPhotos As String = "", strMissPhotosDir As String = "", intLastPage As Integer
        Dim intCount3 As Integer, strSelect As String = "", strBadPID As String = "", strOldDir As String = ""
        Dim DelCount As Integer = 0, MsgResp As MsgBoxResult, strResp As String = "", arrSName() As String
        Dim strPhotoList As String = ""
        Dim arrPhotoPID(0) As String, arrExistList() As String, strSName As String = "", ChkVar As Boolean
        Dim IDCount As Integer = 0

        ReDim arrPhoto(0)
        ' The current directory is saved so the early exits can restore it.
        strOldDir = CurDir()
        strWorkDir = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
        ErrMsg = ""

        ' Folder fallbacks run in order: the global, the saved "LastPhotoDir", the last .des
        ' folder if that is still "c:\", and the current directory if the folder is missing.
        If gblPhotoDir = "" Then gblPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "c:\")

        If gblPhotoDir = "c:\" Then gblPhotoDir = strWorkDir
        If Not Directory.Exists(gblPhotoDir) Then gblPhotoDir = FileIO.FileSystem.CurrentDirectory

        ' A folder picked here is remembered as "LastPhotoDir" for later runs.
        If MsgBox("Is this the correct directory?" & vbCrLf & gblPhotoDir,
                  vbYesNo, "List photos on Server") = vbNo Then

            With frmMain.FBD1
                .SelectedPath = strWorkDir
                If .ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If
            End With
            gblPhotoDir = frmMain.FBD1.SelectedPath & "\"
            SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)
        End If

        'get Photo names from photo dir
        Call GetFileList(gblPhotoDir, "jpg", arrPhoto, intPhotoCnt, False, ErrMsg)
        ' GetFileList fills arrPhoto with the local .jpg names; any error ends the routine.
        If ErrMsg <> "" Then
            FileIO.FileSystem.CurrentDirectory = strOldDir
            Exit Sub
        End If

        'check for photo names
        For intAr = LBound(arrPhoto) To UBound(arrPhoto)
            ' A single misnamed local photo stops the listing, naming that photo in ErrMsg.
            If Not IsValidPhotoName(arrPhoto(intAr)) Then
                ErrMsg = "Photo " & arrPhoto(intAr) & " is not named correctly!"
                FileIO.FileSystem.CurrentDirectory = strOldDir
                Exit Sub
            End If

        Next
        'check for web connection
        If IsWebConnected(BaseUrl) = False Then
            ' The server check comes after the local checks, so naming problems are reported even
            ' when offline.
            ErrMsg = "Unable to connect to NGS!"
            FileIO.FileSystem.CurrentDirectory = strOldDir
            Exit Sub
        End If

        'get actual PIDs from photo file names
        GetPIDsFromPhotoNames(gblPhotoDir, arrPhotoPID, ErrMsg)
        ' arrPhotoPID receives the PIDs found in the local photo names.
        If ErrMsg <> "" Then Exit Sub

        frmMain.sbStatusBar.Items(0).Text = "Getting photo list from server..."

        ' arrPhoto is reused: from here on it holds the server entries, each starting with a
        ' six-character PID and carrying '|'-separated fields.
        Call GetIntPhotoListForAll(arrPhotoPID, arrPhoto, gblTimeOut, ErrMsg, True, False)
        frmMain.sbStatusBar.Items(0).Text = ""

        If ErrMsg <> "" Then Exit Sub

        ' no matter what we have or have not done show the datagrid
        frmDataGridView.DGV.Rows.Clear()

        ' The progress bar counts PIDs.
        frmMain.PB.Maximum = UBound(arrPhotoPID)
        frmMain.PB.Visible = True

        ' The report file is opened here and closed after the per-PID loop.
        intX = FreeFile()
        FileOpen(intX, gblPhotoDir & "Server_PhotoFileList.txt", OpenMode.Output)
        Print(intX, Space(7) & "Photos on server for all PIDs")
        PrintLine(intX, TimeOfDay.ToString("HH:mm:ss") & " " & Today.ToString("ddd dd MMMM yyyy"))
        PrintLine(intX, "")
        frmMain.sbStatusBar.Items(0).Text = "Loading list view..."
        For intAr = LBound(arrPhotoPID) To UBound(arrPhotoPID)
            PrintLine(intX, arrPhotoPID(intAr))
            ' arrFileList receives this PID's local files; intCount2 is its last index.
            Call GetPhotoFileListByPID(gblPhotoDir, arrPhotoPID(intAr), arrFileList)
            intCount2 = UBound(arrFileList)
            ' intCount3 ends as the last index of the server matches, or -1 when the server has
            ' none.
            intCount3 = -1
            ' arrExistList starts with one empty slot, so a PID with no server photos still pairs
            ' with the local list.
            arrExistList = New String(0) {}
            For intCount = LBound(arrPhoto) To UBound(arrPhoto) 'for each photo name on server
                ' Server entries are matched to the PID by their first six characters.
                If Left(arrPhoto(intCount), 6) = arrPhotoPID(intAr) Then     'add match to extant list
                    intCount3 += 1
                    ReDim Preserve arrExistList(intCount3)
                    arrExistList(intCount3) = arrPhoto(intCount)
                End If
            Next

            'reset array sizes
            If intCount3 > intCount2 Then       'missing photos
                ' The shorter list is padded so rows pair by position. Two local files (last index
                ' 1) and four server photos (last index 3) give two rows with a blank local name.
                ReDim Preserve arrFileList(intCount3)
            ElseIf intCount2 > intCount3 Then     'photos to upload add back
                ReDim Preserve arrExistList(intCount2)
            End If
            'now we have 2 arrays: file list and exist list

            For intCount = LBound(arrFileList) To UBound(arrFileList)        'for each file list
                'check for names that are not on server in designation
                If arrFileList(intCount) = "" Then arrFileList(intCount) = " "
                ' A blank server slot clears the server name and date for this row.
                If arrExistList(intCount) = "" Then      ' filename does not exist on server
                    arrExistList(intCount) = " "
                    strSName = ""
                    strPDate = ""
                ElseIf InStr(arrExistList(intCount), "|") > 0 Then            'gather info from server name
                    ' Field 4 is the server's file name and field 1 is shown in the grid's last
                    ' column.
                    arrSName = Split(arrExistList(intCount), "|")
                    strSName = arrSName(4)
                    strPDate = arrSName(1)
                End If


                ' A matching name pre-checks column 0, offering the local copy for deletion.
                If UCase(arrFileList(intCount)) = UCase(strSName) Then
                    ' The name comparison ignores case.
                    strResp = "*"
                    ChkVar = True
                Else
                    strResp = ""
                    ChkVar = False
                End If

                ' libgdiplus opens the file itself, past MONO_IOMAP, so the "\" path is made a full path.
                ' The grid has seven columns: the framework drops an eighth value (strResp), Mono
                ' refuses the row, so seven are passed.
                frmDataGridView.DGV.Rows.Add(ChkVar, Image.FromFile(Path.GetFullPath(My.Application.Info.DirectoryPath & "\1photo.png")),
                                             arrFileList(intCount), False,
                                             Image.FromFile(Path.GetFullPath(My.Application.Info.DirectoryPath & "\1photo.png")), strSName, strPDate)
                'add if present on server
                If arrExistList(intCount) <> " " Then
                    ' Only rows with a server entry are written to the report: the local and
                    ' server names are padded to 40 characters, with " *" when they are the same.
                    Print(intX, Fmt3(arrFileList(intCount), 40) & "  " & Fmt3(strSName, 40))
                    If UCase(arrFileList(intCount)) = UCase(strSName) Then
                        PrintLine(intX, " *")
                    Else
                        PrintLine(intX, "  ")
                    End If
                End If
            Next intCount   'next file in list
            frmMain.PB.Value = intAr
        Next intAr      'next photo pid

        ' Closes the report before the grid is shown.
        FileClose()
        ErrMsg = ""
        frmMain.PB.Visible = False
        Dim intY As Long
        ' Grid height is 105 px plus 24 per row, so 20 rows give 585. Taller grids are clamped to
        ' the screen and moved to the top.
        intY = 105 + (frmDataGridView.DGV.Rows.Count * 24)
        If intY < Screen.PrimaryScreen.Bounds.Height Then
            frmDataGridView.Height = intY
        Else
            frmDataGridView.Height = Screen.PrimaryScreen.Bounds.Height
            frmDataGridView.Top = 0
        End If

        frmMain.sbStatusBar.Items(0).Text = ""

        frmDataGridView.ShowDialog()
        ' Deletion happens only after OK and a second confirmation, which defaults to No.
        If frmDataGridView.DialogResult = DialogResult.OK Then
            If frmDataGridView.DGV.Rows.Count = 0 Then
                Exit Sub
            End If

            MsgResp = MsgBox("Warning!" & vbCrLf &
                             "Checked photos will be deleted!" & vbCrLf &
                             "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "List Photos")
            If MsgResp = vbYes Then
                ' When access is denied nothing is deleted, and the summary reports zero for both
                ' counts.
                If Not IsValidPhotoLoader() Then        'is user Global unlimited writer?
                    MsgBox("Access denied!", vbExclamation)
                    GoTo CleanUpAndExit1
                End If
                'get (max) # of photos to delete
                intPhotoCnt = 0
                ' Counting the server-delete checks first sets the progress bar's range.
                For Each objDRG In frmDataGridView.DGV.Rows
                    If objDRG.Cells(3).Value = True Then
                        intPhotoCnt += 1
                    End If
                Next

                If intPhotoCnt > 0 Then
                    frmMain.PB.Visible = True
                    frmMain.PB.Value = 0
                    frmMain.PB.Maximum = intPhotoCnt
                    intPhotoCnt = 0
                End If

                frmMain.sbStatusBar.Items(0).Text = "Deleting checked photos from server..."

                For Each objDRG In frmDataGridView.DGV.Rows
                    ' Column 0 holds the local delete mark and column 2 the local file name as
                    ' listed.
                    If objDRG.Cells(0).Value = True Then
                        ' all of these are delete check marks but not actual photos on the server
                        ' (My.Computer's FileSystem: Mono's own deletes the file outright, past the bin)
                        My.Computer.FileSystem.DeleteFile(objDRG.Cells(2).Value,
                                                                        FileIO.UIOption.OnlyErrorDialogs,
                                                                        FileIO.RecycleOption.SendToRecycleBin)
                        DelCount += 1
                    End If      'photo checked on grid
                    If objDRG.Cells(3).Value = True Then
                        ' The PID is taken from the first six characters of the server name and
                        ' must be valid before the server is called.
                        arrPhotoPID(0) = Left(objDRG.Cells(5).Value, 6)
                        If isValidPID(arrPhotoPID(0)) Then
                            DelPhotoOnServer(arrPhotoPID(0), objDRG.Cells(5).Value, strResp, ErrMsg)
                            ' This loop holds the UI thread for one second between server calls.
                            sngTimeOut = Now
                            Do Until Now >= sngTimeOut.AddSeconds(1)
                            Loop
                            ' Only the exact reply "Sucess" counts as deleted.
                            If strResp = "Sucess" Then
                                IDCount += 1
                            Else
                                ' A failed server delete is retried once after three more seconds;
                                ' a second failure is not counted.
                                sngTimeOut = Now
                                Do Until Now >= sngTimeOut.AddSeconds(3)
                                Loop
                                DelPhotoOnServer(arrPhotoPID(0), objDRG.Cells(5).Value, strResp, ErrMsg)
                                If strResp = "Sucess" Then
                                    IDCount += 1
                                End If
                            End If
                            intPhotoCnt += 1
                            frmMain.PB.Value = intPhotoCnt
                        End If
                    End If
                Next

                frmMain.sbStatusBar.Items(0).Text = ""

            Else
                GoTo CleanUpAndExit1
            End If

' Reached after deletion, after a No answer and after a denied check, so the grid is cleared and
' the counts shown in each case.
CleanUpAndExit1:
            frmMain.PB.Visible = False
            frmDataGridView.DGV.Rows.Clear()
            frmDataGridView.btnSelect.Text = "Select All"
            MsgBox(DelCount.ToString & " photos deleted locally." & vbCrLf &
                   IDCount.ToString & " photos deleted on the server.")

        End If      ' else dg canceled=no updates
    End Sub

    ''' <summary>
    ''' Builds a photo's PID, designation, type, direction and date from its EXIF block and its file
    ''' name. The date comes from EXIF when that date passes the checks, else from a date part in
    ''' the name, else from the file's last write time. strDtMethod records which source was used.
    ''' </summary>
    Public Sub GetPhotodataFromFilename(strPhotoFileName As String, ByRef strPid As String, ByRef strDesig As String,
                                         ByRef strPhotoNum As String, ByRef strPhotoDir As String,
                                         ByRef strPhotoDate As String, ByRef strDtMethod As String,
                                         ByRef strHemi1 As String, ByRef strExifLat As String, ByRef strHemi2 As String,
                                         ByRef strExiflon As String, ByRef strExifAZ As String, ByRef strAltitude As String,
                                         ByRef blnExif As Boolean, ByRef strMake As String, ByRef strModel As String,
                                         ByRef strSatsUsed As String, ByRef strPosErr As String, ByRef ErrMsg As String)
        'Get photo data from the photo file name and Exif data

        Dim arrExif() As String, arrPhotoName(0) As String, strTemp As String = "", strDefDir As String = ""
        ' dtMin, built from the first string, is the lower bound below which an EXIF date is not
        ' accepted.
        Dim dtOldDt = "18600101", dtNewDt = "20300101", dtMin As Date, dtMax As Date, intCount As Integer
        Dim dtExifDate As Date, dtTemp As Date, strTemp2 As String = "", strPhotoName As String
        Dim strExifFn As String = "", strNewExifFn As String, timespan As TimeSpan

        If strPhotoFileName = "" Then Exit Sub

        ' Outputs are reset before parsing, except the latitude, longitude, azimuth, make, model
        ' and position fields, which change only when EXIF data is present.
        dtMin = CnvDt(dtOldDt)
        dtMax = CnvDt(dtNewDt)
        Dim Info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strPhotoFileName)

        'get exif data and relay to controls
        'initialize values CameraMake, CamDate and CamModel
        strPid = "" : strDesig = "" : strPhotoNum = "" : strPhotoDir = "" : strPhotoDate = "" : strDtMethod = ""
        strAltitude = "" : strSatsUsed = ""
        blnExif = False : ErrMsg = ""

        ' GetExif returns fixed-layout lines with values from column 31. For the hemisphere lines
        ' the last character is taken.
        GetExif(strPhotoFileName, strTemp, ErrMsg)
        If strTemp <> "" Then
            arrExif = Split(strTemp, vbCrLf)
            strHemi1 = Right(arrExif(1), 1)
            strExifLat = Trim(Mid(arrExif(2), 31))
            strHemi2 = Right(arrExif(3), 1)
            strExiflon = Trim(Mid(arrExif(4), 31))
            strAltitude = Trim(Mid(arrExif(6), 31))
            strSatsUsed = Trim(Mid(arrExif(8), 31))
            strExifAZ = Trim(Mid(arrExif(15), 31))
            strPosErr = Trim(Mid(arrExif(19), 31))
            strMake = Trim(Mid(arrExif(24), 31))
            strModel = Trim(Mid(arrExif(25), 31))
            strTemp2 = Trim(Mid(arrExif(38), 31))

            ' A blank azimuth clears both the azimuth and the direction; a value becomes a compass
            ' direction through Deg2Compass.
            If Trim(Mid(arrExif(15), 31)) <> "" Then
                strExifAZ = Trim(Mid(arrExif(15), 31))
                strPhotoDir = Deg2Compass(Val(strExifAZ))
            Else
                strExifAZ = ""
                strPhotoDir = ""
            End If
        Else
            blnExif = False
            ErrMsg = ""
        End If

        ' An EXIF date counts only if its hour is 4 to 20: 03:59 is rejected, 20:59 accepted and
        ' 21:00 rejected.
        If IsDate(strTemp2) Then
            dtExifDate = strTemp2
            timespan = dtExifDate.TimeOfDay
            If timespan.Hours < 4 Or timespan.Hours > 20 Then
                blnExif = False
            Else
                blnExif = True
            End If
        End If
        ' Without an EXIF date dtExifDate stays at its default, which is below dtMin, so the EXIF
        ' flag is cleared.
        If dtExifDate <= dtMin Then
            blnExif = False
        End If
        ' An EXIF date of exactly 20070101 is refused and replaced by dtMin.
        If dtExifDate.ToString("yyyyMMdd") = "20070101" Then
            blnExif = False
            dtExifDate = dtMin
        Else
            strTemp = dtExifDate.ToString("yyyyMMdd")
            ' The EXIF date is used only when it is a valid date and passed the hour test;
            ' strDtMethod becomes "Exif".
            If isValidDate(strTemp) And blnExif = True Then
                strPhotoDate = dtExifDate.ToString("yyyyMMdd")
                strDtMethod = "Exif"
                blnExif = True
            End If
        End If

        ' The name is upper-cased before the phrase replacements below.
        strTemp2 = UCase(Path.GetFileNameWithoutExtension(strPhotoFileName))

        strTemp2 = Replace(strTemp2, "Close-up", "-1-")
        strTemp2 = Replace(strTemp2, "Closeup", "-1-")
        strTemp2 = Replace(strTemp2, "Up_close", "-1-")
        strTemp2 = Replace(strTemp2, "eye level", "-2-")
        strTemp2 = Replace(strTemp2, "looking north", "-3N-")
        strTemp2 = Replace(strTemp2, "looking_north", "-3N-")
        strTemp2 = Replace(strTemp2, "looking east", "-3E-")
        strTemp2 = Replace(strTemp2, "looking_east", "-3E-")
        strTemp2 = Replace(strTemp2, "looking south", "-3S-")
        strTemp2 = Replace(strTemp2, "looking_south", "-3S-")
        strTemp2 = Replace(strTemp2, "looking west", "-3W-")
        strTemp2 = Replace(strTemp2, "looking_west", "-3W-")

        ' Names split on dashes, or on underscores if they have none. A name with neither keeps
        ' the one-element empty array and yields no fields.
        If InStr(strTemp2, "-") > 0 Then
            arrPhotoName = Split(strTemp2, "-")
        Else
            If InStr(strTemp2, "_") > 0 Then
                arrPhotoName = Split(strTemp2, "_")
            End If
        End If

        If Not arrPhotoName Is Nothing Then
            For intCount = LBound(arrPhotoName) To UBound(arrPhotoName)

                ' Each part is classified in turn. "1"/"C" mean close-up and "2"/"B" eye level. A
                ' "3", "4" or "5" followed by a compass point is a site photo with that direction,
                ' and "4" alone means vicinity.
                Select Case arrPhotoName(intCount)
                    Case "1", "C"       ' close up
                        strPhotoNum = "1"
                    Case "2", "B"       ' eye
                        strPhotoNum = "2"
                    ' "3NE" gives type "3" and direction "NE"; the 4- and 5-prefixed forms are
                    ' likewise stored as type "3".
                    Case "3N", "3NNE", "3NE", "3ENE", "3E", "3ESE", "3SE", "3SSE", "3S", "3SSW", "3SW",
                             "3WSW", "3W", "3WNW", "3NW", "3NNW", "A"        ' site or location
                        strPhotoNum = "3"
                        strPhotoDir = Replace(arrPhotoName(intCount), "3", "")
                    Case "4N", "4NNE", "4NE", "4ENE", "4E", "4ESE", "4SE", "4SSE", "4S", "4SSW", "4SW",
                             "4WSW", "4W", "4WNW", "4NW", "4NNW"       ' site or location
                        strPhotoNum = "3"
                        strPhotoDir = Replace(arrPhotoName(intCount), "4", "")
                    Case "5N", "5NNE", "5NE", "5ENE", "5E", "5ESE", "5SE", "5SSE", "5S", "5SSW", "5SW", "5WSW",
                             "5W", "5WNW", "5NW", "5NNW"       ' site or location
                        strPhotoNum = "3"
                        strPhotoDir = Replace(arrPhotoName(intCount), "5", "")
                    Case "4"            'vicinity
                        strPhotoNum = "4"
                        strPhotoDir = ""
                    Case Else
                        'look for pid, desig
                        strTemp2 = Left(arrPhotoName(intCount), 6)
                        ' A part whose first six characters pass isValidPID sets the PID.
                        If isValidPID(strTemp2) Then
                            strPid = Left(arrPhotoName(intCount), 6)
                        ElseIf Len(arrPhotoName(intCount)) = 8 And IsNumeric(arrPhotoName(intCount)) = True _
                                And strPhotoDate = "" Then    'full numeric date 20120906
                            ' An eight-digit valid date is used only when no EXIF date was taken,
                            ' with strDtMethod "Filename".
                            If isValidDate(arrPhotoName(intCount)) Then        'valid date
                                If strDtMethod = "" Then        '  exif data not available
                                    strDtMethod = "Filename"
                                    strPhotoDate = arrPhotoName(intCount)
                                End If
                            End If
                        ElseIf IsMilDate(arrPhotoName(intCount)) Then
                            ' A military-date part is converted to yyyyMMdd under the same rule.
                            If strDtMethod = "" Then
                                strDtMethod = "Filename"            'mildate
                                strPhotoDate = Format(CnvMilDtToDate(arrPhotoName(intCount)), "yyyyMMdd")
                            End If
                        ElseIf InStr(arrPhotoName(intCount), "CLOSE_UP") > 0 Or InStr(arrPhotoName(intCount), "CLOSEUP") > 0 Then
                            strPhotoNum = "1"
                        ElseIf InStr(arrPhotoName(intCount), "EYE_LEVEL") > 0 Then
                            strPhotoNum = "2"
                        ElseIf InStr(arrPhotoName(intCount), "SITE") > 0 Then
                            strPhotoNum = "3"
                        ElseIf InStr(arrPhotoName(intCount), "LOCATION") > 0 Then
                            strPhotoNum = "3"
                        ElseIf InStr(arrPhotoName(intCount), "VIEW_EAST") > 0 Then
                            strPhotoNum = "3"
                            strPhotoDir = "E"
                        ElseIf InStr(arrPhotoName(intCount), "VIEW_WEST") > 0 Then
                            strPhotoNum = "3"
                            strPhotoDir = "W"
                        ElseIf InStr(arrPhotoName(intCount), "VIEW_NORTH") > 0 Then
                            strPhotoNum = "3"
                            strPhotoDir = "N"
                        ElseIf InStr(arrPhotoName(intCount), "VIEW_SOUTH") > 0 Then
                            strPhotoNum = "3"
                            strPhotoDir = "S"
                        ElseIf intCount = 0 Or intCount = 1 Then         'ignore pid, sat data, digit date and photonum and photo dir
                            ' Only the first two parts can become the designation.
                            ' "AB1234-BM_12-3NE-20140305" gives PID "AB1234", designation "BM 12",
                            ' type 3, direction "NE" and, without EXIF, date 20140305, if "BM_12"
                            ' does not pass the PID check.
                            If isValidPID(arrPhotoName(intCount)) = False Then
                                strDesig = arrPhotoName(intCount)
                            End If
                        End If

                End Select
            Next intCount
        End If
        ' Close-up and eye-level photos carry no direction.
        If strPhotoNum = "1" Or strPhotoNum = "2" Then      'no direction for these photos
            strPhotoDir = ""
        End If
        ' With no date from EXIF or the name, the file's last write time is used and strDtMethod
        ' becomes "File Mod Dt".
        If strPhotoDate = "" Then       'get photo date from file mod date
            Dim btTestDate As New System.IO.FileInfo(strPhotoFileName)
            dtTemp = btTestDate.LastWriteTime
            btTestDate = Nothing
            strDtMethod = "File Mod Dt"
            strPhotoDate = Format(dtTemp, "yyyyMMdd")

        End If
        ' A final check clears any date that isValidDate rejects.
        If Not isValidDate(strPhotoDate) Then strPhotoDate = ""
        ' Underscores in the designation become spaces, matching the form used elsewhere for
        ' designations.
        strDesig = Replace(strDesig, "_", " ")

    End Sub

    ''' <summary>
    ''' Deletes local .jpg photos whose names appear on the server list and logs each deletion, with
    ''' the total and finish time, to strRptName. strPhotoDirectory must end with a separator
    ''' because names are appended to it.
    ''' </summary>
    Public Sub DelPhotosAlreadyLoaded(ByRef strRptName As String, strPhotoDirectory As String, ByRef ErrMsg As String)
        ' delete photos from local unit if already loaded onto the server or marked bad

        Dim arrFileArr() As String, intCount As Short, intCount2 As Short, strTemp As String = ""
        Dim arrPhotFileName(0) As String, arrExistPhotos(0) As String, blnPhotoPresent As Boolean
        Dim arrSName() As String, intX As Short, intTotal As Short = 0, intFileNum As Short

        ErrMsg = ""
        ' The folder also becomes the current directory.
        If Directory.Exists(strPhotoDirectory) Then
            ChDir(strPhotoDirectory)
        Else
            ErrMsg = strPhotoDirectory & " Directory Not found!"
            Exit Sub
        End If

        Try
            ' Errors while listing the folder come back through ErrMsg.
            arrFileArr = Directory.GetFiles(strPhotoDirectory, "*.jpg")
        Catch
            ErrMsg = Err.Description
            Exit Sub
        End Try

        'arrFileArr stores .jpg files found in passed dir.
        Call RemPathFromFileArray(arrFileArr)
        ' Paths are stripped so names compare with the server's bare names.
        If ErrMsg <> "" Then Exit Sub   'error extracting from path

        blnPhotoPresent = False
        ' FindPid gives each file's PID or ""; at least one PID must be found to continue.
        For intCount = LBound(arrFileArr) To UBound(arrFileArr)   'get PIDs from all photo names

            ReDim Preserve arrPhotFileName(intCount)
            arrPhotFileName(intCount) = FindPid(arrFileArr(intCount))
            If arrPhotFileName(intCount) <> "" Then blnPhotoPresent = True
        Next

        If Not blnPhotoPresent Then         'no photos found
            ErrMsg = "No photos found in this directory!" & vbCrLf & strPhotoDirectory
            Exit Sub
        End If

        ' Reduces the PIDs to a unique, non-blank list for the server request.
        If RemDupsAndBlanksInArray(arrPhotFileName, True, False) = False Then       'remove dups and blanks
            ErrMsg = "Unable to sort PID array!"
            Exit Sub
        End If

        With frmMain.PB
            .Maximum = UBound(arrPhotFileName) + 1
            .Value = 0
            .Visible = True
        End With
        'arrPhotFileName now has list of unique PIDs in photos

        frmMain.sbStatusBar.Items(0).Text = "Checking IDB"
        ' This second status text replaces the first before the screen refreshes.
        frmMain.sbStatusBar.Items(0).Text = "Getting exist photo names from server"
        Try
            ' arrExistPhotos receives the server entries for those PIDs; an exception here is
            ' reported as no web connection.
            Call GetIntPhotoListForAll(arrPhotFileName, arrExistPhotos, gblTimeOut, ErrMsg, True, False)
            If ErrMsg <> "" Then
                Exit Sub
            End If
        Catch
            ErrMsg = "No web connection!"
            Exit Sub
        End Try

        'arrExistPhotos filled with photonames for PIDs passed
        'arrfilearr[] contains list of photos in dir (no path)

        intFileNum = FreeFile()
        ' The progress bar now counts local files.
        frmMain.sbStatusBar.Items(0).Text = "Deleting photo from local drive"
        frmMain.PB.Maximum = UBound(arrFileArr)

        ' Output mode replaces any earlier report of the same name.
        FileOpen(intFileNum, strRptName, OpenMode.Output)
        PrintLine(intFileNum, "Photos Deleted from PC:")
        PrintLine(intFileNum, "")
        ErrMsg = ""
        For intCount = LBound(arrFileArr) To UBound(arrFileArr)
            frmMain.PB.Value = intCount
            ' Each local name is compared without regard to case against field 4 of each server
            ' entry, and the first match ends the inner loop.
            For intX = LBound(arrExistPhotos) To UBound(arrExistPhotos)
                arrSName = Split(arrExistPhotos(intX), "|")
                If UCase(arrSName(4)) = UCase(arrFileArr(intCount)) Then
                    If File.Exists(strPhotoDirectory & arrFileArr(intCount)) Then
                        ' Kill deletes outright; the file is removed only if it still exists, and
                        ' then counted and logged.
                        Kill(strPhotoDirectory & arrFileArr(intCount))
                        intTotal += 1
                        Print(intFileNum, arrFileArr(intCount))
                        ' The log line puts field 1 of the server entry at column 60.
                        PrintLine(intFileNum, TAB(60), arrSName(1))
                        ErrMsg = ""     ' blank out if no errors
                    End If              'file found
                    Exit For
                End If
            Next intX
        Next intCount
        ' Footer with the total and completion time.
        PrintLine(intFileNum, "")
        PrintLine(intFileNum, intTotal.ToString & " Photos deleted ")
        PrintLine(intFileNum, "COMPLETED: " & Format(Now, "HH:mm:ss") & " " & Format(Now, "ddd dd MMMM yyyy"))
        frmMain.sbStatusBar.Items(0).Text = ""
        FileClose(intFileNum)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Confirms or asks for the photo folder, then runs RenPhotoDesInFolder there; errors from
    ''' either end in ERR_TRAP with the description put in front of ErrMsg.
    ''' </summary>
    Public Sub RenPhotoDes(ByRef ErrMsg As String)
        Dim strTitle As String, strMsg As String, intY As Integer, strOldDir As String

        On Error GoTo ERR_TRAP
        frmMain.Refresh()
        ' DoEvents lets the main form repaint with the wait cursor before the prompts.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        strTitle = "Rename Photos"
        ' if the photo directory is set make sure it is the right one
        If Trim(RemNull(gblPhotoDir)) = "" Then
            ' 7 is the value MsgBox returns for No, so an unset folder goes straight to the folder
            ' picker.
            intY = 7
        Else
            strMsg = gblPhotoDir & vbCrLf & "Is this the correct photo directory?"
            intY = MsgBox(strMsg, MsgBoxStyle.YesNo, strTitle)
        End If
        strOldDir = gblPhotoDir
        If intY = 7 Then
            ' the default for the .des or .dat file
            strOldDir = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")

            ' The picker starts in the last .des folder, and the chosen folder, with a backslash
            ' added, becomes gblPhotoDir.
            With frmMain.FBD1
                .Description = "Select Photo Directory:"
                .SelectedPath = strOldDir
                If .ShowDialog() = DialogResult.Cancel Then Exit Sub
            End With
            gblPhotoDir = frmMain.FBD1.SelectedPath & "\"
        End If
        RenPhotoDesInFolder(ErrMsg)
        Exit Sub
ERR_TRAP:
        FileClose()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        frmMain.PB.Visible = False
        ErrMsg = Err.Description & vbCrLf & ErrMsg

    End Sub

    ''' <summary>
    ''' RenPhotoDes once the photo folder is known: renames the photos in gblPhotoDir, logs the
    ''' changes to Photo_Ren_W_des.txt and shows the log. Errors go to RenPhotoDes' ERR_TRAP.
    ''' </summary>
    Public Sub RenPhotoDesInFolder(ByRef ErrMsg As String)
        ' Renames the photos in gblPhotoDir to the PID-DESIG-<type><dir>-date.jpg pattern using
        ' the records of DesFile, logs each rename to Photo_Ren_W_des.txt, and shows the log.
        Dim strPhoto(0) As String, strTitle As String, strMsg As String, strX As String = ""
        Dim astrPhotoData() As String, intY As Integer, strPhtDate As String, strPhotoDate As String = ""
        Dim strPhoto2() As String, intPhotos As Integer, strTemp As String
        Dim astrNewPhotoData() As String, strTest As String, strWkDir As String, strWkPIDList As String
        Dim strWkStr As String, strDesig As String = "", strNewName As String, strDirection As String, intTotal As Integer
        Dim strWkAppDataFolder As String, MsgResp As MsgBoxResult, dtLastDateRemote As Date, strDate As String
        Dim dtPhotoDate As Date, dtWkDate As Date, dtPDotDate As Date, arrPDotDate() As Date, strPhotoName As String
        Dim intPhotoDateRelation As Integer, intTotalPhotosRenamed As Integer, strOldDir As String
        Dim lngPhotoLen As Long, intRecordCount As Integer, strWkGMWDir As String, arrPhoto(0) As String
        Dim intX As Integer, intCount As Integer, intRet As Integer
        Dim FN As Short, intY1 As Short, FN2 As Short, intCount1 As Integer, A As String = ""
        Dim strPhotoDir As String = "", arrDes() As Date, dtPrevDate As Date, dtPrevPhotoDate As Date
        Dim strPid As String = "", strPhotoNum As String = "", strNewDesNode As String = "", blnExif As Boolean

        'save array of old photo names
        strOldDir = gblPhotoDir

        ' The log name has no folder, so it lands in the current directory, which is set to
        ' gblPhotoDir below.
        strTemp = "Photo_Ren_W_des.txt"

        ' Reads all the photo files in the default directory
        intRecordCount = 0
        ' Dir returns the first match and later Dir() calls return the rest; an empty first result
        ' means no photos.
        strWkStr = Dir(gblPhotoDir & "*.jpg", FileAttribute.Normal)   ' load the first file into the file array
        If strWkStr = "" Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            ErrMsg = "No photos found in " & gblPhotoDir
            Exit Sub
        End If
        My.Computer.FileSystem.CurrentDirectory = gblPhotoDir

        While strWkStr <> ""                                ' load the rest of the photo file names
            intRecordCount = intRecordCount + 1
            ' The array grows one step ahead of the write, so 3 files fill slots 0 to 2 and leave
            ' slot 3 empty; empty slots are skipped later.
            ReDim Preserve strPhoto(intRecordCount)
            ReDim Preserve arrPDotDate(intRecordCount)
            strPhoto(intRecordCount - 1) = strWkStr
            strWkStr = Dir()
        End While

        frmMain.PB.Visible = True
        frmMain.PB.Maximum = UBound(strPhoto)


        For intX = LBound(strPhoto) To UBound(strPhoto)
            ' A leading "~" is removed from the file on disk and in the list.
            If Left(strPhoto(intX), 1) = "~" Then
                Rename(strPhoto(intX), Mid(strPhoto(intX), 2))
                strPhoto(intX) = Mid(strPhoto(intX), 2)
            End If
            ReDim Preserve arrPhoto(intX)
            ' Unneeded outputs all go into A. blnExif and the other fields come from
            ' GetPhotodataFromFilename.
            Call GetPhotodataFromFilename(strPhoto(intX), strPid, strDesig, strPhotoNum, strPhotoDir, strPhotoDate,
                                          A, A, A, A,
                                          A, A, A,
                                          blnExif, A, A,
                                          A, A, ErrMsg)

            If strPhoto(intX) <> "" Then
                ' Each record is "name|pid|desig|type|dir|date|exif", for example
                ' "AB1234-BM_12-3NE-20140305.jpg|AB1234|BM 12|3|NE|20140305|True"; fields 1 to 5
                ' are read below.
                arrPhoto(intX) = strPhoto(intX) & "|" & strPid & "|" & strDesig & "|" & strPhotoNum & "|" & strPhotoDir & "|" & strPhotoDate & "|" & blnExif.ToString
            End If
            frmMain.PB.Value = intX
        Next intX

        ' Any previous log is deleted before the new one is written.
        If File.Exists(strTemp) Then File.Delete(strTemp)  ' get rid of last photorenlog file
        Call ATF(strTemp, strPhoto, "DOS", ErrMsg, 0)      ' write the filenames

        ' DesFile is read as fixed-length records the size of Desc, so its length divided by that
        ' size is the record count.
        intTotal = Len(Desc)
        intPhotos = FileLen(DesFile) / intTotal

        FN = FreeFile()
        FileOpen(FN, DesFile, OpenMode.Random, , , intTotal)

        FN2 = FreeFile()
        FileOpen(FN2, strTemp, OpenMode.Output)
        PrintLine(FN2, "OLD FILENAME", TAB(50), "NEW FILENAME", TAB(100), "D/R DATE", TAB(110), "PHOTO DT")
        PrintLine(FN2, "")

        'Read the records in the DesFile
        For intCount = 2 To intPhotos        ' loop thru all
            ' Records are read from number 2 on.
            FileGet(FN, Desc, intCount)
            ' Only records with a positive SSNum, a designation and a PID are used.
            If Val(Desc.SSNum) > 0 And Trim(Desc.Designation) <> "" And Trim(RemNull(Desc.Pid)) <> "" Then
                ' After RemSpaces, spaces become underscores and "+" and "&" are dropped, forming
                ' the designation part of new names.
                strNewDesNode = Trim(Desc.Designation)
                strNewDesNode = RemSpaces(strNewDesNode)
                strNewDesNode = Replace(strNewDesNode, " ", "_")
                strNewDesNode = Replace(strNewDesNode, "+", "")
                strNewDesNode = Replace(strNewDesNode, "&", "")
                ' The monitor date is compared for D/R code "D" and the receiver date otherwise.
                If Desc.DRCode = "D" Then
                    strWkStr = Trim(RemNull(Desc.MonDate))
                Else
                    strWkStr = Trim(RemNull(Desc.RcvrDate))
                End If

                dtWkDate = CnvDt2(strWkStr)         ' receive set to false so always returns - 7/29/14
                strWkStr = ""
                ' Photos already handled are blank in strPhoto, so each photo is renamed for at
                ' most one record.
                For intY = 0 To UBound(strPhoto)
                    If strPhoto(intY) <> "" Then
                        astrPhotoData = Split(arrPhoto(intY), "|")
                        'if photo name matches designation
                        If Left(strPhoto(intY), 6) = Desc.Pid And astrPhotoData(2) = Trim(Desc.Designation) And astrPhotoData(3) <> "" _
                                And Right(strPhoto(intY), 12) = astrPhotoData(5) & ".jpg" Then
                            ' A name that starts with the PID, matches the designation, has a type
                            ' and ends in its own date plus ".jpg" is marked done without
                            ' renaming.
                            strPhoto(intY) = ""    ' mark as checked
                        Else
                            ' A photo matches on either the PID or the designation, blanks read as "_" on both sides.
                            If Desc.Pid = astrPhotoData(1) Or strNewDesNode = Replace(astrPhotoData(2), " ", "_") Then
                                ' A PID or designation match builds the new name: PID "AB1234",
                                ' designation part "BM_12" and record "…|3|NE|20140305" give
                                ' "AB1234-BM_12-3NE-20140305.jpg".
                                strWkStr = UCase(Desc.Pid) & "-" & strNewDesNode & "-" & astrPhotoData(3) & astrPhotoData(4) & "-" & astrPhotoData(5) & ".jpg"
                                dtPhotoDate = CnvDt2(astrPhotoData(5))
                                ' The rename happens only if the target name is free; either way
                                ' the photo is marked handled.
                                If Not File.Exists(strOldDir & strWkStr) Then
                                    Rename(strOldDir & strPhoto(intY), strOldDir & strWkStr)
                                    Print(FN2, strPhoto(intY), TAB(50), strWkStr, TAB(100),
                                          dtWkDate.ToString("yyyyMMdd"))
                                    Print(FN2, TAB(110), dtPhotoDate.ToString("yyyyMMdd"))
                                    ' " *" flags a photo dated after the mark's D/R date, as the
                                    ' log's legend explains.
                                    If dtWkDate < dtPhotoDate Then
                                        PrintLine(FN2, " *")
                                    Else
                                        PrintLine(FN2, "")
                                    End If
                                    intTotalPhotosRenamed = intTotalPhotosRenamed + 1
                                End If
                                strPhoto(intY) = "" 'checked = true
                            End If
                        End If
                    End If
                    frmMain.PB.Value = intY
                Next intY
            End If
        Next intCount

        PrintLine(FN2, "")
        PrintLine(FN2, "* - Photo file date later than D/R date.")
        PrintLine(FN2, "")
        PrintLine(FN2, Str(intTotalPhotosRenamed) & " Photos renamed.")
        FileClose(FN, FN2)
        Cursor.Current = System.Windows.Forms.Cursors.Default
        frmMain.PB.Visible = False
        ' Shows the finished log in the file viewer.
        ViewFile(strTemp, True, 0, "Photos Renamed Using .des File", "P", False, False, False, "txt")
    End Sub

    ''' <summary>
    ''' Checks a photo before upload and returns "" in strProblem when it passes, or the first
    ''' failing check's text. The checks run in order: size within 1024x768 (wider) or 768x1024
    ''' (otherwise), valid name, file no larger than 400000 bytes, and a bottom label of the right
    ''' height.
    ''' </summary>
    Public Sub isPhotoReadyToLoad(strPhotoFilename As String, ByRef strProblem As String)
        Dim bmOut As Bitmap, intHt As Integer, intWid As Integer, intImageHt As Integer
        Dim clrPixel As Color, blnOK As Boolean, intCount As Integer

        ' New Bitmap keeps the file open, so each exit path disposes PhotoCurr first.
        Dim PhotoCurr As Bitmap = New Bitmap(strPhotoFilename)
        intWid = PhotoCurr.Width
        intHt = PhotoCurr.Height

        blnOK = True
        ' Square pictures are held to the 768x1024 limits.
        If intWid > intHt Then           'landscape
            If intWid > 1024 Then blnOK = False
            If intHt > 768 Then blnOK = False
        Else        'portrait
            If intWid > 768 Then blnOK = False
            If intHt > 1024 Then blnOK = False
        End If

        If blnOK = False Then
            PhotoCurr.Dispose()
            strProblem = "Photo too large!"
            Exit Sub
        End If

        'check file naming
        If IsValidPhotoName(strPhotoFilename) = False Then
            ' IsValidPhotoName receives the name exactly as passed in.
            PhotoCurr.Dispose()
            strProblem = "Invalid filename!"
            Exit Sub
        End If

        'confirm the file length is < 400k
        If FileLen(strPhotoFilename) > 400000 Then
            ' The limit is in bytes: 400001 bytes fails.
            PhotoCurr.Dispose()
            strProblem = "File size too large!"
            Exit Sub
        End If

        If PhotoCurr Is Nothing Then        'this should fix form load photo error
            strProblem = "File is nothing!"
            Exit Sub
        End If

        '  get label height if any
        Try
            ' Counts up to 50 rows from the bottom in column 1 until a pixel has any channel below
            ' 230, including that row. A 20-row white strip measures 21.
            For intCount = PhotoCurr.Height - 1 To PhotoCurr.Height - 50 Step -1
                intImageHt = PhotoCurr.Height - intCount
                clrPixel = PhotoCurr.GetPixel(1, intCount)
                ' If GetPixel fails the error is ignored and the count reached so far is used.
                If clrPixel.R < 230 Or clrPixel.G < 230 Or clrPixel.B < 230 Then
                    ' if the color is not near white then end
                    Exit For
                End If
            Next intCount
        Catch
        End Try
        PhotoCurr.Dispose()

        ' Measured counts of 20 to 23 or 40 to 43 pass, so 20- and 40-row labels (21 and 41) are
        ' accepted; 50 light rows are rejected.
        If intImageHt > 19 And intImageHt < 24 Then
            strProblem = ""
            Exit Sub
        ElseIf intImageHt > 39 And intImageHt < 44 Then
            strProblem = ""
            Exit Sub
        Else
            strProblem = "Label ht <> 20 or 40 pixels or photo not labeled!"
            Exit Sub
        End If

    End Sub

End Module
