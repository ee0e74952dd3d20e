' Renumbers, edits and enriches marks in the open .des file, a random-access file of fixed-length
' Desc records where record 1 is a header and marks start at record 2. The geographic renumbering
' runs in three steps. It places every mark along the line from a start mark to an end mark. It
' sorts the marks by that position. It then rewrites their SSNs in that order, logs each change to
' a _Renum.txt report, reindexes the file and reloads frmDescription's SSN list. Each handler
' sends failures to its On Error label, which closes open files, shows Err.Description with the
' returned text and calls SaveErrorInfo.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports WinDesc.frmMain

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub GeographicallyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuGeographically.Click
        Dim NCorStr As String = "", oldpt As Integer, newpt As Integer
        Dim TotNum As Integer, num3 As Integer, ln As Long, InvFailed As String = ""
        Dim NumbersArray() As Double, NumbersKey() As Short
        On Error GoTo Err_Renumber

        If DesFile = "" Then
            MsgBox("No des file open!", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ln = Len(Desc)
        ' The record count is the file length divided by Len(Desc), so Desc must match the file's
        ' record layout. Arrays sized TotNum run from 0 to TotNum, so they can be indexed by
        ' record number directly.
        TotNum = FileLen(DesFile) / ln
        ReDim NumbersArray(TotNum)
        ReDim NumbersKey(TotNum)

        ' Drops a 4-character extension, so "A.des" gives "A_Renum.txt".
        InvFailed = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"

        If NCorStr <> "" Then GoTo Err_Renumber

        ' Cancel or a blank entry gives Val 0, which ends the command quietly. Numbers above 9999
        ' are rejected because SSNs are written as four digits.
        newpt = Val(InputBox("Enter starting point:", "Renumber Geographically"))
        If newpt = 0 Then Exit Sub
        If newpt > 9999 Then NCorStr = "Invalid point number!" : GoTo Err_Renumber

        oldpt = Val(InputBox("Enter endpoint:", "Renumber Geographically"))
        If oldpt = 0 Then Exit Sub
        If newpt = oldpt Then NCorStr = "Starting and ending points are the same!" : GoTo Err_Renumber
        If oldpt > 9999 Then NCorStr = "Invalid point number!" : GoTo Err_Renumber

        ' The 1 is subtracted because numbers are incremented before each use: entering 1 makes
        ' the first regular mark 0001, and entering 500 makes it 0500.
        num3 = CInt(Val(InputBox("Enter new starting point number:", "Renumber Geographically", "1")) - 1)

        If Not RenumberGeographically(newpt, oldpt, num3, ln, TotNum, NumbersArray, NumbersKey, InvFailed, NCorStr) Then GoTo Err_Renumber

        Exit Sub

' When this label is reached by GoTo rather than a runtime error, Err.Description is empty, so the
' message carries only NCorStr.
Err_Renumber:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & NCorStr, vbExclamation)
        SaveErrorInfo(Err.Description, NCorStr, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of Edit > Renumber > Geographically after its three inputs: the marks are
    ''' numbered from num3 + 1 in their order along the line from SSN newpt to SSN oldpt (those of
    ''' condition N or X from 9001), the report InvFailed lists them and the .des is reindexed; False
    ''' where it stops for the handler's error report (NCorStr).</summary>
    Friend Function RenumberGeographically(ByVal newpt As Integer, ByVal oldpt As Integer, ByVal num3 As Integer, ByVal ln As Long, ByVal TotNum As Integer, ByVal NumbersArray() As Double, ByVal NumbersKey() As Short, ByVal InvFailed As String, ByRef NCorStr As String) As Boolean
        Dim Azm As Double, ToNorth As Double, ToEast As Double, Dist As Double, Flag As Short, fs As Short, i As Integer, ff As Short
        Dim Direction As Double, Distance As Double, num2 As Integer, kk As Integer
        Dim FromNorth As Double, FromEast As Double, Ang As Double, OldSSN As Integer

        ' ReadRecord finds a mark by SSN and loads it into Desc. A Flag greater than 0 means the
        ' mark was not found.
        ReadRecord(DesFile, Flag, newpt)
        If Flag > 0 Then NCorStr = "Starting point not found!" : Return False
        ToNorth = DMSToRad(Desc.Latitude)
        ToEast = DMSToRad(Desc.Longitude)
        ReadRecord(DesFile, Flag, oldpt)
        If Flag > 0 Then NCorStr = "Ending point not found!" : Return False
        FromNorth = DMSToRad(Desc.Latitude)
        FromEast = DMSToRad(Desc.Longitude)

        ' Direction is the azimuth from the start mark to the end mark. Longitudes are negated
        ' here and in the loop, so both azimuths use the same sign convention. A Dist of 0 or less
        ' means the two positions coincide or the inverse failed.
        GeoInv2(ToNorth, -ToEast, FromNorth, -FromEast, Direction, Distance, Dist, NCorStr)
        If Dist <= 0 Then NCorStr = "Problem found with starting and ending point positions!" : Return False

        PB.Maximum = TotNum
        ' Marks of condition N or X get their own series from 9001, separate from the num3 series.
        num2 = 9000

        fs = FreeFile()
        FileOpen(fs, DesFile, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, CInt(ln))
        'Get all the Az/Dist from the start point.
        For i = 2 To TotNum
            PB.Value = i
            FileGet(fs, Desc, i)
            If Val(Desc.SSNum) <> newpt Then
                FromNorth = DMSToRad(Desc.Latitude)
                FromEast = DMSToRad(Desc.Longitude)
                GeoInv2(ToNorth, -ToEast, FromNorth, -FromEast, Azm, Distance, Dist, NCorStr)
                ' Ang is the mark's bearing relative to the start-to-end line. Dist * Cos(Ang) is
                ' its distance along that line; for example, 100 m at 60 degrees off the line
                ' gives 50. Marks lying behind the start get negative values.
                Ang = Azm - Direction
                If Ang < 0 Then Ang += (2 * PI)
                NumbersArray(i) = Dist * Cos(Ang)
            Else
                ' The start mark sits at position 0 on its own line.
                NumbersArray(i) = 0
            End If
        Next i
        FileClose(fs)
        'Sort by distance from this point.
        SortNumbers(NumbersArray, NumbersKey)

        ' fs is reopened before FreeFile is called, so ff receives a different file number.
        FileOpen(fs, DesFile, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, CInt(ln))
        ff = FreeFile()
        FileOpen(ff, InvFailed, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        ' Header record 1 supplies the report title from three slices of its DescriptiveText, at
        ' positions 35, 38 and 46.
        FileGet(fs, Desc, 1)

        Print(ff, Space(7) + "Renumbered SSNs of Project ")
        Print(ff, Trim(Mid(Desc.DescriptiveText, 35, 3)))
        Print(ff, Trim(Mid(Desc.DescriptiveText, 38, 8)) + "/")
        Print(ff, Trim(Mid(Desc.DescriptiveText, 46, 4)) + " ")
        PrintLine(ff, Format(Now(), "HH:mm:ss") + " " + Format(Today, "ddd dd MMMM yyyy"))
        PrintLine(ff, "RECORD", TAB(12), "DESIGNATION", TAB(53), "OLD SSN", TAB(65), "NEW SSN")
        PrintLine(ff, StrDup(80, "-"))

        ' After sorting, NumbersKey holds record numbers in along-line order. Values 0 and 1 are
        ' unused slots or the header and are skipped.
        For kk = LBound(NumbersArray) To UBound(NumbersArray)
            If NumbersKey(kk) > 1 Then
                ClearDescVariable()
                FileGet(fs, Desc, NumbersKey(kk))

                ' The old SSN is saved for the report before it is overwritten.
                OldSSN = CInt(Val(Desc.SSNum))
                If Desc.Condition = "N" Or Desc.Condition = "X" Then
                    num2 += 1
                    Desc.SSNum = Format(num2, "0000")
                Else
                    num3 += 1
                    Desc.SSNum = Format(num3, "0000")
                End If

                ' Each record is written back to its own position, so only the SSNs change. The
                ' index is rebuilt afterwards to reflect the new SSNs.
                FilePut(fs, Desc, NumbersKey(kk))
                Print(ff, NumbersKey(kk).ToString(), TAB(12), Strings.Left(Desc.Designation, 40))
                Print(ff, TAB(53), Format(OldSSN, "0000"))
                PrintLine(ff, TAB(65), Desc.SSNum)
            End If
        Next kk

        FileClose(fs, ff)

        PB.Visible = False
        ReIndex(DesFile, NCorStr)

        frmDescription.LoadSSNBox()

        ' A ReIndex problem arrives in NCorStr and returns False to the caller's error report.
        ' Otherwise the report file is shown.
        If NCorStr <> "" Then
            Return False
        Else
            ViewFile(InvFailed, True, 0, "Renumbered Marks", "P", False, False, False, "txt")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rewrites every mark's DescriptiveText with nulls removed, the text trimmed and stock phrases
    ''' stripped by RemoveStockPhrases. Header record 1 is not touched.
    ''' </summary>
    Private Sub mnuRemStockPhrases_Click(sender As Object, e As EventArgs) Handles mnuRemStockPhrases.Click
        Dim RecNum As Integer, num As Integer, key As Short, n As String = "", ln As Integer
        On Error GoTo Err_Change

        ln = Len(Desc)
        RecNum = FileLen(DesFile) / ln

        key = FreeFile()
        FileOpen(key, DesFile, OpenMode.Random, , , ln)
        For num = 2 To RecNum
            ClearDescVariable()
            FileGet(key, Desc, num)

            n = Trim(RemNull(Desc.DescriptiveText))
            RemoveStockPhrases(n)
            Desc.DescriptiveText = n
            FilePut(key, Desc, num)
        Next num
        ' FileClose with no arguments closes every open file.
        FileClose()

        MsgBox("Done.")
        Exit Sub
Err_Change:
        FileClose()
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    ''' <summary>
    ''' ListPhotosHDIDB returns error text in Retlin. The handler also hides the progress bar and
    ''' clears the status text it may have left showing.
    ''' </summary>
    Private Sub mnuListPhotoIDBHardDrive_Click(sender As Object, e As EventArgs) Handles mnuListPhotoIDBHardDrive.Click
        Dim Retlin As String = ""

        On Error GoTo Err_List

        ListPhotosHDIDB(Retlin)

        If Retlin <> "" Then
            GoTo Err_List
        Else
            Exit Sub
        End If

Err_List:
        FileClose()
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""
        MsgBox(Err.Description & vbCrLf & Retlin, vbExclamation)
        SaveErrorInfo(Err.Description, Retlin, Me.Name, sender.name)
    End Sub

    Private Sub mnuRenWSerfil_Click(sender As Object, e As EventArgs) Handles mnuRenWSerfil.Click
        Dim XArray() As String, InvFailed As String = "", ans As Short, RetLin As String = "", Dummy As String = ""
        On Error GoTo Err_Renum

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open Serfil"
            .FileName = "SerFil"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory")
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        ' FTA fills XArray from the chosen Serfil, which RenumberSSNbySerfil then uses to assign
        ' the new SSNs.
        FTA(OFD1.FileName, XArray, Dummy, RetLin, False)

        InvFailed = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"
        ' No is the default button, so pressing Enter cancels the renumbering.
        ans = MsgBox("Warning!" & vbCrLf & "This will renumber all descriptions in this file." & vbCrLf & "Continue?", vbCritical + vbYesNo + vbDefaultButton2, "Renumber Descriptions")
        If ans = vbNo Then Exit Sub

        ' GetHighestSSN must succeed before any renumbering starts; any text in RetLin aborts the
        ' command.
        GetHighestSSN(RetLin)
        If RetLin <> "" Then GoTo Err_Renum

        RenumberSSNbySerfil(XArray, InvFailed, RetLin)

        If RetLin <> "" Then GoTo Err_Renum

        frmDescription.LoadSSNBox()
        ViewFile(InvFailed, True, 0, "Renumbered Descriptions", "P", False, False, False, "txt")

        Exit Sub

Err_Renum:
        FileClose()
        MsgBox(Err.Description & vbCrLf & RetLin, vbOKOnly)
        SaveErrorInfo(Err.Description, RetLin, Me.Name, sender.name)
    End Sub

    Private Sub mnuRenByPid_Click(sender As Object, e As EventArgs) Handles mnuRenByPid.Click
        Dim Retlin As String = "", InvFailed As String = ""
        On Error GoTo Err_Renum

        If DesFile = "" Then
            MsgBox("No des file open.")
            Exit Sub
        End If

        InvFailed = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"
        Cursor.Current = Cursors.WaitCursor
        GetHighestSSN(Retlin)
        If Retlin <> "" Then GoTo Err_Renum

        ' The report path follows the same _Renum.txt rule as the other renumbering commands and
        ' is shown once the SSN list is reloaded.
        RenumberByPid(InvFailed, Retlin)
        If Retlin <> "" Then GoTo Err_Renum

        frmDescription.LoadSSNBox()
        Cursor.Current = Cursors.Default
        If Retlin <> "" Then GoTo Err_Renum
        ViewFile(InvFailed, True, 0, "Renumbered Marks", "P", False, False, False, "txt")
        Exit Sub

Err_Renum:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Retlin, vbExclamation)
        SaveErrorInfo(Err.Description, Retlin, Me.Name, sender.name)
    End Sub

    ''' <summary>
    ''' Fills SPCS zone fields for every mark. It looks up zone codes from each mark's state and
    ''' truncated coordinates, matches them against zones.txt, writes back the records that succeed
    ''' and collects the failures into an error listing.
    ''' </summary>
    Private Sub GetSPCsZones_Click(sender As Object, e As EventArgs) Handles mnuGetSPCZones.Click
        Dim RetLin As String = "", key As Short, n As Integer, j As Integer,
            RecNum As Integer, nn As String = "", ErrFile As String = "", FullState As String = "", Hemi2 As String = "",
            lat As String = "", lon As String = "", ZCode1 As String = "", ZCode2 As String = "",
            GotElev As String = "", Dummy As String = "", str() As String, Counter As Short
        On Error GoTo GetSPCsZonesERH

        If DesFile = "" Then
            RetLin = "Open des file!"
            GoTo GetSPCsZonesERH
        End If

        ' In each zones.txt line, characters 7 to 10 hold the code to match and the first 4
        ' characters hold the zone stored in the record.
        Dim fil As String = SupportFilePath & "zones.txt"

        FTA(fil, str, Dummy, RetLin, False)
        If RetLin <> "" Then GoTo GetSPCsZonesERH
        n = Len(Desc)
        ' The record count uses n while n still holds Len(Desc). n is reused as the zones index
        ' only after FileOpen has taken the record length.
        RecNum = FileLen(DesFile) / n
        key = FreeFile()

        PB.Maximum = RecNum
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."
        FileOpen(key, DesFile, OpenMode.Random, , , n)
        For j = 2 To RecNum
            ClearDescVariable()
            FileGet(key, Desc, j)
            FullState = Desc.Hemi1
            ' Only the first 6 characters of latitude and the first 7 of longitude are passed to
            ' the lookup.
            lat = Strings.Left(Trim(Desc.Latitude), 6)
            Hemi2 = Desc.Hemi2
            lon = Strings.Left(Trim(Desc.Longitude), 7)
            GetStCoSPCZone(FullState, lat, Hemi2, lon, GotElev, nn, ZCode1, ZCode2, gblTimeOut, RetLin)
            ' On success the record is written and counted even when no zone code came back. On
            ' failure it is left unchanged and logged with its SSN, its designation padded to 30
            ' characters and the message padded to 40.
            If RetLin = "" Then
                If ZCode1 <> "" Then
                    For n = LBound(str) To UBound(str)
                        If Mid(str(n), 7, 4) = ZCode1 Then
                            Desc.SPCSZone1 = Strings.Left(str(n), 4)
                        Else
                            If Mid(str(n), 7, 4) = ZCode2 Then
                                Desc.SPCSZone2 = Strings.Left(str(n), 4)
                            End If
                        End If
                    Next n
                End If
                FilePut(key, Desc, j)
                Counter += 1
            Else
                ErrFile &= Desc.SSNum & " " & Fmt3(Desc.Designation, 30) & " " & Fmt3(RetLin, 40) & vbCrLf
            End If
            PB.Value = j
        Next j
        FileClose(key)

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' ErrFile holds text rather than a path, and is passed with the second argument False,
        ' unlike the report-file calls.
        If ErrFile <> "" Then ViewFile(ErrFile, False, 0, "Errors", "P", False, False, False, "txt")
        MsgBox(Counter.ToString & " mark(s) updated.")
        Exit Sub

GetSPCsZonesERH:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & RetLin, vbExclamation)
        SaveErrorInfo(Err.Description, RetLin, Me.Name, sender.name)
    End Sub
End Class
