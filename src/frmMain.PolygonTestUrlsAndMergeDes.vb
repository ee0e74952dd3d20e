' Menu handlers on the main form cover several jobs. One splits long quoted text in a description
' text file into quoted fields of at most 255 characters. Another imports stations that lie inside
' a polygon drawn in Google Earth's myplaces.kml into the current description file as new records,
' numbered from a chosen SSN. Others toggle the photo-rename setting, probe a fixed list of web
' service URLs and write a pass/fail report, and merge other .des files into the current one. Each
' handler uses On Error GoTo ErrHand, and its helpers return problems in a string; a non-empty
' string also jumps to ErrHand, which closes all open files, shows the message and logs it with
' SaveErrorInfo. The handlers share DesFile, the Desc record, the OFD1 dialog, the PB progress bar
' and the status label.
Imports System.IO
Imports System.Math
Imports System.Convert
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu"
    Public Sub mnuSplitDescText_Click(sender As Object, e As EventArgs) Handles mnuSplitDescText.Click

        Dim strTemp(20) As String
        Dim strErr As String = ""
        Dim lastL As String = ""
        Dim strString1 As String = ""

        On Error GoTo ErrHand

        With OFD1
            .Filter = "Text Files (*.txt;*.dat;*.csv)|*.txt;*.dat;*.csv"
            .Title = "Split Descriptive Text File"
            ' The dialog starts on the last description file name and folder kept in the registry
            ' settings; this handler only reads them and never stores a new choice.
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "txt"
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        Cursor.Current = Cursors.WaitCursor
        lastL = OFD1.FileName

        SplitDescText(lastL, strErr)
        ' When only strErr is set, no runtime error has occurred, so Err.Description is empty and
        ' the message box shows just strErr.
        If strErr <> "" Then GoTo ErrHand

        Cursor.Current = Cursors.Default
        MsgBox("Done")
        Exit Sub
