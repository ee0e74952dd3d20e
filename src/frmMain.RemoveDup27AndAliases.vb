Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuRemDup27Recs_Click(sender As Object, e As EventArgs) Handles mnuRemDup27Recs.Click
        'For use with files that were on the same survey mark that apparently has more than one stamping, thus making a 27 record (set).
        'Later we discovered that these are not really recovery marks. 
        'Deletes records where the description value in column 7 is the same in the later entries.
        'Also inserts orthometric and ellipsoid reference point codes in all occupations.
        'September 20, 2013 Moved MGSt to Monumentation columns for Circa2019 format.
        'May 21, 2015 Changed All " to just " to avoid problems in reading the file. Break was in column 86.
        'October 26, 2016 Bug fix in Orthometric and Ellipsoidal reference point letters insertions. Wasn't overwriting yet.
        'August 28, 2018 added UpperCase conversion.
        'September 7, 2018 update to make conversion to Circa2019.
        'August 19, 2019 Fix to prevent an erroneous RP character from being inserted.

        Dim aryIn() As String 'Array that holds the input data.
        Dim ErrMsg As String = ""
        Dim FileName As String = ""
        Dim Pid As String = ""
        Dim ObsInit As String = ""
        Dim i As Integer
        Dim Dups As Integer 'Count of duplicates found.
        Dim BlankDups As Integer
        Dim CountInitObs As Integer

        On Error GoTo WarningErrorHandler

        With OFD1
            .Filter = "B-Files (*.bfl;*.txt;*.bbk; *.bfile)|*.bfl;*.txt;*.bbk;*.bfile|All Files (*.*)|*.*"
            .Title = "Open BFile"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", _
            "LastBFileName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", _
            "LastBFileDirectory", "")
            .DefaultExt = "bfl"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        'Get the file name.
        FileName = OFD1.FileName
        'Open the file, put it into the array.
        modFU.FTA(FileName, aryIn, Pid, ErrMsg, False)

        ' An ErrMsg from FTA reaches the handler with no runtime error set, so the message shows
        ' ErrMsg alone.
        If ErrMsg <> "" Then
            GoTo WarningErrorHandler
        End If

        Dups = RemoveDup27Records(aryIn, ErrMsg)

        For i = LBound(aryIn) To UBound(aryIn)
            If Mid(aryIn(i), 7, 4) = "*25*" Then
                If ObsInit = "" Then ' The first time through.
                    ' The prompt comes only from a *25* line whose columns 25 to 27 hold a space.
                    ' Until then ObsInit stays empty and each later *25* line is checked the same
                    ' way. An empty answer leaves ObsInit empty, so the next such line prompts
                    ' again.
                    If InStr(Mid(aryIn(i), 25, 3), " ") > 0 Then
                        ObsInit = UCase(InputBox("Enter observer initials if one observer for all occupations", "Observer Initials"))
                        Mid(aryIn(i), 25, 3) = ObsInit
                        CountInitObs = CountInitObs + 1
                    End If
                Else
                    ' Once initials are entered, every later *25* line is overwritten, even ones
                    ' already filled. The Mid statement never changes the string length and writes
                    ' at most three characters, so two initials leave column 27 as it was.
                    Mid(aryIn(i), 25, 3) = ObsInit
                    CountInitObs = CountInitObs + 1
                End If

            Else
                If Mid(aryIn(i), 7, 4) = "*80*" And InStr(aryIn(i), "CORS ARP") > 0 Then
                    ' Advancing the loop variable here makes the For skip the next record. The
                    ' *86* line after a CORS ARP *80* never gets the A letters below, and the
                    ' following line is skipped even when it is not an *86*.
                    i = i + 1
                    ' Columns 24 to 29 are written only when columns 17 to 23 hold something and
                    ' column 24 is blank, so an existing code is kept.
                    If Mid(aryIn(i), 7, 4) = "*86*" And Trim(Mid(aryIn(i), 17, 7)) <> "" And Mid(aryIn(i), 24, 1) = " " Then
                        Mid(aryIn(i), 24, 6) = "G  N88"
                        BlankDups += 1
                    End If
                Else
                    If Mid(aryIn(i), 7, 4) = "*86*" Then
                        ' Columns 53 and 56 get an A only when blank, and existing letters are
                        ' kept.
                        If Mid(aryIn(i), 53, 1) = " " Then
                            Mid(aryIn(i), 53, 1) = "A"
                        End If
                        If Mid(aryIn(i), 56, 1) = " " Then
                            Mid(aryIn(i), 56, 1) = "A"
                        End If
                    End If
                End If
            End If

        Next i

        ' Writes back to the same FileName that was opened. An error anywhere above jumps to the
        ' handler first, so nothing is saved then.
        ATF(FileName, aryIn, Pid, ErrMsg, 0)

        MsgBox(Dups.ToString & " Duplicates removed." & vbCrLf & _
        BlankDups.ToString & " Ortho codes inserted" & vbCrLf & _
        CountInitObs.ToString & " Observer Initials Added" & vbCrLf & _
        "File renumbered and upper cased.")

        Exit Sub

        'Come here if there is a problem.
