Option Strict Off
Option Explicit On
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuChMagCode_Click(sender As Object, e As EventArgs) Handles mnuChMagCode.Click

        Dim i As Short, I1 As Integer, J As Integer, [cstr] As String = "", surfset As String = "", SurfMag As String = ""
        Dim DescLen As Integer, txt As String = ""
        Dim dblTmpDouble As Double

        On Error GoTo ErrHandler

        If Not System.IO.File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        DescLen = Len(Desc)
        ' Number of fixed-length records in the file. Record 1 is never read or changed, so a
        ' result of 1 or less leaves nothing to process.
        I1 = FileLen(DesFile) / DescLen

        If I1 <= 1 Then
            Exit Sub
        End If

        i = FreeFile()
        txt = txt & "SSN   DESIGNATION                     SC  O  N" & vbCrLf
        FileOpen(i, DesFile, OpenMode.Random, RecordLength:=DescLen)
        For J = 2 To I1
            FileGet(i, Desc, J)

            'check for monument
            dblTmpDouble = Val(Desc.SurfMkr)
            ' Val gives 0 for blank or non-numeric text, so only marks with a numeric, non-zero
            ' SurfMkr are skipped.
            If dblTmpDouble <> 0# Then Continue For

            'Set default values of surfset and surfmag
            If Trim$(RemNull(Desc.SurfSet)) = "" Then surfset = "00" Else surfset = Fmt(Desc.SurfSet, "00")
            SurfMag = Desc.SurfMag
            ' A NUL-filled field is shown as a blank in the O column and handled like a blank
            ' code.
            If SurfMag = Chr(0) Then SurfMag = " "

            Select Case surfset
                Case "15"
                    If InStr(Desc.HistoricalText, "COPPER COATED ROD") > 0 Or _
                       InStr(Desc.Designation, "REBAR") > 0 Then
                        Desc.SurfMag = "I"
                        ' SurfMag still holds the old code here because Desc.SurfMag was already
                        ' overwritten. That keeps the O column correct. Unlike the other cases,
                        ' this one writes even when the code is already I.
                        txt = txt & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfSet, 2) & "  " & SurfMag & "  I" & vbCrLf
                        FilePut(i, Desc, J)
                    End If
                Case "16", "46", "48", "56", "58"
                    If SurfMag <> "I" Then
                        Desc.SurfMag = "I"
                        txt = txt & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfSet, 2) & "  " & SurfMag & "  I" & vbCrLf
                        FilePut(i, Desc, J)
                    End If
                Case "17", "47", "57"
                    If InStr(Desc.HistoricalText, "COPPER PIPE") = 0 And _
                       InStr(Desc.HistoricalText, "ALUMINUM PIPE") = 0 Then

                        If SurfMag <> "P" Then
                            Desc.SurfMag = "P"
                            txt = txt & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfSet, 2) & "  " & SurfMag & "  P" & vbCrLf
                            FilePut(i, Desc, J)
                        End If
                    End If
                Case "49", "59"
                    If SurfMag = "I" Or SurfMag = " " Then
                        If SurfMag <> "N" Then
                            Desc.SurfMag = "N"
                            txt = txt & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfSet, 2) & "  " & "I" & "  " & "N" & vbCrLf
                            FilePut(i, Desc, J)
                        End If
                    End If
            End Select

        Next J
        FileClose(i)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        If [cstr] = "" Then
            ViewFile(txt, False, 0, "Proposed Changes", "N", False, False, False, "txt")
            frmEdit.Refresh()

        End If

        Exit Sub
