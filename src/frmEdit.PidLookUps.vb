' Context-menu handlers on the edit form that take the PID highlighted in txtEdit, check it with
' isValidPID, and pass it to lookup routines as a one-element array or a plain string. Those
' routines report problems through an output string argument, and most handlers send a non-empty
' value to their On Error label, which shows it beside Err.Description. Results are displayed
' through ViewFile, the browser form or Google Earth. The neighbor plot handler must fill Desc
' through LoadDescFromIDB before ViewNeighbors, which reads its coordinates. Key presses in
' txtFind are filtered and case-adjusted, and HighlightOther marks history codes in red.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Windows.Forms
Imports System.IO.File
Imports System.Drawing.Printing
Imports System.Windows.Forms.DialogResult

Partial Friend Class frmEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filters and adjusts each key typed into txtFind by rewriting e.KeyChar; a character code of
    ''' 0 means the key is dropped.
    ''' </summary>
    Private Sub txtFind_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        'Check for invalid characters
        'Also convert upper/lower case
        Dim CharCode As Integer
        CharCode = Asc(e.KeyChar)
        Select Case CharCode
            Case 0, 8, 32 'Nul, Backspaces, space
            Case 13 '        Return
            ' Codes 42, 45 and 46 to 57 cover * - . / and the digits, which pass through
            ' unchanged.
            Case 42, 45, 46 To 57 '- * . / 0-9
            Case 65 To 90 'A - Z
            Case 97 To 122 'a-z
                ' Lower case is raised by subtracting 32, so "a" (97) becomes "A" (65); in AllChar
                ' mode the caps flag alone does not raise it.
                If blnCapsOn Or EditFileMode = "PIDList" Or EditFileMode = "Edit" Or EditFileMode = "PID" Or EditFileMode = "Linebyline" Then
                    If EditFileMode <> "AllChar" Then CharCode = CharCode - 32
                End If
                'force upper for these forms
                If Me.Name = "frmOriginal" Or Me.Name = "frmUpdate" Then
                    ' The test against 96 stops a second subtraction when the letter was already
                    ' raised above, so 65 stays 65.
                    If CharCode > 96 Then CharCode = CharCode - 32
                End If
            Case Else
                ' In AllChar mode every other character is kept; in any other mode it beeps and is
                ' replaced by 0.
                If EditFileMode <> "AllChar" Then
                    Beep()
                    CharCode = 0
                End If
        End Select

        e.KeyChar = Chr(CharCode)
        ' Marking the event handled discards the key; backspace (8) is kept as it is, while nul
        ' (0) is also swallowed.
        If CharCode = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Scans each line for "HISTORY=" starting at character 2 and colors character 19 red when it
    ''' is "O".
    ''' </summary>
    Public Sub HighlightOther()
        'highlight string "O" when history of "O"
        Dim I As Integer
        For I = 0 To (txtEdit.Lines.Length - 1)
            If Mid(txtEdit.Lines(I), 2, 8) = "HISTORY=" Then
                If Mid(txtEdit.Lines(I), 19, 1) = "O" Then
                    ' Mid positions are 1-based and character indexes 0-based, so position 19 is
                    ' the line's first index plus 18.
                    txtEdit.Select(txtEdit.GetFirstCharIndexFromLine(I) + 18, 1)
                    txtEdit.SelectionColor = Color.Red
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Sends the selected PID to PlotByPids; Outfile carries any error text back from it.
    ''' </summary>
    Private Sub mnuPlotByPid_Click(sender As Object, e As System.EventArgs) Handles mnuPlotPoint.Click

        Dim Outfile As String = ""
        Dim PidStr As String = ""
        Dim PIDary(0) As String 'PID to be plotted

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            PIDary(0) = PidStr
            PlotByPids(PIDary, Outfile)
            ' A non-empty Outfile is treated as a failure, so the message may show an empty
            ' Err.Description followed by that text.
            If Outfile <> "" Then GoTo ErrHandler

        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbNewLine & Outfile)
    End Sub

    ''' <summary>
    ''' Same flow as the plot handler, but passes the PID to DownloadDatasheets.
    ''' </summary>
    Private Sub mnuDSbyPID_Click(sender As Object, e As System.EventArgs) Handles mnuDSbyPID.Click
        Dim Outfile As String = ""
        Dim PidStr As String = ""
        Dim PIDary(0) As String 'PID to be downloaded

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            PIDary(0) = PidStr
            DownloadDatasheets(PIDary, Outfile)
            If Outfile <> "" Then GoTo ErrHandler

        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbNewLine & Outfile)
    End Sub

    ''' <summary>
    ''' Passes the selected PID to NeighborList with dist at 0; the NbList and UBaseList results are
    ''' not read here, and only a non-empty OutFile is acted on.
    ''' </summary>
    Private Sub mnuNeighbor_Click(sender As Object, e As System.EventArgs) Handles mnuNeigbor.Click
        Dim PidArray(0) As String 'Array of base PIDs
        Dim NbList(0) As String
        Dim UBaseList(0) As String
        Dim dist As Double = 0.0
        Dim OutFile As String = ""
        Dim PidStr As String = ""

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            PidArray(0) = PidStr
            NeighborList(PidArray, NbList, UBaseList, dist, OutFile)
            If OutFile <> "" Then GoTo ErrHandler
        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbNewLine & OutFile)
    End Sub

    ''' <summary>
    ''' Looks up the parent of the selected PID and shows the historical text for that parent
    ''' instead.
    ''' </summary>
    Private Sub mnuParentText_Click(sender As Object, e As System.EventArgs) Handles mnuParentText.Click
        'view history for parent PID(s)
        Dim ErrStr As String = ""
        Dim outstr As String = ""
        Dim ParentPid As String = ""
        Dim TBMs As String = ""
        Dim It As Integer
        Dim HistArr(0) As String
        Dim PidArray(0) As String
        Dim PidStr As String = ""
        Dim JoinStr As String = vbNewLine & vbNewLine

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            PidArray(0) = PidStr
            'Get parent PID(s) of highlighted PID
            GetParent(PidArray(It), ParentPid, TBMs, gblTimeOut, ErrStr)
            If ParentPid = "" Then
                ErrStr = "Parent PID(s) not found!"
                GoTo ErrHandler
            End If
            ' Overwriting the selected PID with the parent means the history request below is for
            ' the parent only.
            PidArray(It) = ParentPid
            'Get history for parent PID(s)
            GetIntHistTextForAll(PidArray, HistArr, gblTimeOut, ErrStr, False)

            If ErrStr <> "" Then GoTo ErrHandler

            ' History records are separated by a blank line in the view.
            outstr = Join(HistArr, JoinStr)
            ViewFile(outstr, False, 0, "Historical Text", "L", True, False, False, "txt")
        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbNewLine & ErrStr)

    End Sub

    ''' <summary>
    ''' Fetches the IDB record for the selected PID and shows it as one fixed-width line under
    ''' Outhdr.
    ''' </summary>
    Private Sub mnuSynopticByPid_Click(sender As Object, e As System.EventArgs) Handles mnuSynopticByPid.Click
        'Read a station and display synoptic record
        Dim ErrStr As String = ""
        Dim outstr As String = ""
        Dim PidStr As String = ""
        Dim aryIDB() As String
        Dim OutStrArray(0) As String
        Dim JSoutarr(0) As String
        Const Outhdr As String = "PID     UID       DESIGNATION                     ST  CO" _
            & "                         CL  MT  S  M" & vbNewLine & vbNewLine

        On Error GoTo ErrHandler
        outstr = Outhdr

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            OutStrArray(0) = PidStr

            GetIDBDataForAllJson(OutStrArray, JSoutarr, gblTimeOut, ErrStr, False)
            If ErrStr <> "" Then GoTo ErrHandler
            'Parse IDB record and add to outstr
            aryIDB = Split(JSoutarr(0), "|")
            outstr = outstr & aryIDB(4) & "  " & aryIDB(1) & "  " & Fmt3(aryIDB(2), 30) & "  " & aryIDB(7) & "  " _
                & Fmt3(aryIDB(8), 25) & "  " & Fmt3(aryIDB(18), 2) & "  " & Fmt3(aryIDB(15), 2) & "  " & aryIDB(17) & "  " & aryIDB(16) & vbNewLine
            ViewFile(outstr, False, 0, "Synoptic Data", "P", False, False, False, "txt")
        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub

