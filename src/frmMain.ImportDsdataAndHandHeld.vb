' Menu handlers on the main form that export, import and annotate mark description records held in
' the fixed-length random-access file DesFile, plus small dialog and setting toggles. Record 1 of
' DesFile holds file-wide data and marks occupy records 2 onward, each read into or written from
' the shared Desc record variable with FileGet/FilePut, so one record is handled at a time. The
' .dat import collects chosen PIDs from a list dialog, builds each record through
' ClearDescVariable and GetDsht, appends it after the last existing record under an unused SSN,
' then calls ReIndex and reloads frmDescription's SSN box. Errors jump to handler labels that call
' FileClose() with no arguments, which closes every file opened with FileOpen, before reporting.
Imports System.Math
Imports System.IO
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Sub mnuGPPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGPPC.Click
        'Display GPPC input form

        frmGPPC.lblUTMZone.Visible = False
        ' The GPPC form is switched to state plane zone entry before it opens; ShowDialog(Me)
        ' blocks until it closes.
        frmGPPC.cboSPCZone.Visible = True
        frmGPPC.ShowDialog(Me)

    End Sub


    Sub mnuHandHeld_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHandHeld.Click

        'Writes Bureau Handheld (BH1 format)

        On Error GoTo SaveError

        ExportHandHeld()

        MsgBox("Export complete!")

        Exit Sub

