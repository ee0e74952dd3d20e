' Imports mark positions from a tab-separated waypoint text file into the description file, and
' rebuilds the town list from one state's data fetched from the NGS service. The position menu
' handler picks the file and hands it to GetPositionsFromGarmin. That function finds each mark by
' PID or designation, fills the shared Desc record, then updates it in place or appends it,
' raising HighSSN for each new record. The town handler fetches a state's table rows and appends
' them to Towns.txt, then rewrites the whole file sorted with repeated coordinates removed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Newtonsoft.Json

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read Garmin file.
    ''' </summary>
    Public Sub mnuGetPosGarmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetPosGarmin.Click
        Dim Added As Short
        Dim BadPoints As Short
        Dim varTemp As String = ""
        Dim vStr As String = ""
        Dim varDesc As String = ""
        Dim msgTitle As String = ""

        ' An exception thrown inside GetPositionsFromGarmin, such as a line with too few tab
        ' fields, is caught here as well, because that function has no handler of its own.
        On Error GoTo ErrHandler

        msgTitle = "Get Positions from Garmin File"
        With OFD1
            .Filter = "Text Files (*.txt)|*.txt"
            .Title = "Open Garmin File"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDdesDirectory")
            .DefaultExt = "txt"
            If .ShowDialog() = DialogResult.Cancel Then Exit Sub
        End With
        varDesc = OFD1.FileName

        varTemp = GetPositionsFromGarmin(varDesc, Added, BadPoints, vStr)
        ' A write error makes GetPositionsFromGarmin exit with its input file still open; jumping
        ' to ErrHandler runs FileClose(), which closes every open file.
        If vStr <> "" Then GoTo ErrHandler
        If varTemp <> "" Then
            MsgBox(varTemp, MsgBoxStyle.Critical, msgTitle)
            Exit Sub
        End If
        frmDescription.LoadSSNBox()
        MsgBox(Str(Added) & " Points added." & vbCrLf & Str(BadPoints) & " Points updated.", MsgBoxStyle.OkOnly, msgTitle)
        Exit Sub

ErrHandler:
        ' FileClose with no argument closes all files opened with FileOpen, whichever routine
        ' opened them.
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & vStr, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ' Err.Description may be empty when this is reached through the GoTo at the vStr check, so
        ' vStr carries the real message.
        SaveErrorInfo(Err.Description, vStr, Name, sender.name)
        Exit Sub
    End Sub

    ''' <summary>The work of Get Positions from a Garmin File after its file dialog: updates the marks of the
    ''' Garmin text file varDesc by PID or designation, or appends them; counts in Added and BadPoints
    ''' (updated). Returns the message of a bad grid, datum or header; a write error comes back in vStr.</summary>
    Friend Function GetPositionsFromGarmin(ByVal varDesc As String, ByRef Added As Short, ByRef BadPoints As Short, ByRef vStr As String) As String
        Dim CoordUnk As Boolean
        Dim sID As Short
        Dim RecSSN As Short
        Dim vDat() As String
        Dim varTemp As String = ""
        Dim curSSN As Short
        Dim varGrid As String = ""
        Dim varRec As String = ""
        Dim varDesig As String = ""
        Dim varLat As String = ""
        Dim varLon As String = ""
        Dim varPID As String = ""

        ' The file is read line by line. The Grid, Datum and Header lines must come before any
        ' Waypoint line, because each waypoint is checked against the values those lines stored.
        curSSN = FreeFile()
        FileOpen(curSSN, varDesc, OpenMode.Input)

        Do While Not EOF(curSSN)
            varRec = LineInput(curSSN)
            If varRec <> "" Then
                vDat = Split(varRec, vbTab)
                Select Case vDat(0)
                    Case "Grid"
                        varGrid = vDat(1)
                    Case "Datum"
                        varTemp = vDat(1)
                    Case "Header"
                        ' Only the column layout Name, (any), Type, Position is accepted; fields 3
                        ' and 4 are later read as the description and the position.
                        If vDat(1) = "Name" And vDat(3) = "Type" And vDat(4) = "Position" Then
                            CoordUnk = True
                        End If
                    Case "Waypoint"
                        ' Chr(176) is the degree sign, so the only grid accepted is degrees,
                        ' minutes and seconds with one decimal.
                        If varGrid <> "Lat/Lon hddd" & Chr(176) & "mm'ss.s""" Then
                            FileClose(curSSN)
                            Return "Invalid grid!"
                        End If
                        If varTemp <> "NAD83" And varTemp <> "NAD27" Then
                            FileClose(curSSN)
                            Return "Invalid datum!"
                        End If
                        If CoordUnk = False Then
                            FileClose(curSSN)
                            Return "Invalid data format!"
                        End If
                        ' A description starting with a date is not used as the designation, so
                        ' a new mark from such a waypoint gets none.
                        If Not IsDate(VB.Left(vDat(2), 9)) Then varDesig = Trim(UCase(vDat(2))) Else varDesig = ""
                        ' The position field holds latitude in its first 11 characters and
                        ' longitude from character 13. For example, "N38 53 23.3 W77 00 32.6"
                        ' gives "N385323.3" and "W770032.6" once the spaces are removed.
                        varLat = VB.Left(vDat(4), 11)
                        varLat = Replace(varLat, " ", "")
                        varLon = Mid(vDat(4), 13)
                        varLon = Replace(varLon, " ", "") 'strip all spaces from Longitude
                        ' A 9-character longitude has two degree digits, so a "0" goes after the
                        ' hemisphere letter: "W770032.6" becomes "W0770032.6".
                        If Len(varLon) = 9 Then varLon = VB.Left(varLon, 1) & "0" & Mid(varLon, 2)
                        ' A 6-character name is taken as a PID. Other names fall through to a
                        ' designation-only lookup further down.
                        If Len(vDat(1)) = 6 Then
                            varPID = UCase(vDat(1))
                            ReadRecPID(sID, varPID)
                            ' When ReadRecPID gives sID = 2, the designation is tried. If it is
                            ' found (vStr empty), sID becomes 0 and that record is updated; if
                            ' not, Desc is cleared and a new record is made. In both cases the
                            ' record takes this PID.
                            If sID = 2 Then
                                ReadRecDesig(UCase(Trim(vDat(2))), vStr)
                                If vStr = "" Then
                                    sID = 0
                                Else
                                    ClearDescVariable()
                                End If
                                Desc.PID = varPID
                            End If
                            ' sID 0 updates the record at its own SSNum. sID 2 appends at HighSSN
                            ' + 1, so HighSSN must already hold the highest record number. Any
                            ' other sID value leaves the waypoint counted nowhere and unwritten.
                            If sID = 0 Then
                                RecSSN = Val(Desc.SSNum)
                                BadPoints = BadPoints + 1
                            ElseIf sID = 2 Then
                                RecSSN = HighSSN + 1
                                HighSSN = RecSSN
                                Desc.PID = varPID
                                Desc.Designation = varDesig
                                Desc.SSNum = RecSSN.ToString("0000")  'strip leading blanks
                                Desc.DRCode = "R"
                                Desc.RecCode = "M"
                                Desc.Condition = "G"
                                Added = Added + 1
                            End If
                            ' The horizontal datum code is the last two characters of the datum,
                            ' so "NAD83" gives "83".
                            Desc.HDat = VB.Right(varTemp, 2)
                            ' A record whose HSource is "A" keeps its stored position and is taken
                            ' back off the update count. For a new record, this can leave
                            ' BadPoints one lower without any matching increment.
                            If Desc.HSource = "A" Then
                                BadPoints = BadPoints - 1
                            Else
                                Desc.HDat = VB.Right(varTemp, 2)
                                Desc.HSource = "O"
                                Desc.HTech = "W"
                                Desc.HOrder = "4"
                                Desc.Hemi1 = UCase(VB.Left(varLat, 1))
                                Desc.Hemi2 = UCase(VB.Left(varLon, 1))
                                Desc.Latitude = UCase(Mid(varLat, 2))
                                Desc.Longitude = UCase(Mid(varLon, 2))
                            End If
                            If sID = 0 Then
                                modWriteDesc.WriteRecord(DesFile, RecSSN, False, vStr)
                                If vStr <> "" Then Exit Function
                            ElseIf sID = 2 Then
                                modWriteDesc.WriteRecord(DesFile, RecSSN, True, vStr)
                                If vStr <> "" Then Exit Function
                            End If
                        ElseIf IsDate(VB.Left(vDat(2), 9)) = False Then
                            ReadRecDesig(UCase(Trim(vDat(2))), vStr)
                            If vStr = "" Then
                                RecSSN = Val(Desc.SSNum)
                                BadPoints = BadPoints + 1
                            Else
                                ClearDescVariable()
                                RecSSN = HighSSN + 1
                                HighSSN = RecSSN
                                Desc.DRCode = "R"
                                Desc.RecCode = "M"
                                Desc.Condition = "G"
                                Desc.SSNum = RecSSN.ToString("0000")  'strip leading blanks
                                Desc.Designation = varDesig
                                Added = Added + 1
                            End If
                            If Desc.HSource = "A" Then
                                BadPoints = BadPoints - 1
                            Else
                                Desc.HDat = VB.Right(varTemp, 2)
                                Desc.HSource = "O"
                                Desc.HTech = "W"
                                Desc.HOrder = "4"
                                Desc.Hemi1 = UCase(VB.Left(varLat, 1))
                                Desc.Hemi2 = UCase(VB.Left(varLon, 1))
                                Desc.Latitude = UCase(Mid(varLat, 2))
                                Desc.Longitude = UCase(Mid(varLon, 2))
                            End If
                            ' vStr still holds the result of ReadRecDesig here: empty means a
                            ' record was found and is overwritten at its own number, and a message
                            ' means append.
                            If vStr = "" Then
                                WriteRecord(DesFile, RecSSN, False, vStr)
                                If vStr <> "" Then Exit Function
                            Else
                                WriteRecord(DesFile, RecSSN, True, vStr)
                                If vStr <> "" Then Exit Function
                            End If
                        End If
                End Select
            End If
        Loop
        FileClose(curSSN)
        Return ""
    End Function

    Public Sub mnuGetTownNGS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetTownNGS.Click
        Dim vDat() As String
        Dim vTowns() As String
        Dim ErrMsg As String = ""
        Dim varTemp As String = ""
        Dim varstate As String = ""
        Dim TownName As String = ""
        Dim FittTown As String = ""
        Dim TownLat As String = ""
        Dim TownLon As String = ""
        Dim TownCode As String = ""
        Dim idb As String = ""
        Dim NewTowns As Short
        Dim curSSN As Short
        Dim DescVar As String = ""

        On Error GoTo ErrHandler

        curSSN = FreeFile()
        frmOptions.cboChoices.Items.Clear()
        ' Each Country.dat line starting with "RB" supplies one choice: its text from character 5
        ' onward, whose first two characters are the state code used below.
        FileOpen(curSSN, SupportFilePath & "Country.dat", OpenMode.Input)

        While Not EOF(curSSN)
            varTemp = LineInput(curSSN)
            varTemp = Trim(varTemp)
            If VB.Left(varTemp, 2) = "RB" Then
                frmOptions.cboChoices.Items.Add(Mid(varTemp, 5))
            End If
        End While

        FileClose(curSSN)
        'select current state
        frmOptions.cboChoices.Text = gblState
        frmOptions.Text = "Select State:"
        frmOptions.ShowDialog(Me)

        ' An empty Tag on frmOptions is taken as the dialog being cancelled.
        If frmOptions.Tag = "" Then Exit Sub

        varstate = VB.Left(frmOptions.cboChoices.Text, 2)
        ToolStripStatusLabel1.Text = "Retrieving data..."
        Cursor.Current = Cursors.WaitCursor
        idb = BaseUrl & "/retrieveMarkData/stcity?ST=" & varstate
        GetIntData(idb, DescVar, gblTimeOut, 3, ErrMsg)
        ' An empty reply without an error is still treated as a failure, so nothing is written to
        ' Towns.txt.
        If DescVar = "" And ErrMsg = "" Then ErrMsg = "No data returned!"
        If Not ErrMsg = "" Then
            MsgBox(ErrMsg, MsgBoxStyle.Critical, "Get Towns From NGS")
            Cursor.Current = Cursors.Default
            ToolStripStatusLabel1.Text = ""
            Exit Sub
        End If
        ToolStripStatusLabel1.Text = "Saving data to file"

        ' The reply is uppercased first, so the "<TR><TD>" test and the tag replacement only need
        ' to match uppercase markup.
        DescVar = UCase(DescVar)
        vTowns = Split(DescVar, vbCrLf)

        curSSN = FreeFile()
        FileOpen(curSSN, SupportFilePath & "Towns.txt", OpenMode.Append)

        For i As Short = LBound(vTowns) To UBound(vTowns)
            vTowns(i) = LTrim(vTowns(i))

            ' Only HTML table rows are used. Cell boundaries become "|" before RemoveHtmlCodes
            ' strips the remaining tags, and the fields are then code, latitude, longitude and
            ' name, with the first character of each coordinate dropped.
            If VB.Left(vTowns(i), 8) = "<TR><TD>" Then
                vTowns(i) = Replace(vTowns(i), "</TD><TD>", "|")
                vTowns(i) = RemoveHtmlCodes(vTowns(i))
                vDat = Split(vTowns(i), "|")
                TownCode = vDat(0)
                TownLat = Mid(vDat(1), 2)
                TownLon = Mid(vDat(2), 2)
                TownName = vDat(3)
                ' The fixed columns place the code at column 1, latitude and longitude joined from
                ' column 30, the state at 46 and the name at 49. The duplicate check below depends
                ' on the column 30 position.
                PrintLine(curSSN, TownCode, TAB(30), TownLat & TownLon, TAB(46), varstate, TAB(49), TownName)
                NewTowns = NewTowns + 1
            End If
        Next

        FileClose(curSSN)

        If NewTowns = 0 Then
            'no towns in the IDB for this state.
            ToolStripStatusLabel1.Text = ""
            MsgBox("No towns were found in the NGS IDB for " & varstate & "." & vbCrLf & "If you would like towns added for this State, send a request to:" & vbCrLf & "town.requests@desc-support.example", , "Get Towns from NGS IDB")
            Exit Sub
        End If

        FileOpen(curSSN, SupportFilePath & "Towns.txt", OpenMode.Input)
        ' The whole file is read at once so that old and newly appended lines can be sorted
        ' together.
        DescVar = InputString(1, LOF(curSSN))
        FileClose(curSSN)
        vTowns = Split(DescVar, vbCrLf)
        ' The loop index and the counts are Short, so the line count is capped below the Short
        ' limit of 32767.
        If UBound(vTowns) > 32000 Then
            MsgBox("Too many towns in towns.txt file." & vbCrLf & "Max number allowed = 32000")
            Exit Sub
        End If

        SortStringList(vTowns, 1)

        FileOpen(curSSN, SupportFilePath & "Towns.txt", OpenMode.Output)

        For i As Short = LBound(vTowns) To UBound(vTowns)
            vTowns(i) = Replace(vTowns(i), vbLf, "")
            ' A line is kept only when its 13 characters from column 30 (the coordinates) differ
            ' from the last kept line. FittTown starts empty, so an empty line, such as the one
            ' after a final line break, is also dropped.
            If Mid(vTowns(i), 30, 13) <> Mid(FittTown, 30, 13) Then
                PrintLine(curSSN, vTowns(i))
                FittTown = vTowns(i)
            Else
                ' Each dropped line lowers the count, including duplicates and blanks that were
                ' already in the file.
                NewTowns = NewTowns - 1
            End If
        Next
        FileClose(curSSN)

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel1.Text = ""
        ' Because dropped older lines are subtracted too, the count can go negative; it is clamped
        ' to zero before it is shown.
        If NewTowns < 0 Then NewTowns = 0
        MsgBox(NewTowns.ToString & " New towns added.")

        Exit Sub

ErrHandler:
        ' Closes every open file, whichever of the three FileOpen calls failed.
        FileClose()
        Cursor.Current = Cursors.Default
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrMsg, Name, sender.name)
        Exit Sub
    End Sub
End Class
