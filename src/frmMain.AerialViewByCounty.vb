' Builds KML files from the random-access record file DesFile, read one record at a time into the
' shared Desc variable, and rewrites the state and county fields of records in that file. Two menu
' handlers choose records, either those in a chosen state and county or those with a blank county.
' For each one they write a header, a LookAt view and one placemark per record that has
' coordinates, then close the document and open it with StartGoogleEarth. A third handler takes a
' polygon from the user's myplaces.kml and writes the chosen state and county into every record
' whose point falls inside it. On failure, each handler jumps to a label that closes every open
' file, shows a message and logs the error through SaveErrorInfo.
Option Strict Off
Option Explicit On

Imports System.IO
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub EditDescription(ByVal SSN As Integer)
        ' The number is zero-padded to four digits, so 42 becomes "0042" in the combo box.
        My.Forms.frmDescription.cboSSN.Text = Format(SSN, "0000")
        My.Forms.frmDescription.Show()
        My.Forms.frmDescription.cboSSN.Focus()
        ' A Tab keystroke goes to the focused combo box, so focus moves on as if the user had
        ' pressed Tab after typing.
        Windows.Forms.SendKeys.Send("{tab}")
    End Sub
    Public Sub ViewWPhoto(ByVal strPid As String, ByRef ErrMsg As String)
        ViewWebPhoto(strPid, ErrMsg)
    End Sub

    Sub mnuAVMksByCty_Click(sender As Object, e As EventArgs) Handles mnuAVMksByCty.Click
        Dim Lon As Double, Des(9999) As String
        Dim LatDeg(9999), LonDEg(9999) As Double
        Dim SSN As String = "", MaxRec As Integer
        Dim GEFile As String = "", NewDir As String = "", County As String = ""
        Dim SFile As Short, kl As Short, LatMin As Double, LatMax As Double, DesNum As Short
        Dim LonMin As Double, LonMax As Double, LatHem As String = ""
        Dim LonHem As String = "", ii As Short
        Dim CoDes() As String, tmpstr As String = "", St As String = ""
        On Error GoTo ErrHandler
        Dim RecLen As Integer = Len(Desc)
        ' The record count comes from the file size, so 12000 bytes with 120-byte records gives
        ' 100. The loops below start at record 2, so record 1 is never treated as an entry.
        MaxRec = FileLen(DesFile) / RecLen
        dlgStCo.ShowDialog(Me)
        ' An empty Tag on the dialog ends the method before any file is opened or written.
        If dlgStCo.Tag = "" Then Exit Sub
        St = dlgStCo.cboState.Text
        County = dlgStCo.cboCounty.Text

        ReDim CoDes(5)
        ' The last four characters of DesFile are replaced, so "C:\data\marks.dat" with county
        ' "Palm Beach" becomes "marks-Palm Beach.kml". The next line changes only the file name to
        ' "marks-Palm_Beach.kml".
        GEFile = Strings.Left(DesFile, Len(DesFile) - 4) & "-" & County & ".kml"
        GEFile = Path.Combine(Path.GetDirectoryName(GEFile), Replace(Path.GetFileName(GEFile), " ", "_"))
        NewDir = Path.GetDirectoryName(DesFile) & "\"

        GetLatLonLimits(DesFile, LatMin, LonMin, LatMax, LonMax, Lon, LatHem, LonHem, LatDeg, LonDEg)

        ' A longitude above 180 is folded to 360 minus its value and marked east, so 200 becomes
        ' 160 E. Because LonHem is then "E", the west negation below is skipped.
        If LonDEg(0) > 180 Then
            LonDEg(0) = 360 - LonDEg(0)
            LonHem = "E"
        End If

        ' South and west values are negated to give the signed degrees passed to GoogleLookAt.
        If LatHem = "S" Then LatDeg(0) = -LatDeg(0)
        If LonHem = "W" Then LonDEg(0) = -LonDEg(0)

        kl = FreeFile()
        FileOpen(kl, DesFile, OpenMode.Random, , , RecLen)
        ' FreeFile is called only after the first FileOpen. Calling it earlier would return the
        ' same number for both files.
        SFile = FreeFile()
        FileOpen(SFile, GEFile, OpenMode.Output)

        GoogleHdr(SFile, "0.7")
        ' The view range is the latitude span times 111006, so a span of 0.5 gives 55503.
        GoogleLookAt(SFile, LatDeg(0), LonDEg(0), Math.Abs(LatMax - LatMin) * 111006, 0, 0)

        For ii = 2 To MaxRec
            FileGet(kl, Desc, ii)
            ' Val returns 0 for a blank or non-numeric SSNum, so such records are skipped. Records
            ' that match but have no latitude or longitude produce no placemark.
            If Trim(Desc.State) = St And Trim(RemNull(Desc.County)) = County And Val(Desc.SSNum) > 0 Then
                SSN = "--" & Desc.SSNum
                Des(DesNum) = Trim(Desc.Designation)
                If Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then
                    GooglePlacePt(SFile, Trim(Desc.Designation), Trim(Desc.Pid), Trim(Desc.Designation),
                                  Desc.Hemi1, Desc.Latitude, Desc.Hemi2, Desc.Longitude, Trim(Desc.OHt), Desc.HOrder, Desc.VOrder,
                                  Trim(Desc.VSource), "Both", SSN, CoDes, Trim(Desc.SurfMkr), Trim(Desc.SurfSet), Trim(Desc.Stamping),
                                  Trim(Desc.StabOver), Trim(Desc.Condition), "", NewDir, "", tmpstr)
                    ' A non-empty tmpstr from GooglePlacePt jumps to the handler, and the KML file
                    ' is closed there without its closing tags.
                    If tmpstr <> "" Then GoTo ErrHandler
                End If
            End If
        Next ii
        ' These tags must come after the last placemark, and closing the file before launching the
        ' viewer makes sure all output has been written.
        PrintLine(SFile, "</Document>")
        PrintLine(SFile, "</kml>")
        FileClose(SFile, kl)
        PB.Visible = False
        My.Application.DoEvents()
        StartGoogleEarth(GEFile, tmpstr)
        If tmpstr <> "" Then GoTo ErrHandler
        ' The method blocks for twelve seconds before restoring the cursor.
        Dim dtWaitEnd As Date = Now.AddSeconds(12)
        Do Until Now >= dtWaitEnd
        Loop
        Cursor.Current = Cursors.Default
        Refresh()
        Exit Sub

