' Three menu handlers on the main form work on the random-access .des file through the shared Desc
' record buffer and the DesFile path. The stability command reads records 2 onward and maps each
' record's two-digit surface setting to a proposed StabOver code: A, B, C, D or blank. It previews
' the records whose code differs and, on confirmation, calls ChangeStabCodes, which repeats the
' same rules and writes the changes back. The import command asks for a state and county, fetches
' the county's mark list from BaseUrl and then data for each kept mark, appends one record per
' mark with consecutive SSNs, and reindexes the file. Each FileGet or LoadDescFromIDB overwrites
' whatever record Desc held before.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuChangeStabCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStabCodes.Click
        Dim strError As String = ""
        Dim i As Short
        Dim j As Integer
        Dim LastNum As Integer
        Dim RecLength As Integer
        Dim Stab As String = ""
        Dim Txt As String = ""
        Dim TempSurfSet As String = ""
        On Error GoTo ErrorHandler

        ' FileLen raises an error for a missing file, so this check comes first and gives a plain
        ' message instead.
        If Not IO.File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If
        RecLength = Len(Desc)

        ' LastNum is the number of records, using the fixed length of the Desc structure: a
        ' 3000-byte file with 300-byte records gives 10. CInt rounds, so a trailing partial record
        ' longer than half a record counts as one more.
        LastNum = CInt(FileLen(DesFile) / RecLength)

        ' Record 1 is never examined by this pass, so a file with only one record has nothing to
        ' propose.
        If LastNum <= 1 Then Exit Sub

        i = FreeFile()
        ' Txt gathers one fixed-width line per record whose code would change: SSN, designation
        ' padded to 30, surface setting, phrase padded to 32, the old code (O) and the new code
        ' (N).
        Txt &= "SSN" & "   " & "DESIGNATION                     " & "SC" & "  " & "SETTING PHRASE                    " & "O" & "  " & "N" & vbCrLf

        FileOpen(i, DesFile, OpenMode.Random, , , RecLength)

        For j = 2 To LastNum
            FileGet(i, Desc, j)

            TempSurfSet = Fmt(Desc.SurfSet, "00")
            Stab = Trim$(RemNull(Desc.StabOver))

            ' Any record whose SurfMkr has a nonzero numeric value is left alone, whatever its
            ' setting.
            If Val(Desc.SurfMkr) Then Continue For

            ' Select Case runs only the first matching Case. Settings 49 and 59 are handled here
            ' and never reach the 46-65 range below, so a 49 or 59 record without both depths
            ' above 3 gets no proposal at all rather than B.
            Select Case TempSurfSet
                Case "49", "59"
                    If Not (Val(Desc.RPDepth) > 3 And Val(Desc.SleeveDepth) > 3) Then Continue For
                    If Stab = "A" Then Continue For
                    Txt &= Desc.SSNum & "  " _
                    & Fmt3(Desc.Designation, 30) & "  " _
                    & Fmt3(Desc.SurfSet, 2) & "  " _
                    & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                    & Stab & "  " _
                    & "A" & vbCrLf
                Case "40", "41", "66"
                    If Stab = "A" Then Continue For

                    Txt &= Desc.SSNum & "  " _
                    & Fmt3(Desc.Designation, 30) & "  " _
                    & Fmt3(Desc.SurfSet, 2) & "  " _
                    & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                    & Stab & "  " _
                    & "A" & vbCrLf
                ' The range "46" To "65" is a string comparison. With two-digit text it matches
                ' the same settings as the numbers 46 to 65, apart from 49 and 59, which are taken
                ' above.
                Case "36", "37", "38", "39", "46" To "65"
                    If Stab = "B" Then Continue For

                    Txt &= Desc.SSNum & "  " _
                    & Fmt3(Desc.Designation, 30) & "  " _
                    & Fmt3(Desc.SurfSet, 2) & "  " _
                    & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                    & Stab & "  " _
                    & "B" & vbCrLf
                Case "07", "32", "34", "35", "45", "80"
                    ' For settings in this group, records whose State is MI are skipped and keep
                    ' their current code.
                    If Stab = "C" Or Desc.State = "MI" Then Continue For
                    Txt &= Desc.SSNum & "  " _
                    & Fmt3(Desc.Designation, 30) & "  " _
                    & Fmt3(Desc.SurfSet, 2) & "  " _
                    & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                    & Stab & "  " _
                    & "C" & vbCrLf
                ' For setting 00, a record with Condition Z is listed with a blank new-code
                ' column; other 00 records are proposed D.
                Case "00"
                    If Stab <> " " And Desc.Condition = "Z" Then
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "   " _
                        & vbCrLf
                    Else
                        If Stab = "D" Then Continue For
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "  " _
                        & "D" & vbCrLf
                    End If
                Case "02", "04", "09", "15", "16", "17", "21", "30", "31", "33"
                    If Stab = "D" Then Continue For

                    Txt &= Desc.SSNum & "  " _
                    & Fmt3(Desc.Designation, 30) & "  " _
                    & Fmt3(Desc.SurfSet, 2) & "  " _
                    & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                    & Stab & "  " _
                    & "D" & vbCrLf
            End Select
        Next

        FileClose(i)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        If strError <> "" Then GoTo ErrorHandler
        ' The proposal is shown before the confirmation prompt so the user can review it first.
        ViewFile(Txt, False, 0, "Proposed Changes", "N", False, False, False, "txt")

        frmEdit.Refresh()
        If MsgBox("Make changes To Stability?", MsgBoxStyle.YesNo, "Change Stability") = MsgBoxResult.Yes Then
            ' CloseForm is called on frmViewIt before writing. Txt is passed by reference and
            ' still holds the proposal, so the second view shows the proposal followed by
            ' ChangeStabCodes' own header and its list of records written.
            CloseForm("frmViewIt", "Text")

            ChangeStabCodes(Txt, LastNum)

            If strError <> "" Then GoTo ErrorHandler
            ViewFile(Txt, False, 0, "Stabilities Changed", "N", False, False, False, "txt")
        End If
        Exit Sub

