' Menu handlers on the main form that read the shared random-access description file `DesFile` and
' fill in missing or derived fields from the lookup routines. One handler instead scans a chosen
' text file for problem characters and opens the report. The file-based handlers open `DesFile`
' with record length `Len(Desc)`, read records from number 2 upward into the shared `Desc`
' variable and pass each through `V4Desc`. Changed records are then written back at the same
' record number. The progress bar `PB` and the status label are reset on the normal path and on
' the `DispErr` path, where the error is shown and logged through `SaveErrorInfo`.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks
Imports System.IO
Imports System.Runtime.InteropServices

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuFindProbChar_Click(sender As Object, e As EventArgs) Handles mnuFindProbChar.Click
        Dim ReportFile As String = ""
        Dim InputFile As String = ""

        ' Any failure in the dialog, the size checks or `FindProbChar` lands in `DispErr`, which
        ' restores the cursor and status bar before reporting.
        On Error GoTo DispErr

        With OFD1
            .Filter = "Text Files (*.txt;*.dat;*.rpt)|*.txt;*.dat;*.rpt" &
                  "|Unified Description Files (*.ha;*.lst)|*.ha;*.lst" &
                  "|All Files (*.*)|*.*"

            .Title = "Open Text File"
            ' The dialog is prefilled from the last file name and folder kept in the application
            ' settings; this handler only reads them.
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "txt"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub

        End With

        Cursor.Current = Cursors.WaitCursor
        InputFile = OFD1.FileName
        ' The report name is built from the input path by `GetPathFNameWOExt` with "-rpt.txt"
        ' appended.
        ReportFile = GetPathFNameWOExt(InputFile) & "-rpt.txt"

        ' The progress bar is shown only for files over 1000 bytes, with its maximum set to the
        ' size in thousands, e.g. 45,600 bytes gives a maximum of 45.
        If FileLen(InputFile) > 1000 Then
            PB.Visible = True
            PB.Value = 1
            PB.Maximum = CInt(FileLen(InputFile) \ 1000)
            ToolStripStatusLabel1.Text = "Checking file ..."
        End If

        FindProbChar(InputFile, ReportFile)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        My.Application.DoEvents()
        Cursor.Current = Cursors.Default

        ViewFile(ReportFile, True, 1, "Problem Characters", "N",
                False, False, False, "txt")
        Exit Sub

