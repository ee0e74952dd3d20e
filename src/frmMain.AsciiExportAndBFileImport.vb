' Exports mark description records to a word-wrapped plain-text file, imports B-files that update
' designations, positions and ortho heights, and switches the order of the SSN list.
' mnuAscii_Click asks two yes/no questions and passes the answers to WriteAsciiFile.
' WriteAsciiFile reindexes DesFile, writes the record at RecordNumber(0), then writes each mapped
' SSN from LowSSN to HighSSN. Errors come back through a ByRef string (Lst or InternalError). The
' handlers then close all files, show the text together with Err.Description, and log it with
' SaveErrorInfo. Both B-file handlers use the same dialog setup and the same saved last-file
' settings, and differ only in the key passed to ImportBFile.
Option Explicit On
Imports System.IO
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ' Create formatted ASCII File from description data
    Public Sub mnuAscii_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAscii.Click
        ' Lst carries error text back from WriteAsciiFile; only an empty string means success, so
        ' it must start empty.
        Dim Lst As String
        Lst = ""

        Dim IncludeHeader As Boolean
        Dim IncludeHistText As Boolean
        On Error GoTo Err_Handler:
        ' Both flags default to False, so answering No leaves that section out of the export.
        If MsgBox("Include mark header info?", MsgBoxStyle.YesNo) = vbYes Then IncludeHeader = True
        If MsgBox("Include historical text?" & vbCrLf & "(Historical text must be in .des file)", MsgBoxStyle.YesNo) = vbYes Then IncludeHistText = True

        Cursor.Current = Cursors.WaitCursor
        WriteAsciiFile(IncludeHeader, IncludeHistText, Lst)
        ' This jump can happen with no runtime error raised, so Err.Description may be empty and
        ' the message shows only Lst.
        If Lst <> "" Then GoTo Err_Handler 'Error occurred
        Cursor.Current = Cursors.Default
        PB.Visible = False
        MsgBox("File " & AscFile & " created!")
        Exit Sub