ErrHandler:
        MsgBox(Err.Description & vbNewLine & ErrStr)
    End Sub

    ''' <summary>
    ''' Builds a report of every text history record for the selected PID, with a centered banner
    ''' each time the PID changes.
    ''' </summary>
    Private Sub DescByPid_Click(sender As Object, e As System.EventArgs) Handles Description.Click
        'Get text history for the selected PID


        Dim RepStr As String = ""
        Dim Outstr As String = ""
        Dim aryIDB() As String
        Dim Outarr(0) As String
        Dim JSoutarr(0) As String
        Dim OutStrArray(0) As String
        Dim SpaceFill As Integer
        Dim I, K As Integer
        Dim PreviousPid As String = ""
        Dim hdrstr As String = ""
        Dim relstr As String
        Dim PidStr As String = ""
        Dim DisplayStr As String = ""
        Dim RevDeletedRepHst As Boolean

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            JSoutarr(0) = PidStr
            GetIDBDataForAllJson(JSoutarr, Outarr, gblTimeOut, RepStr, False)
            If RepStr <> "" Then GoTo ErrHandler

            ' Each IDB record is reduced to its field 4 and field 2 joined by one space, so the
            ' banner lookup below can match it.
            For I = LBound(Outarr) To UBound(Outarr)
                aryIDB = Split(Outarr(I), "|")
                Outarr(I) = aryIDB(4) & " " & aryIDB(2)
            Next

            frmMain.sbStatusBar.Items(0).Text = "Retrieving descriptions for PID"

            ' This call uses a fixed timeout of 30 rather than gblTimeOut.
            GetIntHistTextForAll(JSoutarr, OutStrArray, 30, RepStr, False)

            For I = LBound(OutStrArray) To UBound(OutStrArray)
                aryIDB = Split(OutStrArray(I), "|")

                PidStr = aryIDB(0)

                If PidStr <> PreviousPid Then
                    For K = LBound(Outarr) To UBound(Outarr)
                        ' Matches on the first six characters, then Mid from position 8 skips
                        ' those and the separating space to leave the designation.
                        If Strings.Left(Outarr(K), 6) = PidStr Then
                            hdrstr = Mid(Outarr(K), 8)
                            'center designation text
                            SpaceFill = 37 - (Len(hdrstr) \ 2)
                            Exit For
                        End If
                    Next
                    Outstr = Outstr & StrDup(SpaceFill, "=") & " " & PidStr & " " & hdrstr & " " & StrDup(SpaceFill, "=") & vbNewLine
                    PreviousPid = PidStr
                End If
                ' Condition "S" stores date, COP and agency in Desc; "X" and "Z" keep the report
                ' date in relstr, and "Z" also sets RevDeletedRepHst.
                Select Case aryIDB(2)
                    Case "S"
                        Desc.MonDate = aryIDB(1)
                        Desc.MonCOP = aryIDB(4)
                        Desc.MonAgcySymbol = aryIDB(3)
                    Case "X"
                        relstr = aryIDB(1)
                    Case "Z"
                        RevDeletedRepHst = True
                        relstr = aryIDB(1)
                End Select

                Outstr = Outstr & "------ Report Date: " & aryIDB(1) & "  Cond: " & aryIDB(2)
                Outstr = Outstr & "  Agency: " & aryIDB(3) & "  COP: " & aryIDB(4) & " ------" & vbNewLine & vbNewLine

                ' Field 5 holds the text, added only when non-empty, followed by three line
                ' breaks.
                If aryIDB(5) <> "" Then
                    Outstr = Outstr & aryIDB(5) & vbNewLine & vbNewLine & vbNewLine
                End If
            Next

            ' PidStr now holds field 0 of the last history record, which becomes the view title.
            ViewFile(Outstr, False, 0, PidStr, "P", True, False, False, "txt")
        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbNewLine & RepStr)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads the selected PID's IDB record into Desc, then plots its neighbors around that
    ''' position.
    ''' </summary>
    Private Sub mnuPlotNeighbors_Click(sender As Object, e As System.EventArgs) Handles mnuPlotNeighbors.Click
        Dim Outstr As String = ""
        Dim PidStr As String = ""
        Dim ar(0) As String
        Dim NewStr As String = ""

        On Error GoTo ErrHandler
        PidStr = txtEdit.SelectedText
        If isValidPID(PidStr) Then
            GetIDBData(PidStr, ar, gblTimeOut, Outstr)
            If Outstr <> "" Then GoTo ErrHandler

            ' The fields are rejoined with "|" because LoadDescFromIDB takes the record as one
            ' delimited string.
            NewStr = Join(ar, "|")
            LoadDescFromIDB(NewStr, "", "", True, False, True, False, Outstr)

            ' A missing latitude is rejected before the load error is checked, since ViewNeighbors
            ' cannot place a center without it.
            If Trim(RemNull(Desc.Latitude)) = "" Then
                Outstr = "No position for found!"
                GoTo ErrHandler
            End If
            If Outstr <> "" Then GoTo ErrHandler

            'Call the subroutine
            ViewNeighbors()
        Else
            MsgBox("Invalid PID.", vbExclamation)
        End If
        Exit Sub
