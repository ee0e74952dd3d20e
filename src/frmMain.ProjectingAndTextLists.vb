' Scans the open descriptor file record by record for bulk edits and text reports. Each handler
' checks DesFile, derives the record count from the file length, opens the file in random mode
' with the record size of Desc, and walks records 2 through the last. Each record is read into the
' shared Desc structure, and some handlers write it back with FilePut. Results build up in a
' report string shown through ViewFile. Errors go to a local ErrHand that closes all open files,
' hides the progress bar and logs through SaveErrorInfo.
Imports System.IO
Imports System.Management
Imports System.Math
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the reference-point fields (RFP, RFPHeight, RFPUnits) from phrases in the historical
    ''' text. Set 7/9 marks use FLUSH, PROJECTING/PROJ/PROJECTS or RECESSED/BURIED plus a measure,
    ''' and set 31 marks use "3 FEET UNDERGROUND". A record is written back only when its new point
    ''' and height differ from the originals, and each difference adds an Orig/New line to the
    ''' report.
    ''' </summary>
    Private Sub mnuProjecting_Click(sender As System.Object, e As System.EventArgs) Handles mnuProjecting.Click
        On Error GoTo ErrHand
        Dim FSize As Integer
        Dim FFileNum As Short
        Dim CntChanged As Integer = 0
        Dim msg As String = ""
        Dim TotFiles As Integer
        Dim CurRFP As String = ""
        Dim Delim() As String
        Dim cnt As Integer
        Dim cnt1 As Integer
        Dim DT As String = ""
        Dim sReport As String = "SSN  Designation" & Space(40) & "Orig  New" & vbNewLine
        Dim Val1 As Double
        Dim cUnit As String = ""
        Dim cHText As String = ""
        ' With no file name, msg is set and control jumps to ErrHand, which shows msg under the
        ' error text and logs it.
        If DesFile = "" Then
            msg = "Open des file!"
            GoTo ErrHand
        End If
        FSize = Len(Desc)
        ' Example: a file of 50 record lengths gives TotFiles = 50, so records 2 to 50 are read.
        ' Record 1 is never processed by any handler here.
        TotFiles = FileLen(DesFile) / FSize
        FFileNum = FreeFile()

        PB.Maximum = TotFiles
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Changing FPR..."

        FileOpen(FFileNum, DesFile, OpenMode.Random, , , FSize)
        For cnt1 = 2 To TotFiles
            Dim change As Boolean = False
            ClearDescVariable()
            CurRFP = Space(4)
            FileGet(FFileNum, Desc, cnt1)
            ' The original point and height are captured before any edit, so later steps can
            ' decide whether a change happened and the report can show the old value.
            CurRFP = Desc.RFP & " " & Desc.RFPHeight
            PB.Value = cnt1
            ' These records jump past all parsing with change still False, so they are never
            ' written.
            If Desc.SurfMkr = "DS" Or Desc.SurfMkr = "DH" Or Desc.HSource = "A" Then GoTo NotBM31
            ' RemNull and Trim let both "7" and "07" match the same case.
            Select Case Trim(RemNull(Desc.SurfSet))
                Case "7", "9", "07", "09"
                    DT = Desc.HistoricalText
                    'to remove comma before inch
                    DT = Replace(DT, ",", " ")
                    ' Splitting "2-INCH" this way gives separate tokens "2" and "INCH", so the
                    ' number and the unit can be read one after the other.
                    DT = Replace(DT, "-INCH", " INCH")
                    Delim = Split(DT)
                    For cnt = LBound(Delim) To UBound(Delim)
                        ' The whole text is checked, not just the token, so any text holding
                        ' SUB-SURFACE is left unchanged.
                        If InStr(DT, "SUB-SURFACE") > 0 Then Exit For
                        ' Stops the scan two tokens before the end so that Delim(cnt + 1) and
                        ' Delim(cnt + 2) exist. Example: with five tokens (UBound 4), only tokens
                        ' 0 to 2 are tested.
                        If cnt > UBound(Delim) - 2 Then Exit For
                        ' Every matching keyword in the text overwrites the fields again, so the
                        ' last match wins, and each differing match adds its own report line.
                        If Delim(cnt) = "FLUSH" Then
                            Desc.RFP = "F"
                            Desc.RFPHeight = "    "
                            Desc.RFPUnits = "  "
                            If CurRFP <> Desc.RFP & " " & Desc.RFPHeight Then
                                sReport = sReport & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & CurRFP & "  " & Desc.RFP & " " & Desc.RFPHeight & vbNewLine
                                change = True
                            End If
                        ElseIf Delim(cnt) = "PROJECTING" Or Delim(cnt) = "PROJ" Or Delim(cnt) = "PROJECTS" Then
                            ' Only these four fractions are turned into decimals, because Val
                            ' would read "1-1/2" as 1. Any other fraction is read only up to its
                            ' first non-digit.
                            If Delim(cnt + 1) = "1/2" Then Delim(cnt + 1) = "0.5"
                            If Delim(cnt + 1) = "1-1/2" Then Delim(cnt + 1) = "1.5"
                            If Delim(cnt + 1) = "2-1/2" Then Delim(cnt + 1) = "2.5"
                            If Delim(cnt + 1) = "3-1/2" Then Delim(cnt + 1) = "3.5"
                            Val1 = Val(Delim(cnt + 1))
                            cUnit = Delim(cnt + 2)
                            ' A token such as "5CM" gives Val1 = 5 from its leading digits and
                            ' forces the unit to CM, whatever follows it.
                            If InStr(Delim(cnt + 1), "CM") > 0 Then
                                cUnit = "CM"
                            End If
                            ' For "PROJECTING ABOUT 2 INCHES", the number and the unit sit one
                            ' token further on. When the text ends after the number, cUnit keeps
                            ' the value set above.
                            If Delim(cnt + 1) = "ABOUT" Then
                                If Delim(cnt + 2) = "1/2" Then Delim(cnt + 2) = "0.5"
                                If Delim(cnt + 2) = "1-1/2" Then Delim(cnt + 2) = "1.5"
                                If Delim(cnt + 2) = "2-1/2" Then Delim(cnt + 2) = "2.5"
                                If Delim(cnt + 2) = "3-1/2" Then Delim(cnt + 2) = "3.5"
                                Val1 = Val(Delim(cnt + 2))
                                If cnt + 3 <= UBound(Delim) Then cUnit = Delim(cnt + 3)
                                If InStr(Delim(cnt + 2), "CM") > 0 Then
                                    cUnit = "CM"
                                End If
                            End If
                            ' A zero value, for example from a word where a number was expected,
                            ' leaves the fields unchanged.
                            If Val1 > 0 Then
                                ' ConvToMt's result times 100 is stored as the height, so the unit
                                ' is always set to CM.
                                Val1 = ConvToMt(Val1, cUnit) * 100
                                Desc.RFP = "P"
                                Desc.RFPHeight = Fmt(Val1, "##0")
                                Desc.RFPUnits = "CM"
                                If CurRFP <> Desc.RFP & " " & Desc.RFPHeight Then
                                    sReport = sReport & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & CurRFP & "  " & Desc.RFP & " " & Desc.RFPHeight & vbNewLine
                                    change = True
                                End If
                            End If
                        ElseIf Delim(cnt) = "RECESSED" Or Delim(cnt) = "BURIED" Then
                            ' Mirrors the PROJECTING branch exactly; only the point code differs,
                            ' "R" instead of "P".
                            If Delim(cnt + 1) = "1/2" Then Delim(cnt + 1) = "0.5"
                            If Delim(cnt + 1) = "1-1/2" Then Delim(cnt + 1) = "1.5"
                            If Delim(cnt + 1) = "2-1/2" Then Delim(cnt + 1) = "2.5"
                            If Delim(cnt + 1) = "3-1/2" Then Delim(cnt + 1) = "3.5"
                            Val1 = Val(Delim(cnt + 1))
                            cUnit = Delim(cnt + 2)
                            If InStr(Delim(cnt + 1), "CM") > 0 Then
                                cUnit = "CM"
                            End If
                            If Delim(cnt + 1) = "ABOUT" Then
                                If Delim(cnt + 2) = "1/2" Then Delim(cnt + 2) = "0.5"
                                If Delim(cnt + 2) = "1-1/2" Then Delim(cnt + 2) = "1.5"
                                If Delim(cnt + 2) = "2-1/2" Then Delim(cnt + 2) = "2.5"
                                If Delim(cnt + 2) = "3-1/2" Then Delim(cnt + 2) = "3.5"
                                Val1 = Val(Delim(cnt + 2))
                                If cnt + 3 <= UBound(Delim) Then cUnit = Delim(cnt + 3)
                                If InStr(Delim(cnt + 2), "CM") > 0 Then
                                    cUnit = "CM"
                                End If
                            End If
                            If Val1 > 0 Then
                                Val1 = ConvToMt(Val1, cUnit) * 100
                                Desc.RFP = "R"
                                Desc.RFPHeight = Fmt(Val1, "##0")
                                Desc.RFPUnits = "CM"
                                If CurRFP <> Desc.RFP & " " & Desc.RFPHeight Then
                                    sReport = sReport & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & CurRFP & "  " & Desc.RFP & " " & Desc.RFPHeight & vbNewLine
                                    change = True
                                End If
                            End If
                        End If
                    Next cnt

                ' 3 feet is 91.44 cm. The height is stored as " 91", with a leading space like the
                ' other three-character heights.
                Case "31" '3 feet underground
                    cHText = Desc.HistoricalText
                    If InStr(cHText, "3 FEET UNDERGROUND") > 0 Then
                        Desc.RFP = "R"
                        Desc.RFPHeight = " 91"
                        Desc.RFPUnits = "CM"
                        If CurRFP <> Desc.RFP & " " & Desc.RFPHeight Then
                            sReport = sReport & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & CurRFP & "  " & Desc.RFP & " " & Desc.RFPHeight & vbNewLine
                            change = True
                        End If
                    End If
            End Select

NotBM31:
            ' Only records with a real change are written back, in place, at the same record
            ' number.
            If change = True Then
                FilePut(FFileNum, Desc, cnt1)
                CntChanged = CntChanged + 1
            End If
        Next cnt1
        FileClose(FFileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        ' The report is shown even when nothing changed, and then it holds only the header line.
        Call ViewFile(sReport, False, 0, "Change RFP ", "N", False, False, False, "txt")
        Exit Sub

ErrHand:
        ' FileClose with no arguments closes every open file, so the random-mode handle is
        ' released whichever step failed.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbNewLine & msg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, msg, Me.Name, sender.name)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Sets the surface code to "00" for records with a blank surface set and a non-numeric surface
    ''' marker, but only when the marker is "DB" and character 41 of the historical text is "Z".
    ''' Each updated record is written back at once and listed in the report.
    ''' </summary>
    Private Sub mnuChgBlankSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChgBlankSC.Click
        On Error GoTo ErrHand
        Dim TotFiles As Integer
        Dim FFileNum As Short
        Dim FSize As Integer
        Dim cnt As Integer
        Dim Sreport As String = ""
        Dim DS As String = ""
        Dim CurSC As String = ""

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        FSize = Len(Desc)
        TotFiles = FileLen(DesFile) / FSize
        If TotFiles > 1 Then
            FFileNum = FreeFile()
            Sreport = Sreport & "SSN   DESIGNATION                     SC" & vbNewLine
            FileOpen(FFileNum, DesFile, OpenMode.Random, , , FSize)
            For cnt = 2 To TotFiles
                FileGet(FFileNum, Desc, cnt)
                ' Val of a non-numeric marker such as "DB" is 0, so this test passes for any
                ' marker that does not start with a nonzero number.
                If Trim(RemNull(Desc.SurfSet)) = "" And Val(Desc.SurfMkr) = 0 Then
                    If (Desc.SurfMkr = "DB" And Mid(Desc.HistoricalText, 41, 1) = "Z") Then
                        Desc.SurfSet = "00"
                        ' The record is rewritten right away, so records changed before a later
                        ' error stay changed.
                        FilePut(FFileNum, Desc, cnt)
                        Sreport = Sreport & Desc.SSNum & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfSet, 2) & vbNewLine
                    End If
                End If
            Next cnt
            FileClose(FFileNum)
            PB.Visible = False
            ToolStripStatusLabel1.Text = ""

            If CurSC <> "" Then
                GoTo ErrHand
            End If
            Call ViewFile(Sreport, False, 0, "BLanks SC Changed", "N", False, False, False, "txt")
        End If
        Exit Sub