SaveError:
        ' Files ExportHandHeld left open when the error was raised are released here.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub
    ''' <summary>The work of Export > HandHeld Pos (hh.txt): writes <name>-hh.txt (BH1 format) from
    ''' DesFile.</summary>
    Friend Sub ExportHandHeld()
        Dim FileNumIn, FileNumOut As Short, Agency As String = ""
        Dim MarksToExport, RecMax, I As Integer, ExpFileName As String = ""
        Dim DefaultMonAgcy As String = ""
        Dim PID As String = ""
        Dim Desig As String = ""
        Dim LatOut, LngOut As String

        ' The last four characters of DesFile are dropped before the suffix, so "job1.abc" becomes
        ' "job1-hh.txt".
        ExpFileName = Strings.Left(DesFile, Len(DesFile) - 4) & "-hh.txt"

        FileNumIn = FreeFile()

        ' Len(Desc) is the byte size of the record structure, used both as the random-access
        ' record length and to count records.
        RecMax = Len(Desc)

        ' Record count is file length over record length; CType rounds to the nearest integer
        ' (halves to even), e.g. 5120 bytes at 512 per record gives 10 records.
        MarksToExport = CType(FileLen(DesFile) / RecMax, Integer)

        FileOpen(FileNumIn, DesFile, OpenMode.Random, , , RecMax)
        FileNumOut = FreeFile()
        FileOpen(FileNumOut, ExpFileName, OpenMode.Output)

        ' Record 1 is read only for the default agency.
        FileGet(FileNumIn, Desc, 1)

        ' Characters 53 to 58 of record 1's descriptive text hold the default agency; embedded
        ' null characters are stripped so an unfilled field tests as blank.
        DefaultMonAgcy = Mid(Desc.DescriptiveText, 53, 6)
        DefaultMonAgcy = Replace(DefaultMonAgcy, vbNullChar, "")
        If Trim(DefaultMonAgcy) = "" Then DefaultMonAgcy = gblAgency
        ' If both record 1 and gblAgency are blank, a fixed literal is used, so every exported
        ' line gets an agency.
        If Trim(DefaultMonAgcy) = "" Then DefaultMonAgcy = "QUAREZA"

        ' Starts at 2 because record 1 is the header.
        For I = 2 To MarksToExport

            FileGet(FileNumIn, Desc, I)

            ' Both tests run on every record because And does not short-circuit; a record needs a
            ' positive numeric SSNum and a PID isValidPID accepts.
            If Val(Desc.SSNum) > 0 And isValidPID(Desc.Pid) Then

                PID = Fmt3(Desc.Pid, 6)
                Desig = Fmt3(Desc.Designation, 50)

                Desig = Trim(Desig)

                ' "D" records take the monitoring agency symbol and any other code takes the
                ' receiver agency symbol; a blank result falls back to the default two lines
                ' below.
                If Desc.DRCode = "D" Then

                    Agency = Desc.MonAgcySymbol

                    Agency = RemNull(Agency)

                Else

                    Agency = Desc.RcvrAgcySymbol

                    Agency = RemNull(Agency)

                End If

                If Trim(Agency) = "" Then Agency = DefaultMonAgcy

                ' HTech is tested first: "E" and "X" give 9/10-wide coordinates tagged HH1, "W"
                ' gives 8/9-wide tagged HH2, and only if none match does HSource "A" give HH1; any
                ' other record writes nothing.
                If Desc.HTech = "E" Then

                    'Even Better

                    'Bureau handheld format uses DMS with no decimals and separators.  So just remove the delimiters.

                    LatOut = Fmt3(Desc.Latitude, 9)
                    LngOut = Fmt3(Desc.Longitude, 10)

                    ' Print adds no line end, so the two Print calls and the PrintLine form one
                    ' line: PID|Desig|<Hemi1><Lat>|<Hemi2><Lng>|HH1|Agency.
                    Print(FileNumOut, PID & "|" & Desig & "|" & Desc.Hemi1)
                    Print(FileNumOut, LatOut & "|" & Desc.Hemi2 & LngOut & "|")

                    PrintLine(FileNumOut, "HH1|" & Trim(Agency))

                ElseIf Desc.HTech = "X" Then

                    'GPS RTK Very Good

                    LatOut = Fmt3(Desc.Latitude, 9)
                    LngOut = Fmt3(Desc.Longitude, 10)

                    Print(FileNumOut, PID & "|" & Desig & "|" & Desc.Hemi1)
                    Print(FileNumOut, LatOut & "|" & Desc.Hemi2 & LngOut & "|")

                    PrintLine(FileNumOut, "HH1|" & Trim(Agency))

                ElseIf Desc.HTech = "W" Then

                    'GPS Nav
                    LatOut = Fmt3(Desc.Latitude, 8)
                    ' Each coordinate is one width narrower than in the other branches, and the
                    ' tag written is HH2.
                    LngOut = Fmt3(Desc.Longitude, 9)

                    Print(FileNumOut, PID & "|" & Desig & "|" & Desc.Hemi1)
                    Print(FileNumOut, LatOut & "|" & Desc.Hemi2 & LngOut & "|")

                    PrintLine(FileNumOut, "HH2|" & Trim(Agency))

                ElseIf Desc.HSource = "A" Then

                    'GPS Other

                    LatOut = Fmt3(Desc.Latitude, 9)
                    LngOut = Fmt3(Desc.Longitude, 10)

                    Print(FileNumOut, PID & "|" & Desig & "|" & Desc.Hemi1)
                    Print(FileNumOut, LatOut & "|" & Desc.Hemi2 & LngOut & "|")

                    PrintLine(FileNumOut, "HH1|" & Trim(Agency))

                End If

            End If

        Next

        ' Only the two handles opened here are closed; other open files stay open.
        FileClose(FileNumIn, FileNumOut)
    End Sub
    Sub mnuHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click

        frmAbout.ShowDialog()

    End Sub
    ''' <summary>
    ''' Imports chosen stations from a .dat or .ds file into DesFile as new records, asking for a
    ''' starting SSN and the parts to insert.
    ''' </summary>
    Sub mnuImportDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportDat.Click

        'Imbed from the GPPC dat file, except from 'ds' file :-)
        Dim Datalines() As String = Nothing
        Dim DDLines() As String = Nothing
        Dim PIDDex() As Integer = Nothing
        Dim PIDIndex() As String = Nothing
        Dim H80Line As String = Nothing
        Dim ExpFileName As String = ""
        Dim AddElev As Boolean
        Dim PIDLineNum As Integer
        Dim ErrorMsg As String = ""
        Dim HighestSSN As Short
        Dim InsertHeading As Boolean
        Dim InsertPos As Boolean
        Dim Dsht As Integer
        Dim DataLineNum As Short
        Dim NumLinesOut As Integer
        Dim ThisRecord As Integer
        Dim HASrc As String = ""
        Dim OrigPID As String = ""
        Dim HAFile, DatFile As String
        Dim DatFileNumber As Short
        Dim RecMax As Integer
        Dim k As Object
        Dim lstMarks(9999) As String
        Dim MarksToExport As Short
        Dim TempDsdataPID As String
        Dim InsertText As Boolean
        Dim DsdataFileName As String = ""
        Dim DsdataFile As String
        Dim i As Short
        Dim PIDCount As Short
        Dim SSN As Short
        Dim NumLines As Integer
        Dim HSSNFileName As String

        'Get the .dat filename.

        ReDim Datalines(0)
        ReDim PIDIndex(0)
        ReDim PIDDex(0)
        ReDim DDLines(0)

        ' Until the handler changes at OpenDsdataError, any error goes to Cleanup.
        On Error GoTo Cleanup

        With OFD1
            .Filter = "Data Files (*.dat;*.ds)|*.dat;*.ds"
            .Title = "Open Dat File"
            ' The last file and folder are kept in the registry under the application title and
            ' restored as the dialog's defaults.
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDatFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDatDirectory", "")
            .DefaultExt = "dat"
            ' Cancelling the file dialog ends the import before anything is changed.
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        End With

        DatFile = OFD1.FileName

        With dlgIntOpt

            ' All four options are reset to checked every time the dialog opens.
            .chkHeading.CheckState = CheckState.Checked
            .chkPosition.CheckState = CheckState.Checked
            .chkElevation.CheckState = CheckState.Checked
            .chkText.CheckState = CheckState.Checked

        End With


        dlgIntOpt.ShowDialog()

        If dlgIntOpt.chkHeading.CheckState = CheckState.Checked Then InsertHeading = True Else InsertHeading = False
        If dlgIntOpt.chkPosition.CheckState = CheckState.Checked Then InsertPos = True Else InsertPos = False
        If dlgIntOpt.chkElevation.CheckState = CheckState.Checked Then AddElev = True Else AddElev = False
        If dlgIntOpt.chkText.CheckState = CheckState.Checked Then InsertText = True Else InsertText = False

        ' An empty Tag on dlgIntOpt ends the import.
        If dlgIntOpt.Tag = "" Then Exit Sub

        ' Elevation alone is not enough; at least heading, position or text must be chosen.
        If InsertHeading = False And InsertPos = False And InsertText = False Then Exit Sub

        'Save the directory and filename

        SaveSetting(My.Application.Info.Title, "Settings", "LastDatDirectory", Path.GetDirectoryName(OFD1.FileName))
        SaveSetting(My.Application.Info.Title, "Settings", "LastDatFullName", OFD1.FileName)

        frmOptions.cboChoices.Items.Clear()

        DatFileNumber = FreeFile()

        DatFile = OFD1.FileName

        ' A zero-length file is rejected before it is processed.
        If FileLen(DatFile) = 0 Then

            MsgBox("File empty!")

            Exit Sub

        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Refresh()
        Call UnixToDOS(DatFile, ErrorMsg)

        Call GetMarkListing(DatFile, DDLines)

        ' With no listing, Cleanup shows ErrorMsg under an empty error description, since no
        ' runtime error was raised.
        If DDLines Is Nothing = True Then

            ErrorMsg = "No descriptions found in .dat file!"

            GoTo Cleanup

        Else

            Call SortStringList(DDLines, 8)

            With frmListings

                .lstChoices.Items.Clear()

                ' UBound is taken as the count and the loop starts at 1, so element 0 is never
                ' listed; blank entries are skipped.
                MarksToExport = UBound(DDLines)

                For i = 1 To MarksToExport

                    If Trim(DDLines(i)) <> "" Then .lstChoices.Items.Add(DDLines(i))

                Next

            End With

            NumLines = 480

            Cursor.Current = Cursors.Default

            With frmListings

                .WindowState = FormWindowState.Normal
                .Width = 317
                ' Centres horizontally; on a 1920-pixel-wide screen the left edge is (1920 - 317)
                ' \ 2 = 801.
                .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) \ 2

                .SizeForm()

                .lstChoices.SelectionMode = SelectionMode.MultiExtended
                .lstChoices.Width = .ClientRectangle.Width
                ' The list fills the client area except a 23-pixel strip, where the button sits 2
                ' pixels below the list.
                .lstChoices.Height = .ClientRectangle.Height - 23
                .lstChoices.Top = 0
                .lstChoices.Left = 0

                .cmdOkay.Width = .ClientRectangle.Width
                .cmdOkay.Left = 0
                .cmdOkay.Top = .lstChoices.Height + 2

                .Text = "Select Station(s) to import:"

                .ShowDialog()

                .WindowState = FormWindowState.Normal

                .Height = 82

            End With

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Me.Refresh()

            DataLineNum = 0

            ' This checks that the list had items, not that any were selected; with no selection
            ' MarksToExport is 0 and the loop below writes nothing.
            If frmListings.lstChoices.Items.Count = 0 Then

                Cursor.Current = System.Windows.Forms.Cursors.Default

                Exit Sub

            End If

            For Each k In frmListings.lstChoices.SelectedItems

                DataLineNum = DataLineNum + 1

                ' The first six characters of each selected line are taken as its PID; lstMarks
                ' has room for indexes 1 to 9999.
                lstMarks(DataLineNum) = Strings.Left(k.ToString, 6)

            Next

            MarksToExport = DataLineNum

            DatFileNumber = FreeFile()

            RecMax = Len(Desc)
            ' The current record count; new records are appended after it.
            NumLinesOut = CType((FileLen(DesFile) / RecMax), Integer)

            ' From here on, errors report a generic read failure instead of the message in
            ' Cleanup.
            On Error GoTo OpenDsdataError

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' FTA loads the .dat lines into Datalines that GetPIDIndex and GetDsht then read.
            FTA(DatFile, Datalines, OrigPID, ErrorMsg, False)

            ' GetHighestSSN leaves its result in HighSSN, copied here for the prompt.
            Call GetHighestSSN(ErrorMsg) : HighestSSN = HighSSN

            FileOpen(DatFileNumber, DesFile, OpenMode.Random, , OpenShare.Shared, RecMax)

            If ErrorMsg <> "" Then GoTo Cleanup

            ' The prompt shows the highest SSN in use and offers the next one as the default.
            HSSNFileName = "Enter Starting SSN:" & vbLf & "(Highest SSN used - " & Str(HighestSSN) & ")"

            ' Val of an empty or non-numeric reply gives 0, which ends the import.
            SSN = Val(InputBox(HSSNFileName, "Input From .dat", Str(HighestSSN + 1)))
            If SSN = 0 Then
                FileClose(DatFileNumber)
                Exit Sub
            End If

            ToolStripStatusLabel1.Text = "Loading data..." 'Display status
            PB.Maximum = MarksToExport                     'Set progress bar
            PB.Value = 0
            PB.Visible = True                              'Position progress bar

            ' GetPIDIndex fills PIDIndex with the PIDs found and PIDDex with the matching values
            ' later passed to GetDsht as the starting line.
            Call GetPIDIndex(Datalines, PIDDex, PIDIndex, PIDCount)

            ' Five leading spaces offset the search string so that, with six-character entries,
            ' the nth PID starts at position 6n.
            TempDsdataPID = Space(5) & Join(PIDIndex, "")

            ThisRecord = NumLinesOut

            For DataLineNum = 1 To MarksToExport

                PB.Value = DataLineNum 'Increase progress bar

                ' InStr position divided by 6 gives the index into PIDDex, e.g. position 18 gives
                ' 3; a PID not found gives position 0, so PIDDex(0) is used.
                PIDLineNum = CType((InStr(1, TempDsdataPID, lstMarks(DataLineNum), CompareMethod.Binary) / 6), Integer)

                Dsht = PIDDex(PIDLineNum)

                ' Desc is cleared first so fields GetDsht does not set carry nothing from the
                ' previous station.
                ClearDescVariable()

                ThisRecord = ThisRecord + 1 'increase buffer by one

                ' RecordNumber maps each SSN to its physical record; a nonzero entry marks the SSN
                ' as taken.
                RecordNumber(SSN) = ThisRecord

                ' GetDsht fills Desc from the dat lines starting at Dsht, limited by the chosen
                ' options; the SSN and codes set below overwrite its values.
                GetDsht(lstMarks(DataLineNum), Datalines, Dsht, InsertPos, AddElev, InsertHeading, InsertText, ErrorMsg)

                ' Always four digits, e.g. SSN 27 is stored as "0027".
                Desc.SSNum = SSN.ToString("0000")

                ' Inserting a heading marks the record with DRCode "R" and RecCode "M".
                If InsertHeading = True Then

                    Desc.DRCode = "R"
                    Desc.RecCode = "M"

                End If

                FilePut(DatFileNumber, Desc, ThisRecord)

                'Find next available SSN

                Do

                    ' The SSN always advances at least once, then skips every SSN already mapped;
                    ' starting at 100 with 101 taken, the next station gets 102.
                    SSN = SSN + 1

                    If RecordNumber(SSN) = 0 Then Exit Do

                Loop

            Next

            frmListings.Close()

            FileClose(DatFileNumber)

            ' ReIndex runs on the closed file so it sees all appended records.
            Call ReIndex(DesFile, ErrorMsg)

            If ErrorMsg <> "" Then GoTo Cleanup

            frmDescription.LoadSSNBox()

            PB.Visible = False
            ToolStripStatusLabel1.Text = ""
            Cursor.Current = System.Windows.Forms.Cursors.Default

            MsgBox("Done!")

            Exit Sub

        End If