ErrHandler:
        ' FileClose with no arguments closes every file opened by FileOpen, so no handle is left
        ' open after a failure.
        FileClose()
        MsgBox(Err.Description & vbNewLine & Outstr)
        SaveErrorInfo(Err.Description, Outstr, Me.Name, sender.name)
    End Sub

    Private Sub txtEdit_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseWheel

    End Sub
    ''' <summary>
    ''' Writes a KML file of nearby points around Desc's position and opens it in Google Earth.
    ''' </summary>
    Public Sub ViewNeighbors()
        'Get neighbors data and plot them in Google Earth
        Dim ar(5) As String
        Dim snum As Short
        Dim outstr As String = ""
        Dim nLat, nLon As Double
        Dim CenLat As String = ""
        Dim CenLon As String = ""
        Dim I As Short

        Dim PidArr(0) As String 'Array for neighbor pids
        Dim KmlFileName As String = ""


        On Error GoTo ErrHandler

        'Set coordinates
        CenLat = Trim(RemNull(Desc.Latitude))
        ' Southern latitudes get a leading "-" so the sign carries the hemisphere through
        ' validation and conversion.
        If Desc.Hemi1 = "S" Then
            CenLat = "-" & CenLat
        End If
        CenLon = Trim(RemNull(Desc.Longitude))
        ' Latitude is checked against a limit of 90 and longitude against 360; either failure
        ' aborts before any file is written.
        If Not IsValidDMS(CenLat, 90) Then
            MsgBox("Invalid Latitude!" & vbNewLine & "Operation aborted.", vbCritical, "View Neighbors")
            Exit Sub
        End If
        If Not IsValidDMS(CenLon, 360) Then Cursor.Current = Cursors.Default : MsgBox("Invalid Longitude!" & vbNewLine & "Operation aborted.", vbCritical, "View Neighbors") : Exit Sub

        ' GetNeighborJSON fills PidArr with fixed-column text records, which are sliced by
        ' position below.
        GetNeighborJSON(CenLat, CenLon, PidArr, gblTimeOut, outstr, True, False, False, False)
        If outstr <> "" Then GoTo ErrHandler

        'Open temp file for google earth data
        KmlFileName = gblAppDataFolder & "Dsdata.kml"

        ' FreeFile supplies an unused file number for the FileOpen/PrintLine calls.
        snum = FreeFile()
        FileOpen(snum, KmlFileName, OpenMode.Output)

        'Create kml header
        GoogleHdr(snum, "0.7")

        'Set center position
        nLat = DMSToRad(CenLat)
        nLon = DMSToRad(CenLon)

        ' The center is converted from DMS to degrees through radians, and longitude is passed
        ' negated.
        GoogleLookAt(snum, RadToDeg(nLat), -RadToDeg(nLon), 250, 0, 0)

        ' In each record, characters 1 to 6 are the PID and the designation starts at character
        ' 24; other fields are read by fixed column.
        For I = LBound(PidArr) To UBound(PidArr)
            'Drop TBM
            If Mid(PidArr(I), 24, 3) = "TBM" Then GoTo NextNb
            'Call the subroutine - to place points on the map
            GooglePlacePt(snum, Trim(Mid(PidArr(I), 24, 30)), Strings.Left(PidArr(I), 6), Trim(Mid(PidArr(I), 24, 30)), Mid(PidArr(I), 133, 1), Trim(Mid(PidArr(I), 134, 12)), Mid(PidArr(I), 147, 1), Trim(Mid(PidArr(I), 148, 13)), "", "5", "", "", "Web", "", ar, Trim(Mid(PidArr(I), 71, 2)), Trim(Mid(PidArr(I), 74, 2)), Trim(Mid(PidArr(I), 102, 30)), "", Mid(PidArr(I), 77, 1), "", "", "", outstr)

            If outstr <> "" Then GoTo ErrHandler
NextNb:
        Next

        'Create kml footer
        PrintLine(snum, "</Document>")
        PrintLine(snum, "</kml>")
        FileClose(snum)

        StartGoogleEarth(KmlFileName, outstr)

        If outstr <> "" Then GoTo ErrHandler

        Exit Sub
ErrHandler:
        ' Closes all FileOpen files, since a failure can occur while the KML file is still open.
        FileClose()
        MsgBox(Err.Description & vbNewLine & outstr)
        SaveErrorInfo(Err.Description, outstr, Me.Name, "ViewNeighbors")
    End Sub

    ''' <summary>
    ''' Reformats the selected text with FormatTextTo70Char and shows the returned lines; no PID
    ''' check or error handler applies here.
    ''' </summary>
    Private Sub FormatTo70_Click(sender As Object, e As System.EventArgs) Handles mnuFmt70.Click
        Dim outstr(0) As String
        Dim CorrText As String
        CorrText = txtEdit.SelectedText
        FormatTextTo70Char(CorrText, outstr, "", "")
        ViewFile(Join(outstr, vbNewLine), False, 0, "IDB View", "N", False, False, False, "txt")
    End Sub

    ''' <summary>
    ''' Lists photos for the selected PID using a fixed timeout of 30, one entry per line.
    ''' </summary>
    Private Sub mnuPhotos_Click(sender As Object, e As System.EventArgs) Handles mnuPhotos.Click
        Dim PidStr As String = ""
        Dim ar(0) As String
        Dim ErrStr As String = ""
        Dim Outstr As String = ""

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            GetIntPhotoListForOne(PidStr, ar, 30, ErrStr)

            If ErrStr <> "" Then GoTo ErrHandler

            Outstr = Join(ar, vbNewLine)
            ViewFile(Outstr, False, 0, "Photos", "P", False, False, False, "txt")
        Else
            MsgBox("Invalid PID.", vbExclamation)
        End If
        Exit Sub

