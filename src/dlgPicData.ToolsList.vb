' Event handlers for a dialog that holds a photo and its mark data. They tidy the coordinate and
' reference-distance entries, move focus on after combo choices, and run the command picked in the
' tools combo. That handler is one dispatcher keyed on the selected item's text: most branches
' need a PID, fetch text from a web service or a local file, and pass it to ViewFile for display.
' Failures go to one label that shows Err.Description with the message in Ret, marks the main
' form's status bar and logs the error. Two combos fill themselves from support files on their
' first drop-down.
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class dlgPicData
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Lines of the local recovery-text file, read on the first "Text" request and reused for the
    ''' life of the form.
    ''' </summary>
    Dim HistText() As String
    ''' <summary>
    ''' Set only after HistText has been read without error, so a failed read is retried on the next
    ''' request.
    ''' </summary>
    Dim HistTextRead As Boolean

    Private Sub txtLon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLon.Leave
        txtLon.Text = VB.Trim(txtLon.Text)
        ' Only a trimmed entry of exactly nine characters with its point in position 6 is passed
        ' to DMToDMS, for example "07730.123". Any other entry is left as typed.
        If InStr(txtLon.Text, ".") = 6 And Len(txtLon.Text) = 9 Then txtLon.Text = DMToDMS(txtLon.Text)
    End Sub

    ''' <summary>
    ''' Rewrites a reference distance given in feet or inches as whole centimetres. For example, 10
    ''' FT gives 304.8, which formats as "305", and 12 IN gives 30.48, which formats as "30". The
    ''' units text changes to CM only when the distance is above zero, and Val returns 0 for
    ''' non-numeric text, so such entries keep their units.
    ''' </summary>
    Private Sub cboFPRUnits_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFPRUnits.Leave
        'Convert to cm
        If cboFPRUnits.Text = "FT" Or cboFPRUnits.Text = "F" Then
            If Val(txtFPRDist.Text) > 0 Then
                txtFPRDist.Text = (Val(txtFPRDist.Text) * 30.48).ToString("##0")
                cboFPRUnits.Text = "CM"
            End If
        ElseIf cboFPRUnits.Text = "IN" Then
            If Val(txtFPRDist.Text) > 0 Then
                txtFPRDist.Text = (Val(txtFPRDist.Text) * 2.54).ToString("##0")
                cboFPRUnits.Text = "CM"
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a choice in any of these three combos, a Tab keystroke moves focus to the next
    ''' control. On Error Resume Next ignores any failure of SendKeys.
    ''' </summary>
    Private Sub cboDropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cboFPRCode.DropDownClosed, cboFPRUnits.DropDownClosed, cboAgcyInsc.DropDownClosed
        On Error Resume Next
        SendKeys.Send("{tab}")
    End Sub

    ''' <summary>
    ''' Filters keystrokes so the code combo takes only F, P or R, plus Backspace and Space.
    ''' Lower-case f, p and r become capitals by subtracting 32, for example 102 becomes 70, "F".
    ''' Enter is turned into a Tab. Every other key beeps and is dropped.
    ''' </summary>
    Private Sub cboFPRCode_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboFPRCode.KeyPress
        On Error Resume Next
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Select Case KeyAscii
            Case 0, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Space
                'Enter Key
            Case System.Windows.Forms.Keys.Enter
                SendKeys.Send("{tab}")
                KeyAscii = 0
            Case 70, 80, 82
                'Capitalize
            Case 102, 112, 114
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()
                KeyAscii = 0
        End Select
        ' A key code of 0 marks a dropped key: Handled stops it from reaching the combo.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing code F clears the distance and units, so no stale reference distance stays with
    ''' that code.
    ''' </summary>
    Private Sub cboFPRCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFPRCode.Leave
        If cboFPRCode.Text = "F" Then
            txtFPRDist.Text = ""
            cboFPRUnits.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs the tool named by the selected item. Each branch sets Ret to a message and jumps to
    ''' ErrHandler when it fails. Only one branch runs per call, so the shared locals, such as
    ''' intCount and WorkingFileText, start fresh each time.
    ''' </summary>
    Private Sub cboTools_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTools.DropDownClosed
        Dim State As Boolean
        Dim DatumChoice As Boolean
        Dim RecArray(0) As String
        Dim PgTyp() As String
        Dim Ret As String = ""
        Dim intFile As Short
        Dim intCount As Integer
        Dim intLoopCounter As Integer
        Dim FileText As String = ""
        Dim dblLatitude As Double
        Dim dblLongitude As Double
        Dim dblMagneticDeclination As Double
        Dim strLatitude As String = ""
        Dim strLongitude As String = ""
        Dim Answer As Short
        Dim strTitle As String = ""
        Dim strLat As String = ""
        Dim strLon As String = ""
        Dim WorkingFileText(0) As String
        Dim WorkerArray(0) As String
        Dim RadLat As Double
        Dim RadLon As Double
        Dim strMagneticDeclination As String = ""
        Dim strStandardSheetText As String = ""
        Dim strAttach As String = ""
        Dim strRefDev As String = ""
        Dim strHist As String = ""
        Dim parPid As String = ""
        Dim parDes As String = ""
        Dim strLink As String = ""
        Dim strTmp As String = ""
        Dim strFile As String = ""
        Dim strUser As String = GetUserName()
        'Added 1/15/2021
        Dim strPID As String = txtPid.Text
        Dim strDES As String = ""

        On Error GoTo ErrHandler
        ' The PID checks below use the trimmed, upper-cased text. "Text" and "Thumbnails" read the
        ' box again as typed.
        strPID = VB.Trim(VB.UCase(txtPid.Text))

        Select Case cboTools.SelectedItem
            Case "--- TOOLS ---"
                Exit Sub
            Case "Japex"
                ' This branch turns off the error handler, so failures here show only through Ret.
                On Error Resume Next

                ChromeWebBrowser("https://ngsweb.ngs.noaa.gov/japex/SamlLogin.xhtml", Ret)
                If Ret <> "" Then MsgBox(Ret)

            Case "Datasheet"
                If strPID = "" Then Ret = "PID required!" : GoTo ErrHandler
                'Added 1/15/2021
                WorkerArray(0) = txtPid.Text

                ' A local data file is used only when working offline. Otherwise a connectivity
                ' check comes first, and any header text returned in strAttach is placed before
                ' the datasheet text.
                If frmMain.DatFile <> "" And blnWorkOffline Then
                    GetDsData(frmMain.DatFile, WorkerArray(0), strStandardSheetText, Ret, False)
                    ViewFile(strStandardSheetText, False, 0, "Datasheet for " & WorkerArray(0), "P", True, False, False, "txt")
                Else
                    If IsWebConnected("https://www.google.com") = False Then Ret = "Unable to connect to NGS!" : GoTo ErrHandler
                    GetIntDsdata1(WorkerArray, strStandardSheetText, strAttach, 240, Ret)
                    strStandardSheetText = strAttach & strStandardSheetText
                    If Ret <> "" Then GoTo ErrHandler
                End If
                System.Windows.Forms.Cursor.Current = Cursors.Default
                'Added 1/15/2021
                ViewFile(strStandardSheetText, False, 0, "Datasheet for " & WorkerArray(0), "P", True, False, False, "txt")

            Case "Delete Photo"
                Answer = MsgBox("Are you sure you want to delete this photo?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Edit Photo")
                If Answer = MsgBoxResult.Yes Then
                    ' The image is disposed before it is cleared, so its resources are released.
                    ' Tag records the outcome, and hiding instead of closing keeps the form and
                    ' its Tag readable.
                    Image1.Image.Dispose()
                    Image1.Image = Nothing
                    Me.Tag = "Delete"
                    Me.TopMost = False
                    Me.Hide()
                End If

            Case "Magnetic Declination"
                If Trim(txtLat.Text) = "" Then Exit Sub
                dblLatitude = DMSToDeg(txtLat.Text)
                dblLongitude = DMSToDeg(txtLon.Text)

                ' The entered longitude is negated, and values below -180 wrap into range: an
                ' entry of 190 becomes -190, then 170.
                dblLongitude = -dblLongitude
                If dblLongitude < -180 Then dblLongitude = 360 + dblLongitude
                dblMagneticDeclination = MagneticDeclination(dblLatitude, dblLongitude)
                DegToDMS(dblMagneticDeclination, strMagneticDeclination, 7, 0, False, False)
                ' A positive declination is labelled E. Zero or a negative value loses its minus
                ' sign and is labelled W.
                If dblMagneticDeclination > 0 Then
                    strMagneticDeclination = strMagneticDeclination & " E"
                Else
                    strMagneticDeclination = Replace(strMagneticDeclination, "-", "") & " W"
                End If
                MsgBox(strMagneticDeclination, MsgBoxStyle.OkOnly, "Magnetic Declination:")

            Case "OPUS"
                If strPID = "" Then Ret = "PID required!" : GoTo ErrHandler
                ' A new browser instance is opened modally at the address built from the PID.
                Dim frmOPUS As New frmBrowser With {.Name = "frmOPUSBrowser", .Text = "OPUS"}
                'Changed 3/13/2023
                frmOPUS.StartingAddress = BaseUrl & "/OPUS/getDatasheet.jsp?PID=" & strPID
                frmOPUS.ShowDialog()

            Case "Parent Text"
                ' Any open viewer is closed first, so the new text opens in a fresh window.
                If IsFormLoaded("frmViewIt") Then CloseForm("frmViewIt", strTmp)
                If strPID = "" Then Ret = "PID required!" : GoTo ErrHandler
                GetParent(strPID, parPid, parDes, gblTimeOut, Ret)
                If Ret <> "" Then GoTo ErrHandler
                GetIntHistTextForOne(parPid, strHist, gblTimeOut, DatumChoice, strRefDev, Ret)
                strTitle = "Recovery Text for Parent (" & parPid & " - " & parDes & ")"
                If Ret <> "" Then GoTo ErrHandler
                ViewFile(strHist, False, 1, strTitle, "P", True, False, False, "txt")

            Case "Plot"
                ' The plot takes its PID and designation from Desc, not from the text boxes. The
                ' coordinates are passed as north latitude and west longitude.
                GooglePlot(Desc.Pid, Desc.Designation, txtLat.Text, "N", txtLon.Text, "W", Ret, 250)

            Case "Leveling Projects"
                If strPID = "" Then Ret = "PID required!" : GoTo ErrHandler
                strLink = BaseUrl & "/retrieveMarkData/mark_sources?pid=" & strPID & "&title=LEVEL"
                GetIntData(strLink, strFile, gblTimeOut, 3, Ret)
                If Ret <> "" Then GoTo ErrHandler
                ' Upper-casing the reply makes the row-tag test below match tags in either case.
                ' The split uses CRLF if present, otherwise LF.
                strFile = UCase(strFile)
                If InStr(strFile, vbCrLf) > 0 Then
                    RecArray = Split(strFile, vbCrLf)
                Else
                    RecArray = Split(strFile, vbLf)
                End If
                ' A reply of exactly seven lines (UBound 6) is taken to hold no projects, and the
                ' sub exits.
                If UBound(RecArray) = 6 Then Ret = "No leveling projects found!" : Exit Sub
                For intLoopCounter = LBound(RecArray) To UBound(RecArray)
                    'Changed 12/2/2022
                    If VB.Left(RecArray(intLoopCounter), 8) = "<TR><TD>" Then
                        ' A row "<TR><TD>a</TD><TD>b</TD><TD>c</TD><TD>d</TD></TR>" splits on
                        ' "<TD>" into "<TR>", "a</TD>", "b</TD>", "c</TD>" and "d</TD></TR>".
                        ' Elements 3 and 4, with their closing tags stripped, give the line "C D".
                        ' A row with fewer than five cells raises an error.
                        PgTyp = Split(RecArray(intLoopCounter), "<TD>")
                        PgTyp(3) = Replace(PgTyp(3), "</TD>", "")
                        PgTyp(4) = Replace(PgTyp(4), "</TD></TR>", "")
                        intCount = intCount + 1
                        ' Entries start at index 1, so element 0 stays empty until
                        ' RemDupsAndBlanksInArray runs.
                        ReDim Preserve WorkingFileText(intCount)
                        WorkingFileText(intCount) = PgTyp(3) & " " & Trim(PgTyp(4))
                    End If
                Next
                RemDupsAndBlanksInArray(WorkingFileText, True, True)
                strTmp = Join(WorkingFileText, vbCrLf)
                ViewFile(strTmp, False, 1, "Projects", "P", True, False, False, "txt")

            Case "Horizontal Projects"
                If strPID = "" Then Ret = "PID required!" : GoTo ErrHandler
                strLink = BaseUrl & "/retrieveMarkData/mark_sources?pid=" & strPID & "&title=DIR+DIST"
                GetIntData(strLink, strFile, gblTimeOut, 3, Ret)
                If Ret <> "" Then GoTo ErrHandler
                strFile = UCase(strFile)
                If InStr(strFile, vbCrLf) > 0 Then
                    RecArray = Split(strFile, vbCrLf)
                Else
                    RecArray = Split(strFile, vbLf)
                End If
                ' Same parsing as the leveling branch, filtered to direction and distance sources.
                If UBound(RecArray) = 6 Then Ret = "No horizontal projects found!" : Exit Sub
                For intLoopCounter = LBound(RecArray) To UBound(RecArray)
                    'Changed 12/2/2022
                    If VB.Left(RecArray(intLoopCounter), 8) = "<TR><TD>" Then
                        PgTyp = Split(RecArray(intLoopCounter), "<TD>")
                        PgTyp(3) = Replace(PgTyp(3), "</TD>", "")
                        PgTyp(4) = Replace(PgTyp(4), "</TD></TR>", "")
                        intCount = intCount + 1
                        ReDim Preserve WorkingFileText(intCount)
                        WorkingFileText(intCount) = PgTyp(3) & " " & Trim(PgTyp(4))
                    End If
                Next
                RemDupsAndBlanksInArray(WorkingFileText, True, True)
                strTmp = Join(WorkingFileText, vbCrLf)
                ViewFile(strTmp, False, 1, "Horizontal Projects", "N", True, False, False, "txt")

            Case "GPS Projects"
                If strPID = "" Then Ret = "PID required!" : GoTo ErrHandler
                strLink = BaseUrl & "/retrieveMarkData/mark_sources?pid=" & strPID & "&title=GPS"
                GetIntData(strLink, strFile, gblTimeOut, 3, Ret)
                If Ret <> "" Then GoTo ErrHandler
                strFile = UCase(strFile)
                If InStr(strFile, vbCrLf) > 0 Then
                    RecArray = Split(strFile, vbCrLf)
                Else
                    RecArray = Split(strFile, vbLf)
                End If
                ' Same parsing as the leveling branch, filtered to GPS sources.
                If UBound(RecArray) = 6 Then Ret = "No GPS projects found!" : Exit Sub
                For intLoopCounter = LBound(RecArray) To UBound(RecArray)
                    'Changed 12/2/2022
                    If VB.Left(RecArray(intLoopCounter), 8) = "<TR><TD>" Then
                        PgTyp = Split(RecArray(intLoopCounter), "<TD>")
                        PgTyp(3) = Replace(PgTyp(3), "</TD>", "")
                        PgTyp(4) = Replace(PgTyp(4), "</TD></TR>", "")
                        intCount = intCount + 1
                        ReDim Preserve WorkingFileText(intCount)
                        WorkingFileText(intCount) = PgTyp(3) & " " & Trim(PgTyp(4))
                    End If
                Next
                RemDupsAndBlanksInArray(WorkingFileText, True, True)
                strTmp = Join(WorkingFileText, vbCrLf)
                ViewFile(strTmp, False, 1, "GPS Projects", "N", True, False, False, "txt")

            Case "Reject"
                Answer = MsgBox("Are you sure you want to delete this photo?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Edit Photo")
                If Answer = MsgBoxResult.Yes Then
                    Image1.Image.Dispose()
                    Image1.Image = Nothing
                    ' Same as "Delete Photo", but Tag is set to "Rejected".
                    Me.Tag = "Rejected"
                    Me.TopMost = False
                    Me.Hide()
                End If

            Case "Search"
                ' The state is saved in the application's settings so the main form's state search
                ' can use it. TopMost is dropped so the main form's windows can show above this
                ' dialog.
                SaveSetting(My.Application.Info.Title, "Settings", "State", txtState.Text)
                frmMain.blnPidListOnly = True
                Me.TopMost = False
                frmMain.mnuStaStateName.PerformClick()

            Case "Street Address"
                strLatitude = txtLat.Text
                strLongitude = txtLon.Text
                RadLat = DMSToRad(strLatitude)
                RadLon = DMSToRad(strLongitude)
                RadLon = -RadLon
                If Ret <> "" Then GoTo ErrHandler
                ViewFile(strFile, False, 0, "Data", "N", False, False, False, "txt")

            Case "Text"
                If IsFormLoaded("frmViewIt") Then CloseForm("frmViewIt", strTmp)
                ' This branch compares the PID as typed, untrimmed and case-sensitive, against the
                ' file.
                strPID = txtPid.Text
                'Changed 11/25/2023
                If System.IO.File.Exists(gblAppDataFolder & "NGS_IDB_Text_Data.txt") Then
                    'Read the file
                    If HistTextRead = False Then FTA(gblAppDataFolder & "NGS_IDB_Text_Data.txt", HistText, FileText, Ret, False) : If Ret <> "" Then GoTo ErrHandler Else HistTextRead = True
                    For intLoopCounter = LBound(HistText) To UBound(HistText)
                        'Records begin with PID
                        If VB.Left(HistText(intLoopCounter), 6) = strPID Then
                            Do
                                If Mid$(HistText(intLoopCounter), 7, 1) = "|" Then
                                    If VB.Left(HistText(intLoopCounter), 6) <> strPID Then Exit Do
                                    strTmp = strTmp & vbCrLf
                                End If
                                strTmp = strTmp & HistText(intLoopCounter) & vbCrLf
                                intLoopCounter += 1
                            Loop While intLoopCounter <= UBound(HistText)
                            Exit For
                        End If
                    Next
                    If Trim(strTmp) <> "" Then ViewFile(strTmp, False, 1, strTitle, "P", True, False, False, "txt") : Exit Sub
                End If
                If blnWorkOffline Then
                    'look in current desc data
                    If Desc.HistoricalText <> "" Then
                        strHist = Desc.HistoricalText
                    End If
                Else
                    ' Errors from GetParent are cleared, so a missing parent just falls back to
                    ' the mark's own text.
                    GetParent(strPID, parPid, parDes, gblTimeOut, Ret)
                    Ret = ""
                    If parPid <> "" Then
                        If MsgBox("Get the parent's text?", MsgBoxStyle.YesNo, "Text") = MsgBoxResult.Yes Then
                            GetIntHistTextForOne(parPid, strHist, gblTimeOut, DatumChoice, strRefDev, Ret)
                            strTitle = "Recovery Text for Parent (" & parPid & " - " & parDes & ")"
                        Else
                            GetIntHistTextForOne(strPID, strHist, gblTimeOut, DatumChoice, strRefDev, Ret)
                            strTitle = "Recovery Text:"
                        End If
                    Else
                        GetIntHistTextForOne(strPID, strHist, gblTimeOut, DatumChoice, strRefDev, Ret)
                        strTitle = "Recovery Text:"
                    End If
                    If Ret <> "" Then GoTo ErrHandler
                    ' When HSource is "S", a position found in the text replaces Desc's
                    ' coordinates. Mid$ drops the first character of each value. The position is
                    ' then plotted.
                    If Desc.HSource = "S" Then
                        'Check for latitude and longitude in the text
                        GetLatLonFromText(strHist, strLat, strLon, State, Ret)
                        If strLat <> "" And strLon <> "" And Desc.HSource = "S" Then
                            'set the desc lat lon and source
                            Desc.Latitude = Mid$(strLat, 2)
                            Desc.Longitude = Mid$(strLon, 2)
                            GooglePlot(txtPid.Text, txtDesignation.Text, Desc.Latitude, "N", Desc.Longitude, "W", Ret, 250)
                            If MsgBox("Position found in text: " & strLat & " " & strLon & vbCrLf & "Send to NGS?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                ' On confirmation, one pipe-delimited line is appended to
                                ' HHFile.txt: PID, designation, latitude, longitude and two fixed
                                ' trailing fields. FreeFile supplies an unused file number.
                                strTmp = txtPid.Text & "|" & txtDesignation.Text & "|" & strLat & "|" & strLon & "|HH2|GEOCAC"
                                intFile = FreeFile()
                                FileOpen(intFile, (gblAppDataFolder & "HHFile.txt"), OpenMode.Append)
                                'Changed 1/15/2021
                                PrintLine(intFile, strTmp)
                                FileClose(intFile)
                            End If
                        End If
                    End If
                End If
                ViewFile(strHist, False, 1, strTitle, "P", True, False, False, "txt")

            Case "Thumbnails"
                On Error GoTo ErrHandler
                strPID = txtPid.Text
                ' The PID must pass isValidPID before the image list is requested. The default
                ' browser instance is used here, not a new one.
                If Not isValidPID(strPID) Then Ret = "Invalid PID!" : GoTo ErrHandler
                frmBrowser.StartingAddress = BaseUrl & "/cgi-bin/get_image.prl?PROCESSING=list&PID=" & strPID
                frmBrowser.ShowDialog()

        End Select

        Exit Sub

ErrHandler:
        ' Shows the runtime error text with any message in Ret, flags the main status bar and logs
        ' both with the form and handler names. For messages set by the branches themselves,
        ' Err.Description may be empty.
        MsgBox(Err.Description & vbCrLf & Ret)
        frmMain.sbStatusBar.Items.Item(0).Text = "Error Encountered"
        SaveErrorInfo(Err.Description, Ret, Me.Name, "cboTools.DropDownClosed")
        Exit Sub
    End Sub

    Private Sub cboRecAgcy_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboRecAgcy.KeyPress
        CheckKeyPress(eventArgs, 3)
    End Sub

    ''' <summary>
    ''' The combo is filled from Setting.dat on its first drop-down only. The current Desc value is
    ''' then shown, and any load error in Ret is ignored.
    ''' </summary>
    Private Sub cboSetClass_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSetClass.DropDown
        Dim Ret As String = ""

        'Fill the combo if it is empty
        If cboSetClass.Items.Count = 0 Then
            LoadCombo(SupportFilePath & "Setting.dat", cboSetClass, 2, Ret)
            cboSetClass.Text = Desc.SurfSet
        End If
    End Sub

    ''' <summary>
    ''' Same lazy fill as cboSetClass, from Monument.dat, showing Desc.SurfMkr.
    ''' </summary>
    Private Sub cboSurfType_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSurfType.DropDown
        Dim Ret As String = ""

        'Fill the combo if it is empty
        If cboSurfType.Items.Count = 0 Then
            LoadCombo(SupportFilePath & "Monument.dat", cboSurfType, 2, Ret)
            cboSurfType.Text = Desc.SurfMkr
        End If
    End Sub

End Class