ErrHandler:
        ' FileClose with no arguments closes every file opened through FileOpen, including the
        ' handle left open by the loop.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuChMagCode.click")
        Exit Sub

    End Sub

    Private Sub mnuChgRodPipeDepth_Click(sender As Object, e As EventArgs) Handles mnuChgRodPipeDepth.Click

        'for rod/pipe stations - mark is flush
        'fill in RP depth if not specified in SS and if possible, add RP bottom material
        '   the RP Depth and the RP Bottom material are both extracted from the HistoricalText

        'first checks SP = 2 or 02, 15, 16, 17, 46, 47, 48, 49, 56, 57, 58, 59 (all rod/pipe stations)
        'then check to see if RP Depth is specified
        'if not, then checks HistoricalText for RPDepth and convert to meters
        'adds RP Bottom material as specified in HistoricalText

        Dim RPB As Boolean, i As Short, I1 As Integer, J As Integer, k As Integer, [cstr] As String = "", tstr As String = ""

        Dim RPDepth As String = "", RPBot As String = ""

        On Error GoTo ErrHandler

        If Not System.IO.File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        k = Len(Desc)
        I1 = FileLen(DesFile) / k

        If I1 > 1 Then

            i = FreeFile()
            [cstr] = [cstr] & "SSN   DESIGNATION                     RP" & vbCrLf
            FileOpen(i, DesFile, OpenMode.Random, RecordLength:=k)
            For J = 2 To I1
                FileGet(i, Desc, J)

                ' The raw field is matched here, not a formatted value, so both "2" and "02" must
                ' be listed.
                Select Case Desc.SurfSet

                    Case "2", "02", "15", "16", "17", "46", "47", "48", "49", "56", "57", "58", "59"

                        'if rodpipe depth specified, go to next record
                        If Trim$(RemNull(Desc.RPDepth)) = "" Then

                            'rodpipe depth is NOT specified, continue processing

                            'get rodpipe depth from historical text
                            tstr = Trim$(RemNull(Desc.HistoricalText))

                            ' The 4-foot wording takes priority over depth parsing. The record
                            ' becomes a type 16 with no RPDepth stored.
                            If InStr(tstr, "ROD SET TO A DEPTH OF 4 FEET") > 0 Or InStr(tstr, "ROD SET TO A DEPTH OF 4 FT") > 0 Then
                                'rod set to 4 feet
                                'make it a bedrock 16 station
                                Desc.SurfSet = "16"
                                Desc.StabOver = "D"
                                Desc.SurfMag = "I"
                                [cstr] = [cstr] & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "        SC = 16, MAG = I" & vbCrLf
                            Else

                                'get rodpipe depth from the Historical Text
                                GetRPDepthFromRecHistory(tstr, RPDepth, RPB, RPBot)
                                If RPB = True Then Desc.SurfMkr = "F"

                                If RPDepth <> "" Then
                                    'save RP Depth in meters
                                    Desc.RPDepth = RPDepth
                                    ' RPDepth is stored as meters, so the unit is forced to match
                                    ' whatever unit the old record had.
                                    Desc.RPUnits = "M"
                                    [cstr] = [cstr] & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.RPDepth, 4) & vbCrLf

                                    ' 3.048 m is 10 ft. Depths under that turn 46, 49 and 59 into
                                    ' type 15.
                                    If Val(RPDepth) < 3.048 Then
                                        'if < 10 feet, make it a type 15, rod w/concrete collar
                                        If Desc.SurfSet = "46" Or Desc.SurfSet = "49" Or Desc.SurfSet = "59" Then
                                            Desc.SurfSet = "15"
                                            Desc.StabOver = "D"
                                        End If
                                    Else
                                        'check for SC=02 - change to type 50 or 46 by RPBottom
                                        If Desc.SurfSet = "02" Or Desc.SurfSet = "2" Then
                                            Select Case RPBot
                                                Case "ALUMINUM"
                                                    Desc.SurfSet = "50"
                                                Case "STAINLESS"
                                                    'do nothing
                                                Case "COPPER"
                                                    Desc.SurfSet = "46"
                                                Case "GALVANIZED"
                                                    'do nothing
                                            End Select
                                        End If
                                    End If
                                End If
                            End If

                            'write out changes
                            FilePut(i, Desc, J)
                        End If
                End Select
            Next J
            FileClose(i)

        End If

        ViewFile([cstr], False, 0, "Changes", "N", False, False, False, "txt")
        frmEdit.Refresh()

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuChgRodpipeDepth.click")
        Exit Sub
    End Sub

    Private Sub mnuDelNoLoad_Click(sender As Object, e As EventArgs) Handles mnuDelNoLoad.Click

        Dim Msg As Short, NumDescriptions As Short

        On Error GoTo ErrHandler

        ' DefaultButton2 makes No the default, so pressing Enter does not delete anything.
        Msg = MsgBox("This will delete all descriptions marked 'NO LOAD' from the .des file!" & vbCrLf _
            & "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, "Delete Descriptions")

        If Msg = MsgBoxResult.No Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        NumDescriptions = DeleteNoLoadRecords()

        ' This count is taken before compression. NumDescriptions is a Short, so more than 32767
        ' deletions raises an overflow and goes to the handler.
        MsgBox(Str(NumDescriptions) & " Descriptions deleted!", MsgBoxStyle.OkOnly)

        'load data in the Description form
        Call mnuCompressFile.PerformClick()
        ' Compression must run before the SSN list is reloaded, otherwise the cleared records
        ' would still be listed.
        frmDescription.LoadSSNBox()

        Cursor.Current = Cursors.Default

        Exit Sub

ErrHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox("Error deleting description(s)!" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuDelNoLoad.click")

    End Sub

    ''' <summary>The work of Remove > Delete Desc Marked No Load: blanks each record after the first
    ''' that is marked 'no load' (LoadThisDesc "N"); returns how many were blanked.</summary>
    Friend Function DeleteNoLoadRecords() As Short
        Dim i As Short, NumDescriptions As Short
        Dim j As Short, DescLinesRead As Integer, DescLen As Integer

        'open des file
        DescLen = Len(Desc)
        DescLinesRead = FileLen(DesFile) / DescLen

        j = FreeFile()
        FileOpen(j, DesFile, OpenMode.Random, RecordLength:=DescLen)
        For i = 2 To DescLinesRead
            FileGet(j, Desc, i)
            If Desc.LoadThisDesc = "N" Then
                ' The record is blanked and written back in place rather than removed, so the file
                ' keeps its length until the compress step below runs.
                ClearDescVariable()
                NumDescriptions = NumDescriptions + 1
                FilePut(j, Desc, i)
            End If
        Next i
        FileClose(j)

        Return NumDescriptions
    End Function

    Private Sub mnuScanIDB_Click(sender As Object, e As EventArgs) Handles mnuScanIDB.Click

        'Like mnuViewNGSDatasheet, but extracts the <a href line from the datasheet
        'and concatenates it with the station line in the same line of text
        Dim dtext() As String
        Dim errText As String = ""
        Dim I1 As Integer, posref2 As Integer, posRefStart As Integer
        Dim html2 As String = "", HTML As String = "", pid As String = "", ressrv As String = ""
        Dim url As String = ""

        On Error GoTo ErrHandler

        'get user input
        pid = UCase(InputBox("Enter PID:", "Scan IDB"))

        If Not (isValidPID(pid)) Then
            errText = "Invald PID: " & pid
            ' Both the invalid-PID case and any runtime error end here. errText is shown, or
            ' Err.Description when errText is empty.
            GoTo ErrHandler
        End If

        'get datasheet
        url = BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=" & pid
        Call GetIntData(url, HTML, gblTimeOut, 3, errText)
        If errText <> "" Then GoTo ErrHandler

        'keep only the lines of the datasheet that begin with the PID
        dtext = Split(HTML, vbLf)
        html2 = ""
        For I1 = LBound(dtext) To UBound(dtext)
            If VB.Left(dtext(I1), 7) = " " & pid Then
                'if there is a reference, concatenate it in the same line of text
                If InStr(1, dtext(I1), "<a href") > 0 Then
                    'add the reference to the text in the same line
                    posRefStart = InStr(1, dtext(I1), "<a href")
                    ' This points just past the ">" of the opening anchor tag. The line keeps its
                    ' text before "<a href" plus the link text with "</a>" removed. For example, "
                    ' X <a href=y>REF</a>" becomes " X REF".
                    posref2 = InStr(posRefStart, dtext(I1), ">", CompareMethod.Binary) + 1
                    ressrv = Mid(dtext(I1), posref2)
                    ressrv = Replace(ressrv, "</a>", "")
                    html2 = html2 & VB.Left(dtext(I1), posRefStart - 1) & ressrv & vbCrLf
                Else
                    html2 = html2 & dtext(I1) & vbCrLf
                End If
            End If
        Next I1

        'view the file
        ViewFile(html2, False, 0, "NGS Datasheet for " & pid, "P", False, False, False, "txt")

        Exit Sub
ErrHandler:
        If errText = "" Then errText = Err.Description
        MsgBox(errText)

    End Sub

    Private Sub mnuDelTempFiles_Click(sender As Object, e As EventArgs) Handles mnuDelTempFiles.Click

        Dim FileList() As String, I As Short, txt As String = "", fi As IO.FileInfo, strMsg As String = "", sbytes As String = ""

        'Deletes the files in the appdata folder.

        If Directory.Exists(gblAppDataFolder) Then
            FileList = Directory.GetFiles(gblAppDataFolder)
            ' When the folder is empty, GetFiles returns an empty array, so the loop never runs.
            For I = LBound(FileList) To UBound(FileList)
                Try
                    fi = My.Computer.FileSystem.GetFileInfo(FileList(I))
                    ' The size is read before the delete because it cannot be read afterward.
                    ' Files that fail the read or the delete are skipped silently and are not
                    ' listed.
                    sbytes = fi.Length.ToString
                    System.IO.File.Delete(FileList(I))
                    txt &= vbCrLf & FileList(I) & "  " & sbytes & " bytes"
                Catch

                End Try
            Next I
        End If

        'delete any other temp files in the app folder
        DeleteTempWindowsFiles(txt)

        ViewFile(txt, False, 0, "Deleted Files", "N", False, False, False, "txt")

    End Sub

    Private Sub mnuLIstNRLandmarks_Click(sender As Object, e As EventArgs) Handles mnuLIstNRLandmarks.Click

        'Lists non-recovered landmard stations

        'List only if Survey Mark Code > 0 and
        '   Station Condition Code is N or O

        Dim SSN() As String, txt As String = ""

        Dim i As Integer, rLinesRead As Integer
        Dim RecordLen As Integer, j As Short

        On Error GoTo ErrHandler

        If Not System.IO.File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        'open des file
        RecordLen = Len(Desc)
        rLinesRead = FileLen(DesFile) / RecordLen

        If rLinesRead <= 1 Then
            Exit Sub
        End If

        j = FreeFile()
        FileOpen(j, DesFile, OpenMode.Random, RecordLength:=RecordLen)
        txt = "SSN   DESIGNATION" & vbCrLf & vbCrLf

        For i = 2 To rLinesRead
            FileGet(j, Desc, i)

            ReDim Preserve SSN(i - 2)

            ' This is the opposite test from the magnetic-code pass. Only numeric, non-zero
            ' SurfMkr records count as landmarks here.
            If Val(Desc.SurfMkr) > 0 Then

                ' The condition codes N and O are compared after NUL padding and spaces are
                ' removed.
                If Trim$(RemNull(Desc.Condition)) = "N" Or Trim$(RemNull(Desc.Condition)) = "O" Then
                    txt = txt & Desc.SSNum & "  " & Desc.Designation & vbCrLf
                End If
            End If

        Next i

        FileClose(j)

        ViewFile(txt, False, 0, "Non-recovered Landmark Stations", "N", False, False, False, "txt")

        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        ' Late-bound call: the name of the clicked menu item is logged as the source.
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

End Class