DispErr:
        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' `FileClose` with no arguments closes every file opened through `FileOpen`, so a handle
        ' left open when `FindProbChar` fails is released too.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Find Problem Characters")
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

    Public Sub mnuGarminToHH_Click(sender As Object, e As EventArgs) Handles mnuGarminToHH.Click
        Call ConvertGarminHH()
    End Sub

    Public Sub mnuGetCounties_Click(sender As Object, e As EventArgs) Handles mnuGetCounties.Click
        Dim Counts() As Short
        Dim ErrStr As String = ""
        Dim Latlng() As String
        Dim StCo() As String
        Dim WRecSize As Integer
        Dim NumOfRecs As Integer
        Dim FileNum As Short
        Dim NextRec As Short
        Dim RecNum As Integer
        Dim JunkStr As String = ""

        Dim X As Short
        Dim J As Short
        Dim SleepTime As Single
        ReDim Latlng(0)
        ReDim StCo(0)
        ReDim Counts(0)
        On Error GoTo DispErr
        ' The record count is the file length divided by the record size, and every loop starts at
        ' record 2, so record 1 is never treated as a mark.
        WRecSize = Len(Desc)
        NumOfRecs = FileLen(DesFile) / WRecSize

        FileNum = FreeFile()
        FileOpen(FileNum, DesFile, OpenMode.Random, , , WRecSize)
        ' Collects marks that have both coordinates but no county. The arrays are filled from
        ' index 1, leaving index 0 unused, so the later loop runs 1 to `X`.
        For RecNum = 2 To NumOfRecs
            FileGet(FileNum, Desc, RecNum)
            Desc = V4Desc(Desc)
            If Trim(Desc.County) = "" And Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then
                X = X + 1
                ReDim Preserve Latlng(X)
                ReDim Preserve Counts(X)
                ReDim Preserve StCo(X)
                ' `Counts` keeps each mark's `SSNum` as the record number used later to reread and
                ' rewrite that mark.
                Counts(X) = Val(Desc.SSNum)
                ' Reformats the fixed-position coordinate text, e.g. latitude "40123456" and
                ' longitude "105123456" become "40-12-3456_105-12-3456".
                Latlng(X) = Microsoft.VisualBasic.Left(Desc.Latitude, 2) & "-" & Mid(Desc.Latitude, 3, 2) & "-" & Mid(Desc.Latitude, 5, 4) & "_" &
                Microsoft.VisualBasic.Left(Desc.Longitude, 3) & "-" & Mid(Desc.Longitude, 4, 2) & "-" & Mid(Desc.Longitude, 6, 4)
                If X = 1000 Then
                    SleepTime = DateAndTime.Timer + 30
                    Do While SleepTime < DateAndTime.Timer

                    Loop
                End If

            End If
        Next RecNum
        FileClose(FileNum)

        ' `X` counts the qualifying marks, so zero means there is nothing to look up.
        If X = 0 Then
            MsgBox("No marks meeting criteria found!")
            Exit Sub
        End If

        ToolStripStatusLabel1.Text = "Getting counties..."

        PB.Value = 1
        PB.Maximum = X
        PB.Visible = True

        'Get the data...
        GetIntStCo(Latlng, StCo, gblTimeOut, ErrStr)

        ' An upper bound of -1 means `GetIntStCo` returned an empty array, which is treated as a
        ' failed lookup and reported with its `ErrStr`.
        If UBound(StCo) = (-1) Then
            PB.Visible = False
            ToolStripStatusLabel1.Text = ""
            MsgBox(ErrStr & vbCrLf & "No data returned!")
            Exit Sub
        End If

        ' Each result is matched to its mark by index. The first two characters give the state,
        ' and characters 4 to 28 give the county unless characters 4 to 7 are "</p>". For example,
        ' "CO Boulder" gives state "CO" and county "Boulder". The record is written only inside
        ' the county branch.
        For J = 1 To X
            ReadRecord(DesFile, NextRec, Counts(J))
            If Trim(Desc.State) = "" Then Desc.State = Microsoft.VisualBasic.Left(StCo(J), 2)
            If Trim(Desc.County) = "" And Mid(StCo(J), 4, 4) <> "</p>" Then
                Desc.County = Mid(StCo(J), 4, 25)
                WriteRecord(DesFile, Counts(J), False, ErrStr)
            End If
            ' `WriteRecord` reports failure through `ErrStr` rather than raising, so the check
            ' sends that message to `DispErr`.
            If ErrStr <> "" Then GoTo DispErr

        Next J
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox("Done!" & vbCrLf & X.ToString & " Completed.")

        Exit Sub