Err_Handler:
        PB.Visible = False
        Cursor.Current = Cursors.Default
        ' FileClose with no arguments closes every open file, which releases the input and output
        ' handles WriteAsciiFile left open when it failed partway.
        FileClose()
        MsgBox(Lst & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, Lst, Me.Name, sender.name)
        Exit Sub
    End Sub 'End AsciiOutput

    ''' <summary>The work of Export > Ascii File of Text: writes AscFile from DesFile (project text, then
    ''' each mark with optional header and historical text); a ReIndex error comes back in Lst.</summary>
    Friend Sub WriteAsciiFile(ByVal IncludeHeader As Boolean, ByVal IncludeHistText As Boolean, ByRef Lst As String)
        Dim HistText As String
        ' DescLast holds the previous scanned character. A numeric DescLast keeps the following
        ' space inside the current word, so "12 FT" wraps as one unit.
        Dim DescLast As String = "" ' Used for CC
        Dim X, Y As Short 'Used for CC
        Dim FNUM, ANUM As Short
        Dim FLEN As Integer ' Number of total description records
        Dim ASCIILine As String = "" ' Amount of characters added
        Dim AddLine As String = "" ' Desc block to add
        Dim ScanX As String = ""
        Dim Desc2 As String = ""
        Dim EnterPressed As String = ""
        Dim DescLength As Integer
        Dim CurrentSSN As Short

        ' ReIndex must run before any FileGet, because RecordNumber maps each SSN to its record in
        ' DesFile.
        ReIndex(DesFile, Lst)
        If Lst <> "" Then Exit Sub 'Error occurred
        DescLength = Len(Desc)
        ' The record count is the file length divided by the record length, less one. For example,
        ' 11 whole records give FLEN = 10, which becomes the progress bar maximum below.
        FLEN = (FileLen(DesFile) / DescLength) - 1 ' # of rec in description file
        FNUM = FreeFile() 'Input File Number
        ' Random mode with record length DescLength lets FileGet read one fixed-size Desc
        ' structure by record number.
        FileOpen(FNUM, DesFile, OpenMode.Random, , , DescLength)

        ANUM = FreeFile()
        FileOpen(ANUM, AscFile, OpenMode.Output)

        'Get the descriptive text for statistics
        FileGet(FNUM, Desc, RecordNumber(0))
        ' Takes 280 characters starting at position 140. The appended space makes the loop flush
        ' the last word into AddLine.
        EnterPressed = Trim(RemNull(Mid(Desc.DescriptiveText, 140, 280))) & " " ' 2 lines at 140 characters per line
        For X = 1 To Len(EnterPressed)
            ScanX = Mid(EnterPressed, X, 1) ' Scans next character in string
            ' A carriage return ends the line early. It prints AddLine plus the pending word, and
            ' X = X + 1 skips the character after it (the LF of a CR/LF pair).
            If ScanX = Chr(13) Then
                AddLine = AddLine & " " & ASCIILine
                PrintLine(ANUM, AddLine)
                X = X + 1
                AddLine = "" : ASCIILine = "" : ScanX = ""
            ElseIf ScanX <> " " And ScanX <> vbCrLf Then
                ASCIILine = ASCIILine & ScanX
            Else
                If IsNumeric(DescLast) Then ' Prev char was number
                    ASCIILine = ASCIILine & ScanX
                Else
                    ' Example: AddLine is 75 characters and the word is "ABCD". 75 + 1 + 4 = 80 is
                    ' not under 79, so AddLine is printed and "ABCD" starts the next line.
                    If Len(AddLine & " " & ASCIILine) < 79 Then
                        AddLine = LTrim(AddLine & " " & ASCIILine)
                        ASCIILine = ""
                    Else
                        PrintLine(ANUM, AddLine)
                        AddLine = ASCIILine
                        ASCIILine = ""
                    End If
                End If
            End If
            DescLast = ScanX 'Get prev characters for puct checking
        Next
        ' The two parts are printed only if something is left, so no blank trailing line is
        ' written.
        If Trim(AddLine & ASCIILine) <> "" Then PrintLine(ANUM, Trim(AddLine & " " & ASCIILine)) ' Print final line
        AddLine = "" : ASCIILine = ""
        PrintLine(ANUM, "") ' Add line between margin and desc
        ' Takes 769 characters starting at position 421 and wraps them with the same rules as the
        ' block above.
        Desc2 = Trim(RemNull(Mid$(Desc.DescriptiveText, 421, 769))) & " " ' remaining lines at 91 characters per line
        For X = 1 To Len(Desc2)
            ScanX = Mid(Desc2, X, 1) ' Scans next character in string
            If ScanX = Chr(13) Then
                AddLine = AddLine & " " & ASCIILine
                PrintLine(ANUM, AddLine)
                X = X + 1
                AddLine = "" : ASCIILine = "" : ScanX = ""
            ElseIf ScanX <> " " And ScanX <> vbCrLf Then
                ASCIILine = ASCIILine & ScanX
            Else
                If IsNumeric(DescLast) Then ' Prev chat was number
                    ASCIILine = ASCIILine & ScanX ' Add number
                Else
                    If Len(AddLine & " " & ASCIILine) < 79 Then
                        AddLine = LTrim(AddLine & " " & ASCIILine) ' Accumulate words
                        ASCIILine = ""
                    Else
                        PrintLine(ANUM, AddLine)
                        AddLine = ASCIILine
                        ASCIILine = ""
                    End If
                End If
            End If

        Next
        If Trim(AddLine & ASCIILine) <> "" Then PrintLine(ANUM, Trim(AddLine & " " & ASCIILine)) ' Print final line
        PB.Visible = True
        PB.Maximum = FLEN
        ' The bar is stepped once per SSN in the range and is capped at FLEN, so a range wider
        ' than the record count cannot overflow Maximum.
        For CurrentSSN = LowSSN To HighSSN
            If PB.Value < PB.Maximum Then PB.Value += 1
            ' An SSN with no record in the index is skipped, but it still advances the progress
            ' bar.
            If RecordNumber(CurrentSSN) <= 0 Then GoTo DontPrint:
            FileGet(FNUM, Desc, RecordNumber(CurrentSSN))

            PrintLine(ANUM, "")
            PrintLine(ANUM, "")

            If IncludeHeader Then
                ' The header columns line up through fixed Space padding and TAB(48). Print
                ' continues the current line, and PrintLine ends it.
                Print(ANUM, "SSN " & Desc.SSNum & Space(8) & "DNR: " & Desc.DRCode & Space(11))
                PrintLine(ANUM, "REC: " & Desc.RecCode & Space(8) & "DESIG: " & Desc.Designation)
                Print(ANUM, "PID: " & Fmt3(Desc.Pid, 6) & Space(5) & "4-CHAR: " & Desc.CORSID)
                Print(ANUM, Space(5) & "STATE: " & Desc.State)
                PrintLine(ANUM, TAB(48), "COUNTY: " & Desc.County)
                Print(ANUM, "MK TYPE: " & Fmt3(Desc.SurfMkr, 2) & Space(5) & "MAG: " & Fmt3(Desc.SurfMag, 1))
                Print(ANUM, Space(11) & "STAB: " & Fmt3(Desc.StabOver, 1) & Space(7) & "FPR: " & Fmt3(Desc.RFP, 1))
                ' The height and units are written only for an RFP code of P or R.
                If Desc.RFP = "P" Or Desc.RFP = "R" Then
                    Print(ANUM, " " & Trim(Desc.RFPHeight) & " " & Desc.RFPUnits)
                End If
                PrintLine(ANUM, "")
                PrintLine(ANUM, "SETTING: " & Fmt3(Desc.SurfSet, 2) & " " & Desc.SurfSetPhrase)
                ' The LOGO line is written only when the agency code or the stamping has non-blank
                ' text.
                If Trim(RemNull(Desc.LogoAgcyCode)) <> "" Or Trim(RemNull(Desc.Stamping)) <> "" Then PrintLine(ANUM, "LOGO: " & Fmt3(Desc.LogoAgcyCode, 6) & Space(4) & "STAMP: " & Desc.Stamping)

                If Trim(RemNull(Desc.RPDepth)) <> "" Then
                    Print(ANUM, "ROD/PIPE DP: " & Trim(Desc.RPDepth) & " " & Fmt3(Desc.RPUnits, 2))
                    PrintLine(ANUM, "   SLEEVE DP: " & Trim(Desc.SleeveDepth) & " " & Fmt3(Desc.SlDepthUnits, 2))
                End If


                Print(ANUM, "LAT: " & Desc.Latitude & "(" & Desc.Hemi1 & ")   LON: " & Desc.Longitude)
                Print(ANUM, "(" & Desc.Hemi2 & ")   ELEV: " & Desc.OHt)
                If Trim(RemNull(Desc.OHt)) <> "" Then Print(ANUM, " M")
                PrintLine(ANUM, "")
                ' A DRCode of "D" selects the setting agency fields. Any other code selects the
                ' recovery agency fields plus the condition.
                If Desc.DRCode = "D" Then
                    Print(ANUM, "SET BY: " & Desc.MonAgcySymbol & "  DATE: " & Desc.MonDate & "   COP: ")
                    Print(ANUM, Desc.MonCOP)
                Else
                    Print(ANUM, "REC BY: " & Desc.RcvrAgcySymbol & "  DATE: " & Desc.RcvrDate)
                    Print(ANUM, "   COP: " & Desc.RcvrCOP & Space(6) & "COND: " & Desc.Condition)
                End If
                PrintLine(ANUM, "")
                PrintLine(ANUM, "")
            Else ' Don't Include header info - just print SSN and designation

                ' The SSN is zero-padded to four digits; for example, 7 prints as "0007".
                Print(ANUM, "SSN: " & CurrentSSN.ToString("0000") & "  ")
                PrintLine(ANUM, Trim(RemNull(Desc.Designation)))
                PrintLine(ANUM, "")
            End If

            If IncludeHistText Then
                'Add Description Text Section
                PrintLine(ANUM, TAB(31), "HISTORICAL TEXT")
                PrintLine(ANUM, "")
                HistText = Trim(RemNull(Desc.HistoricalText))
                ' Get rid of extra spaces 
                HistText = Replace(HistText, "    ", "  ", , , vbBinaryCompare)
                HistText = Replace(HistText, "   ", "  ", , , vbBinaryCompare)
                ' Get rid of header
                Y = InStrRev(HistText, "|", , vbBinaryCompare)
                If Y > 0 Then HistText = Mid(HistText, Y + 1)
                ASCIILine = "" : AddLine = ""
                HistText = Trim(HistText) & " "
                ' Text that is empty after trimming skips the wrap loop, but the HISTORICAL TEXT
                ' heading has already been written.
                If HistText = " " Then GoTo SkipNHText
                For X = 1 To Len(HistText)
                    ScanX = Mid(HistText, X, 1) ' Scans next character in string
                    ' Scan Character by Character until space, or enter is pressed.
                    If ScanX = Chr(13) Then
                        AddLine = AddLine & " " & ASCIILine
                        PrintLine(ANUM, AddLine)
                        X = X + 1
                        AddLine = "" : ASCIILine = "" : ScanX = ""
                    ElseIf ScanX <> " " And ScanX <> vbCrLf Then
                        ASCIILine = ASCIILine & ScanX
                    Else
                        If IsNumeric(DescLast) Then ' Prev char was number
                            ASCIILine = ASCIILine & ScanX
                        Else
                            If Len(AddLine & " " & ASCIILine) < 79 Then ' Check length of desc line and see if ASCIILine fits
                                AddLine = LTrim(AddLine & " " & ASCIILine)
                                ASCIILine = ""
                            Else
                                PrintLine(ANUM, AddLine)
                                AddLine = ASCIILine
                                ASCIILine = ""
                            End If
                        End If
                    End If
                    ' The cleared ScanX after a carriage return does not overwrite DescLast here,
                    ' unlike in the two project-text loops.
                    If ScanX <> "" And ScanX <> vbCrLf Then DescLast = ScanX 'Get prev characters for puctuation checking

                Next
                ' The trailing space added earlier moves the last word into AddLine before this
                ' point, so printing AddLine ends the section.
                PrintLine(ANUM, AddLine) ' Print final line
                PrintLine(ANUM, "") ' Add line between margin and desc