ErrHand:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuChBLankSC.click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Lists SSN, PID, designation, surface marker and horizontal technique for every record whose
    ''' HOrder value is below 4. A blank or non-numeric HOrder reads as 0 and is included.
    ''' </summary>
    Private Sub mnuListDiskPosMeth_Click(sender As System.Object, e As System.EventArgs) Handles mnuListDiskPosMeth.Click
        On Error GoTo ErrHand
        Dim TotFiles As Integer
        Dim Fnum As Short
        Dim cnt As Integer
        Dim FSize As Integer
        Dim sReport As String
        sReport = "SSN   PID     DESIGNATION                     MT POS METH" & vbNewLine

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        FSize = Len(Desc)
        TotFiles = FileLen(DesFile) / FSize

        PB.Maximum = TotFiles

        If TotFiles > 1 Then
            PB.Visible = True
            Fnum = FreeFile()
            FileOpen(Fnum, DesFile, OpenMode.Random, , , FSize)
            For cnt = 2 To TotFiles
                ' ClearDescVariable runs before each read so no field from the previous record
                ' carries over.
                ClearDescVariable()
                FileGet(Fnum, Desc, cnt)
                If Val(Desc.HOrder) < 4 Then
                    sReport = sReport & Desc.SSNum & "  " & Desc.Pid & "  " & Fmt3(Desc.Designation, 30) & "  " & Fmt3(Desc.SurfMkr, 2) & "  " & Desc.HTech & vbNewLine
                End If
                PB.Value = cnt
            Next cnt
            FileClose(Fnum)
            PB.Visible = False

            Call ViewFile(sReport, False, 0, "Disk type and pos method", "N", False, False, False, "txt")
        End If

        Exit Sub

