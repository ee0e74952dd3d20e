' Menu handlers on the main form: view a PID's thumbnails on the server, fill missing State/County
' in the open des file, build a GPS project report title page from a chosen B-file, list photo
' readiness for a folder, and clean temporary files on close. The handlers share form-level state:
' DesFile and the Desc record, the PB progress bar, the status bar, and registry settings read and
' written with GetSetting/SaveSetting. Most handlers put an application message in StatusMSG and
' jump to ErrHandler, which shows Err.Description plus that message and logs both through
' SaveErrorInfo. The report menu only picks the file; CreateGPSProjRpt reads the B-file's lines
' through FTA, pulls fixed-column fields, writes the text beside the B-file and shows it.
Imports System.ComponentModel
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uppercases the typed PID, checks it with isValidPID, and opens frmBrowser at the server's
    ''' list page for that PID.
    ''' </summary>
    Private Sub mnuViewThumnails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewThumnails.Click

        Dim StatusMSG As String = ""
        Dim SelPID As String = ""

        On Error GoTo ErrHandler
        ' UCase runs before validation, so "ab1234" is checked and sent as "AB1234".
        SelPID = UCase(InputBox("Enter PID:", "View Thumbnails on Server"))

        If Not isValidPID(SelPID) Then
            StatusMSG = "Invalid PID!"
            ' This jump is not caused by a runtime error, so the useful text in the message box is
            ' StatusMSG.
            GoTo ErrHandler
        Else
            frmBrowser.StartingAddress = BaseUrl & "/cgi-bin/get_image.prl?PROCESSING=list&PID=" & SelPID
            frmBrowser.Show()
            ' Exit Sub keeps a successful open from falling through into ErrHandler.
            Exit Sub
        End If

ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen.
        FileClose()
        MsgBox(Err.Description & vbCrLf & StatusMSG, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, StatusMSG, Me.Name, "mnuViewThumbnails.click")
    End Sub

    ''' <summary>
    ''' Fills State and County for des records that lack either one but have both Latitude and
    ''' Longitude. It converts the DMS text with DMSToRad, looks the values up with
    ''' GetStateAndCounty, writes the record back in place, and shows a list of the changed marks.
    ''' </summary>
    Private Sub mnuGetStateCounty_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGetStateCounty.Click
        Dim i As Integer
        Dim PPID As String = ""
        Dim StatusMSG As String = ""

        Dim FileNum As Short
        Dim NumOfRecs As Integer

        Dim Desig As Double
        Dim Longit As Double


        Dim pidLen As Integer
        Dim pidSeq As Integer

        Dim i2 As Integer = 0
        Dim Lat As String = ""
        Dim Long1 As String = ""
        Dim State As String = ""
        Dim County As String = ""
        Dim ChangedData As String = "SSN  Designation" & Space(40) &
            "State" & Space(26) &
            "County" & vbCrLf

        On Error GoTo ErrHandler
        ' An empty DesFile means no des file is open, so the handler reports it.
        If DesFile = "" Then
            StatusMSG = "Open des file!"
            GoTo ErrHandler
        End If

        ' The record length is the size of the Desc structure, so the file is read as fixed-length
        ' records; a 12000-byte file with 400-byte records gives 30 records.
        pidLen = Len(Desc)
        NumOfRecs = FileLen(DesFile) / pidLen
        FileNum = FreeFile()

        ' The loop sets PB.Value to the record number, which never exceeds NumOfRecs.
        PB.Maximum = NumOfRecs
        PB.Visible = True

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   ASSIGN VARIABLE TO FILE (FROM BFILE NOW ACTUALLY)
        '   BY RECORD NUMBER/POINTER (1 = HEADER)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        sbStatusBar.Items(0).Text = "Determining State or County"
        FileOpen(FileNum, DesFile, OpenMode.Random, , , pidLen)
        For pidSeq = 2 To NumOfRecs
            Call ClearDescVariable()
            FileGet(FileNum, Desc, pidSeq)
            State = Trim(RemNull(Desc.State))
            County = Trim(RemNull(Desc.County))
            Lat = Trim(RemNull(Desc.Latitude))
            Long1 = Trim(RemNull(Desc.Longitude))
            ' Records that already have both names, or that lack either coordinate, are left
            ' untouched and not counted in i2.
            If State = "" Or County = "" Then
                If Lat <> "" And Long1 <> "" Then
                    Desig = DMSToRad(Lat)
                    Longit = DMSToRad(Long1)
                    ' The State and County variables are passed in and are read back as the new
                    ' values. A non-empty StatusMSG stops the loop at the first failed lookup, and
                    ' records already written stay changed.
                    Call GetStateAndCounty(Desig, Longit, State, County, gblTimeOut, StatusMSG)
                    If StatusMSG = "" Then
                        Desc.State = State
                        Desc.County = County
                        ' The record is rewritten at the same position, overwriting the old one.
                        FilePut(CInt(FileNum), Desc, pidSeq)
                        i2 = i2 + 1
                        ChangedData = ChangedData & Desc.SSNum & " " & Fmt3(Desc.Designation, 50) &
                            Fmt3(Desc.State, 30) &
                            " " & Desc.County & vbCrLf

                    Else
                        GoTo ErrHandler
                    End If

                End If
            End If

            PB.Value = pidSeq
        Next pidSeq

        FileClose(FileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' Here the collected text itself is passed, not a file path.
        ViewFile(ChangedData, False, 0, "Add State/County", "N", False, False, False, "txt")
        MsgBox(i2.ToString & " mark(s) changed.")
        Exit Sub

ErrHandler:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & StatusMSG, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, StatusMSG, Me.Name, "mnuGetStateCounty.click")

    End Sub

    ''' <summary>
    ''' Requires an open des file, lets the user pick a B-file starting in the last used directory
    ''' (falling back to C:\ if that folder is gone), then delegates to CreateGPSProjRpt.
    ''' </summary>
    Private Sub mnuCreateGPSProjRpt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateGPSProjRpt.Click
        Dim BFileFName As String = ""
        Dim BFileDirectory As String = ""
        Dim StatusMSG As String = ""

        On Error GoTo ErrHandler

        ' The des file must be open even though the report reads only the chosen B-file.
        If DesFile = "" Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If
        BFileDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", "C:\")
        If Not Directory.Exists(BFileDirectory) Then
            BFileDirectory = "C:\"
        End If

        With OFD1
            .Filter = "All Files (*)|*"
            .Title = "Open BFile"
            .InitialDirectory = BFileDirectory
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        ' CreateGPSProjRpt puts the default cursor back after it has written the report.
        Cursor.Current = Cursors.WaitCursor

        BFileFName = OFD1.FileName
        ' On a False result, the reason arrives in StatusMSG for the handler.
        If Not CreateGPSProjRpt(BFileFName, StatusMSG) Then GoTo ErrHandler

Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & StatusMSG, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, StatusMSG, Me.Name, "mnuCreateGPLSProjRpt.click")
    End Sub

    ''' <summary>The work of DevTools > Create > GPS Project Report on the B-file BFileFName: the
    ''' report's title page written to &lt;B-file&gt;-rpt.txt beside it and shown; False (with
    ''' StatusMSG) when the B-file cannot be read.</summary>
    Friend Function CreateGPSProjRpt(ByVal BFileFName As String, ByRef StatusMSG As String) As Boolean
        Dim BFileData() As String, obsDate As Date

        Dim StateCounty As String = ""
        Dim BFileDirectory As String = ""
        Dim RptFileName As String = ""

        Dim Col As Short
        Dim CenterCol As Short
        Dim GeneralInfoText As String = ""
        Dim AdminData As String = ""
        Dim FieldData As String = ""
        Dim StatsText As String = ""
        Dim PosText As String = ""


        Dim ObservingAgency As String = ""
        Dim SubmitName As String = ""
        Dim ObsDate2 As String = ""
        Dim RecType As String = ""
        Dim RptTextArray(10) As String
        Dim ddchar1 As String = ""
        Dim HZDLNum As String = ""
        Dim ASDate As String = ""

        ' Both settings are saved before the B-file is read, so the choice is remembered even if
        ' FTA fails.
        BFileDirectory = System.IO.Path.GetDirectoryName(BFileFName)
        RptFileName = GetPathFNameWOExt(BFileFName) & "-rpt.txt"
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", BFileDirectory)
        SaveSetting(My.Application.Info.Title, "Settings", "LastBBKFile", BFileFName)

        ' FTA fills BFileData with the B-file's lines. Any StatusMSG counts as failure, and
        ' nothing is written.
        FTA(BFileFName, BFileData, StateCounty, StatusMSG, False)
        If StatusMSG <> "" Then
            Return False
        End If


        ' Each line is classified by its code in columns 7–10, such as "*10*". Codes 25 through 86
        ' are matched but contribute nothing.
        For baseCol1 As Integer = LBound(BFileData) To UBound(BFileData)
            Select Case Mid(BFileData(baseCol1), 7, 4)
                Case "*10*" 'Designation
                    ' Text from column 11 onward; anything after the first "(" goes to FieldData.
                    ' "ABC (OP: XYZ)" gives ddchar1 "ABC " and FieldData "XYZ".
                    ddchar1 = UCase(Mid(BFileData(baseCol1), 11))
                    Col = InStr(ddchar1, "(", CompareMethod.Binary)
                    If Col > 0 Then
                        FieldData = Mid(ddchar1, Col + 1)
                        FieldData = Replace(FieldData, "OP: ", "")
                        FieldData = Replace(FieldData, ")", "")
                        ddchar1 = Strings.Left(ddchar1, Col - 1)
                    End If

                Case "*12*" ' Hztl order and posi flgs
                    ' Fixed columns: 11–16, 17–22, 23–25 and 26–43.
                    ASDate = Mid(BFileData(baseCol1), 11, 6)
                    HZDLNum = Mid(BFileData(baseCol1), 17, 6)
                    StatsText = Mid(BFileData(baseCol1), 23, 3)
                    PosText = Mid(BFileData(baseCol1), 26, 18)

                Case "*13*" ' Settings

                    ' Columns 11–34 and 35–50.
                    AdminData = Mid(BFileData(baseCol1), 11, 24)
                    ObservingAgency = Mid(BFileData(baseCol1), 35, 16)

                Case "*25*" 'EDMI

                Case "*26*" ' Met device

                Case "*27*" 'control point

                Case "*70*"

                Case "*72*" 'obs plan

                Case "*80*" 'gps vectors

                Case "*86*"

                Case Else

                    ' A line with "HZTLOBS" in columns 11–17 supplies the record type (19–24), the
                    ' submitter (25–66) and the observation date. The date is stored as year
                    ' (73–76), month (77–78), day (79–80) and rebuilt as month/day/year. If it is
                    ' not a valid date, today is used; if no such line exists, obsDate keeps its
                    ' default value.
                    If Mid(BFileData(baseCol1), 11, 7) = "HZTLOBS" Then
                        RecType = Mid(BFileData(baseCol1), 19, 6)
                        SubmitName = Mid(BFileData(baseCol1), 25, 42)
                        ObsDate2 = (Mid(BFileData(baseCol1), 77, 2)) & "/" & Mid(BFileData(baseCol1), 79, 2) & "/" &
                            (Mid(BFileData(baseCol1), 73, 4))
                        If IsDate(ObsDate2) Then
                            obsDate = ObsDate2
                        Else
                            obsDate = Date.Today
                        End If
                    End If
            End Select
        Next baseCol1

        ' The report title is element 1 of BFileData from column 11 onward, cut before the first
        ' "(".
        GeneralInfoText = UCase(Mid(BFileData(1), 11))
        Col = InStr(GeneralInfoText, "(", CompareMethod.Binary)

        If Col > 0 Then GeneralInfoText = Trim(Strings.Left(GeneralInfoText, Col - 1))

        ' Centers the text in 80 columns with integer division: a 20-character title gets
        ' (80-20)\2 = 30 spaces. A title over 80 characters makes the count negative, and Space
        ' then raises an error.
        CenterCol = (80 - Len(GeneralInfoText)) \ 2
        RptTextArray(1) = vbCrLf & vbCrLf & vbCrLf & Space(CenterCol) & GeneralInfoText & vbCrLf
        GeneralInfoText = "FINAL REPORT"
        CenterCol = (80 - Len(GeneralInfoText)) \ 2
        RptTextArray(1) = RptTextArray(1) & Space(CenterCol) & GeneralInfoText & vbCrLf

        GeneralInfoText = obsDate.ToString("MM/dd/yyyy")
        CenterCol = (80 - Len(GeneralInfoText)) \ 2
        RptTextArray(1) = RptTextArray(1) & Space(CenterCol) & GeneralInfoText & vbCrLf & vbCrLf & vbCrLf

        GeneralInfoText = Space(5) & "Locality:                     "
        GeneralInfoText = Space(5) & "Client Agency:                "
        GeneralInfoText = Space(5) & "Observing Agency:             " & SubmitName
        GeneralInfoText = Space(5) & "Adjusted By:                  " & GetSetting(My.Application.Info.Title, "Settings", "SubmitterName", "")
        GeneralInfoText = Space(5) & "Contact Name:                 " & GetSetting(My.Application.Info.Title, "Settings", "SubmitterName", "")
        GeneralInfoText = Space(5) & "Email Address:                " & GetSetting(My.Application.Info.Title, "Settings", "Email", "")
        GeneralInfoText = Space(5) & "Project ID:                   "
        GeneralInfoText = Space(5) & "Manager Keyword:              "

        GeneralInfoText = "STATISTICS"
        CenterCol = (80 - Len(GeneralInfoText)) \ 2
        RptTextArray(1) = RptTextArray(1) & Space(CenterCol) & GeneralInfoText & vbCrLf & vbCrLf & vbCrLf
        GeneralInfoText = Space(5) & "Horizontal Datum:             "
        GeneralInfoText = Space(5) & "Vertical Datum:               "
        GeneralInfoText = Space(5) & "Geoid Model:                  "
        GeneralInfoText = Space(5) & "Geographic Limits:            "
        GeneralInfoText = Space(5) & "Field Work:                   "
        GeneralInfoText = Space(5) & "Number of Occupied Stations:  "
        GeneralInfoText = Space(5) & "Number of CORS Stations:      "
        GeneralInfoText = Space(5) & "Total Number of Stations:     "

        ' Only RptTextArray(1) is written, and WriteAllText replaces any earlier report of the
        ' same name.
        File.WriteAllText(RptFileName, RptTextArray(1))
        Cursor.Current = Cursors.Default
        ViewFile(RptFileName, True, 0, "GPS Project Report", "P", False, False, False, "txt")
        Return True
    End Function


    ''' <summary>
    ''' Lets the user choose a photo folder (starting from the last saved one), lists its jpg files
    ''' with GetFileList and runs isPhotoReadyToLoad on each. It shows one line per file: the name
    ''' padded to 50 by Fmt3, followed by the result text.
    ''' </summary>
    Private Sub mnuCheckPhotos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCheckPhotos.Click
        Dim StatusMsg As String = ""
        Dim FileList(0) As String
        Dim FilesReturned As Integer
        Dim i As Integer
        Dim myResults As String = ""
        Dim myAllResults As String = ""


        gblPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "C:\")

        If StatusMsg <> "" Then
            GoTo ErrHandler
        End If

        sbStatusBar.Items(0).Text = ""

        With FBD1
            .Description = "Select Photo Directory:"
            .SelectedPath = gblPhotoDir
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With
        gblPhotoDir = FBD1.SelectedPath
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)

        GetFileList(gblPhotoDir, "jpg", FileList, FilesReturned, False, StatusMsg)
        If StatusMsg <> "" Then
            GoTo ErrHandler
        End If


        ' The progress maximum is one more than the top index, so PB.Value = i + 1 reaches it on
        ' the last file; five files at indices 0–4 give a maximum of 5.
        PB.Maximum = UBound(FileList) + 1
        PB.Visible = True
        sbStatusBar.Items(0).Text = "Getting file data..."
        ' Refresh paints the status text before the loop blocks the form.
        Me.Refresh()

        For i = LBound(FileList) To UBound(FileList)

            isPhotoReadyToLoad(FileList(i), myResults)

            myAllResults = myAllResults & Fmt3(FileList(i), 50) & myResults & vbCrLf
            PB.Value = i + 1

        Next i

        sbStatusBar.Items(0).Text = ""
        PB.Visible = False

        ViewFile(myAllResults, False, 0, "Photo Data", "N", False, False, False, "txt")
        Exit Sub


ErrHandler:
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""

        MsgBox(Err.Description & vbCrLf & StatusMsg)
        SaveErrorInfo(Err.Description, StatusMsg, Me.Name, "mnuChkPhotoNameAndSize.click")
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets a failed delete or prompt pass without stopping the form from
    ''' closing; the event is never cancelled.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim StatusMSG As String = ""

        ' The name is joined directly, so gblAppDataFolder must end with a path separator for this
        ' to point inside it.
        Dim tempKMLFile As String = gblAppDataFolder & "Dsdata.kml"
        Dim SavedCorner As String = ""
        Dim OpenInCitrio As String = ""


        On Error Resume Next

        ' Removes every jpg and txt file in the app data folder on each close; only the kml file
        ' is deleted after asking.
        Call DeleteType(gblAppDataFolder, "*.jpg")
        Call DeleteType(gblAppDataFolder, "*.txt")
        If File.Exists(tempKMLFile) Then
            If MsgBox("Delete temporary kml file?", MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                File.Delete(tempKMLFile)
            End If
        End If
    End Sub


End Class