ErrHandler:
        MsgBox(Err.Description & vbNewLine & ErrStr)
    End Sub

    ''' <summary>
    ''' Opens the browser form on a datasheet page whose address is built from BaseUrl and the
    ''' selected PID.
    ''' </summary>
    Private Sub mnuOPUS_Click(sender As Object, e As System.EventArgs) Handles mnuOPUS.Click
        Dim PidStr As String = ""
        Dim ErrStr As String = ""

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then

            If ErrStr <> "" Then GoTo ErrHandler
            frmBrowser.StartingAddress = BaseUrl & "/OPUS/getDatasheet.jsp?PID=" & PidStr & "&style=modern"
            frmBrowser.Show()
        Else
            MsgBox("Invalid PID.", vbExclamation)
        End If
        Exit Sub

ErrHandler:
        MsgBox(Err.Description & vbNewLine & ErrStr)
    End Sub

    ''' <summary>
    ''' ScanIDB returns its report directly as a string, which is shown without a title.
    ''' </summary>
    Private Sub mnuScanIDB_Click(sender As Object, e As System.EventArgs) Handles mnuScanIDB.Click
        Dim Outstr As String = ""
        Dim ErrStr As String = ""
        Dim PidStr As String = ""
        Dim Pidary(0) As String

        On Error GoTo ErrHandler

        PidStr = txtEdit.SelectedText

        If isValidPID(PidStr) Then
            Pidary(0) = PidStr
            Outstr = ScanIDB(Pidary)
            If ErrStr <> "" Then GoTo ErrHandler
            ViewFile(Outstr, False, 0, "", "P", False, False, False, "txt")
        Else
            MsgBox("Please highlight the PID first!")
        End If
        Exit Sub

ErrHandler:
        MsgBox(Err.Description & vbNewLine & ErrStr)
    End Sub

End Class
