' These are frmMain's view-menu handlers. The main handler takes stations the user picks in
' frmListings, reads their records from the random-access description file DesFile into the shared
' Desc buffer, and writes two files. One is an HTML datasheet, Dsdata.htm, in DesFile's folder.
' The other is a KML file with DesFile's base name, which is then opened in Google Earth. The
' other handlers show the station list, open a chosen text file, open frmBrowser at a fixed
' address, and filter datasheet lines into Dsdata.dat. Handlers with error labels close every open
' file and log the error through SaveErrorInfo.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Threading
Imports System.Management

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes two passes over the same selected items: the first writes the datasheet, the second
    ''' writes the placemarks. GPS lines and the Google Earth launch follow.
    ''' </summary>
    Public Sub mnuViewSelMks_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewSelMks.Click
        'View Selected Marks
        Dim GPSLines() As String
        Dim LngVal As Double
        Dim SouthLat As Double
        Dim CL As Short
        Dim EW As String = ""
        Dim InvisibleToUser As Boolean
        ' MonumentLine, NorthLat and WestLong are indexed by station number, which comes from four
        ' digits, so 0 to 9999 always fits. Element 0 of NorthLat and WestLong holds the view
        ' centre.
        Dim MonumentLine(9999) As String
        Dim PhotoArray() As String
        Dim NorthLat(9999) As Double
        Dim WestLong(9999) As Double
        Dim WestLat As Double
        Dim EastLat As Double
        Dim MaxLat As Double
        Dim GSNum As Short
        Dim GENum As Short
        Dim UnsStr As String = ""
        Dim RecAsnObj As Object
        Dim TmpSSNum As String = ""
        Dim numRecs As Integer
        Dim RecordLen As Integer
        Dim SSN As Short
        Dim LtStr As String = ""
        Dim PhFile As String = ""
        Dim Rec1 As Short
        Dim DFN As Short
        Dim PhotoDir As String = ""
        Dim GPSStr As String = ""
        Dim VmNum As String = ""
        Dim LclPhtoPath() As String

        On Error GoTo DsplyErr
        If DesFile = "" Then
            Exit Sub
        End If

        ReDim PhotoArray(5)
        Cursor = Cursors.WaitCursor
        '''''''''''''''
        'Before we can check and see if the file is loaded in the listbox, we must
        'make sure the listbox is loaded by calling LoadSSNBox
        frmDescription.LoadSSNBox()
        '''''''''''''''
        Cursor = Cursors.Default
        With frmListings
            .lstChoices.SelectionMode = SelectionMode.MultiExtended
            .WindowState = Windows.Forms.FormWindowState.Normal
            .Width = 528
            .SizeForm()
            .cmdOkay.Top = .lstChoices.Height + 2
            .Text = "Select Station(s) to View"
            .ShowDialog()
            .WindowState = Windows.Forms.FormWindowState.Normal
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Refresh()
        InvisibleToUser = CBool(GetSetting(My.Application.Info.Title, Name, "PlotGVect", "False"))

        'This is the GE file name
        PhFile = VB.Left(DesFile, Len(DesFile) - 4) & ".kml"
        'Name of the directory for photos
        PhotoDir = Path.GetDirectoryName(DesFile) & "\"

        'Get Lat/Lon Coordinates
        GetLatLonLimits(DesFile, MaxLat, SouthLat, WestLat, EastLat, LngVal, LtStr, EW, NorthLat, WestLong)
        ' Longitudes above 180 are folded into the eastern hemisphere, so 200 becomes 160 with EW
        ' set to "E".
        If WestLong(0) > 180 Then
            WestLong(0) = 360 - WestLong(0)
            EW = "E"
        End If

        ' Hemisphere letters become signs for KML, so 105 with "W" becomes -105.
        If LtStr = "S" Then NorthLat(0) = -NorthLat(0)
        If EW = "W" Then WestLong(0) = -WestLong(0)

        DFN = FreeFile()                     'open for  input
        RecordLen = Len(Desc)                'Gets the Desc record length

        numRecs = FileLen(DesFile) / RecordLen     'Determines total records
        ' The record length equals Len(Desc), so each FileGet fills the whole Desc structure from
        ' one record.
        FileOpen(DFN, DesFile, OpenMode.Random, , , RecordLen)

        ' CL is taken after DFN is opened, so the two numbers differ. CL is reused: the datasheet
        ' is closed before the KML is opened on the same number.
        CL = FreeFile()

        PB.Maximum = frmListings.lstChoices.SelectedItems.Count
        PB.Value = 0
        PB.Visible = True
        sbStatusBar.Items(0).Text = "Creating datasheet file..."
        My.Application.DoEvents()
        If VB.Right(PhotoDir, 1) <> "\" Then PhotoDir = PhotoDir & "\"
        FileOpen(CL, PhotoDir & "Dsdata.htm", OpenMode.Output)

        DataSheetHdr(CL, UnsStr)


        PrintLine(CL, "<body>")

        Rec1 = 0
        For Each RecAsnObj In frmListings.lstChoices.SelectedItems
            ' Val reads the leading digits of the first four characters of the list text, so "0012
            ' ..." gives station 12.
            SSN = Val(VB.Left(RecAsnObj.ToString, 4))
            FileGet(DFN, Desc, RecordNumber(SSN))
            ' The "--" prefixed, Fmt3-formatted number becomes the HTML anchor name for this
            ' station's block.
            TmpSSNum = "--" & Desc.SSNum
            TmpSSNum = Fmt3(TmpSSNum, 6)
            If TmpSSNum <> vbNullChar Then

                PrintLine(CL, "<a name=""" & TmpSSNum & """></a>")
                PrintLine(CL, "<pre>")

                ExportDsdata(TmpSSNum, DFN, CL, UnsStr)
                ' ExportDsdata reports failure through UnsStr. Any text there jumps to DsplyErr,
                ' which closes every open file.
                If UnsStr <> "" Then GoTo DsplyErr

                PrintLine(CL, "</pre>")
            End If

            Rec1 = Rec1 + 1
            PB.Value = Rec1

        Next

        PrintLine(CL, "</body>")
        PrintLine(CL, "</html>")
        FileClose(CL)

        ' The progress bar is reset because the second pass walks the same selection again.
        PB.Maximum = frmListings.lstChoices.SelectedItems.Count
        PB.Value = 0
        sbStatusBar.Items(0).Text = "Creating .kml file"
        My.Application.DoEvents()

        ReDim LclPhtoPath(5)
        If Trim(RemNull(gblPhotoDir)) <> "" Then
            ' The jpg names are gathered once here and reused for every station by GetPhotoArray.
            GetFileNameArray(gblPhotoDir, "jpg", LclPhtoPath, UnsStr)
            If UnsStr <> "" Then GoTo DsplyErr
        End If

        FileOpen(CL, PhFile, OpenMode.Output)


        GoogleHdr(CL, "0.7")     'Prints KML header information
        ' The range is the latitude span in degrees times 111006. A span of 0.1 degrees gives
        ' 11100.6.
        GoogleLookAt(CL, NorthLat(0), WestLong(0), Abs(WestLat - MaxLat) * 111006, 0, 0)

        Rec1 = 0
        For Each RecAsnObj In frmListings.lstChoices.SelectedItems
            SSN = Val(VB.Left(RecAsnObj.ToString, 4))
            FileGet(DFN, Desc, RecordNumber(SSN))
            ' Records whose SSNum is zero or non-numeric get no placemark, and their MonumentLine
            ' entry stays empty.
            If Val(Desc.SSNum) > 0 Then
                TmpSSNum = "--" & Desc.SSNum

                MonumentLine(SSN) = Trim(Desc.Designation)
                If Trim(RemNull(gblPhotoDir)) <> "" Then
                    GetPhotoArray((gblPhotoDir), LclPhtoPath, Desc.Pid, Trim(Desc.Designation), PhotoArray, UnsStr)
                End If
                ' A placemark is written only when both latitude and longitude are non-blank.
                If Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then
                    VmNum = ""
                    ' Non-blank VM numbers are joined with single spaces. VMNum "A" and VMNum3 "C"
                    ' give "A C".
                    If Trim(Desc.VMNum) <> "" Then VmNum = Trim(Desc.VMNum)
                    If Trim(Desc.VMNum2) <> "" Then VmNum = VmNum & " " & Trim(Desc.VMNum2)
                    If Trim(Desc.VMNum3) <> "" Then VmNum = VmNum & " " & Trim(Desc.VMNum3)
                    If Trim(Desc.VMNum4) <> "" Then VmNum = VmNum & " " & Trim(Desc.VMNum4)

                    Call GooglePlacePt(CL, Trim(Desc.Designation), Trim(Desc.Pid), Trim(Desc.Designation), Desc.Hemi1, Desc.Latitude, Desc.Hemi2, Desc.Longitude, Trim(Desc.OHt), Desc.HOrder, Desc.VOrder, Trim(Desc.VSource), "Both", TmpSSNum, PhotoArray, Trim(Desc.SurfMkr), Trim(Desc.SurfSet), Trim(Desc.Stamping), Trim(Desc.StabOver), Trim(Desc.Condition), "", PhotoDir, VmNum, UnsStr)
                    If UnsStr <> "" Then GoTo DsplyErr

                End If

            End If

            ' Progress advances for every selected item, including skipped ones.
            PB.Value += 1

        Next

        If File.Exists(GPSFile) = True Then

            FTA(GPSFile, GPSLines, GPSStr, UnsStr, False)
            If UnsStr <> "" Then GoTo DsplyErr

            ' Only lines starting with "C" or "F" are used. Characters 2 to 5 give the start
            ' station and 6 to 9 the end station, so "C00120045" links station 12 to station 45.
            For Rec1 = LBound(GPSLines) To UBound(GPSLines)
                If VB.Left(GPSLines(Rec1), 1) = "C" Or VB.Left(GPSLines(Rec1), 1) = "F" Then
                    GSNum = Val(Mid(GPSLines(Rec1), 2, 4))
                    GENum = Val(Mid(GPSLines(Rec1), 6, 4))
                    ' Longitudes are negated here, so the arrays hold west-positive values while
                    ' the line is drawn east-positive.
                    GooglePlotLine(CL, MonumentLine(GSNum) & " - " & MonumentLine(GENum), NorthLat(GSNum), -WestLong(GSNum), NorthLat(GENum), -WestLong(GENum), "WhtLin", UnsStr, False)
                End If
            Next Rec1
        End If

        PrintLine(CL, "</Document>")
        PrintLine(CL, "</kml>")
        ' This closes both the KML output and the description file that was opened at the start.
        FileClose(CL, DFN)

        ToolStripStatusLabel1.Text = "Starting Google Earth"

        PB.Visible = False
        My.Application.DoEvents()

        StartGoogleEarth(PhFile, UnsStr)
        If UnsStr <> "" Then
            GoTo DsplyErr
        Else
            ' The loop spins on the UI thread for 12 seconds without pumping messages, so the form
            ' does not respond until it ends.
            Dim dtWaitEnd As Date = Now.AddSeconds(12)
            Do Until Now >= dtWaitEnd
                'Wait until a predefined number of seconds have elapsed.
            Loop
        End If

        Cursor.Current = Cursors.Default

        PB.Visible = False

        sbStatusBar.Items(0).Text = ""
        Refresh()

        Exit Sub
DsplyErr:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' FileClose with no arguments closes every open file number, including DFN and CL,
        ' whichever step failed.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Refresh()
        MsgBox(Err.Description & vbCrLf & UnsStr, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
        SaveErrorInfo(Err.Description, UnsStr, Name, "mnuViewSelMks")
    End Sub
    ''' <summary>
    ''' Shows the station list read-only: SelectionMode None allows no picks. The list is loaded
    ''' only when it is empty, whereas the datasheet handler always reloads it.
    ''' </summary>
    Public Sub mnuViewStaList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewStaList.Click
        Dim SSN(9999) As String
        Dim PlotFile As String = ""

        On Error GoTo DsplyErr

        Cursor = Cursors.WaitCursor
        'Before we can get the number of items in the listbox, we need to load it
        'if it hasn't already been loaded.
        If frmListings.lstChoices.Items.Count = 0 Then
            frmDescription.LoadSSNBox()

        End If
        Cursor = Cursors.Default
        Dim K As Integer = 480

        With frmListings
            .lstChoices.SelectionMode = System.Windows.Forms.SelectionMode.None
            .WindowState = Windows.Forms.FormWindowState.Normal
            .Width = 400
            .SizeForm()
            .cmdOkay.Top = .lstChoices.Height + 1
            .Text = "View Mark list"
            .ShowDialog()
            .WindowState = Windows.Forms.FormWindowState.Normal
            ' The height is set only after the modal dialog has returned.
            .Height = 82
        End With
        Exit Sub

DsplyErr:
        FileClose()
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
        ' The sender's name is read late-bound and logged as the failing location.
        SaveErrorInfo(Err.Description, "", Name, sender.name)
    End Sub

    Public Sub mnuViewTxtFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewTxtFile.Click
        'Whatever file is listed will be asked to be viewd.
        Dim textFile As String = ""

        On Error GoTo DsplyErr
        With OFD1
            .Filter = "Text Files (*.txt)|*.txt|DSData Files (*.dat)|*.dat|Error Files (*.err)|*.err|All Files (*.*)|*.*"
            .Title = "View Text File"
            .FileName = ""
            ' The dialog opens in the last description-file folder that was saved in the settings.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "txt"
            .ShowDialog()
        End With
        textFile = OFD1.FileName
        ' The file name is cleared before the dialog is shown, so a cancelled dialog passes an
        ' empty name on rather than the previous choice.
        ViewFile(textFile, True, 0, "Text File", "N", False, False, False, "txt")
        Exit Sub

DsplyErr:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
        SaveErrorInfo(Err.Description, "", Name, sender.name)
    End Sub

    Public Sub mnuWebBrowzer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWebBrowzer.Click
        ' Any error in setting the address or showing the browser is ignored.
        On Error Resume Next
        frmBrowser.StartingAddress = BaseUrl & "/"
        frmBrowser.Show()
    End Sub

    Public Sub mnuWebToolsGNIS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWebToolsGNIS.Click
        On Error Resume Next
        frmBrowser.StartingAddress = "https://geonames.usgs.gov/pls/gnispublic/"
        frmBrowser.Show()
    End Sub

    ''' <summary>
    ''' Writes to Dsdata.dat in the app-data folder only the lines that are not blank and do not
    ''' start with "&lt;", "DATABASE", " Elapsed", " ***", " -", " &gt;", a tab or two spaces. Lines
    ''' beginning with a single space and then other text are kept, while lines with a deeper indent
    ''' are dropped.
    ''' </summary>
    Private Sub CreateDsData(ByRef arrDSht() As String)

        Dim I As Integer                    'Counter
        Dim NewDsdata As Short

        NewDsdata = FreeFile()
        FileOpen(NewDsdata, gblAppDataFolder & "Dsdata.dat", OpenMode.Output)
        For I = LBound(arrDSht) To UBound(arrDSht)
            If VB.Left(arrDSht(I), 1) <> "<" And VB.Left(arrDSht(I), 8) <> "DATABASE" And VB.Left(arrDSht(I), 8) <> " Elapsed" And Trim(arrDSht(I)) <> "" And VB.Left(arrDSht(I), 4) <> " ***" And VB.Left(arrDSht(I), 2) <> " -" And VB.Left(arrDSht(I), 2) <> " >" And VB.Left(arrDSht(I), 1) <> Chr(9) And VB.Left(arrDSht(I), 2) <> "  " Then PrintLine(NewDsdata, arrDSht(I))
        Next I
        FileClose(NewDsdata)

    End Sub
End Class
