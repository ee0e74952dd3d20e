' Handles four View menu commands over the open description file DesFile, whose fixed-length
' records are read one at a time into the shared Desc buffer. The aerial view writes a KML
' document and hands it to StartGoogleEarth. That document holds a header and camera, a placemark
' for each station listed in frmDescription.cboSSN that has coordinates, and white lines for
' station pairs taken from a traverse file and a GPS observation file. The index and neighbor
' commands build or show text reports, and put back DesFile's last-write time afterwards. The
' record index opens DesFile as a random-access file and lists every record after the first in
' fixed-width columns.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuViewGE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewGE.Click
        Dim Files() As String, ErrFile As String = "", I As Short, II As Short, Idum As Short
        Dim GE(9999) As String, Ilat(9999), Ilon(9999) As Double, LaunchJPGs As Boolean
        Dim RC As Short, N As Short, FMH As Short, Ialat As Double, GPSFileHndl As Short
        Dim E2, N2, E1, N1 As Double, Ihems As String = "", Ilhems As String = ""
        Dim EmlDate As String = "", LClr As String = "", LUnits As String = "", FNum As Integer
        Dim Files5() As String, GEFile As String = "", Line As String = "", Lrecl As Integer, PhotoDir As String = ""
        Dim Fls() As String, Itm As Object, VMlngNum As String = "", StartTime As Date
        Dim TraLines() As String

        On Error GoTo ErrHandler 'Set error handler

        ReDim Files5(5)


        LaunchJPGs = GetSetting(My.Application.Info.Title, Me.Name, "PlotGVect", "False")

        ' The KML sits beside DesFile with its last four characters swapped for ".kml", so
        ' "proj.des" becomes "proj.kml".
        GEFile = Strings.Left(DesFile, Len(DesFile) - 4) + ".kml"
        PhotoDir = System.IO.Path.GetDirectoryName(DesFile) + "\"
        ' Making the data folder current means the later search for a .tra file through CurDir()
        ' looks in the same folder as DesFile.
        FileIO.FileSystem.CurrentDirectory = PhotoDir

        GetLatLonLimits(DesFile, E2, E1, N2, N1, Ialat, Ihems, Ilhems, Ilat, Ilon)

        ' A longitude above 180 is folded back, e.g. 350 becomes 10, and tagged east; south and
        ' west then become negative signs on the centre point.
        If Ilon(0) > 180 Then
            Ilon(0) = 360 - Ilon(0)
            Ilhems = "E"
        End If

        If Ihems = "S" Then Ilat(0) = -Ilat(0)
        If Ilhems = "W" Then Ilon(0) = -Ilon(0)

        GPSFileHndl = FreeFile()

        Lrecl = Len(Desc)
        FNum = FileLen(DesFile) / Lrecl
        FMH = FreeFile()
        PB.Value = 0
        sbStatusBar.Items(0).Text = "Creating .kml file"
        My.Application.DoEvents()
        ReDim Fls(5)
        If Trim(gblPhotoDir) <> "" Then GetFileNameArray(gblPhotoDir, "jpg", Fls, ErrFile)

        FileOpen(FMH, GEFile, OpenMode.Output)
        'method to produce GE file header and output to unit FMH
        'with a z value of approximately 50 miles (.7 degrees)
        GoogleHdr(FMH, "0.7")
        ' The camera range is |N2 - E2| scaled by 111006, so a spread of 0.1 gives about 11101.
        GoogleLookAt(FMH, Ilat(0), Ilon(0), Math.Abs(N2 - E2) * 111006.0#, 0.0#, 0.0#)

        PB.Maximum = frmDescription.cboSSN.Items.Count
        PB.Visible = True
        ' Each item starts with a four-digit station number that picks the record read into Desc
        ' and the GE slot holding its designation, so line labels can later be looked up by
        ' station number; records whose SSNum is not above zero add nothing.
        For Each Itm In frmDescription.cboSSN.Items
            N = Val(Strings.Left(Itm.ToString, 4))
            ReadRecord(DesFile, RC, N)

            If Val(Desc.SSNum) > 0 Then
                EmlDate = "--" + Desc.SSNum
                GE(N) = Trim(Desc.Designation)
                If gblPhotoDir <> "" Then GetPhotoArray(gblPhotoDir, Fls, Desc.Pid, Trim(Desc.Designation), Files5, ErrFile)
                'this line extracts the photo names into Files5
                If Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then

                    ' The VM numbers that are not blank are joined with single spaces, e.g. "12"
                    ' and "7" give "12 7"; the final Trim drops the leading space left when VMNum
                    ' itself is blank.
                    VMlngNum = ""
                    If Trim(Desc.VMNum) <> "" Then VMlngNum = Trim(Desc.VMNum)
                    If Trim(Desc.VMNum2) <> "" Then VMlngNum = VMlngNum + " " + Trim(Desc.VMNum2)
                    If Trim(Desc.VMNum3) <> "" Then VMlngNum = VMlngNum + " " + Trim(Desc.VMNum3)
                    If Trim(Desc.VMNum4) <> "" Then VMlngNum = VMlngNum + " " + Trim(Desc.VMNum4)
                    VMlngNum = Trim(RemNull(VMlngNum))

                    'FMH = streamnumber
                    'NOTE: Photo name should not contain a period before the extension,  e.g. JJ1234 6 123.jpg
                    GooglePlacePt(FMH, Trim(Desc.Designation), Trim(Desc.Pid), Trim(Desc.Designation), Desc.Hemi1, Desc.Latitude, Desc.Hemi2, Desc.Longitude, Trim(Desc.OHt), Desc.HOrder, Desc.VOrder, Trim(Desc.VSource), "Both", EmlDate, Files5, Trim(Desc.SurfMkr), Trim(Desc.SurfSet), Trim(Desc.Stamping), Trim(Desc.StabOver), Trim(Desc.Condition), "", PhotoDir, VMlngNum, ErrFile)
                    ' An error reported by GooglePlacePt abandons the whole export; the handler
                    ' closes the partly written KML.
                    If ErrFile <> "" Then GoTo ErrHandler
                End If
            End If
            PB.Value += 1
        Next Itm


        ' When the remembered traverse file is missing, the first .tra file in the current folder
        ' is used instead.
        If Not IO.File.Exists(TraFileName) Then
            GetFileNameArray(CurDir() + "\", "tra", Files, ErrFile)
            TraFileName = Files(0)
        End If

        If IO.File.Exists(TraFileName) Then 'in case we do not have a TraFile
            FTA(TraFileName, TraLines, Line, ErrFile, False)
            If ErrFile <> "" Then GoTo ErrHandler
            For I = LBound(TraLines) To UBound(TraLines)
                ' Only lines starting A, D or Z are kept; the station numbers in columns 2-5 and
                ' 6-9 are rewritten low first, so "D00300007" becomes "0007 0030" and a pair
                ' observed in both directions yields the same string, while other lines are
                ' blanked.
                If Strings.Left(TraLines(I), 1) = "A" Or Strings.Left(TraLines(I), 1) = "D" Or Strings.Left(TraLines(I), 1) = "Z" Then
                    If Val(Mid(TraLines(I), 2, 4)) < Val(Mid(TraLines(I), 6, 4)) Then
                        TraLines(I) = Mid(TraLines(I), 2, 4) + " " + Mid(TraLines(I), 6, 4)
                    Else
                        TraLines(I) = Mid(TraLines(I), 6, 4) + " " + Mid(TraLines(I), 2, 4)
                    End If
                Else
                    TraLines(I) = ""
                End If
            Next I

            ' With every pair in one order, removing duplicates and blanks leaves each connection
            ' once, so each line is drawn a single time.
            RemDupsAndBlanksInArray(TraLines, True, False)

            For I = LBound(TraLines) To UBound(TraLines)
                ' The rebuilt "0005 0012" is read at positions 1 and 6: "0005" gives 5 and "0012"
                ' gives 12.
                II = Val(Mid(TraLines(I), 1, 4)) '  Read record II
                Idum = Val(Mid(TraLines(I), 6, 4))
                ' Endpoints are the Ilat and negated Ilon entries at both station numbers; a
                ' station whose record was skipped has no GE entry, so its half of the label is
                ' empty.
                GooglePlotLine(FMH, GE(II) + " - " + GE(Idum), Ilat(II), -Ilon(II), Ilat(Idum), -Ilon(Idum), "WhtLin", ErrFile, False)
            Next I
        End If

        ' Without a stored GPS file, these names in the data folder are tried in order and the
        ' first that exists is used.
        If Not IO.File.Exists(GPSFile) Then
            If IO.File.Exists(PhotoDir + "gfile") Then
                GPSFile = PhotoDir + "gfile"
            ElseIf IO.File.Exists(PhotoDir + "fnl.gfl") Then
                GPSFile = PhotoDir + "fnl.gfl"
            ElseIf IO.File.Exists(PhotoDir + "final.gfl") Then
                GPSFile = PhotoDir + "final.gfl"
            ElseIf IO.File.Exists(PhotoDir + "final.gfile") Then
                GPSFile = PhotoDir + "final.gfile"
            ElseIf IO.File.Exists(PhotoDir + "network-final.gfile") Then
                GPSFile = PhotoDir + "network-final.gfile"
            End If
        End If

        If IO.File.Exists(GPSFile) Then 'in case we do not have a GPS File
            FTA(GPSFile, TraLines, Line, ErrFile, False)
            If ErrFile <> "" Then GoTo ErrHandler
            For I = LBound(TraLines) To UBound(TraLines)
                ' The same low-first normalisation as the traverse pass, applied to GPS lines
                ' starting C or F; TraLines is overwritten by FTA and reused.
                If Strings.Left(TraLines(I), 1) = "C" Or Strings.Left(TraLines(I), 1) = "F" Then
                    If Val(Mid(TraLines(I), 2, 4)) < Val(Mid(TraLines(I), 6, 4)) Then
                        TraLines(I) = Mid(TraLines(I), 2, 4) + " " + Mid(TraLines(I), 6, 4)
                    Else
                        TraLines(I) = Mid(TraLines(I), 6, 4) + " " + Mid(TraLines(I), 2, 4)
                    End If
                Else
                    TraLines(I) = ""
                End If
            Next I

            RemDupsAndBlanksInArray(TraLines, True, False)

            For I = LBound(TraLines) To UBound(TraLines)
                II = Val(Mid(TraLines(I), 1, 4)) '  Read record II
                Idum = Val(Mid(TraLines(I), 6, 4))
                GooglePlotLine(FMH, GE(II) + " - " + GE(Idum), Ilat(II), -Ilon(II), Ilat(Idum), -Ilon(Idum), "WhtLin", ErrFile, False)
            Next I
        End If

        PrintLine(FMH, "</Document>")
        PrintLine(FMH, "</kml>")
        FileClose(FMH, GPSFileHndl)

        ToolStripStatusLabel1.Text = "Starting Google Earth"
        PB.Visible = False
        My.Application.DoEvents()

        StartGoogleEarth(GEFile, ErrFile)
        If ErrFile <> "" Then GoTo ErrHandler

        ' This loop spins for twelve seconds on the UI thread, so the form does not repaint until
        ' the cursor and status are reset below.
        StartTime = Now 'StartTime serves only as a delay
        Do Until Now >= StartTime.AddSeconds(12)
        Loop

        Cursor.Current = Cursors.Default
        My.Application.DoEvents()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        sbStatusBar.Items(0).Text = ""
        Me.Refresh()
        Exit Sub

ErrHandler:
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' FileClose with no arguments closes every file opened through FileOpen, including the
        ' KML.
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description + ControlChars.NewLine + ErrFile, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrFile, Me.Name, sender.name)
    End Sub
    Public Sub mnuViewInx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewInx.Click
        Dim Errfile As String = "", EF As Date
        On Error GoTo ErrHandler
        ' Without a loaded description file the command does nothing.
        If DesFile = "" Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' The last-write time is saved before UpdtPhotoStatus and ExportInx run and restored after
        ' them, so the refresh leaves DesFile's timestamp unchanged.
        EF = FileDateTime(DesFile)
        Dim InxQuad As Boolean = GetSetting(My.Application.Info.Title, "Settings", "InxQuad", False)
        UpdtPhotoStatus(DesFile, Errfile)
        If Errfile <> "" Then GoTo ErrHandler
        ExportInx(Errfile, InxQuad, mnuBySSN.Checked)
        If Errfile <> "" Then GoTo ErrHandler
        IO.File.SetLastWriteTime(DesFile, EF)
        Cursor = Cursors.Default
        If IO.File.Exists(InxFile) Then
            ' Any viewer already showing InxFile is closed first, so the new index is the one
            ' displayed.
            CloseForm("frmViewIt", InxFile)
            modFU.ViewFile(InxFile, True, 0, "Index File", "N", False, False, False, "txt")
        Else
            MsgBox("Index file not found!")
        End If
        Exit Sub
ErrHandler:
        FileClose()
        Cursor = Cursors.Default
        ' Error 32755 ends the command without a message.
        If Err.Number = 32755 Then Exit Sub
        MsgBox(Errfile + ControlChars.NewLine + Err.Description, , "View Index")
    End Sub
    Public Sub mnuViewNbr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewNbr.Click
        On Error GoTo ErrHandler
        My.Application.DoEvents()
        Dim EF As Date
        ' An existing neighbor file is only shown; otherwise the neighbors-for-all command builds
        ' it, with DesFile's timestamp preserved around the call.
        If System.IO.File.Exists(NbrFile) Then
            modFU.ViewFile(NbrFile, True, 0, "Neighbors", "N", False, False, False, "txt")
        Else
            EF = FileDateTime(DesFile)
            mnuNeighborForAll_Click(mnuNeighborForAll, New System.EventArgs)
            IO.File.SetLastWriteTime(DesFile, EF)
        End If
        Exit Sub
ErrHandler:
        FileClose()
        If Err.Number = 32755 Then Exit Sub
        MsgBox(Err.Description, , "View Errors")
    End Sub
    Public Sub mnuViewRecIncx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewRecIncx.Click
        Dim ErrFile As String = "", Lrecl As Integer, I As Integer
        Dim Lnghght As Integer, FMH As Short, Idum As Integer, RX1 As String = ""
        On Error GoTo ErrHandler
        frmEdit.txtEdit.Text = ""
        Lrecl = Len(Desc)
        RX1 = "Note: Record 1 contains project data.  All records are " + Lrecl.ToString
        RX1 = RX1 + " bytes long." + ControlChars.NewLine + "RECNO SSN   PID     DESIGNATION                     SUBMITTERS NAME" _
                + Space(17) + "EMAIL" + Space(27) + "TEXT H S FILENAME" + ControlChars.NewLine + New String("-", 124) + ControlChars.NewLine
        FMH = FreeFile()
        ' The file is opened with Lrecl, the byte length of Desc, as its record length, matching
        ' the size stated in the header.
        FileOpen(FMH, DesFile, OpenMode.Random, , , Lrecl)
        ' A file shorter than one record gives no report; otherwise the record count is the file
        ' length divided by Lrecl.
        If LOF(FMH) >= Lrecl Then
            Lnghght = LOF(FMH) / Lrecl
        Else
            FileClose(FMH)
            Exit Sub
        End If
        For I = 1 To Lnghght
            FileGet(FMH, Desc, I)
            ' FileGet overwrites the shared Desc buffer for each record; record 1 holds project
            ' data and is not listed.
            If I > 1 Then 'skip the project attributes record
                RX1 = RX1 + Fmt3(CStr(I), 4) + "  " + Fmt3(Desc.SSNum, 4) + "  " + Fmt3(Desc.Pid, 6) + "  "
                RX1 = RX1 + Fmt3(Desc.Designation, 30) + "  " + Fmt3(Tcase(Desc.SubmitName), 30) + "  "
                'NOTE: the Fmt3() function reduces the output string by increasing numbers of spaces to meet the target length
                RX1 = RX1 + LCase(Fmt3(Replace(Desc.SubmitEmail, "~", "@"), 30)) + "  "
                ' The TEXT column shows the length of the trimmed descriptive text, not the text
                ' itself.
                RX1 = RX1 + Fmt(Len(Trim(RemNull(Desc.DescriptiveText))), "###0") + " "
                RX1 = RX1 + Fmt3(Desc.Hardware, 1) + " " + Fmt3(Desc.Software, 1) + " "
                ' Version and revision are joined with a dot, so "2" and "1" give "2.1".
                RX1 = RX1 + Fmt3(Desc.RecFileName, 22) + " " + RemNull(Desc.FileVersion) + "." + RemNull(Desc.FileRevision) + ControlChars.NewLine
            End If
        Next I
        FileClose(FMH)
        Idum = (Lnghght + 4) * 300
        If Idum > Screen.PrimaryScreen.Bounds.Height Then
            Idum = Screen.PrimaryScreen.Bounds.Height - 67
        End If
        ' The report text itself goes to the viewer with False as the second argument, whereas the
        ' index and neighbor calls pass a file path with True.
        modFU.ViewFile(RX1, False, 0, "Record Index", "N", False, False, False, "txt")
        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description + ControlChars.NewLine + ErrFile, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrFile, Me.Name, sender.name)
    End Sub

End Class