SkipNHText:
            End If
            ' HistText is reused here to hold the mark's descriptive text, which goes through the
            ' same space and header cleanup.
            HistText = Trim(RemNull(Desc.DescriptiveText))
            ' Get rid of extra spaces
            HistText = Replace(HistText, "    ", "  ", , , vbBinaryCompare)
            HistText = Replace(HistText, "   ", "  ", , , vbBinaryCompare)
            ' Get rid of header
            Y = InStrRev(HistText, "|", , vbBinaryCompare)
            If Y > 0 Then HistText = Mid(HistText, Y + 1)
            ASCIILine = "" : AddLine = ""
            HistText = Trim(HistText) & " "
            ' Here the emptiness check runs before the heading, so a mark with no text gets no
            ' DESCRIPTIVE or RECOVERY heading.
            If HistText = " " Then GoTo SkipRecovText
            ' The heading depends on DRCode, in the same way as the SET BY / REC BY choice in the
            ' header.
            If Desc.DRCode = "D" Then
                PrintLine(ANUM, TAB(31), "DESCRIPTIVE TEXT")
            Else
                PrintLine(ANUM, TAB(33), "RECOVERY TEXT")
            End If
            PrintLine(ANUM, "")
            For X = 1 To Len(HistText)
                ScanX = Mid(HistText, X, 1) ' Scans next character in string
                ' Scan Character by Character until space, or enter is pressed.
                If ScanX = Chr(13) Then
                    AddLine = AddLine & " " & ASCIILine
                    PrintLine(ANUM, AddLine)
                    X = X + 1
                    AddLine = "" : ASCIILine = "" : ScanX = ""
                ElseIf ScanX <> " " And ScanX <> vbCrLf Then
                    ASCIILine = ASCIILine & ScanX
                Else
                    If IsNumeric(DescLast) Then ' Prev char was number
                        ASCIILine = ASCIILine & ScanX
                    Else
                        If Len(AddLine & " " & ASCIILine) < 79 Then ' Check length of desc line and see if ASCIILine fits
                            AddLine = LTrim(AddLine & " " & ASCIILine)
                            ASCIILine = ""
                        Else
                            PrintLine(ANUM, AddLine)
                            AddLine = ASCIILine
                            ASCIILine = ""
                        End If
                    End If
                End If
                If ScanX <> "" And ScanX <> vbCrLf Then DescLast = ScanX 'Get prev characters for puctuation checking

            Next
            PrintLine(ANUM, AddLine) ' Print final line
