' Downloads mark records for a list of PIDs from the service at modWriteDesc.BaseUrl, in batches
' of up to 100, and saves them as pipe-delimited text in gblAppDataFolder. Both download routines
' first find where the six-character PID sits inside each input line. They then join those PIDs
' with '+' into a URL for GetIntData and report progress on frmMain's status bar and progress bar.
' GetIDBDataForAllJson parses a JSON reply into clsMarkData objects, while GetVDataForAll strips
' an HTML table reply into rows, keeps one preferred row per PID and puts results back in input
' order. Failures are reported through the ByRef ErrMsg string.
Imports Newtonsoft.Json
Partial Module modIntData

    'Gbl var for timeout settings.

    Public Sub GetIDBDataForAllJson(ByRef arrPids() As String, ByRef arrIDBData() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String, Optional ByVal blnChangePB As Boolean = False)
        ' BadDataPids starts with one empty slot, so the first ReDim Preserve to index 0 keeps the
        ' size and later ones grow it by one per mismatched designation.
        Dim s As String = "", sPid As String = "", strIDBURL As String = "", dat As String = "", BadDataPids(0) As String, c As clsMarkData, cnt As Integer, intBadCnt As Integer, x As Integer = 0, cnt2 As Integer, intWhereCallDesigPids As Integer
        Dim NAD83LAT As String = "", NAD83LON As String = ""

        'GET IDBDATA FOR ARRAY OF PIDS (ARRAY IS NOT GUARANTEED TO BE IN THE SAME ORDER SINCE WE ARE LOADING UP 100 PIDS AT A TIME).
        If blnChangePB Then frmMain.PB.Maximum = UBound(arrPids) + 1

        ' Batches of PIDs are appended to this prefix, so each request is this base plus a
        ' '+'-separated PID list plus the JSON output switch.
        strIDBURL = modWriteDesc.BaseUrl & "/neighbors41/discreps?PIDS="

        ' Finds the PID offset from the first entry where any candidate start (1, 2, 6 or 7) gives
        ' a valid PID; that one offset is then used for every entry. Example: if Mid(entry, 6, 6)
        ' is the first valid slice, intWhereCallDesigPids becomes 6.
        For i As Integer = 0 To UBound(arrPids)
            If isValidPID(Left(arrPids(i), 6)) Then intWhereCallDesigPids = 1 : Exit For
            If isValidPID(Mid(arrPids(i), 2, 6)) Then intWhereCallDesigPids = 2 : Exit For
            If isValidPID(Mid(arrPids(i), 6, 6)) Then intWhereCallDesigPids = 6 : Exit For
            If isValidPID(Mid(arrPids(i), 7, 6)) Then intWhereCallDesigPids = 7 : Exit For
        Next

        ' Stays 0 only when no entry had a valid PID at any tried offset, so nothing is
        ' downloaded.
        If intWhereCallDesigPids = 0 Then
            ErrMsg = "Location Of pids Not found In array."
            Exit Sub
        End If
        For cnt2 = LBound(arrPids) To UBound(arrPids)
            sPid = Mid(arrPids(cnt2), intWhereCallDesigPids, 6)
            If sPid <> "" Then If isValidPID(sPid) = False Then ErrMsg = "Invalid Pid (" & sPid & ") - line " & (cnt2 + 1).ToString & "!" : Exit Sub
        Next

        'GET IDBDATA WITH DESIGNATIONS.
        frmMain.sbStatusBar.Items(0).Text = "Downloading Mark Data..."

        ' Each pass sends one request for the entries at x to x+99, so at most 500 requests are
        ' made.
        For i As Integer = 1 To 500
            dat = strIDBURL
            For j As Integer = 0 To 99
                ' Blank entries are left out of the URL but still use a slot of the batch.
                If Trim(arrPids(j + x)) <> "" Then dat = dat & Mid(arrPids(j + x), intWhereCallDesigPids, 6) & "+" 'BUILD STRING OF PIDS FOR URL CALL.
                ' Stops the batch at the final array entry so j + x never indexes past UBound.
                If j + x = UBound(arrPids) Then Exit For
            Next
            ' Drops the trailing '+' left by the last appended PID.
            dat = Left(dat, Len(dat) - 1)
            dat = dat & "&output=json"
            GetIntData(dat, s, intTimeOut, E_WhereCall.IDBDataTotal, ErrMsg)
            ' A good reply falls through to parsing; an error or an empty reply ends all batching.
            If ErrMsg = "" And s <> "" Then 'GETTING GOOD DATA RETURNED.
            Else
                ' Both branches leave the loop. If ErrMsg is set, the sub returns after the loop
                ' without writing any file, while an empty reply with no error still writes
                ' whatever was collected.
                If InStr(1, ErrMsg, "null", CompareMethod.Binary) > 0 _
                    Or InStr(ErrMsg, "Unable to connect", CompareMethod.Binary) > 0 Then
                    Exit For
                End If
                frmMain.sbStatusBar.Items(0).Text = ""
                Exit For
            End If
            'PARSE OUT IDBDATA VALUES AND FILL ARRAY.
            cnt = 0
            'Use NewtonSoft to convert JSON to a list of mark data.
            Dim oX = JsonConvert.DeserializeObject(Of List(Of clsMarkData))(s)
            ' Replies are stored in the order the service returns them, at cnt + x, not matched
            ' back to request positions.
            For Each c In oX
                ' A record counts as bad when its trimmed designation differs from the ShortDesi
                ' form built from its own fields; only its PID is logged.
                If Trim(c.DESIGNATION) <> modWriteDesc.ShortDesi(c.DESIGNATION, c.SETTING_DATE, c.COUNTY_NAME, c.SETTING_AGENCY, c.STAMPING, c.LOGO, False, True) Then
                    ReDim Preserve BadDataPids(intBadCnt)
                    BadDataPids(intBadCnt) = c.PID
                    intBadCnt += 1
                End If

                ' Fills a missing NAD 83 position from NAD 27 values, converting through radians
                ' so RadToDMS formats it with 4 decimal places. The "N" and "W" prefixes are added
                ' here because the formatted values carry none.
                If c.NAD_83_LAT = "" And c.NAD_27_LAT <> "" Then
                    NCAT2783ForOne(c.NAD_27_LAT, c.NAD_27_LON, NAD83LAT, NAD83LON, ErrMsg)
                    Dim dblLAT As Double = DMSToRad(NAD83LAT), dblLON As Double = DMSToRad(NAD83LON)
                    RadToDMS(dblLAT, NAD83LAT, 4, 0, False, False)
                    RadToDMS(dblLON, NAD83LON, 4, 0, False, True)
                    c.NAD_83_LAT = "N" + NAD83LAT
                    c.NAD_83_LON = "W" + NAD83LON
                End If

                'BUILD TXT STRING from json object.
                ReDim Preserve arrIDBData(cnt + x)
                ' For condition "Z" records, blank setting date and agency are filled from the
                ' recovery values before the line is built.
                If c.CONDITION = "Z" Then
                    If Trim(RemNull(c.SETTING_DATE)) = "" Then c.SETTING_DATE = c.RECOVERY_DATE
                    If Trim(RemNull(c.SETTING_AGENCY)) = "" Then c.SETTING_AGENCY = c.RECOVERY_AGENCY
                End If
                If isValidPID(c.PID) Then
                    ' Builds 37 fields, each preceded by '|', so the line starts with a delimiter
                    ' and field n follows the nth pipe.
                    arrIDBData(cnt + x) = "|" & c.UID & "|" & c.DESIGNATION & "|" &
                    c.VM_NO & "|" & c.PID & "|" & c.ALIAS & "|" & c.COUNTRY & "|" & c.STATE & "|" & c.COUNTY_NAME & "|" & c.SETTING_AGENCY & "|" & c.SETTING_DATE & "|" & c.RECOVERY_DATE & "|" & c.RECOVERY_AGENCY & "|" & c.CONDITION & "|" & c.SAT_USE & "|" & c.MARKER_TYPE & "|" & c.MAGNETIC_CODE & "|" & c.STABILITY & "|" & c.SETTING_CODE & "|" & c.SPEC_SET_PHRASE & "|" & c.LOGO & "|" & c.STAMPING & "|" & c.UDG_MARK_TYPE & "|" & c.UDG_MAG_CODE & "|" & c.UDG_STABILITY & "|" & c.UDG_SET_CODE & "|" & c.UDG_SET_DATE & "|" & c.ROD_PIPE_DEPTH & "|" & c.SLEEVE_DEPTH & "|" & c.NAD_27_LAT & "|" & c.NAD_27_LON & "|" & c.NAD_83_LAT & "|" & c.NAD_83_LON & "|" & c.POS_SOURCE & "|" & c.POS_QUALITY & "|" & c.POS_TECH & "|" & c.FPR_CODE & "|" & c.FPR_DIST
                Else
                    ' Keeps the same 37-field shape with empty fields, so readers of the file see
                    ' a consistent column count.
                    arrIDBData(cnt + x) = New String("|"c, 37)
                End If
                cnt += 1
            Next 'J.

            ' Ends when the returned count passes the last index or this batch already covered the
            ' last entry. Example: with UBound 249, batches start at x = 0, 100 and 200, and the
            ' third stops because 200 + 99 >= 249.
            If cnt + x > UBound(arrPids) OrElse x + 99 >= UBound(arrPids) Then Exit For
            ' A blank entry right after this batch ends the download early.
            If arrPids(cnt + x) = "" Then Exit For
            If blnChangePB Then If cnt + x < frmMain.PB.Maximum Then frmMain.PB.Value = cnt + x
            frmMain.sbStatusBar.Items(0).Text = Str(x + 100) & " downloaded so far..."
            x = x + 100
        Next 'I-- Number of intIDBData data calls.
        frmMain.sbStatusBar.Items(0).Text = ""

        If ErrMsg <> "" Then Exit Sub

        ' A single-PID run writes a file named after that PID, with sPid holding the slice from
        ' the validation loop. Runs with more than one PID write the shared data file and the
        ' bad-designation list.
        If UBound(arrPids) = 0 Then
            ATF(gblAppDataFolder & "NGS_IDB_Data-" & sPid & ".txt", arrIDBData, "DOS", ErrMsg, 0)
        Else
            ATF(gblAppDataFolder & "NGS_IDB_Data.txt", arrIDBData, "DOS", ErrMsg, 0)
            ATF(gblAppDataFolder & "Bad_Desig.txt", BadDataPids, "DOS", ErrMsg, 0)
        End If

    End Sub

    ''' <summary>
    ''' Passes BadPids as the result array, so after the default filtering and reordering, index 0
    ''' holds the chosen row for strPid or a blank placeholder row.
    ''' </summary>
    Public Sub GetVDataForOne(ByVal strPid As String, ByRef arrVData() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        'GET VDATA FOR ONE PID.

        Dim arr(0) As String, BadPids(0) As String

        arr(0) = strPid
        GetVDataForAll(arr, BadPids, intTimeOut, ErrMsg)
        If ErrMsg <> "" Then Exit Sub
        ' Splits the pipe-delimited row into fields; arrVData is left unchanged when ErrMsg was
        ' set.
        arrVData = Split(BadPids(0), "|")

    End Sub

    Public Sub GetVDataForAll(ByRef arrPids() As String, ByRef arrIDBVData() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String, Optional ByVal blnAllVData As Boolean = False)
        'Get vertical data for all.
        Dim BPid As String = "", sPid As String = "", strVData As String = "", BadPids(0) As String, blnReturn As Boolean
        Dim intWhereCallDesigPids As Integer, u As Integer, intSpot As Integer, j As Integer

        'GET VDATA WITH DESIGNATIONS.
        For r As Integer = 0 To UBound(arrPids)
            ' Blank entries are skipped here so they cannot block offset detection.
            If Trim(arrPids(r)) = "" Then Continue For
            If isValidPID(Left(arrPids(r), 6)) Then intWhereCallDesigPids = 1 : Exit For
            If isValidPID(Mid(arrPids(r), 2, 6)) Then intWhereCallDesigPids = 2 : Exit For
            If isValidPID(Mid(arrPids(r), 6, 6)) Then intWhereCallDesigPids = 6 : Exit For
            If isValidPID(Mid(arrPids(r), 7, 6)) Then intWhereCallDesigPids = 7 : Exit For
        Next

        If intWhereCallDesigPids = 0 Then ErrMsg = "Location of pids not found in array." : Exit Sub

        frmMain.sbStatusBar.Items(0).Text = "Downloading Vertical Data..."

        ' Allows at most 100 requests of 100 PIDs; this endpoint returns an HTML table rather than
        ' JSON.
        For i As Integer = 1 To 100
            BPid = BaseUrl & "/retrieveMarkData/elev?pid="
            For j = 0 To 99
                If Trim(arrPids(j + intSpot)) <> "" Then BPid = BPid & Mid(arrPids(j + intSpot), intWhereCallDesigPids, 6) & "+"
                If j + intSpot = UBound(arrPids) Then Exit For
            Next j
            BPid = Left(BPid, Len(BPid) - 1)
            GetIntData(BPid, sPid, intTimeOut, E_WhereCall.VDataTotal, ErrMsg)
            If ErrMsg = "" Then  'GETTING GOOD DATA RETURNED.
                sPid = UCase(sPid)
                ' Works on the upper-cased reply and keeps text starting 11 characters after the
                ' header-row end, skipping the 10-character tag and the one character after it.
                sPid = Mid(sPid, InStr(1, sPid, "</TH></TR>", CompareMethod.Binary) + 11)
                ' A reply whose table closes right after the header has no rows and contributes
                ' nothing.
                If Left(sPid, 8) = "</TABLE>" Then sPid = ""
                If InStr(1, sPid, "</TABLE>", CompareMethod.Binary) > 2 Then
                    ' Keeps the rows before the closing tag, dropping the one character just
                    ' before it. Each batch is appended as LF-separated text.
                    sPid = Left(sPid, InStr(1, sPid, "</TABLE>", CompareMethod.Binary) - 2)
                    strVData = strVData & sPid & Chr(10)
                End If
            Else
                If InStr(1, ErrMsg, "null", CompareMethod.Binary) > 0 _
                    Or InStr(ErrMsg, "Unable to connect", CompareMethod.Binary) > 0 Then
                    Exit For
                End If
                frmMain.sbStatusBar.Items(0).Text = ""
                Exit For
            End If
            ' After an early exit from the inner loop, j still holds the last offset used, so this is
            ' true when the batch reached the final entry.
            If j < 100 AndAlso j + intSpot = UBound(arrPids) Then Exit For
            ' Updates the progress bar whether or not the caller asked for it, as long as the
            ' position is under PB.Maximum.
            If j + intSpot < frmMain.PB.Maximum Then frmMain.PB.Value = j + intSpot
            frmMain.sbStatusBar.Items(0).Text = Str(intSpot + 100) & " downloaded so far..."
            intSpot = intSpot + 100
        Next i 'Number of BPids/Vdata calls.


        If ErrMsg <> "" Then Exit Sub

        strVData = Replace(strVData, vbCr, "")
        ' When nothing came back, the jump skips parsing and filtering and leaves arrIDBVData
        ' untouched.
        If Left(strVData, 8) = "</TABLE>" Then strVData = "" : GoTo NoUrl2
        ' Empty ">NULL<" cells become empty before the tags are stripped. Each row then turns into
        ' cells joined by '|', with the PID in the first six characters.
        strVData = Replace(strVData, ">NULL<", "><")
        strVData = Replace(strVData, "<TR><TD>", "")
        strVData = Replace(strVData, "</TD></TR>", "")
        strVData = Replace(strVData, "</TD><TD>", "|")

        ' One element per LF, so each element is one table row.
        arrIDBVData = Split(strVData, Chr(10))


        ' With blnAllVData the caller gets every row unfiltered and in reply order.
        If blnAllVData Then Exit Sub

        'FILTER OUT DATA.


        For z As Integer = LBound(arrIDBVData) To UBound(arrIDBVData)
            Dim arrDupPts(0) As Integer, arrVData() As String, intPidNum As Integer
            Dim sCurPid As String = ""
            'GET BEST VERTICAL STATUS VIA CASE SELECT STATEMENTS TO FIND BEST STATUS FOR THIS MARK (88, VI AND GU BEING BEST, THEN 29, LT, PR, AS, G1 AND NM).

            'GET PID FROM INDEX 1 ENTRY, WALK ARRAY UNTIL PID IS CHANGED TO GET TOTAL ENTRIES, THEN backwalk to first entry of that PID, checking for priority status code and populate arrays.

            sCurPid = Left(arrIDBVData(z), 6)
            ' Groups consecutive rows sharing the same first six characters; z is moved to the
            ' group's last row, so the outer For continues with the next PID's first row.
            intPidNum = z
            Dim x As Integer = z
            Do While True
                If z < UBound(arrIDBVData) Then
                    If Left(arrIDBVData(z + 1), 6) = sCurPid Then
                        z += 1
                        intPidNum = z
                    Else
                        Exit Do
                    End If
                Else
                    'LAST PID IN ARRAY.
                    intPidNum = z
                    Exit Do
                End If
            Loop

            ' Sized to the group's last absolute index so arrDupPts can be indexed with the same y
            ' as arrIDBVData.
            ReDim arrDupPts(intPidNum)

            'GET VALUES TO COMPARE.
            For y As Integer = x To intPidNum
                If InStr(1, arrIDBVData(y), "|", CompareMethod.Binary) > 0 Then
                    arrVData = Split(arrIDBVData(y), "|")
                    ' Ranks rows by cell 5 group first ("88", "VI", "GU" → 0–11; "29", "LT", "PR",
                    ' "AS", "G1", "NM" → 12–22; anything else 23), then by cell 3 and, for "H", by
                    ' cell 9. A lower rank is preferred. Example: a "29"/"A" row ranks 12 and
                    ' loses to an "88"/"B" row ranked 1.
                    Select Case arrVData(5)
                        Case "88", "VI", "GU"
                            Select Case arrVData(3)
                                Case "A" : arrDupPts(y) = 0
                                Case "B" : arrDupPts(y) = 1
                                Case "P" : arrDupPts(y) = 2
                                Case "R" : arrDupPts(y) = 3
                                Case "H"
                                    Select Case arrVData(9)
                                        Case "B" : arrDupPts(y) = 4
                                        Case "F" : arrDupPts(y) = 5
                                        Case "T" : arrDupPts(y) = 6
                                        Case "G" : arrDupPts(y) = 7
                                        Case Else : arrDupPts(y) = 8
                                    End Select
                                Case "C" : arrDupPts(y) = 9
                                Case "S" : arrDupPts(y) = 10
                                Case Else : arrDupPts(y) = 11
                            End Select
                        Case "29", "LT", "PR", "AS", "G1", "NM"
                            Select Case arrVData(3)
                                Case "A" : arrDupPts(y) = 12
                                Case "B" : arrDupPts(y) = 13
                                Case "P" : arrDupPts(y) = 14
                                Case "R" : arrDupPts(y) = 15
                                Case "H"
                                    Select Case arrVData(9)
                                        Case "B" : arrDupPts(y) = 16
                                        Case "F" : arrDupPts(y) = 17
                                        Case "T" : arrDupPts(y) = 18
                                        Case Else : arrDupPts(y) = 19
                                    End Select
                                Case "C" : arrDupPts(y) = 20
                                Case "S" : arrDupPts(y) = 21
                                Case Else : arrDupPts(y) = 22
                            End Select
                        Case Else : arrDupPts(y) = 23
                    End Select
                End If
            Next y

            'GET BEST INDEX VALUE.
            Dim BestVal As Integer = 23
            For y As Integer = x To intPidNum
                ' Uses <= so that among rows with equal rank the later one wins. Since every rank
                ' is at most 23, u is always set within the current group.
                If arrDupPts(y) <= BestVal Then BestVal = arrDupPts(y) : u = y
            Next
            For y As Integer = x To intPidNum
                ' Blanks every other row of the group, leaving one row per PID.
                If y <> u Then arrIDBVData(y) = ""
            Next y

        Next
        blnReturn = RemDupsAndBlanksInArray(arrIDBVData, False, False)
        ' Writes the filtered rows only when RemDupsAndBlanksInArray returns True, then clears
        ' ErrMsg so a write error does not reach the caller.
        If blnReturn = True Then ATF(gblAppDataFolder & "NGSIDBVData.txt", arrIDBVData, "DOS", ErrMsg, 0) : ErrMsg = ""

        ' Resizes the result to one slot per input PID and copies it into BadPids, which then
        ' serves as the lookup source while arrIDBVData is overwritten in input order.
        ReDim Preserve arrIDBVData(UBound(arrPids)) : ReDim BadPids(UBound(arrPids))
        System.Array.Copy(arrIDBVData, BadPids, UBound(arrPids) + 1)

        'Put back into Sorted order.
        For cnt As Integer = LBound(arrPids) To UBound(arrPids)
            For s As Integer = LBound(BadPids) To UBound(BadPids)
                ' Takes the first row whose leading six characters match this entry's PID slice.
                If Left(BadPids(s), 6) = Mid(arrPids(cnt), intWhereCallDesigPids, 6) Then arrIDBVData(cnt) = BadPids(s) : Exit For
            Next s
            ' When no row matched, writes the whole input entry followed by empty pipe-separated
            ' fields, so callers splitting on '|' still get a row.
            If Left(arrIDBVData(cnt), 6) <> Mid(arrPids(cnt), intWhereCallDesigPids, 6) Then arrIDBVData(cnt) = arrPids(cnt) & "|        |          | | |  | | | | | |     | | | "
        Next cnt

' Target of the early jump when the reply held no table rows.
NoUrl2:
    End Sub

End Module
