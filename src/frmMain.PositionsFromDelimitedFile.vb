' Imports point records from a delimited text file into the description file, one row per point.
' The user picks the file, and the zone list from Zones.txt is loaded into dlgDelimAndType
' together with a sample line. The dialog then returns the delimiter in its Tag and, in
' arrDataTypes, the data type held by each column. Each row is matched to an existing record by
' PID, designation or SSN, or it gets a new SSN from HighSSN when new points are allowed. Its
' columns fill the shared Desc, optional grid coordinates are converted to latitude and longitude,
' and WriteRecord stores the record. After the loop the file is reindexed and the update and
' creation counts are reported, while runtime errors and non-empty status strings go to CommError.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Devices

Partial Friend Class frmMain
    Inherits Form


    ''' <summary>
    ''' Reads the whole file into memory and processes it row by row, so a row can absorb the lines
    ''' after it as continuation text. It counts points updated and points created.
    ''' </summary>
    Public Sub mnuGetPosDelFile_Click(sender As Object, e As EventArgs) Handles mnuGetPosDelFile.Click

        Dim arrstrFile() As String
        Dim strLine As String = ""
        Dim arrData() As String
        Dim sData() As String

        ' Holds the type code of the current column inside the field loop and drives its Select
        ' Case.
        Dim shtDataType As Short
        Dim shtSSN As Int16
        ' Lookup result for the current row. Zero means Desc holds a record to fill and write, and
        ' any positive value means no match. Only rows left at zero are written.
        Dim shtVMSSN As Short
        ' Column indexes of type 0 (SSN), type 1 (designation) and type 2 (PID) are kept in these
        ' three variables. A value of -1 means the file has no such column.
        Dim shtDataType_00 As Short
        Dim intPtIndex As Integer
        Dim shtLoop As Integer
        Dim dtmDate As Date
        Dim blnID As Boolean
        ' Set only when DesFile's length equals the size of one Desc. In that case every lookup is
        ' skipped and each row is treated as not found.
        Dim blnNoError As Boolean
        Dim dblLat As Double
        Dim dblLong As Double
        Dim shtDataType_02 As Short
        ' Counters for created points (shtData102) and updated points (shtPtsUpdated), chosen by
        ' the blnID flag that WriteRecord returns.
        Dim shtData102 As Short
        Dim shtPtsUpdated As Short
        ' Mode code taken from the dialog's radio buttons: 0, 1, 2 or 5. It is passed to DegToDMS
        ' and selects the horizontal source, order and technique for type 25.
        Dim shtScaledHH As Integer
        Dim strImportUnits As String = ""
        Dim strMySPC As String = ""
        Dim intFileNum As Short
        Dim shtDataTypeDesig As Int16
        Dim strMyDesig As String = ""
        Dim blnMyNewRec As Boolean
        Dim dblNorth As Double
        Dim dblEast As Double
        ' strHold1 is scratch space for coordinate parsing. strHold2 and strData keep the northing
        ' and easting text of types 52 and 53 until after the field loop.
        Dim strHold1 As String = ""
        Dim strHold2 As String = ""
        Dim strZone As String = ""
        Dim strProjParams As String = ""
        Dim dblFalseEasting As Double
        Dim dblFalseNorthing As Double
        Dim strMyFile As String = ""
        Dim strMyDirectory As String = ""
        Dim strFormFeedCharEO As String = ""
        Dim strErrStatus As String = ""
        Dim strMyCounty As String = ""
        Dim strMyDelimiter As String = ""
        Dim strPID As String = ""
        Dim strData As String = ""
        Dim strMsg As String = ""


        ' Gives the array one element before FTA fills it.
        ReDim arrstrFile(0)

        ' From here on, any runtime error jumps to CommError, which closes every open file,
        ' restores the UI and logs the error.
        On Error GoTo CommError

        With OFD1
            .Filter = "Text Files (*.txt)|*.txt|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
            .Title = "Open Delimited Text File"
            .FileName = ""
            ' The dialog opens in the directory saved by the previous import, under the
            ' application title's Settings section.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDelimDirectory", "")
            .DefaultExt = "txt"
            .ShowDialog()
        End With

        strMyFile = OFD1.FileName
        ' An empty FileName means the dialog was cancelled, so nothing else happens.
        If strMyFile = "" Then
            Exit Sub
        End If

        ' The directory is saved with a trailing backslash so the next import starts there.
        strMyDirectory = Path.GetDirectoryName(strMyFile) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDelimDirectory", strMyDirectory)

        ' The dialog is reused between imports, so its text boxes and zone list are emptied before
        ' new values go in.
        ClearTextBoxes(dlgDelimAndType)

        dlgDelimAndType.cboSPCZone.Items.Clear()

        intFileNum = FreeFile()

        FileOpen(intFileNum, SupportFilePath & "Zones.txt", OpenMode.Input)
        ' Each line of Zones.txt is trimmed, and only its first four characters are added as a
        ' zone choice. A line reading "  ABCD extra" adds "ABCD". The chosen code is later passed
        ' to GetZonePar.
        Do Until EOF(intFileNum)
            strLine = LineInput(intFileNum)
            strLine = Trim(strLine)
            dlgDelimAndType.cboSPCZone.Items.Add(Microsoft.VisualBasic.Left(strLine, 4))
        Loop
        FileClose(intFileNum)


        ' Loads the file into arrstrFile, one element per line. Failure comes back through
        ' strErrStatus rather than as a runtime error, so it is routed to CommError by hand.
        FTA(strMyFile, arrstrFile, strFormFeedCharEO, strErrStatus, False)
        If strErrStatus <> "" Then
            GoTo CommError
        End If

        ' The sample shown in the dialog is the first line, or the second when the first is empty.
        If arrstrFile(0) <> "" Then
            strLine = arrstrFile(0)
        Else
            strLine = arrstrFile(1)
        End If


        '   GET DELIMITER(S)
        If InStr(strLine, "|") > 0 Then
            ' Only a pipe is detected automatically. If the first pipe field is a valid PID, the
            ' first column is preset to the PID type.
            arrData = Split(strLine, "|")
            dlgDelimAndType.cboDelimChar.Text = "Pipe (|)"
            If isValidPID(arrData(0)) Then
                dlgDelimAndType.cboDataType_00.Text = "PID"
            End If
        End If

        ' The sample, the path and LoadArray prepare the modal dialog. Its Tag comes back holding
        ' the delimiter, or empty when the user cancelled.
        dlgDelimAndType.txtSampleData.Text = strLine
        dlgDelimAndType.strFile = strMyFile
        dlgDelimAndType.LoadArray()
        dlgDelimAndType.ShowDialog(Me)
        '   GET DELIMITER AND POSITION OF EACH DATA ELEMENT
        If dlgDelimAndType.Tag = "" Then
            Exit Sub
        End If

        ' Refresh and DoEvents repaint the form with the wait cursor before the long loop blocks
        ' the UI.
        Cursor.Current = Cursors.WaitCursor

        Refresh()

        My.Application.DoEvents()

        '   CHECK FILE TO SEE IF IT HAS BEEN CREATED
        If FileLen(DesFile) = Len(Desc) Then
            ' With this flag set, the lookups below are skipped and each row goes down the
            ' not-found path.
            blnNoError = True
        End If

        ' Read from Tag a second time, so an empty delimiter still stops before any row is split.
        strMyDelimiter = dlgDelimAndType.Tag
        If strMyDelimiter = "" Then
            Exit Sub
        End If

        ' Rows are coded as Scaled 0, HH2 1, HH1 2, Adjusted 5. For example, HH1 gives 2, and a
        ' type 25 column then sets HSource "O", HOrder "4" and HTech "X".
        If dlgDelimAndType.rbScaled.Checked = True Then
            shtScaledHH = 0
        ElseIf dlgDelimAndType.rbHH2.Checked = True Then
            shtScaledHH = 1
        ElseIf dlgDelimAndType.rbHH1.Checked = True Then
            shtScaledHH = 2
        ElseIf dlgDelimAndType.rbAdjusted.Checked = True Then
            shtScaledHH = 5
        End If

        '   SET UP SOURCE FILE ELEMENTS
        shtDataType_00 = -1
        shtDataTypeDesig = -1
        shtDataType_02 = -1

        ' Each element index of arrDataTypes is a column position and its value is that column's
        ' type. If a type appears in two columns, the later column wins.
        For shtLoop = LBound(dlgDelimAndType.arrDataTypes) To UBound(dlgDelimAndType.arrDataTypes)
            If dlgDelimAndType.arrDataTypes(shtLoop) = 0 Then
                shtDataType_00 = shtLoop
            End If
            If dlgDelimAndType.arrDataTypes(shtLoop) = 1 Then
                shtDataTypeDesig = shtLoop
            End If
            If dlgDelimAndType.arrDataTypes(shtLoop) = 2 Then
                shtDataType_02 = shtLoop
            End If
        Next shtLoop

        ' Runs before any row is processed, because new records are numbered from HighSSN + 1. A
        ' non-empty status stops the import before anything is written.
        GetHighestSSN(strErrStatus)
        If strErrStatus <> "" Then
            MsgBox(strErrStatus)
            Exit Sub
        End If
        strImportUnits = dlgDelimAndType.cboUnits.Text

        ' The zone is optional. Without it strProjParams stays empty, and northing and easting
        ' columns are never converted.
        strMySPC = dlgDelimAndType.cboSPCZone.Text
        If strMySPC <> "" Then
            GetZonePar(strMySPC, strZone, strProjParams)
        End If

        If dlgDelimAndType.ChkNewPt.CheckState = CheckState.Checked Then
            blnMyNewRec = True
        Else
            blnMyNewRec = False
        End If

        ' The maximum is the line count. The value moves to the current index only after a row has
        ' been filled.
        PB.Maximum = UBound(arrstrFile) + 1
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Processing File..."

        ' intPtIndex can also move forward inside type 23, which absorbs continuation lines so
        ' that the loop does not process them again.
        For intPtIndex = LBound(arrstrFile) To UBound(arrstrFile)
            ' Desc is shared by every row, so it and the per-row holders are cleared first.
            ' Without this, one row's fields would carry into the next.
            ClearDescVariable()
            strHold1 = ""
            strHold2 = ""
            strData = ""
            strPID = ""
            strErrStatus = ""
            strMyDesig = ""
            strHold2 = ""
            strData = ""

            '   GET NEXT POINT RECORD
            strLine = UCase(arrstrFile(intPtIndex))

            ' The row is upper-cased, so hemisphere letters, "HH1" and "TIDAL" match in any input
            ' case. Blank rows, rows starting with "#" and rows without the delimiter are skipped.
            If Trim(strLine) <> "" And Microsoft.VisualBasic.Left(strLine, 1) <> "#" And InStr(1, strLine, strMyDelimiter) > 0 Then

                ' Fields are indexed by column position, matching the indexes in arrDataTypes.
                arrData = Split(strLine, strMyDelimiter)

                '   SET UP POINT RECORD
                If UBound(arrData) >= shtDataType_02 Then
                    ' The PID column is read only when the row has that many fields. Short rows
                    ' get no PID.
                    If shtDataType_02 <> -1 Then
                        strPID = Trim(arrData(shtDataType_02))
                    Else
                        strPID = ""
                    End If
                Else
                    strPID = ""
                End If

                If shtDataType_00 <> -1 Then
                    ' Val takes the leading number, so "0012" gives 12 and non-numeric text gives
                    ' 0.
                    shtSSN = Val(arrData(shtDataType_00))
                Else
                    shtSSN = 0
                End If
                If shtDataTypeDesig <> -1 Then
                    strMyDesig = UCase(Trim(arrData(shtDataTypeDesig)))
                Else
                    strMyDesig = ""
                End If
                ' An invalid PID is dropped, so matching falls through to the designation or the
                ' SSN.
                If isValidPID(strPID) = False Then
                    strPID = ""
                End If
                ' Match priority is PID first, then designation, then the file's own SSN, and only
                ' the first available key is tried.
                If blnNoError = False Then
                    If strPID <> "" Then
                        '   SEARCH FOR THE CURRENT NGS PID IN THE DB
                        ReadRecPID(shtVMSSN, strPID)
                        ' On a PID match (code 0), the row takes the SSN of the stored record.
                        ' With code 2, the PID is kept on Desc.
                        If shtVMSSN = 0 Then
                            shtSSN = Val(Desc.SSNum)
                        ElseIf shtVMSSN = 2 Then
                            Desc.Pid = strPID
                        Else
                            MsgBox("")
                        End If
                    ElseIf strMyDesig <> "" Then
                        ' CHECK CURRENT DESIGNATION.
                        ReadRecDesig(strMyDesig, strErrStatus)
                        ' A miss is reported through strErrStatus; shtVMSSN is set here too, so a
                        ' status left by an earlier row does not decide this one.
                        If strErrStatus <> "Point Not Found" Then
                            shtSSN = Val(Desc.SSNum)
                            shtVMSSN = 0
                        Else
                            shtVMSSN = 1
                        End If
                    Else
                        '   CHECK SOURCE FILE SSN
                        If shtSSN > 0 Then
                            ' The record is looked up only for a positive SSN, and ReadRecord sets
                            ' shtVMSSN.
                            ReadRecord(DesFile, shtVMSSN, shtSSN)
                        End If
                    End If
                Else
                    ' Every row is marked not found here, which leaves creation to the new-points
                    ' option.
                    shtVMSSN = 1
                End If
                '   IF SSN WAS NOT FOUND AND NEW POINTS IS CHECKED
                If shtVMSSN > 0 Or strErrStatus = "Point Not Found" Then
                    If blnMyNewRec = True Then
                        ' Unmatched rows become new records only when the box is checked. For
                        ' example, HighSSN 41 gives SSN 42, stored as "0042". Resetting shtVMSSN
                        ' to zero lets the row be filled and written. Without the box, unmatched
                        ' rows are skipped.
                        shtSSN = HighSSN + 1
                        HighSSN = shtSSN
                        Desc.SSNum = shtSSN.ToString("0000")
                        Desc.Designation = strMyDesig
                        Desc.Pid = strPID
                        shtVMSSN = 0
                    End If
                End If

                '   READ DESCRIPTION AND SET DESCRIPTION VARIABLES
                If shtVMSSN = 0 Then
                    ' Columns are handled in file order. Types 0 and 2 have no case because they
                    ' serve only for matching, and type 58 is ignored.
                    For shtLoop = 0 To UBound(dlgDelimAndType.arrDataTypes)
                        If dlgDelimAndType.arrDataTypes(shtLoop) <> -1 Then
                            shtDataType = dlgDelimAndType.arrDataTypes(shtLoop)
                            Select Case shtDataType
                                Case 1
                                    Desc.Designation = Trim(arrData(shtLoop))
                                Case 3
                                    Desc.MonAgcySymbol = Trim(arrData(shtLoop))
                                Case 4
                                    Desc.MonDate = Trim(arrData(shtLoop))
                                Case 5 To 6
                                    ' Types 5 and 6 are parsed by CDate and stored as eight
                                    ' digits: year, month, day.
                                    dtmDate = CDate(arrData(shtLoop))
                                    Desc.MonDate = dtmDate.ToString("yyyyMMdd")
                                Case 7
                                    Desc.MonCOP = arrData(shtLoop)
                                Case 8
                                    Desc.VMNum = arrData(shtLoop)
                                Case 9
                                    Desc.RcvrAgcySymbol = arrData(shtLoop)
                                Case 10
                                    Desc.RcvrDate = Trim(arrData(shtLoop))
                                Case 11 To 12
                                    dtmDate = CDate(arrData(shtLoop))
                                    Desc.RcvrDate = dtmDate.ToString("yyyyMMdd")
                                Case 13
                                    Desc.RcvrCOP = arrData(shtLoop)
                                Case 14
                                    Desc.Condition = arrData(shtLoop)
                                Case 15
                                    Desc.SurfCat = arrData(shtLoop)
                                Case 16
                                    Desc.SurfMkr = arrData(shtLoop)
                                Case 17
                                    Desc.SurfMag = arrData(shtLoop)
                                Case 18
                                    Desc.StabOver = arrData(shtLoop)
                                Case 19
                                    Desc.SurfSet = Val(arrData(shtLoop)).ToString("00")
                                Case 20
                                    ' A trailing column may lie beyond the last field of a short
                                    ' row, so it is read only when present.
                                    If shtLoop <= UBound(arrData) Then
                                        Desc.SurfSetPhrase = arrData(shtLoop)
                                    End If
                                Case 21
                                    Desc.LogoAgcyCode = arrData(shtLoop)
                                Case 22
                                    Desc.Stamping = arrData(shtLoop)
                                Case 23
                                    ' Text that opens with a quote but does not close on this line
                                    ' continues onto the following lines, joined by CRLF. The loop
                                    ' continues while CharacterCount of the next line for the
                                    ' delimiter is two or less, and stops at the end of the file.
                                    ' Appended lines keep their original case, and all quotes are
                                    ' removed afterwards.
                                    If Microsoft.VisualBasic.Left(arrData(shtLoop), 1) = Chr(34) And Microsoft.VisualBasic.Right(arrData(shtLoop), 1) <> Chr(34) Then
                                        Do
                                            If intPtIndex + 1 <= UBound(arrstrFile) Then
                                                intPtIndex = intPtIndex + 1
                                                arrData(shtLoop) = arrData(shtLoop) & vbCrLf & arrstrFile(intPtIndex)
                                            Else
                                                Exit For
                                            End If
                                            If intPtIndex = UBound(arrstrFile) Then Exit Do
                                        Loop While CharacterCount(arrstrFile(intPtIndex + 1), strMyDelimiter) <= 2
                                    End If
                                    Desc.DescriptiveText = Replace(arrData(shtLoop), Chr(34), "")
                                Case 24
                                    ' Decimal degrees are converted with a fixed mode of 5,
                                    ' whatever radio button was chosen.
                                    DegToDMS(Val(arrData(shtLoop)), Desc.Latitude, 6, 5, True, False)
                                Case 25
                                    ' The first character is the hemisphere and the rest is the
                                    ' number, converted using the chosen mode.
                                    Desc.Hemi1 = Microsoft.VisualBasic.Left(arrData(shtLoop), 1)
                                    arrData(shtLoop) = Mid(arrData(shtLoop), 2)
                                    DegToDMS(Val(arrData(shtLoop)), Desc.Latitude, 6, shtScaledHH, False, False)
                                    If shtScaledHH = 2 Then
                                        Desc.HSource = "O"
                                        Desc.HOrder = "4"
                                        Desc.HTech = "X"
                                    ElseIf shtScaledHH = 1 Then
                                        Desc.HSource = "O"
                                        Desc.HOrder = "4"
                                        Desc.HTech = "W"
                                    ElseIf shtScaledHH = 0 Then
                                        Desc.HSource = "S"
                                        Desc.HOrder = "4"
                                        Desc.HTech = "M"
                                    ElseIf shtScaledHH = 5 Then
                                        Desc.HSource = "A"
                                        Desc.HOrder = " "
                                        Desc.HTech = " "
                                    End If
                                Case 26 To 35
                                    strHold1 = arrData(shtLoop)
                                    ' A hemisphere letter may appear anywhere in the field, and
                                    ' "S" is checked last, so it wins. Separators are stripped and
                                    ' a one-digit degree is padded. With a comma delimiter,
                                    ' minutes and seconds come from the next two columns, each
                                    ' padded. For example, "N 5", "3", "" gives "050300".
                                    If InStr(1, strHold1, "N") > 0 Then
                                        Desc.Hemi1 = "N"
                                    End If
                                    If InStr(1, strHold1, "S") > 0 Then
                                        Desc.Hemi1 = "S"
                                    End If
                                    strHold1 = Replace(strHold1, "N", "")
                                    strHold1 = Replace(strHold1, "S", "")
                                    strHold1 = Replace(strHold1, " ", "")
                                    strHold1 = Replace(strHold1, "-", "")
                                    strHold1 = Replace(strHold1, ",", "")
                                    strHold1 = Replace(strHold1, "°", "")
                                    strHold1 = Replace(strHold1, "'", "")
                                    strHold1 = Replace(strHold1, Chr(34), "")
                                    strHold1 = Replace(strHold1, "...", "   ")
                                    If Len(strHold1) = 1 Then
                                        strHold1 = "0" & strHold1
                                    End If
                                    If strMyDelimiter = "," Then
                                        If Len(arrData(shtLoop + 1)) = 0 Then
                                            arrData(shtLoop + 1) = "00"
                                        ElseIf Len(arrData(shtLoop + 1)) = 1 Then
                                            arrData(shtLoop + 1) = "0" & arrData(shtLoop + 1)
                                        End If
                                        If Len(arrData(shtLoop + 2)) = 0 Then
                                            arrData(shtLoop + 2) = "00"
                                        ElseIf Len(arrData(shtLoop + 2)) = 1 Then
                                            arrData(shtLoop + 2) = "0" & arrData(shtLoop + 2)
                                        End If
                                        strHold1 = strHold1 & arrData(shtLoop + 1) & arrData(shtLoop + 2)
                                    End If
                                    Desc.Latitude = strHold1
                                Case 36
                                    ' Applied only when no earlier column in this row set the
                                    ' hemisphere, so column order decides.
                                    If Trim(Desc.Hemi1) = "" Then
                                        Desc.Hemi1 = arrData(shtLoop)
                                    End If
                                Case 37
                                    ' Filled only when no earlier column in this row produced a
                                    ' longitude.
                                    If Trim(Desc.Longitude) = "" Then
                                        DegToDMS(Val(arrData(shtLoop)), Desc.Longitude, 6, 5, True, True)
                                    End If
                                Case 38
                                    Desc.Hemi2 = Microsoft.VisualBasic.Left(arrData(shtLoop), 1)
                                    arrData(shtLoop) = Mid(arrData(shtLoop), 2)
                                    DegToDMS(Val(arrData(shtLoop)), Desc.Longitude, 6, shtScaledHH, True, True)
                                Case 39 To 48
                                    strHold1 = arrData(shtLoop)
                                    ' Works like the latitude columns, but with a comma delimiter
                                    ' the degrees are padded to three digits and only the minutes
                                    ' are padded. For example, "W 77", "2", "15" gives "0770215".
                                    If InStr(1, strHold1, "E") > 0 Then
                                        Desc.Hemi2 = "E"
                                    End If
                                    If InStr(1, strHold1, "W") > 0 Then
                                        Desc.Hemi2 = "W"
                                    End If
                                    strHold1 = Replace(strHold1, "E", "")
                                    strHold1 = Replace(strHold1, "W", "")
                                    strHold1 = Replace(strHold1, " ", "")
                                    strHold1 = Replace(strHold1, "-", "")
                                    strHold1 = Replace(strHold1, ",", "")
                                    strHold1 = Replace(strHold1, "°", "")
                                    strHold1 = Replace(strHold1, "'", "")
                                    strHold1 = Replace(strHold1, Chr(34), "")
                                    strHold1 = Replace(strHold1, "...", "   ")
                                    If strMyDelimiter = "," Then
                                        If Len(strHold1) = 1 Then
                                            strHold1 = "00" & strHold1
                                        ElseIf Len(strHold1) = 2 Then
                                            strHold1 = "0" & strHold1
                                        End If
                                        If Len(arrData(shtLoop + 1)) = 0 Then
                                            arrData(shtLoop + 1) = "00"
                                        ElseIf Len(arrData(shtLoop + 1)) = 1 Then
                                            arrData(shtLoop + 1) = "0" & arrData(shtLoop + 1)
                                        End If
                                        strHold1 = strHold1 & arrData(shtLoop + 1) & arrData(shtLoop + 2)
                                    End If
                                    Desc.Longitude = strHold1
                                    ' The count NumDec returns for the longitude text picks the
                                    ' horizontal source and technique: 0 gives S, 1 gives O/W, 2
                                    ' gives O/X and 5 gives A.
                                    Select Case NumDec(strHold1, True)
                                        Case 0
                                            Desc.HSource = "S"
                                            Desc.HTech = ""
                                        Case 1
                                            Desc.HSource = "O"
                                            Desc.HTech = "W"
                                        Case 2
                                            Desc.HSource = "O"
                                            Desc.HTech = "X"
                                        Case 5
                                            Desc.HSource = "A"
                                    End Select
                                Case 49
                                    ' One field holds both coordinates. The first 11 characters
                                    ' are the latitude and the rest is the longitude, and each is
                                    ' stripped the same way as above.
                                    strHold1 = Microsoft.VisualBasic.Left(arrData(shtLoop), 11)
                                    If InStr(1, strHold1, "N") > 0 Then
                                        Desc.Hemi1 = "N"
                                    End If
                                    If InStr(1, strHold1, "S") > 0 Then
                                        Desc.Hemi1 = "S"
                                    End If
                                    strHold1 = Replace(strHold1, "N", "")
                                    strHold1 = Replace(strHold1, "S", "")
                                    strHold1 = Replace(strHold1, " ", "")
                                    strHold1 = Replace(strHold1, "-", "")
                                    strHold1 = Replace(strHold1, ",", "")
                                    strHold1 = Replace(strHold1, "°", "")
                                    strHold1 = Replace(strHold1, "'", "")
                                    strHold1 = Replace(strHold1, Chr(34), "")
                                    Desc.Latitude = strHold1
                                    strHold1 = Mid(arrData(shtLoop), 12)
                                    If InStr(1, strHold1, "E") > 0 Then
                                        Desc.Hemi2 = "E"
                                    End If
                                    If InStr(1, strHold1, "W") > 0 Then
                                        Desc.Hemi2 = "W"
                                    End If
                                    strHold1 = Replace(strHold1, "E", "")
                                    strHold1 = Replace(strHold1, "W", "")
                                    strHold1 = Replace(strHold1, " ", "")
                                    strHold1 = Replace(strHold1, "-", "")
                                    strHold1 = Replace(strHold1, ",", "")
                                    strHold1 = Replace(strHold1, "°", "")
                                    strHold1 = Replace(strHold1, "'", "")
                                    strHold1 = Replace(strHold1, Chr(34), "")
                                    Desc.Longitude = strHold1
                                Case 50
                                    ' A "lat,long" decimal pair in one field. The comma must
                                    ' survive splitting, so this works only with another
                                    ' delimiter. The longitude is made positive, and HTech is set
                                    ' to "W".
                                    If InStr(arrData(shtLoop), ",") > 0 Then
                                        sData = Split(arrData(shtLoop), ",")
                                        dblNorth = Val(sData(0))
                                        dblEast = Math.Abs(Val(sData(1)))
                                        Call DegToDMS(dblNorth, strHold1, 6, 1, False, False)
                                        Desc.Latitude = strHold1
                                        Call DegToDMS(dblEast, strHold1, 6, 1, False, True)
                                        Desc.Longitude = strHold1
                                        Desc.HTech = "W"
                                    End If
                                Case 51
                                    If Trim(Desc.Hemi2) = "" Then
                                        Desc.Hemi2 = arrData(shtLoop)
                                    End If
                                Case 52
                                    ' Northing and easting are kept only when no coordinate was
                                    ' filled earlier, and they are converted after the loop.
                                    If Trim(Desc.Latitude) = "" Then
                                        strHold2 = arrData(shtLoop)
                                    End If
                                Case 53
                                    If Trim(Desc.Longitude) = "" Then
                                        strData = arrData(shtLoop)
                                    End If
                                Case 54
                                    dtmDate = CDate(arrData(shtLoop))
                                    Desc.HAdjDate = dtmDate.ToString("yyyyMMdd")
                                Case 55
                                    Desc.OHt = arrData(shtLoop)
                                Case 56
                                    If arrData(shtLoop) = "HH1" Then
                                        Desc.HTech = "X"
                                    End If
                                    If arrData(shtLoop) = "HH2" Then
                                        Desc.HTech = "W"
                                    End If
                                Case 57
                                    Desc.HTech = arrData(shtLoop)
                                Case 58
                                Case 59
                                    Desc.State = arrData(shtLoop)
                                Case 60
                                    ' GetStateCo reads Desc.State, so the state column (type 59)
                                    ' must come before the county column in the file.
                                    GetStateCo(Trim(Desc.State), strMyCounty, arrData(shtLoop))
                                    Desc.County = Trim(strMyCounty)
                                    strMyCounty = ""
                                Case 61
                                    ' Only values above 900000 are stored, with one decimal place,
                                    ' so 979800 becomes "979800.0".
                                    If Val(arrData(shtLoop)) > 900000 Then
                                        Desc.ModGrav = Val(arrData(shtLoop)).ToString("000000.0")
                                    End If
                                Case 62
                                    Desc.GravSigma = Val(arrData(shtLoop)).ToString("0.000")
                                Case 63
                                    ' Depths are formatted by Fmt4, and their units are always set
                                    ' to MT.
                                    Desc.RPDepth = Fmt4(arrData(shtLoop), "#0.0")
                                    Desc.RPUnits = "MT"
                                Case 64
                                    Desc.SleeveDepth = Fmt4(arrData(shtLoop), "#0.0")
                                    Desc.SlDepthUnits = "MT"
                                Case 65
                                    Desc.SubmitEmail = arrData(shtLoop)
                                Case 66
                                    Desc.RFP = arrData(shtLoop)
                                Case 67
                                    If shtLoop <= UBound(arrData) Then
                                        Desc.RFPHeight = arrData(shtLoop)
                                        Desc.RFPUnits = "CM"
                                    End If
                            End Select
                        End If
                    Next shtLoop

                    '   CONVERT NAD83 EASTING AND NORTHING TO LAT AND LON FOR SAVING
                    If strHold2 <> "" And strData <> "" And strProjParams <> "" Then
                        ' Conversion needs both values and a zone. Unit text other than iFT or
                        ' sFT is taken as meters. The projection is chosen by the two characters
                        ' at position 225 of strProjParams, and the result in radians is written
                        ' as DMS.
                        dblNorth = Val(strHold2)
                        dblEast = Val(strData)
                        If strImportUnits = "iFT" Then
                            dblNorth = ConvToMt(dblNorth, "iFT")
                            dblEast = ConvToMt(dblEast, "iFT")
                        ElseIf strImportUnits = "sFT" Then
                            dblNorth = ConvToMt(dblNorth, "sFT")
                            dblEast = ConvToMt(dblEast, "sFT")
                        End If
                        '   SPC Projection
                        If Microsoft.VisualBasic.Mid(strProjParams, 225, 2) = "LC" Then
                            Call PCGPLC(strProjParams, dblLat, dblLong, dblNorth, dblEast, dblFalseNorthing, dblFalseEasting)
                        ElseIf Microsoft.VisualBasic.Mid(strProjParams, 225, 2) = "TM" Then
                            Call PCGPTM(strProjParams, dblLat, dblLong, dblNorth, dblEast, dblFalseNorthing, dblFalseEasting)
                        ElseIf Microsoft.VisualBasic.Mid(strProjParams, 225, 2) = "OM" Then
                            Call PCGPOM(strProjParams, dblLat, dblLong, dblNorth, dblEast, dblFalseNorthing, dblFalseEasting)
                        End If
                        ' The converted values replace whatever Latitude and Longitude the columns
                        ' produced.
                        RadToDMS(dblLat, Desc.Latitude, 4, 5, False, False)
                        RadToDMS(dblLong, Desc.Longitude, 4, 5, False, True)
                    End If

                    ' These defaults fill only fields the row left empty, except RecCode, which is
                    ' always set: "M" when a PID is present, otherwise "F".
                    If Trim(Desc.DRCode) = "" Then
                        Desc.DRCode = "R"
                    End If
                    If Trim(Desc.Pid) <> "" Then
                        Desc.RecCode = "M"
                    Else
                        Desc.RecCode = "F"
                    End If
                    If Trim(Desc.Application) = "" Then
                        If InStr(Desc.Designation, "TIDAL") > 0 Then
                            Desc.Application = "T"
                        End If
                    End If

                    ' Hemispheres default to north and west.
                    If Trim(Desc.Hemi1) = "" Then
                        Desc.Hemi1 = "N"
                    End If
                    If Trim(Desc.Hemi2) = "" Then
                        Desc.Hemi2 = "W"
                    End If
                    If Trim(Desc.HDat) = "" Then
                        Desc.HDat = gblHorzDatum
                    End If
                    ' Only matched or new rows with a positive SSN are written. blnID decides
                    ' whether the write counts as a creation or an update, and a write failure
                    ' ends the loop.
                    If shtVMSSN = 0 And shtSSN > 0 Then
                        Call WriteRecord(DesFile, shtSSN, blnID, strErrStatus)
                        If strErrStatus <> "" Then Exit For
                        If blnID Then
                            shtData102 = shtData102 + 1
                        Else
                            shtPtsUpdated = shtPtsUpdated + 1
                        End If
                    End If

                    PB.Value = intPtIndex
                End If
            End If
        Next intPtIndex
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        ' Reindexing runs once after all writes, and then the description form reloads its SSN
        ' list.
        ReIndex(DesFile, strErrStatus)
        If strErrStatus <> "" Then GoTo CommError

        frmDescription.LoadSSNBox()

        ' With 3 updated and 2 created, the message reads "3 Points updated." and "2 Points
        ' created." on two lines. When only creations occur, it starts with an empty line.
        If shtPtsUpdated > 0 Then
            strMsg = shtPtsUpdated.ToString() & " Points updated."
        End If
        If shtData102 > 0 Then
            strMsg = strMsg & vbCrLf & shtData102.ToString() & " Points created."
        End If
        If shtPtsUpdated = 0 And shtData102 = 0 Then
            MsgBox("No points were updated.")
        End If
        Cursor.Current = Cursors.Default
        If strMsg <> "" Then
            MsgBox(strMsg)
        End If
        If strErrStatus <> "" Then
            GoTo CommError
        End If
        dlgDelimAndType.Dispose()

        Exit Sub

CommError:
        ' FileClose with no argument closes every open file, including Zones.txt if the error came
        ' while reading it. When reached by GoTo without a runtime error, Err.Description is empty
        ' and only the status text shows.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & strErrStatus, vbOKOnly + vbExclamation)
        ' Logs the error text and status together with the form name and the sender's name.
        SaveErrorInfo(Err.Description, strErrStatus, Me.Name, sender.name)

    End Sub


End Class