WarningErrorHandler:

        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, _
                   sender.name) 'Inputs error and project info.
        Exit Sub
    End Sub

    ''' <summary>The work of Remove Duplicate *27* Records before its observer-initials prompt: upper-cases
    ''' the BFile lines aryIn, removes the duplicates after each *27* record, renumbers the lines in steps
    ''' of 10 and adds the closing occupation; returns how many duplicates were removed.</summary>
    Friend Function RemoveDup27Records(ByRef aryIn() As String, ByRef ErrMsg As String) As Integer
        Dim aryOut() As String 'Array that holds the output data.
        Dim i As Integer
        Dim j As Integer
        Dim TempSSN As String 'Current SSN.
        Dim Dups As Integer 'Count of duplicates found.
        Dim NewSSN As Integer

        'Cap everything.
        modFU.CapAllText(aryIn)

        'Remove the duplicates.
        For i = LBound(aryIn) To UBound(aryIn) 'Outer loop works down the file.
            If Mid(aryIn(i), 7, 4) = "*27*" Then 'The start of a 27 set.
                For j = i + 1 To UBound(aryIn) 'This loop starts checking just after the start of the set.
                    ' Compares everything from column 7 on and ignores the six-character sequence
                    ' number. Only identical records directly after the *27* line are blanked, and
                    ' the first differing line ends the scan.
                    If Mid(aryIn(j), 7) = Mid(aryIn(i), 7) Then
                        aryIn(j) = ""
                        Dups = Dups + 1
                    Else 'It is something else and we are past the duplicate set.
                        Exit For
                    End If
                Next j
            End If
        Next i

        RemBlanksInArray(aryIn, aryOut, ErrMsg)

        ' Erase on aryOut only drops that variable's reference, and aryIn keeps the array just
        ' assigned to it.
        Erase aryIn : aryIn = aryOut
        Erase aryOut

        NewSSN = 0

        'Number the file and insert the orthometric and ellipsoid ref. point letters in every occupation.
        For i = LBound(aryIn) To UBound(aryIn)
            If Trim(aryIn(i)) <> "" Then 'It is not a blank line. (Shouldn't be any but who know what people do?
                If TempSSN = "" Then
                    ' Taken once, from columns 8 to 9 of the first non-blank record.
                    TempSSN = Mid(aryIn(i), 8, 2)
                End If

                NewSSN = NewSSN + 10 'Increment the SSN number.
                ' Columns 1 to 6 are replaced by a zero-padded count in steps of 10, so the third
                ' non-blank line becomes 000030.
                aryIn(i) = Format(NewSSN, "000000") & UCase(Mid(aryIn(i), 7)) 'Put in the new SSN number.

                ' After the loop j is the index of the last non-blank line, which the extra
                ' occupation is appended after.
                j = i

            End If


        Next i

        'Check the final Station's SSN. If it is same as previous occupations add another occupation.
        'Inserts the orthometric andd ellipsoid reference point letters as GSCalc needs an occupation there. GPSData records a blank occupation to carry orthometric height and a description.
        If Mid(aryIn(j), 8, 2) <> TempSSN Then
            ' ReDim Preserve sizes the array to j + 2 elements, so any lines after the last
            ' non-blank one are dropped before the extra occupation is appended.
            ReDim Preserve aryIn(j + 1)
            ' Numbered 10 past the last record, with columns 8 to 9 of the first record between
            ' asterisks. A last line numbered 000450 gives 000460 here.
            aryIn(j + 1) = Format(NewSSN + 10, "000000") & "*" & TempSSN & "*"
        End If

        Return Dups
    End Function

    Private Sub mnuSendTR_Click(sender As Object, e As EventArgs) Handles mnuSendTR.Click
        DlgTrouble.ShowDialog()
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub mnuDelAllCurText_Click(sender As Object, e As EventArgs) Handles mnuDelAllCurText.Click

        Dim Response As Short
        Dim Count As Short 'A count of the number of non-blank descriptions deleted.

        On Error GoTo WarningErrorHandler

        Response = MsgBox("Warning!" & vbCrLf & _
        "This will delete current text in all Descriptions!" & vbCrLf & _
        "Continue?", CType(vbYesNo + vbCritical, _
        MsgBoxStyle), "Delete Current Text")
        If Response = vbNo Then Exit Sub

        Count = DeleteAllCurrentText()

        MsgBox(Count.ToString & " Descriptive texts deleted!")

        Exit Sub

        'Come here if there is a problem.
WarningErrorHandler:

        ' FileClose with no argument closes every file opened with FileOpen, including fn.
        FileClose() 'Just incase.

        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, "", Me.Name, _
               sender.name) 'Inputs error and project info.
        Exit Sub
    End Sub

    ''' <summary>The work of Edit > Delete All Current Text: blanks the descriptive text of each record
    ''' after the first; returns how many records had text.</summary>
    Friend Function DeleteAllCurrentText() As Short
        Dim DescRecordLength As Integer 'To hold the length of one .DES file record.
        Dim NumRecs As Integer 'The number of description records in the .des file.
        Dim i As Integer 'Counter.
        Dim fn As Short 'to hold the file number of the .DES file.
        Dim Count As Short 'A count of the number of non-blank descriptions deleted.

        'Get record length for Des File.
        DescRecordLength = Len(Desc)

        'Get number of description records from .des file length.
        NumRecs = FileLen(DesFile) / DescRecordLength

        ' NumRecs comes from an implicit Double to Integer conversion, which rounds. A 1000-byte
        ' file with 300-byte records gives 3.33, so 3 records, but a trailing partial record over
        ' half a record length is counted.
        fn = FreeFile()

        ' Random mode reads each record with Len(Desc) as its length. Changing the Desc structure
        ' changes how every record in an existing file is read.
        FileOpen(fn, DesFile, OpenMode.Random, , ,
        DescRecordLength)

        'Loop through each record in the random access file to load the Descriptions array.
        For i = 2 To NumRecs
            ' Record 1 is never read or changed, because the loop starts at record 2.
            Call ClearDescVariable() : FileGet(fn, Desc, i) 'Load the des array.
            If Trim(Desc.DescriptiveText) <> "" Then
                Desc.DescriptiveText = ""
                ' Only records whose text was non-blank are written back, so Count is the number
                ' of records changed.
                FilePut(fn, Desc, i)
                Count += 1 'Increment the count of number of existing texts.
            End If
        Next i

        FileClose(fn)

        Return Count
    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub mnuRemoveAliases_Click(ByVal sender As Object, ByVal E As System.EventArgs) Handles _
    mnuRemoveAlias.Click
        ' removes all aliases in the current des file

        Dim count As Integer

        On Error GoTo WarningErrorHandler

        If Not File.Exists(DesFile) Then MsgBox("Please open a .des file!") : Exit Sub

        count = RemoveAllAliases()

        MsgBox(count.ToString & " Aliases removed.")
        Exit Sub

WarningErrorHandler:

        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, "", Me.Name, _
               sender.name) 'Inputs error and project info.

    End Sub

    ''' <summary>The work of Remove > Alias: blanks the alias of each record after the first; returns
    ''' how many records had one.</summary>
    Friend Function RemoveAllAliases() As Integer
        Dim Fn As Short
        Dim NumRecs As Integer
        Dim BLen As Integer
        Dim x As Integer
        Dim count As Integer

        'Get file length.
        BLen = Len(Desc)

        'Get number of description records from .des file length.
        NumRecs = FileLen(DesFile) / BLen

        ' With one record or fewer nothing is opened and the message reports 0.
        If NumRecs > 1 Then
            Fn = FreeFile()
            FileOpen(Fn, DesFile, OpenMode.Random, , ,
            BLen)

            ' only reading records after the first one

            For x = 2 To NumRecs
                ' load the record
                ClearDescVariable()
                FileGet(Fn, Desc, x)

                ' Only records whose alias is non-blank after RemNull and Trim are rewritten and
                ' counted.
                If Trim(RemNull(Desc.Alias_Renamed)) <> "" Then
                    Desc.Alias_Renamed = ""
                    count += 1
                    FilePut(Fn, Desc, x)
                End If
            Next x

            FileClose(Fn)
        End If

        Return count
    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub mnuNGSToolsListStatesAndCounties_Click(sender As Object, e As EventArgs) Handles mnuNGSToolsListStatesAndCounties.Click

        ' lists all SSNs, PIDs, Designations, positions, countries, states and counties

        Dim intFileNum As Short ' The .DES file number
        Dim lngNumRecs As Integer ' The number of Descriptions/SSNs.
        Dim lngRecLength As Integer ' The record length of the .DES file.
        Dim aryList() As String ' An array of SSNs and Designations.
        Dim y As Integer
        Dim strList As String = ""

        On Error GoTo WarningErrorHandler

        'Get file length.
        lngRecLength = Len(Desc)

        'Get number of description records from .des file length.
        lngNumRecs = FileLen(DesFile) / lngRecLength

        ' With only record 1, or an empty file, no list is shown and no message appears.
        If lngNumRecs > 1 Then
            intFileNum = FreeFile()
            FileOpen(intFileNum, DesFile, OpenMode.Random, , ,
            lngRecLength)
            strList = "SSN  PID    DESIGNATION" & Space(20) & "LATITUDE     LONGITUDE     CN ST COUNTY" & vbCrLf
            For y = 2 To lngNumRecs
                ' load the record
                FileGet(intFileNum, Desc, y)
                ' Record 2 lands at index 0, so the list holds one line per record from record 2
                ' on.
                ReDim Preserve aryList(CInt(y - 2))
                ' The designation is cut to 30 characters. With the separator space, that matches
                ' the 31 columns the header gives DESIGNATION plus 20 spaces.
                aryList(y - 2) = Desc.SSNum & " " & Desc.Pid & " " & Strings.Left(Desc.Designation, 30) _
                & " " & Desc.Latitude & " " & Desc.Longitude & " " & Desc.Country & " " & Desc.State & " " & Desc.County
            Next y

            FileClose(intFileNum)

            If mnubyDesig.Checked Then
                SortStringList(aryList, 13)
            Else
                SortStringList(aryList, 1)
            End If

            strList &= Join(aryList, vbCrLf)

            'View the states and counties.
            ViewFile(strList, False, 0, "States and Counties", "N", False, False, False, "txt")

        End If

        Exit Sub

WarningErrorHandler:

        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, "", Me.Name, _
               sender.name) 'Inputs error and project info.
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub mnuListUIDsAndPIDs_Click(sender As Object, e As EventArgs) Handles mnuListUIDsAndPIDs.Click
        ' lists all SSNs and PIDs
        'August 25, 2008 added sort by designation.

        Dim intFileNum As Short ' The .DES file number
        Dim lngNumRecs As Integer ' The number of Descriptions/SSNs.
        Dim lngRecLength As Integer ' The record length of the .DES file.
        Dim aryList() As String ' An array of SSNs and Designations.
        Dim y As Integer
        Dim strList As String = ""

        On Error GoTo WarningErrorHandler

        'Get file length.
        lngRecLength = Len(Desc)

        'Get number of description records from .des file length.
        lngNumRecs = FileLen(DesFile) / lngRecLength

        If lngNumRecs > 1 Then
            intFileNum = FreeFile()
            FileOpen(intFileNum, DesFile, OpenMode.Random, , ,
            lngRecLength)
            strList = "SSN  PID  UID  DESIGNATION" & vbCrLf
            For y = 2 To lngNumRecs
                ' load the record
                FileGet(intFileNum, Desc, y)
                ReDim Preserve aryList(CInt(y - 2))
                aryList(y - 2) = Desc.SSNum & " " & Desc.Pid & " " & Fmt(Desc.UID, "00000000") _
                & " " & Desc.Designation
            Next y

            FileClose(intFileNum)

            If mnubyDesig.Checked Then
                ' Position 22 is where the designation begins only while the fields before it keep
                ' fixed widths.
                SortStringList(aryList, 22) 'Sort by Designation.
            Else
                SortStringList(aryList, 1)
            End If

            strList &= Join(aryList, vbCrLf)

            'View the PIDs and UIDs.
            ViewFile(strList, False, 0, "PIDs and UIDs", "N", False, False, False, "txt")

        End If

        Exit Sub

WarningErrorHandler:

        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, "", Me.Name, _
               sender.name) 'Inputs error and project info.
    End Sub

    Private Sub mnuStaStateName_Click(sender As Object, e As EventArgs) Handles mnuStaStateName.Click
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub mnuRemOrigSetData_Click(sender As Object, e As EventArgs) Handles mnuRemOrigSetData.Click
        ' removes the original monumentation set data (agency, date and COP)

        Dim strList As String = ""


        On Error GoTo WarningErrorHandler

        RemoveOriginalSettingData()

        MsgBox("Done.")
        Exit Sub

WarningErrorHandler:

        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

        SaveErrorInfo(Err.Description, "", Me.Name, _
                    sender.name) 'Inputs error and project info.

    End Sub

    ''' <summary>The work of Remove > Original Setting Data: blanks the setting agency, date and COP
    ''' of each record after the first.</summary>
    Friend Sub RemoveOriginalSettingData()
        Dim fnum As Short
        Dim numrecs As Integer
        Dim dlen As Integer
        Dim rnum As Integer

        ' Get file length.
        dlen = Len(Desc)

        ' Get number of description records from .des file length.
        numrecs = FileLen(DesFile) / dlen

        fnum = FreeFile()
        FileOpen(fnum, DesFile, OpenMode.Random, , ,
        dlen)

        For rnum = 2 To numrecs
            Call ClearDescVariable() : FileGet(fnum, Desc, rnum)
            ' Every record from record 2 on is rewritten, even when these fields are already
            ' blank, so no count is kept.
            Desc.MonAgcySymbol = ""
            Desc.MonDate = ""
            Desc.MonCOP = ""
            FilePut(fnum, Desc, rnum)
        Next rnum

        ' With no argument this closes every file opened with FileOpen, not just fnum.
        FileClose()
    End Sub

End Class