SkipRecovText:
' Both labels sit at the end of the loop body, so their GoTo statements act as a move to the next
' SSN.
DontPrint:
        Next
        ' Closes both the random-access description file and the text output.
        FileClose(FNUM, ANUM)
    End Sub

    Public Sub mnuBFilebyDesig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBFilebyDesig.Click
        Dim CurrentSSN, X, Y As Integer
        Dim DatFile As String = ""
        Dim InternalError As String = ""
        Dim TempString As String = ""
        On Error GoTo Err_Handler:
        ' The dialog starts at the file name and directory saved from the last B-file import.
        With OFD1
            .Filter = "B-Files (*.bfl;*.bfile;*.txt;*.bbk)|*.bfl;*.bfile;*.txt;*.bbk|All Files (*.*)|*.*"
            .Title = "Open Dat File"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastBFileName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", "")
            .DefaultExt = "bfl"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With
        Cursor.Current = Cursors.WaitCursor
        ' The chosen path is saved before the existence check, so even a missing file becomes the
        ' next default.
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", Path.GetDirectoryName(OFD1.FileName))
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileName", OFD1.FileName)
        DatFile = OFD1.FileName
        If File.Exists(DatFile) = False Then
            MsgBox("File not found!", vbOKOnly)
            Exit Sub
        End If
        ' The third, fourth and fifth arguments come back as the counts of designations, positions
        ' and ortho heights updated; the message below reads them in that order.
        ImportBFile(DatFile, "Designation", X, Y, CurrentSSN, InternalError)

        ' ImportBFile reports failure only through InternalError, so this jump may show no runtime
        ' error text.
        If InternalError <> "" Then GoTo Err_Handler
        ' Reloads the SSN list so the imported changes show.
        frmDescription.LoadSSNBox()
        Cursor.Current = Cursors.Default
        TempString = X.ToString & " Designations updated" & vbCrLf & Y.ToString & " Positions updated" & vbCrLf & CurrentSSN.ToString & " Ortho heights updated"
        MsgBox(TempString)
        Exit Sub