ErrHand:

        Cursor.Current = Cursors.Default
        ' FileClose with no arguments closes every file opened with FileOpen, which releases any
        ' handle a failed helper left open.
        FileClose()
        MsgBox(Err.Description & vbCrLf & strErr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strErr, Me.Name, sender.name)

    End Sub

    ''' <summary>The work of Split Desc Text after its file dialog: splits the quoted text of each line of
    ''' lastL into quoted fields of at most 255 characters and writes the file back; an error comes
    ''' back in strErr.</summary>
    Friend Sub SplitDescText(ByVal lastL As String, ByRef strErr As String)
        Dim int1 As Int32
        Dim strPart1 As String = "" 'all left of the double quote
        Dim strPart2 As String = "" 'all right of the double quote
        Dim strTuple1 As String = ""
        Dim strOut As String = ""
        Dim strFull() As String
        Dim intSplit As Short 'number to split the text

        FTA(lastL, strFull, strOut, strErr, False) 'read the text file
        If strErr <> "" Then Exit Sub

        For int1 = LBound(strFull) To UBound(strFull) 'test each line

            ' InStr is 1-based and returns 0 when there is no quote, so a line with no quote, or
            ' with its first quote in position 1 or 2, is written back whole.
            intSplit = InStr(1, strFull(int1), Chr(34))
            strTuple1 = ""
            If intSplit > 2 Then
                ' intSplit - 2 also drops the character just before the first quote, the field
                ' separator, which the chunk loop puts back. For example, A,"xyz becomes A and
                ' then A,"xyz".
                strPart1 = Strings.Left(strFull(int1), intSplit - 2) 'left
                strPart2 = Mid(strFull(int1), intSplit + 1)
                ' Every later quote is removed, including the closing one, because each chunk
                ' below is re-quoted.
                strPart2 = Replace(strPart2, Chr(34), "")
                ' For example, 600 characters after the quote give chunks of 255, 255 and 90, so
                ' three quoted fields, each with a leading comma. Trim drops spaces at each break.
                ' If nothing is left after the quotes are removed, no field is added and the line
                ' ends at strPart1 without its separator.
                Do Until strPart2 = "" 'assemble each part. break every 255 characters or until no more.
                    strTuple1 = strTuple1 & "," & Chr(34) & Strings.Left(strPart2, 255) & Chr(34)
                    strPart2 = Trim(Mid(strPart2, 256))
                Loop
            Else
                strPart1 = strFull(int1)
            End If
            strFull(int1) = strPart1 & strTuple1
        Next

        ' The result is written over lastL, the same file that was read, so this routine keeps no
        ' copy of the original text.
        ATF(lastL, strFull, "DOS", strErr, 0) ' write the results

    End Sub

    Public Sub mnuStaByPolygon_Click(sender As Object, e As EventArgs) Handles mnuStaByPolygon.Click
        'Retrieve all stations within the polygon of data in mykmlfile.
        'This needs to be logged into ids.
        'Save as random access

        Dim strKmlLines() As String
        Dim strDescPages() As String
        Dim strJsonMark() As String
        Dim strVData() As String
        Dim strPID1() As String
        Dim dblLatVertices() As Double
        Dim dblLonVertices() As Double
        Dim blnRetVal As Boolean
        Dim dblLatx As Double
        Dim dblLonx As Double
        Dim lngCount As Integer
        Dim strTemp As String = ""
        Dim int1 As Integer
        Dim strFileName As String = ""
        Dim strPrompt As String = ""
        Dim intSSN As Short
        Dim strAppServer As String = ""
        Dim strPID As String = ""
        Dim strBlank As String = ""
        Dim strPolyLat As String = ""
        Dim strPolyLon As String = ""

        On Error GoTo ErrHand

        ' GetHighestSSN reports a problem in strTemp; HighSSN, read next, gives the prompt and the
        ' default starting number.
        Call GetHighestSSN(strTemp)

        If strTemp <> "" Then GoTo ErrHand

        strPrompt = "Enter Starting SSN" & vbLf & "(Highest SSN used - " & Str(HighSSN) & ")"
        ' Val of an empty reply, as on Cancel, gives 0, which ends the import.
        intSSN = Val(InputBox(strPrompt, "Input From .dat", Str(HighSSN + 1)))
        If intSSN = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        strAppServer = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

        strFileName = strAppServer & "Google\GoogleEarth\myplaces.kml"

        ' myplaces.kml is looked for in the application-data folder, then LocalLow, then Roaming,
        ' then the user's application-data folder (as on Linux).
        ' If none exists, the command ends without a message.
        If Not File.Exists(strFileName) Then
            strFileName = "C:\Users\" & GetUserName() & "\AppData\LocalLow\Google\GoogleEarth\myplaces.kml"
        End If
        If Not File.Exists(strFileName) Then
            strFileName = "C:\Users\" & GetUserName() & "\AppData\Roaming\Google\GoogleEarth\myplaces.kml"
        End If
        If Not File.Exists(strFileName) Then strFileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Google", "GoogleEarth", "myplaces.kml")
        If Not File.Exists(strFileName) Then
            Exit Sub
        End If

        ToolStripStatusLabel1.Text = "Retrieving data..."
        'this retrieves a precircumscribed rectangle around the polygon
        FTA(strFileName, strKmlLines, strBlank, strTemp, False) ' read the file only

        If strTemp <> "" Then GoTo ErrHand

        ' GetPolygon builds the vertex arrays from the KML lines, and failures come back in
        ' strTemp.
        Call GetPolygon(strKmlLines, dblLatVertices, dblLonVertices, dblLatx, dblLonx, strTemp)

        If strTemp <> "" Then GoTo ErrHand

        ' PidListFromKml reads the KML again by file name and returns fixed-column lines, one per
        ' entry.
        Call PidListFromKml(strFileName, strPID1, strTemp)

        PB.Maximum = UBound(strPID1)

        If strTemp <> "" Then GoTo ErrHand
        'lets iterate through. if the pid is contained within the precircumscribed rectangle, test
        'the pid is in the polygon. if it is, move on, else remove it from the array

        For int1 = LBound(strPID1) To UBound(strPID1)
            ' The fixed layout puts the PID in characters 7 to 12, a 12-character latitude from 43
            ' and a 13-character longitude from 57, as DMS text; a shorter line gives short or
            ' empty strings from Mid.
            strPID = Mid(strPID1(int1), 7, 6)
            strPolyLat = Mid(strPID1(int1), 43, 12) 'coord is formatted  38-13-44.20065N
            strPolyLon = Mid(strPID1(int1), 57, 13) 'coord is formatted  077-11-54.16835W
            If isValidPID(strPID) Then 'moved from rcircumscribing tiest to here.
                PB.Value = int1
                ' Element 0 of both vertex arrays is overwritten with the test point on every
                ' pass, because IsPtInPolygon takes only the two arrays.
                dblLatVertices(0) = DMSToDeg(strPolyLon) 'this was a trick to allow it to accept a string.
                dblLonVertices(0) = DMSToDeg(strPolyLat)

                If IsPtInPolygon(dblLatVertices, dblLonVertices) Then
                    ' An entry inside the polygon is cut down to its bare six-character PID, which
                    ' the fetches and the Filter key below use; an entry outside is blanked.
                    strPID1(int1) = strPID
                Else
                    strPID1(int1) = ""

                End If
            End If
        Next
        RemDupsAndBlanksInArray(strPID1, True, False)
        ' Each of the three fetches reports through strTemp, and any failure abandons the import
        ' before a single record is written.
        Call GetIDBDataForAllJson(strPID1, strJsonMark, gblTimeOut, strTemp, False)

        If strTemp <> "" Then GoTo ErrHand

        Call GetVDataForAll(strPID1, strVData, gblTimeOut, strTemp, False)

        If strTemp <> "" Then GoTo ErrHand

        Call GetIntHistTextForAll(strPID1, strDescPages, gblTimeOut, strTemp, False)

        If strTemp <> "" Then GoTo ErrHand

        ' strJsonMark and strVData are indexed like strPID1, so both fetches must keep its order
        ' and length; strDescPages holds one record per recovery, and each mark takes its own.
        For int1 = LBound(strPID1) To UBound(strPID1)

            Call ClearDescVariable()

            ' Filter matches substrings, so for PID HV0047 every page containing "HV0047|" is kept
            ' and joined with CRLF; no match gives an empty string.
            LoadDescFromIDB(strJsonMark(int1), strVData(int1), Join(Filter(strDescPages, strPID1(int1) & "|"), vbCrLf), True, True, True, True, strTemp)

            Desc.DRCode = "R"
            Desc.RecCode = "M"
            ' The receiver date is set to eight spaces and the condition to one space, alongside
            ' the fixed codes above.
            Desc.RcvrDate = Space(8)
            Desc.Condition = " "
            ' The SSN is padded to four digits, for example 12 becomes "0012".
            Desc.SSNum = intSSN.ToString("0000")
            ' The record is written at record number intSSN. The count and the number advance only
            ' when strTemp is empty, so after a failed write the next mark tries the same SSN.
            Call WriteRecord(DesFile, intSSN, blnRetVal, strTemp)
            If strTemp = "" Then
                lngCount += 1
                intSSN += 1
            End If

        Next int1

        ' ReIndex runs once, after all records are written.
        Call ReIndex(DesFile, strTemp)

        If strTemp <> "" Then GoTo ErrHand

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel1.Text = ""
        ' Zero records written is reported through the error path, so it is also logged with
        ' SaveErrorInfo.
        If lngCount = 0 Then
            strTemp = "No points found In polygon!"
            GoTo ErrHand
        End If
        MsgBox(lngCount.ToString & " Points retrieved.")
        Exit Sub
ErrHand:
        FileClose()
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & strTemp, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strTemp, Me.Name, sender.name)
    End Sub

    Public Sub mnuSupPhotoRename_Click(ByVal sender As Object, e As EventArgs) Handles mnuSupPhotoRename.Click

        ' The setting is stored as the text "True" or "False" from CStr.
        If mnuSupPhotoRename.Checked = True Then
            mnuSupPhotoRename.Checked = False
        Else
            mnuSupPhotoRename.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, "Settings", "SuppressPhotoRename", CStr(mnuSupPhotoRename.Checked))

    End Sub

    Public Sub mnuTestURLs_Click(sender As Object, e As EventArgs) Handles mnuTestURLs.Click
        ' Slots 0 to 2 are never filled. The loop starts at 3 and skips blank entries, and both
        ' arrays share the same index for each test.
        Dim strTestURLs(0 To 35) As String
        Dim strTestDesc(0 To 35) As String
        Dim strTemp As String = ""
        Dim intFile As Short
        Dim strFName As String = ""
        Dim int1 As Int16
        Dim strDataOut As String = ""
        Dim beginS As String = ""

        On Error GoTo ErrHand

        strTestURLs(3) = (BaseUrl & "/get_image/get_imageWD?state=DE&county=001")
        strTestDesc(3) = ("(Get a list Of photos For a state And county)")
        strTestURLs(4) = (BaseUrl & "/neighbors41/multi_neighbors?Lat=384837&Lon=0760215")
        strTestDesc(4) = ("(Get a neighbor listing For up To 100 pids)")
        strTestURLs(5) = (BaseUrl & "/retrieveMarkData/marks_by_county?state=MD&county=045")
        strTestDesc(5) = ("(Mark list by State And County)")
        strTestURLs(6) = (BaseUrl & "/neighbors41/discreps?PIDS=HU1234")
        strTestDesc(6) = ("(Discrep For up To 100 pids)")
        strTestURLs(7) = (BaseUrl & "/piddesc/getdesc?PID=HV0047")
        strTestDesc(7) = ("(Recovery reports For up To 100 pids)")
        strTestURLs(8) = (BaseUrl & "/retrieveMarkData/elev?pid=HV0001")
        strTestDesc(8) = ("(Adjusted orthometric height data For up To 100 pids)")
        strTestURLs(9) = (BaseUrl & "/retrieveMarkData/stcity?ST=MD")
        strTestDesc(9) = ("(City listing by state Function)")
        strTestURLs(10) = (BaseUrl & "/get_image/get_imageWD?PID=JA0134")
        strTestDesc(10) = ("(Get photo list For up To 100 pids)")
        strTestURLs(11) = (BaseUrl & "/get_counties/getcounties?1=38-48-37.12345_076-02-15.12345")
        strTestDesc(11) = ("(Get the State And County by Lat/Lon Function)")
        strTestURLs(12) = (BaseUrl & "/cgi-bin/get_contrib.prl")
        strTestDesc(12) = ("(Get contrib.dat Function)")
        strTestURLs(13) = (BaseUrl & "/retrieveMarkData/corspid?st=MD")
        strTestDesc(13) = ("(CORS PID listing by State)")
        strTestURLs(14) = (BaseUrl & "/retrieveMarkData/corsname")
        strTestDesc(14) = ("(CORS 4-character ID List)")
        strTestURLs(15) = (BaseUrl & "/cgi-bin/get_country.prl")
        strTestDesc(15) = ("(Country.dat file retrieval)")
        strTestURLs(16) = (BaseUrl & "/cgi-bin/ds_pids.prl?HU1234")
        strTestDesc(16) = ("(Datasheet retrieval by PID)")
        strTestURLs(17) = (BaseUrl & "/cgi-bin/get_mark_list.prl?1=COUNTY&2=MD&3=045&4=X-0-0")
        strTestDesc(17) = ("(PID list by State And County)")
        strTestURLs(18) = (BaseUrl & "/retrieveMarkData/mark_sources?pid=AB5617&title=GPS")
        strTestDesc(18) = ("(GPS project list by PID)")
        strTestURLs(19) = (BaseUrl & "/retrieveMarkData/mark_sources?pid=HU1631&title=DIR+DIST")
        strTestDesc(19) = ("(List Of classical projects by PID)")
        strTestURLs(20) = (BaseUrl & "/retrieveMarkData/mark_sources?pid=HV0001&title=LEVEL")
        strTestDesc(20) = ("(List Of vertical projects by PID)")
        strTestURLs(21) = (BaseUrl & "/retrieveMarkData/bmties?pid=HV0001")
        strTestDesc(21) = ("(List Of vertical projects by PID)")
        strTestURLs(22) = (BaseUrl & "/get_rilist/rilist?ecode=231")
        strTestDesc(22) = ("(List Of rod/instruments In ebh database)")
        strTestURLs(23) = (BaseUrl & "/cgi-bin/nadcon.prl?LATITUDE=38 48 37.000&LONGITUDE=076 02 15.000&TYPE=SINGLE&DIRECTION=27to83")
        strTestDesc(23) = ("(NAD27 To NAD83(86) conversion)")
        strTestURLs(24) = (BaseUrl & "/cgi-bin/nadcon2.prl?LATITUDE=38%2035%2019.0&LONGITUDE=078%2023%2014.2&DIRECTION=83toHPGN&gridname=md")
        strTestDesc(24) = ("(NAD83(86) To NAD83(HPGN) conversion)")
        strTestURLs(25) = (BaseUrl & "/retrieveMarkData/gravityobsinfo?st=MD")
        strTestDesc(25) = ("(Retrieve gravity stations by State)")
        strTestURLs(26) = (BaseUrl & "/cgi-bin/grav_pdx.prl?LatBox=38%2048%2037&LonBox=076%2002%2015&HtBox=20.0")
        strTestDesc(26) = ("(Gravity prediction With elevation)")
        strTestURLs(27) = (BaseUrl & "/cgi-bin/grav_pdx.prl?LatBox=38%2048%2037&LonBox=076%2002%2015")
        strTestDesc(27) = ("(Gravity prediction without elevation)")
        strTestURLs(28) = (BaseUrl & "/cgi-bin/GEOID_STUFF/geoid12B_single.prl?PGM=intg&MODEL=7&LAT=38%2048%2037%22&Long=076%2002%2015&longitude_direction=2&TYPE=Single")
        strTestDesc(28) = ("(Geiod Height interpolation)")
        strTestURLs(29) = (BaseUrl & "/cgi-bin/get_mark_list.prl?1=PROJECT&2=L27001&3=N&4=X-0-0")
        strTestDesc(29) = ("(Pid list by project ID)")
        strTestURLs(30) = (BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=HV0047")
        strTestDesc(30) = ("(Datasheet by PID retrieval)")
        strTestURLs(31) = (BaseUrl & "/cgi-bin/ds_pid_bb_list.prl?PIDS=HV0047+HV0041")
        strTestDesc(31) = ("(Retrieve lat, lon, heights, lna In bluebook format)")
        strTestURLs(32) = (BaseUrl & "/cgi-bin/lna_ret.prl?PID=HV0047")
        strTestDesc(32) = ("(Local And Network Accuracy Data Sheet)")
        strTestURLs(33) = (BaseUrl & "/cgi-bin/NAVDGRAV/navdgrav.prl?LATDEG=38&LATMIN=35&LATSEC=19&LONDEG=078&LONMIN=23&LONSEC=14&TYPE=Single")
        strTestDesc(33) = ("(NAVD Gravity Computations)")
        strTestURLs(34) = (BaseUrl & "/cgi-bin/spc_zones.prl?LatBox=N384837&LonBox=W0760214&DatumSelected=NAD83")
        strTestDesc(34) = ("(State, County And SPC zone)")
        strTestURLs(35) = (BaseUrl & "/cgi-bin/VERTCON/vert_con2.prl?LAT=38 46 03&LON=076 05 40&HGT=1.160&MODE=G")
        strTestDesc(35) = ("(NGVD29 to NAVD88 Conversion)")

        ' Output mode replaces the previous report on each run.
        strFName = gblAppDataFolder & "URLTest.txt"
        PB.Maximum = UBound(strTestDesc)
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Testing URLs..."

        intFile = FreeFile()
        FileOpen(intFile, strFName, OpenMode.Output)
        PrintLine(intFile, Space(30) & "URL Test " & Today.ToString("MM/dd/yyyy") & "  " & "Time " & TimeOfDay.ToString("HH:mm:ss"))
        PrintLine(intFile, New String("-", 80))

        For int1 = 3 To UBound(strTestURLs)
            If strTestURLs(int1) <> "" Then
                PrintLine(intFile, "Testing URL: " & strTestURLs(int1))

                ToolStripStatusLabel1.Text = strTestURLs(int1)
                PB.Value = int1
                PrintLine(intFile, strTestDesc(int1))
                Print(intFile, "Status: ")
                ' Entry 17, the county mark list, gets a fixed 60 for its timeout; all other
                ' entries use gblTimeOut.
                If int1 = 17 Then
                    GetIntData(strTestURLs(int1), strDataOut, 60, 2, strTemp)
                Else
                    GetIntData(strTestURLs(int1), strDataOut, gblTimeOut, 2, strTemp)
                End If
                If strTemp = "" Then
                    ' A reply counts as empty when nothing is left after upper-casing,
                    ' RemoveHtmlCodes and removing line feeds, and it is then reported as a
                    ' problem.
                    If Replace(RemoveHtmlCodes(UCase(strDataOut)), vbLf, "") = "" Then strTemp = "No data returned."
                End If
                If strTemp = "" Then
                    PrintLine(intFile, "Okay")
                Else
                    PrintLine(intFile, "Problem - " & strTemp)
                End If
                PrintLine(intFile, New String("-", 110))
            End If
        Next

        FileClose(intFile)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        ' The report is opened in the viewer only after its file has been closed.
        ViewFile(strFName, True, 0, "URL/Servlet Test", "N", False, False, False, "txt")

        Exit Sub
ErrHand:
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        FileClose()
        MsgBox(Err.Description & vbCrLf & strTemp, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strTemp, Me.Name, sender.name)
    End Sub

    Public Sub mnuToolsMergedes_Click(ByVal sender As Object, e As EventArgs) Handles mnuToolsMergedes.Click
        Dim intResponse As Short
        Dim blnSSN As Boolean
        Dim strT As String = ""
        Dim strF As String = ""
        Dim strD As String = ""
        Dim intFileOut As Short
        Dim dbl As Short
        Dim ErrList As String = ""
        Dim str1 As String = ""

        On Error GoTo ErrHand

        ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set, and
        ' DefaultButton2 makes No the default. Cancel leaves.
        intResponse = MsgBox("Disregard SSN numbers?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore, "Merge .des Files")
        If intResponse = vbYes Then
            blnSSN = True
            ' For example, C:\jobs\site.des gives C:\jobs\site_Renum.txt, which is passed to
            ' RenumberdesSSNs after the merge. Cutting 4 characters assumes DesFile ends in a
            ' three-letter extension.
            str1 = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"
        ElseIf intResponse = vbNo Then
            blnSSN = False
            intResponse = MsgBox("Warning - If an ssn is duplicated, the original will be kept and the second renumbered." & vbCrLf & _
                                 "Continue?", MsgBoxStyle.YesNo, "Merge Files")
            If intResponse = vbNo Then Exit Sub
        Else
            Exit Sub
        End If

        ' When DesFile contains "-rec.des", the dialog starts in LastRecDir, which defaults to
        ' c:\; the folder chosen is saved back at the SaveSetting call below.
        If InStr(DesFile, "-rec.des") > 0 Then OFD1.InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastRecDir", "c:\")

        With OFD1
            .Multiselect = True
            .FileName = ""
            .Filter = "Description Files(*.des)|*.des"
            .Title = "Select Files to Merge Into Current File:"
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        ' This keeps the folder part of the first selected path, up to its last slash or
        ' backslash.
        strT = OFD1.FileName.Substring(0, (OFD1.FileName.LastIndexOfAny("\/".ToCharArray)))

        If InStr(DesFile, "-rec.des") > 0 Then SaveSetting(My.Application.Info.Title, "Settings", "LastRecDir", strT)

        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Merging .des files"
        Cursor = Cursors.WaitCursor

        intFileOut = FreeFile()

        ' DesFile is opened for random access with the record length of Desc. The one handle is
        ' passed to MergeFile for each source and stays open until the loop ends.
        FileOpen(intFileOut, DesFile, OpenMode.Random, , , Len(Desc))

        ' The maximum is the number of selected files, and dbl counts 1 to that number as each
        ' file is taken.
        PB.Maximum = UBound(OFD1.FileNames) + 1

        For Each strF In OFD1.FileNames
            dbl += 1
            PB.Value = dbl
            ' A selected file of length zero is deleted from disk and skipped.
            If FileLen(strF) = 0 Then
                If File.Exists(strF) Then Kill(strF)
                GoTo NextFile
            Else
                ' A length that is not a whole number of records stops the merge, for example a
                ' 1250-byte file with 500-byte records leaves 250.
                If FileLen(strF) Mod Len(Desc) <> 0 Then
                    ErrList = strF & vbCrLf & "Corrupted!"
                    GoTo ErrHand
                End If
            End If
            ' The current file is never merged into itself; the test is an exact string comparison
            ' of the paths.
            If strF <> DesFile Then
                MergeFile(intFileOut, strF, blnSSN, ErrList)
                If ErrList <> "" Then GoTo ErrHand
            End If
NextFile:
        Next
        ' DesFile is closed before RenumberdesSSNs and ReIndex, which receive the file by name
        ' rather than by handle.
        FileClose(intFileOut)
        If blnSSN Then
            RenumberdesSSNs(str1, ErrList)
            If ErrList <> "" Then GoTo ErrHand
        End If

        ReIndex(DesFile, ErrList)

        If ErrList <> "" Then
            GoTo ErrHand
        End If

        ' The SSN box on frmDescription is reloaded so it shows the merged records.
        Call frmDescription.LoadSSNBox()

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor = Cursors.Default
        MsgBox(" Files merged.")

        Exit Sub
ErrHand:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor = Cursors.Default
        ' ErrList comes first in the message because most failures here are set in it while
        ' Err.Description stays empty.
        MsgBox(ErrList & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrList, Me.Name, sender.name)
    End Sub


#End Region 'Menu

End Class