DispErr:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(ErrStr & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, ErrStr, Me.Name, sender.name)

    End Sub

    Public Sub mnuGetDataSheets_Click(sender As Object, e As EventArgs) Handles mnuGetDataSheets.Click
    End Sub

    Public Sub mnuGetDesignationsForAllPids_Click(sender As Object, e As EventArgs) Handles mnuGetDesignationsForAllPids.Click
        Dim ErrStr As String = ""
        Dim RetStr(0) As String
        Dim WRecSize As Integer
        Dim NumOfRecs As Integer
        Dim NextRec As Integer
        Dim FileNum As Short
        Dim GoodDes As Short

        On Error GoTo DispErr
        WRecSize = Len(Desc)
        NumOfRecs = FileLen(DesFile) / WRecSize
        FileNum = FreeFile()
        PB.Maximum = NumOfRecs
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Loading data ..."
        FileOpen(FileNum, DesFile, OpenMode.Random, , , WRecSize)
        For NextRec = 2 To NumOfRecs
            ' `Desc` is cleared before each read so no field from the previous record carries
            ' over.
            ClearDescVariable()
            FileGet(FileNum, Desc, NextRec)
            Desc = V4Desc(Desc)
            If Trim(Desc.Pid) <> "" Then
                ' `RetStr(2)` is taken as the designation; the record is rewritten in place only
                ' when the lookup left `ErrStr` empty and that element is non-blank.
                GetIDBData(Desc.Pid, RetStr, gblTimeOut, ErrStr)

                If ErrStr = "" And RetStr(2) <> "" Then
                    Desc.Designation = RetStr(2)
                    FilePut(FileNum, Desc, NextRec)
                    GoodDes = GoodDes + 1
                End If
            End If
            PB.Value = NextRec
        Next NextRec
        FileClose(FileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(GoodDes.ToString & " Designations added!")
        Exit Sub

DispErr:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & ErrStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrStr, Me.Name, sender.name)
    End Sub

    Public Sub mnuGetElevNGS_Click(sender As Object, e As EventArgs) Handles mnuGetElevNGS.Click
        Dim ErrStr As String = ""
        Dim Pids(0) As String
        Dim Response(0) As String
        Dim IDBData(0) As String
        Dim WRecSize As Integer
        Dim NumOfRecs As Integer
        Dim NextRec As Integer
        Dim FileNum As Short
        Dim FirstLine As Integer
        Dim LineNum As Integer
        Dim GoodDataCount As Short
        Dim LogStr As String = ""
        Dim Pid As String = ""
        Dim Scount As String = ""
        Dim TempArr() As String

        On Error GoTo DispErr
        Cursor.Current = Cursors.WaitCursor

        ' `GetAllPids` collects the PIDs from `DesFile`; more than 1000 are refused unless
        ' `blnInHse` is set.
        GetAllPids(DesFile, IDBData, Pids, Scount, ErrStr, False)
        If ErrStr <> "" Then GoTo DispErr
        If UBound(Pids) > 1000 Then
            If Not blnInHse Then
                ErrStr = "Number of pids exceeds 1000"
                GoTo DispErr
            End If
        End If
        PB.Visible = True
        PB.Maximum = UBound(Pids)
        ToolStripStatusLabel1.Text = "Retrieving data..."

        ' `GetVDataForAll` fetches all PIDs in one call and returns pipe-delimited lines, each
        ' beginning with a six-character PID.
        GetVDataForAll(Pids, Response, gblTimeOut, ErrStr, False)
        If ErrStr <> "" Then
            GoTo DispErr
        End If
        WRecSize = Len(Desc)
        NumOfRecs = FileLen(DesFile) / WRecSize
        FileNum = FreeFile()
        PB.Maximum = NumOfRecs
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Inserting data..."
        FileOpen(FileNum, DesFile, OpenMode.Random, , OpenShare.Shared, WRecSize)
        For NextRec = 2 To NumOfRecs
            ClearDescVariable()
            FileGet(FileNum, Desc, NextRec)
            Desc = V4Desc(Desc)
            Pid = Trim(RemNull(Desc.Pid))
            If Pid <> "" Then
                ' The search resumes at `FirstLine`, just past the previous match, so it relies on
                ' `Response` being in the same order as the records. A line lying before
                ' `FirstLine` is not found again.
                For LineNum = FirstLine To UBound(Response)
                    If Microsoft.VisualBasic.Left(Response(LineNum), 6) = Pid Then
                        TempArr = Split(Response(LineNum), "|")
                        ' Fields used: 0 PID, 2 height, 3 source flag, 5 datum, 9 technique, 12
                        ' order, 13 class and, if present and non-zero, 14 gravity.
                        If TempArr(3) = "A" And Pid = TempArr(0) Then
                            Desc.VSource = "A"
                            Desc.VDatum = TempArr(5)
                            Desc.OHt = TempArr(2)
                            Desc.VTech = TempArr(9)
                            Desc.VOrder = TempArr(12)
                            Desc.VClass = TempArr(13)
                            If UBound(TempArr) > 13 AndAlso Val(TempArr(14)) <> 0 Then
                                ' Gravity is scaled by 1000 and shown with one decimal, e.g.
                                ' 979.8123 becomes "979812.3". The dynamic height comes from
                                ' `CompDynamicHt` with the stored height and the unscaled gravity.
                                Desc.ModGrav = (Val(TempArr(14)) * 1000).ToString("#####0.0")
                                Desc.DynHt = Fmt(CompDynamicHt(Val(Desc.OHt), Val(TempArr(14))), "###0.000")
                            End If
                            FilePut(FileNum, Desc, NextRec)
                            GoodDataCount = GoodDataCount + 1
                        End If
                        ' `FirstLine` advances on any six-character PID match, even when the
                        ' line's source flag is not "A".
                        FirstLine = LineNum + 1
                        Exit For
                    End If
                Next LineNum
            End If
            PB.Value = NextRec
        Next NextRec
        FileClose(FileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(GoodDataCount.ToString & " Marks updated!")
        Exit Sub

DispErr:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & ErrStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrStr, Me.Name, "mnuGetElevNGS.Click")

    End Sub

    Public Sub mnuGetGeiodHts_Click(sender As Object, e As EventArgs) Handles mnuGetGeiodHts.Click
        Dim ErrStr As String = ""
        Dim RetStr As String = ""
        Dim ErrMsg As String = ""
        Dim GeoidHtStr As String = ""
        Dim Lat As String = ""
        Dim Lon As String = ""
        Dim WRecSize As Integer
        Dim NumOfRecs As Integer
        Dim NextRec As Integer
        Dim FileNum As Short
        Dim GoodResults As Short
        On Error GoTo DispErr
        WRecSize = Len(Desc)
        NumOfRecs = FileLen(DesFile) / WRecSize

        ' Files with more than 1000 records are refused before any lookup; the count includes
        ' record 1.
        If NumOfRecs > 1000 Then
            ErrStr = "Too many marks in this file.1000 maximum."
            GoTo DispErr
        End If

        FileNum = FreeFile()
        PB.Maximum = NumOfRecs
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."
        FileOpen(FileNum, DesFile, OpenMode.Random, , , WRecSize)
        For NextRec = 2 To NumOfRecs
            ClearDescVariable()
            FileGet(FileNum, Desc, NextRec)
            Desc = V4Desc(Desc)
            Lat = Trim(Desc.Latitude)
            Lon = Trim(Desc.Longitude)
            ' Marks whose `GSource` is "A" are left alone. The others get their geoid height from
            ' `GeoidHt` and are tagged with model "6" and source "S".
            If Desc.GSource <> "A" Then
                GeoidHt(Lat, Lon, GeoidHtStr, RetStr, gblTimeOut, ErrStr)
                If ErrStr = "" And RetStr <> "" Then
                    Desc.GHt = RetStr
                    Desc.GModel = "6"
                    Desc.GSource = "S"
                    FilePut(FileNum, Desc, NextRec)
                    GoodResults = GoodResults + 1
                Else
                    ' Each failure adds one line with `SSNum`, the designation padded by `Fmt3` to
                    ' 30 and the error padded to 40.
                    ErrMsg = ErrMsg & Desc.SSNum & " " & Fmt3(Desc.Designation, 30) & " " & Fmt3(ErrStr, 40) & vbCrLf
                End If
            End If
            PB.Value = NextRec
        Next NextRec
        FileClose(FileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        If ErrMsg <> "" Then
            ' Here `ViewFile` receives the accumulated message text with False as its second
            ' argument, unlike the report path and True used for the problem-character report.
            ViewFile(ErrMsg, False, 0, "Errors", "N", False, False, False, "txt")
        End If
        MsgBox(GoodResults.ToString & " mark(s) updated.")
        ' Runs the `mnuOrthoDynGrav` handler directly, with that menu item as sender, once the
        ' loop finishes without error.
        Call mnuOrthoDynGrav_Click(mnuOrthoDynGrav, New System.EventArgs)
        Exit Sub

DispErr:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & ErrStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrStr, Me.Name, sender.name)

    End Sub

End Class