ErrorHandler:
        ' FileClose with no argument closes every file opened with FileOpen, which includes the
        ' handle left open if an error occurs inside the read loop.
        FileClose()

        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuChangeStabCodes.click")
        Exit Sub
    End Sub

    ''' <summary>The write pass of Change > Stability Codes: records 2 to LastNum get the codes
    ''' proposed, and Txt gets a header and a line for each change written.</summary>
    Friend Sub ChangeStabCodes(ByRef Txt As String, ByVal LastNum As Integer)
        Dim i As Short
        Dim j As Integer
        Dim RecLength As Integer = Len(Desc)
        Dim Stab As String = ""
        Dim TempSurfSet As String = ""

        i = FreeFile()
        ' The header is appended rather than assigned, so the caller's existing text is kept above
        ' it.
        Txt &= "SSN" & "   " & "DESIGNATION                     " & "SC" & "  " & "SETTING PHRASE                    " & "O" & "  " & "N" & vbCrLf

        FileOpen(i, DesFile, OpenMode.Random, , , RecLength)

        For j = 2 To LastNum
            FileGet(i, Desc, j)

            TempSurfSet = Fmt(Desc.SurfSet, "00")
            Stab = Trim$(RemNull(Desc.StabOver))

            ' This is the same skip rule as the preview, so records with a nonzero SurfMkr are
            ' never written.
            If Val(Desc.SurfMkr) Then Continue For

            ' These cases repeat the preview's rules, so what was shown is what gets written,
            ' apart from the phrase checks after the Select. Inside the Select, a record is
            ' written back with FilePut only when its code changes, except for setting 00.
            Select Case TempSurfSet
                Case "49", "59"
                    If Val(Desc.RPDepth) > 3 And Val(Desc.SleeveDepth) > 3 Then
                        If Stab <> "A" Then
                            Txt &= Desc.SSNum & "  " _
                            & Fmt3(Desc.Designation, 30) & "  " _
                            & Fmt3(Desc.SurfSet, 2) & "  " _
                            & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                            & Stab & "  " _
                            & "A" & vbCrLf
                            Desc.StabOver = "A"
                            FilePut(i, Desc, j)
                        End If
                    End If
                Case "40", "41", "66"
                    If Stab <> "A" Then
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "  " _
                        & "A" & vbCrLf
                        Desc.StabOver = "A"
                        FilePut(i, Desc, j)
                    End If
                Case "36", "37", "38", "39", "46" To "65"
                    If Stab <> "B" Then
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "  " _
                        & "B" & vbCrLf
                        Desc.StabOver = "B"
                        FilePut(i, Desc, j)
                    End If
                Case "07", "32", "34", "35", "45", "80"
                    If Stab <> "C" And Desc.State <> "MI" Then
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "  " _
                        & "C" & vbCrLf
                        Desc.StabOver = "C"
                        FilePut(i, Desc, j)
                    End If
                Case "00"
                    If Stab <> " " And Desc.Condition = "Z" Then
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "   " _
                        & vbCrLf
                        Desc.StabOver = " "
                    Else
                        If Stab <> "D" Then
                            Txt &= Desc.SSNum & "  " _
                            & Fmt3(Desc.Designation, 30) & "  " _
                            & Fmt3(Desc.SurfSet, 2) & "  " _
                            & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                            & Stab & "  " _
                            & "D" & vbCrLf
                            Desc.StabOver = "D"
                        End If
                    End If
                    ' For setting 00 the record is written back even when neither branch changed
                    ' it.
                    FilePut(i, Desc, j)
                Case "02", "04", "09", "15", "16", "17", "21", "30", "31", "33"
                    If Stab <> "D" Then
                        Txt &= Desc.SSNum & "  " _
                        & Fmt3(Desc.Designation, 30) & "  " _
                        & Fmt3(Desc.SurfSet, 2) & "  " _
                        & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                        & Stab & "  " _
                        & "D" & vbCrLf
                        Desc.StabOver = "D"
                        FilePut(i, Desc, j)
                    End If
            End Select

            ' The phrase checks run after the Select for every record not skipped by SurfMkr and
            ' override whatever code the Select set, so a record can appear twice in Txt. The O
            ' column still shows the code read from the file because Stab is not updated. These
            ' records are logged and written even when they already have the target code.
            If InStr(Desc.SurfSetPhrase, "ON BEDROCK") > 0 Then
                Txt &= Desc.SSNum & "  " _
                & Fmt3(Desc.Designation, 30) & "  " _
                & Fmt3(Desc.SurfSet, 2) & "  " _
                & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                & Stab & "  " _
                & "A" & vbCrLf
                Desc.StabOver = "A"
                FilePut(i, Desc, j)
            ElseIf InStr(Desc.SurfSetPhrase, "SIPHON") > 0 Then
                Txt &= Desc.SSNum & "  " _
                & Fmt3(Desc.Designation, 30) & "  " _
                & Fmt3(Desc.SurfSet, 2) & "  " _
                & Fmt3(Desc.SurfSetPhrase, 32) & "  " _
                & Stab & "  " _
                & "C" & vbCrLf
                Desc.StabOver = "C"
                Desc.SurfSet = "32"
                FilePut(i, Desc, j)
            End If

        Next
        FileClose(i)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
    End Sub

    Private Sub mnuImpAllMksStCo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImpAllMksStCo.Click
        Dim arrAllMarks(), AllMarks() As String
        Dim vReDoNum As Short
        Dim strError As String = ""
        Dim strURL As String = ""
        Dim fn As Short
        Dim ThisSSN As Short
        Dim strPrompt As String = ""
        Dim LastNum As Integer
        Dim BeginNum As Integer
        Dim strState As String = ""
        Dim strCounty As String = ""
        Dim strFipsCodes As String = ""

        On Error GoTo ErrorHandler

        fn = FreeFile()

        ' The same frmOptions dialog is used twice: first loaded with states and preset to
        ' gblState, then reloaded with that state's counties and preset to gblCounty.
        LoadComboRegion(frmOptions.cboChoices, "State", "US")
        frmOptions.cboChoices.Text = gblState
        frmOptions.Text = "Select State:"
        frmOptions.ShowDialog(Me)

        ' Only the first two characters of the chosen state entry are kept as the state code.
        strState = Strings.Left(frmOptions.cboChoices.Text, 2)
        LoadComboRegion(frmOptions.cboChoices, "County", strState)
        frmOptions.cboChoices.Text = gblCounty
        frmOptions.Text = "Select County:"
        frmOptions.ShowDialog(Me)
        strCounty = Trim(frmOptions.cboChoices.Text)

        ' GetStateCo fills strFipsCodes from the state and county. If Val of it is zero, which
        ' includes empty or non-numeric text, the import stops. The county is sent in the request
        ' by this code, not by name.
        GetStateCo(strState, strCounty, strFipsCodes)

        If Val(strFipsCodes) = 0 Then
            strError = "Invalid Fips Code!"
            GoTo ErrorHandler
        End If

        sbStatusBar.Items(0).Text = "Getting Mark List..."

        strURL = BaseUrl & "/retrieveMarkData/marks_by_county?state=" &
            strState & "&county=" & strFipsCodes

        GetIntData(strURL, strRXD, gblTimeOut, 3, strError)
        If strError <> "" Then GoTo ErrorHandler

        ParseHTMLAllMks(strRXD, AllMarks, strError)
        If strError <> "" Then GoTo ErrorHandler

        ' Each parsed entry is fixed-width. Entries with W in columns 129-130 are blanked; the
        ' rest are cut to the six characters starting at column 7, which are the values passed to
        ' the data fetch.
        For vReDoNum = LBound(AllMarks) To UBound(AllMarks)
            If Trim(Mid(AllMarks(vReDoNum), 129, 2)) = "W" Then
                AllMarks(vReDoNum) = ""
            Else
                AllMarks(vReDoNum) = Mid(AllMarks(vReDoNum), 7, 6)
            End If
        Next

        ' This removes the blanks left by the W filter and any duplicate values. A False return
        ' goes to the handler with strError still empty, so only Err.Description is shown.
        If Not RemDupsAndBlanksInArray(AllMarks, True, False) Then GoTo ErrorHandler

        Cursor.Current = Cursors.WaitCursor

        GetHighestSSN(strError)
        If strError <> "" Then GoTo ErrorHandler

        strPrompt = "Enter Starting SSN:" & vbLf &
                        "(Highest SSN used - " & HighSSN.ToString & ")"
        ' ThisSSN is a Short, so non-numeric input or Cancel gives 0, which ends the import, and
        ' values above 32767 raise an overflow into the error handler. The default offered is
        ' HighSSN + 1.
        ThisSSN = Val(InputBox(strPrompt, "Input From .dat", (HighSSN + 1).ToString))
        If ThisSSN = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        PB.Maximum = UBound(AllMarks) + 1
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."

        GetIDBDataForAllJson(AllMarks, arrAllMarks, gblTimeOut, strError, False)
        If strError <> "" Then GoTo ErrorHandler

        ' Here LastNum holds the record length, not a record number; it sets the random-access
        ' record size and divides the file length below.
        LastNum = Len(Desc)

        fn = FreeFile()

        FileOpen(fn, DesFile, OpenMode.Random, , OpenShare.Shared, LastNum)

        ' BeginNum becomes the number of records already in the file, and one is added so new
        ' records are appended after the last one. A 3000-byte file with 300-byte records starts
        ' writing at record 11; a file shorter than one record starts at record 1.
        If LOF(fn) >= LastNum Then
            BeginNum = CInt(LOF(fn) / LastNum)
        End If

        BeginNum += 1

        For vReDoNum = LBound(arrAllMarks) To UBound(arrAllMarks)
            ' Desc is cleared before each load so fields from the previous mark cannot carry over
            ' into the next record.
            ClearDescVariable()

            LoadDescFromIDB(arrAllMarks(vReDoNum), "", "", True, False, True, False, strError)

            ' An empty Pid ends the whole loop, so marks after the first failed load are not
            ' written, while those already written stay in the file.
            If Desc.Pid = "" Then
                Exit For
            End If

            Desc.DRCode = "R"
            Desc.RecCode = "M"
            ' The SSN is written as four digits, so 12 becomes "0012", and each following mark
            ' gets the next SSN.
            Desc.SSNum = ThisSSN.ToString("0000")
            ' FileVersion comes from the application version: major 3 and minor 7 give "03.07".
            Desc.FileVersion = Fmt(My.Application.Info.Version.Major, "00") & "." &
                               Fmt(My.Application.Info.Version.Minor, "00")
            Desc.EndOfRecMkr = "@"

            FilePut(fn, Desc, BeginNum)
            BeginNum += 1

            ThisSSN += 1
        Next

        FileClose(fn)

        ' ReIndex runs only after the file is closed, and the SSN list on frmDescription is then
        ' reloaded so the new records appear.
        ReIndex(DesFile, strError)
        If strError <> "" Then GoTo ErrorHandler

        frmDescription.LoadSSNBox()

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default

        MsgBox("Done!")

        Exit Sub

ErrorHandler:
        ' This cleanup mirrors the success path, so the progress bar, status text and cursor are
        ' reset after any failure, including the jumps taken when strError is set.
        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        MsgBox(Err.Description & vbCrLf & strError, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strError, Me.Name, sender.name)
        Exit Sub
    End Sub

End Class