ErrHandler:
        PB.Visible = False
        ' FileClose with no arguments closes every file opened through FileOpen, whichever step
        ' failed.
        FileClose()
        MsgBox(Err.Description & vbCrLf & tmpstr, MsgBoxStyle.Exclamation)
        ' sender.name is resolved at run time under Option Strict Off.
        SaveErrorInfo(Err.Description, tmpstr, Me.Name, sender.name)
    End Sub
    ''' <summary>
    ''' This handler repeats the county export, but selects records whose county is blank after
    ''' RemNull, with no state filter, and writes to a "-NoCo" KML file.
    ''' </summary>
    Sub mnuAVNoCo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAVNoCo.Click
        Dim CoDes() As String
        Dim MaxRec As Integer
        Dim GEFile As String = "", Lat As Double, StNam As Short
        Dim kl As Short, LatMin As Double, LatMax As Double
        Dim LonMin As Double, LonMax As Double, tmpstr As String = "", Des(9999) As String
        Dim LatDeg(9999), LonDEg(9999) As Double, LatHem As String = "", LonHem As String = "", SSN As String = "", NewDir As String = ""
        Dim DesNum As Short, ctr As Short
        On Error GoTo ErrHandler
        Dim RecLen As Integer = Len(Desc)
        MaxRec = FileLen(DesFile) / RecLen
        ReDim CoDes(5)
        GEFile = Strings.Left(DesFile, Len(DesFile) - 4) & "-NoCo" & ".kml"
        NewDir = Path.GetDirectoryName(DesFile) & "\"
        GetLatLonLimits(DesFile, LatMin, LonMin, LatMax, LonMax, Lat, LatHem, LonHem, LatDeg, LonDEg)

        If LonDEg(0) > 180 Then
            LonDEg(0) = 360 - LonDEg(0)
            LonHem = "E"
        End If

        If LatHem = "S" Then LatDeg(0) = -LatDeg(0)
        If LonHem = "W" Then LonDEg(0) = -LonDEg(0)

        ' StNam holds the file number of the data file, and kl holds the number of the KML output.
        StNam = FreeFile()
        FileOpen(StNam, DesFile, OpenMode.Random, , , RecLen)
        kl = FreeFile()
        FileOpen(kl, GEFile, OpenMode.Output)

        GoogleHdr(kl, "0.7")
        GoogleLookAt(kl, LatDeg(0), LonDEg(0), Math.Abs(LatMax - LatMin) * 111006, 0, 0)

        For ctr = 2 To MaxRec
            FileGet(StNam, Desc, ctr)
            If Trim(RemNull(Desc.County)) = "" And Val(Desc.SSNum) > 0 Then
                SSN = "--" & Desc.SSNum
                Des(DesNum) = Trim(Desc.Designation)
                If Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then
                    GooglePlacePt(kl, Trim(Desc.Designation), Trim(Desc.Pid), Trim(Desc.Designation),
                                  Desc.Hemi1, Desc.Latitude, Desc.Hemi2, Desc.Longitude, Trim(Desc.OHt), Desc.HOrder, Desc.VOrder,
                                  Trim(Desc.VSource), "Both", SSN, CoDes, Trim(Desc.SurfMkr), Trim(Desc.SurfSet), Trim(Desc.Stamping),
                                  Trim(Desc.StabOver), Trim(Desc.Condition), "", NewDir, "", tmpstr)
                    If tmpstr <> "" Then GoTo ErrHandler
                End If
            End If
        Next ctr
        PrintLine(kl, "</Document>")
        PrintLine(kl, "</kml>")
        FileClose(kl, StNam)
        PB.Visible = False
        ToolStripStatusLabel1.Text = "Starting Google Earth"
        My.Application.DoEvents()
        StartGoogleEarth(GEFile, tmpstr)
        If tmpstr <> "" Then GoTo ErrHandler
        Dim dtWaitEnd As Date = Now.AddSeconds(12)
        Do Until Now >= dtWaitEnd
        Loop
        Cursor.Current = Cursors.Default
        Refresh()
        Exit Sub