Err_Handler:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & InternalError, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, InternalError, Me.Name, sender.name)
        Exit Sub
    End Sub
    Public Sub mnuBFilebySSN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBFilebySSN.Click
        Dim CurrentSSN, X, Y As Integer
        Dim DatFile As String = ""
        Dim InternalError As String = ""
        Dim TempString As String = ""
        Dim ChoiceMade As Short
        On Error GoTo Err_Handler:
        ' The MsgBox result is stored in a Short and compared with vbYes; any other answer cancels
        ' before the file dialog opens.
        ChoiceMade = MsgBox("Warning!" & vbCrLf & "SSN's in the HZTLOBS file" & vbCrLf & "must match those of the description file or" & vbCrLf &
                            "description file must be empty." & vbCrLf & "Continue?", MsgBoxStyle.YesNo, "Import HZTLOBS file")
        If ChoiceMade <> vbYes Then Exit Sub
        With OFD1
            .Filter = "B-Files (*.bfl;*.bfile;*.txt;*.bbk)|*.bfl;*.bfile;*.txt;*.bbk|All Files (*.*)|*.*"
            .Title = "Open Dat File"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastBFileName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", "")
            .DefaultExt = "bfl"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With
        Cursor.Current = Cursors.WaitCursor
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", Path.GetDirectoryName(OFD1.FileName))
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileName", OFD1.FileName)
        DatFile = OFD1.FileName
        If File.Exists(DatFile) = False Then
            MsgBox("File not found!", vbOKOnly)
            Exit Sub
        End If
        ' Same counter order as the designation import: designations, positions, then ortho
        ' heights. Only the key used for matching differs.
        ImportBFile(DatFile, "SSN", CurrentSSN, X, Y, InternalError)
        If InternalError <> "" Then GoTo Err_Handler
        TempString = CurrentSSN.ToString & " Designations updated" & vbCrLf & X.ToString & " Positions updated" & vbCrLf & Y.ToString & " Ortho heights updated"
        frmDescription.LoadSSNBox()
        Cursor.Current = Cursors.Default
        MsgBox(TempString)
        Exit Sub
Err_Handler:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & InternalError, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, InternalError, Me.Name, sender.name)
        Exit Sub
    End Sub

    Public Sub mnubyDesig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnubyDesig.Click
        ' The two menu items are kept mutually exclusive, so exactly one list order is checked
        ' after each click.
        If mnubyDesig.Checked Then
            mnubyDesig.Checked = False
            mnuBySSN.Checked = True
        Else
            mnubyDesig.Checked = True
            mnuBySSN.Checked = False
        End If
        frmDescription.LoadSSNBox()
        ' The state of mnuBySSN is saved as ListbySSN after the list has been reloaded in the new
        ' order.
        SaveSetting(My.Application.Info.Title, "Settings", "ListbySSN", mnuBySSN.Checked)
    End Sub

End Class