' Any error after the handler switch ends here with the same message, whatever its cause.
OpenDsdataError:

        FileClose()

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = System.Windows.Forms.Cursors.Default

        MsgBox("Error Reading Dsdata File!")

        Exit Sub

Cleanup:

        FileClose()

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Error 32755 leaves without a message box.
        If Err.Number = 32755 Then Exit Sub

        MsgBox(Err.Description & vbNewLine & ErrorMsg, MsgBoxStyle.Critical, My.Application.Info.Title)

    End Sub
    Sub mnuImpUnified_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImpUnified.Click

        Dim errmsg As String = ""

        On Error GoTo ERH

        With OFD1
            .Filter = "Unified Description Files (*.ha;*.lst)|*.ha;*.lst"
            .Title = "Import Unified Description File"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "lst"
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        End With

        ' ImportBlueBook reads the file named in the shared BbkFile, so it must be set before the
        ' call.
        BbkFile = OFD1.FileName

        Call ImportBlueBook(errmsg)

        If errmsg <> "" Then GoTo ERH

        frmDescription.LoadSSNBox()

        MsgBox(OFD1.FileName & " Imported!", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "Import Unified Description File")

        Exit Sub

ERH:

        FileClose()
        ' When reached through errmsg, Err.Description is empty and only errmsg carries the
        ' reason.
        MsgBox(Err.Description & vbNewLine & errmsg, MsgBoxStyle.Exclamation, "Import Unified Description File")
        SaveErrorInfo(Err.Description, errmsg, Name, sender.name)

    End Sub
    Sub mnuInsertLoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertLoc.Click

        Dim AppendDesc As Short
        Dim FileNumIn As Short
        Dim RecMax As Integer
        Dim MaxPhysRecs As Integer
        Dim Lat, Lng As Double
        Dim NumTowns As Short
        Dim Ftmp As String = ""
        Dim InsLocation As String = ""
        Dim MarkLoc As String = ""
        Dim r As Integer, DescCnt As Short
        Dim TownsFile As String = ""

        On Error GoTo SaveError

        ' The number of towns to include defaults to 3 when no setting is saved.
        NumTowns = CType(Val(GetSetting(My.Application.Info.Title, "Settings", "NumTowns", "3")), Short)

        AppendDesc = CType(MsgBox("Warning!" & vbNewLine & "This will insert approximate location text in all 'D', 'R-F', and 'R-T' Descriptions!" & vbNewLine & "Towns.txt file must be up-to-date!" & vbNewLine & "Continue?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Insert Approximate Locations"), Short)

        ' Choosing No leaves the file untouched.
        If AppendDesc = MsgBoxResult.No Then Exit Sub

        RecMax = Len(Desc)
        ' Same count-by-division as the export; records 2 onward are scanned.
        MaxPhysRecs = CType((FileLen(DesFile) / RecMax), Integer)

        PB.Maximum = MaxPhysRecs
        PB.Value = 0
        PB.Visible = True

        ToolStripStatusLabel1.Text = "Inserting approx loc..."

        FileNumIn = FreeFile()

        FileOpen(FileNumIn, DesFile, OpenMode.Random, , , RecMax)

        For r = 2 To MaxPhysRecs

            ' Desc is cleared before each read so a short read cannot leave fields from the
            ' previous record.
            ClearDescVariable()

            FileGet(FileNumIn, Desc, r)

            ' CA and MX use their own towns lists. Every other country code, including blank, uses
            ' USTowns.txt (the layout ApproxLocation reads; Towns.txt is the short layout of the towns plots).
            Select Case Desc.Country
                Case "CA"
                    TownsFile = "CATowns.txt"
                Case "MX"
                    TownsFile = "MXTowns.txt"
                Case Else
                    TownsFile = "USTowns.txt"

            End Select

            ' RecCode " ", "F" and "T" are the 'D', 'R-F' and 'R-T' descriptions named in the
            ' warning.
            If Desc.RecCode = " " Or Desc.RecCode = "F" Or Desc.RecCode = "T" Then

                MarkLoc = Trim(Desc.DescriptiveText)

                'Check for a GPPC computed location.  If it is there, don't add approx location.

                If Strings.Left(MarkLoc, 19) <> "THE MARK IS LOCATED" And _
                    Strings.Left(MarkLoc, 22) <> "THE STATION IS LOCATED" Then

                    ' Records lacking either coordinate are skipped and not written.
                    If Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then

                        Lat = DMSToRad(Desc.Latitude)
                        Lng = DMSToRad(Desc.Longitude)

                        ' Only latitude takes a sign from its hemisphere; longitude is passed as
                        ' DMSToRad returns it.
                        If Desc.Hemi1 = "S" Then Lat = -Lat

                        Call frmDescText.ApproxLocation(Lat, Lng, InsLocation, NumTowns, Desc.County, Desc.State, TownsFile)

                        ' When no town is found, the text still gains two leading line breaks
                        ' before the original description.
                        If InsLocation = "No towns" Then InsLocation = ""

                        ' The location is placed in front of the trimmed original text, separated
                        ' by a blank line, and the record is rewritten in place.
                        Ftmp = InsLocation & vbCrLf & vbCrLf & MarkLoc

                        Desc.DescriptiveText = Ftmp

                        FilePut(FileNumIn, Desc, r)

                        DescCnt = DescCnt + 1

                        PB.Value = r            'increase progress bar

                    End If

                End If

            End If

        Next

        FileClose(FileNumIn)

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        ' Counts only records actually rewritten; the progress bar also moves only on those.
        MsgBox(DescCnt.ToString & " Descriptions updated!")

        Exit Sub

SaveError:

        FileClose()

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub

    ''' <summary>
    ''' The position and quad items act as a pair; clicking either flips both, and the quad state is
    ''' saved as "True" or "False".
    ''' </summary>
    Sub mnuInxPos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInxPos.Click

        If mnuInxPos.Checked = True Then

            mnuInxPos.Checked = False
            mnuInxQuad.Checked = True

        Else

            mnuInxPos.Checked = True
            mnuInxQuad.Checked = False

        End If

        SaveSetting(My.Application.Info.Title, "Settings", "InxQuad", CStr(mnuInxQuad.Checked))

    End Sub

    ''' <summary>
    ''' Mirror of the position handler; both write the same InxQuad setting.
    ''' </summary>
    Sub mnuInxQuad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInxQuad.Click

        If mnuInxQuad.Checked = True Then

            mnuInxQuad.Checked = False
            mnuInxPos.Checked = True

        Else

            mnuInxQuad.Checked = True
            mnuInxPos.Checked = False

        End If

        SaveSetting(My.Application.Info.Title, "Settings", "InxQuad", CStr(mnuInxQuad.Checked))

    End Sub

End Class