ErrHand:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuListDiskPosMeth.click")
    End Sub


    ''' <summary>
    ''' Lists the PIDs whose historical text matches any of several patterns: "MARK IS " alone on
    ''' its own line; for state NC, any line that starts with "MARK IS "; a paragraph longer than
    ''' 1600 characters; or the "NOTE-- TO REACH" phrase.
    ''' </summary>
    Private Sub mnuListExistTxToFmt_Click(sender As System.Object, e As System.EventArgs) Handles mnuListExistTxToFmt.Click
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim Fnum As Short
        Dim FSize As Integer
        Dim ES As Integer
        Dim sReport As String = ""
        Dim DS As String = ""
        Dim Delim(0) As String
        On Error GoTo ErrHand

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        FSize = Len(Desc)
        ES = FileLen(DesFile) / FSize

        PB.Maximum = ES

        If ES > 1 Then
            PB.Visible = True
            Fnum = FreeFile()
            FileOpen(Fnum, DesFile, OpenMode.Random, , , FSize)
            For cnt = 2 To ES
                ClearDescVariable()
                FileGet(Fnum, Desc, cnt)
                DS = Trim(Desc.HistoricalText)
                If InStr(DS, vbNewLine & "MARK IS " & vbNewLine) > 0 Then
                    sReport = sReport & Desc.Pid & vbNewLine
                ElseIf InStr(DS, vbNewLine & "MARK IS ") > 0 And Desc.State = "NC" Then
                    sReport = sReport & Desc.Pid & vbNewLine
                ElseIf Len(DS) > 1600 Then
                    Delim = Split(DS, vbNewLine & vbNewLine)
                    For cnt2 = LBound(Delim) To UBound(Delim)
                        If Len(Delim(cnt2)) > 1600 Then
                            sReport = sReport & Desc.Pid & vbNewLine
                            Exit For
                        End If
                    Next cnt2
                End If
                ' The InStr check on sReport keeps a PID already listed by an earlier test from
                ' being added twice. It is a substring test over the whole report.
                If (InStr(DS, "NOTE-- TO REACH") > 0 And InStr(sReport, Desc.Pid) = 0) Then
                    sReport = sReport & Desc.Pid & vbNewLine
                End If
                PB.Value = cnt
            Next cnt
            FileClose(Fnum)
            PB.Visible = False

            Call ViewFile(sReport, False, 0, "Pids Needing Formatting", "N", False, False, False, "txt")
        End If
        Exit Sub
ErrHand:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuListExitTxToFmt")
        Exit Sub
    End Sub

    Sub FormatUpdateGo(ByRef ErrMsg As String)

    End Sub

    ''' <summary>
    ''' With On Error Resume Next, any runtime error here is ignored, and only a message that
    ''' ChromeWebBrowser puts in ErrMsg is shown.
    ''' </summary>
    Private Sub mnuJApex_Click(sender As System.Object, e As System.EventArgs) Handles mnuJApex.Click
        On Error Resume Next
        Dim ErrMsg As String = ""
        ChromeWebBrowser("https://ngsweb.ngs.noaa.gov/japex/SamlLogin.xhtml", ErrMsg)
        If ErrMsg <> "" Then
            MsgBox(ErrMsg)
        End If
    End Sub

    Private Sub mnuFindWordHistText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFindWordHistText.Click
        On Error GoTo ErrHand
        Dim Msg As String = ""
        Dim SearchWord As String = ""

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        ' An empty input, including a cancelled box, ends the handler without opening the file.
        SearchWord = InputBox("Enter word to search for:")
        If SearchWord = "" Then Exit Sub

        ' InStr in ListWordInHistText compares case by case, so the word is made uppercase to
        ' match the uppercase text.
        SearchWord = UCase(SearchWord)

        ' ListWordInHistText has no handler of its own, so its errors land in ErrHand below, which
        ' closes all files and hides the progress bar.
        ListWordInHistText(SearchWord)
        Exit Sub

ErrHand:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description & vbNewLine & Msg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuListHHPosInHText.Click")
        Exit Sub
    End Sub

    ''' <summary>The work of NGS Tools > List > Word in Historical Text for the word asked: the marks
    ''' whose historical text holds it, in a text viewer.</summary>
    Friend Sub ListWordInHistText(ByVal SearchWord As String)
        Dim FSize As Integer
        Dim TotalFiles As Integer
        Dim TmpFnum As Integer
        Dim cnt As Integer
        Dim sReport As String = ""
        Dim Tstr As String = ""

        ' Reads records 2 onward and lists SSN, PID and designation for each record whose
        ' historical text contains SearchWord. The caller must pass the word in the same case as
        ' the text.
        FSize = Len(Desc)
        TotalFiles = FileLen(DesFile) / FSize

        PB.Maximum = TotalFiles
        PB.Value = 1

        If TotalFiles > 1 Then
            PB.Visible = True
            TmpFnum = FreeFile()
            FileOpen(TmpFnum, DesFile, OpenMode.Random, , , FSize)

            For cnt = 2 To TotalFiles
                FileGet(TmpFnum, Desc, cnt)
                ' Blank lines are collapsed to single line breaks before the search.
                Tstr = Replace(Desc.HistoricalText, vbNewLine & vbNewLine, vbNewLine)
                If InStr(Tstr, SearchWord) > 0 Then
                    sReport = sReport & Desc.SSNum & "  " & Desc.Pid & "  " & Desc.Designation & vbNewLine
                End If
                ' PB.Maximum equals TotalFiles, so cnt never goes past the bar's range.
                PB.Value = cnt
            Next cnt
            FileClose(TmpFnum)
            PB.Visible = False
            Call ViewFile(sReport, False, 0, "Word In Historical Text", "N", False, False, False, "txt")
        End If
    End Sub

End Class