ErrHandler:
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        FileClose()
        Cursor.Current = Cursors.Default
        ' Both message boxes are shown one after the other before the error is logged.
        MsgBox("Error creating kml file." & vbCrLf & tmpstr & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        MsgBox(Err.Description & vbCrLf & tmpstr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, tmpstr, Me.Name, sender.name)
    End Sub

    ''' <summary>
    ''' Records are updated in place. The number of changed records is reported, and zero matches
    ''' goes through the error handler.
    ''' </summary>
    Sub mnuChgCoByPoly_Click(sender As Object, e As EventArgs) Handles mnuChgCoByPoly.Click
        Dim Dia2MaxX As Double, Dia2MaxY As Double, Lon(0 To 0) As Double
        Dim Pid(0 To 0) As String, NumFound As Integer
        Dim ErrLoc As String = ""
        Dim Lat(0 To 0) As Double
        Dim GEFile As String = ""
        Dim FileNum As Short, RecNum As Integer, RecLen As Integer, NumCos As Integer
        Dim LatStr As String = "", LonStr As String = ""
        Dim GidPid As String = ""
        Dim MyDocsPath As String = "", St As String = "", Co As String = ""
        On Error GoTo ErrHandler
        dlgStCo.ShowDialog(Me)
        If dlgStCo.Tag = "" Then Exit Sub
        St = dlgStCo.cboState.Text
        Co = dlgStCo.cboCounty.Text
        Cursor.Current = Cursors.WaitCursor
        ' The places file is looked for in these folders in this order (the last is the user's
        ' application-data folder, as on Linux); if none exists, the method ends without a message.
        MyDocsPath = "C:\Documents and Settings\" & GetUserName() & "\Application Data\"
        GEFile = MyDocsPath & "Google\GoogleEarth\myplaces.kml"
        If Not File.Exists(GEFile) Then
            GEFile = "C:\Users\" & GetUserName() & "\AppData\LocalLow\Google\GoogleEarth\myplaces.kml" 'Win 7
        End If
        If Not File.Exists(GEFile) Then
            GEFile = "C:\Users\" & GetUserName() & "\AppData\Roaming\Google\GoogleEarth\myplaces.kml" 'Win 7
        End If
        ' The final fallback builds the path from the current user's application-data folder.
        If Not File.Exists(GEFile) Then GEFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Google", "GoogleEarth", "myplaces.kml")
        RecLen = Len(Desc)
        ' The same length-based record count also sets the progress bar maximum, so PB.Value never
        ' exceeds it.
        NumCos = FileLen(DesFile) / RecLen

        If File.Exists(GEFile) Then
            ToolStripStatusLabel1.Text = "Working..."
            PB.Maximum = NumCos
            PB.Value = 0
            PB.Visible = True

            ' FTA and GetPolygon fill the Pid, Lon and Lat arrays from the places file. A
            ' non-empty ErrLoc from either stops the method before the data file is opened.
            FTA(GEFile, Pid, GidPid, ErrLoc, False)
            If ErrLoc <> "" Then GoTo ErrHandler

            GetPolygon(Pid, Lon, Lat, Dia2MaxY, Dia2MaxX, ErrLoc)
            If ErrLoc <> "" Then GoTo ErrHandler

            FileNum = FreeFile()
            FileOpen(FileNum, DesFile, OpenMode.Random, , , RecLen)

            For RecNum = 2 To NumCos
                PB.Value = RecNum
                ' Desc is cleared before each read so that no field from the previous record
                ' remains.
                ClearDescVariable()
                FileGet(FileNum, Desc, RecNum)
                ' Records with a blank Pid are never tested or changed.
                If Trim(Desc.Pid) <> "" Then
                    LatStr = Desc.Latitude
                    ' The single-element Lat and Lon arrays are reused to hold the test point for
                    ' IsPtInPolygon.
                    Lat(0) = DMSToDeg(LatStr)
                    LonStr = Desc.Longitude
                    Lon(0) = DMSToDeg(LonStr)
                    If IsPtInPolygon(Lon, Lat) Then
                        Desc.County = Co
                        Desc.State = St
                        ' FilePut writes the changed record back at the same record number it was
                        ' read from.
                        FilePut(FileNum, Desc, RecNum)
                        NumFound = NumFound + 1
                    End If
                End If
            Next RecNum
            FileClose()
            PB.Visible = False
            ToolStripStatusLabel1.Text = ""
            Cursor.Current = Cursors.Default
            If NumFound = 0 Then
                ' Zero matches shows this text through the handler and logs it like an error. By
                ' then the data file has already been closed without changes.
                ErrLoc = "No points found in polygon!"
                GoTo ErrHandler
            Else
                MsgBox(NumFound.ToString + " Points changed.")
            End If
        End If
        Exit Sub

ErrHandler:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & ErrLoc, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrLoc, Me.Name, sender.name)
    End Sub
End Class
