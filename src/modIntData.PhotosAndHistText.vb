' Downloads data for lists of PIDs from a web service in batches of up to 100 and turns the
' replies into pipe-delimited records. The replies are photo lists as JSON, photo files as bytes,
' history text as HTML table rows, and county and tide-station lookups. Each "ForOne" routine
' wraps one PID in a one-element array, calls the matching "ForAll" routine and unpacks the
' records it returns. The batch routines share frmMain's progress bar and status bar, and save
' their results to files under gblAppDataFolder. ErrMsg travels ByRef through the calls and is
' tested after each network step.
Imports Newtonsoft.Json

Partial Module modIntData


''' <summary>
''' Gets full photo records for one PID and keeps only the file names. Example: splitting
''' "P||D||F.jpg" on "|" gives five parts, because each double bar leaves an empty field, so index 4
''' is the file name.
''' </summary>
Public Sub GetIntPhotoListForOne(ByVal strPid As String,
                                 ByRef arrPhotoNames() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)

    Dim strArr(0) As String
    ReDim arrPhotoNames(0)
    Dim arrPhotoData(0) As String

    strArr(0) = strPid

    ' blnPhotoNamesOnly is False, so each record keeps the pid||date||filename form that the
    ' index-4 split below depends on.
    GetIntPhotoListForAll(strArr, arrPhotoData, intTimeOut, ErrMsg, True, False)

    ''Load photo names array
    For N = LBound(arrPhotoData) To UBound(arrPhotoData)

        Dim arrSplit() As String
        arrSplit = Split(arrPhotoData(N), "|")

        ' When no photos come back, arrPhotoData has no elements, the loop does not run, and
        ' arrPhotoNames keeps the single Nothing element from the ReDim above.
        ReDim Preserve arrPhotoNames(N)

        arrPhotoNames(N) = arrSplit(4)

    Next

    ' The names are copied before ErrMsg is tested, so records from batches that succeeded still
    ' reach the caller.
    If ErrMsg <> "" Then
        Exit Sub
    End If


End Sub
''' <summary>
''' Rejects lists whose upper bound is 5000 or more, which matches the 50 batches of 100 that the
''' loop below can send. It reduces each entry to its six-character PID, requests each batch, adds
''' one record per returned image, then sorts the records and saves them.
''' </summary>
Public Sub GetIntPhotoListForAll(ByRef arrPIDList() As String, ByRef arrPhotoData() As String,
                                 ByVal intTimeOut As Integer, ByRef ErrMsg As String,
                                 Optional ByRef blnChangPB As Boolean = True,
                                 Optional ByVal blnPhotoNamesOnly As Boolean = False)

    Dim n As Short
    Dim intPhotoCnt As Short
    Dim SitePos As Integer = 0
    Dim strUrl As String = ""
    Dim strStatus As String = ""
    Dim strData As String = ""
    Dim strCoord As String = ""
    Dim arrPIDOnly(UBound(arrPIDList)) As String
    Dim strPhotoData As String = ""

    ' Starts empty, with an upper bound of -1, so Length stays 0 when no image is returned; the
    ' save check at the end relies on this.
    ReDim arrPhotoData(-1)

    If UBound(arrPIDList) >= 5000 Then
        ErrMsg = "Request exceeds 5000 PIDs"
        Exit Sub
    End If

    If blnChangPB = True Then
        frmMain.PB.Maximum = UBound(arrPIDList) + 1
        frmMain.PB.Visible = True
    End If

    Dim intPos As Integer = 0

    ''''''Look for one valid PID so that location of pids async 
    Dim strTest1 As String
    ' Tries character positions 1, 2, 6 and 7 on each entry in turn, and the first position that
    ' holds a valid PID is then used for every entry. Example: an entry with one leading space
    ' fails at 1 and matches at 2.
    For i = 0 To UBound(arrPIDList)
        strTest1 = Left$(arrPIDList(i), 6)
        If isValidPID(strTest1) = True Then
            intPos = 1
            Exit For
        End If
        strTest1 = Mid$(arrPIDList(i), 2, 6)
        If isValidPID(strTest1) = True Then
            intPos = 2
            Exit For
        End If
        strTest1 = Mid$(arrPIDList(i), 6, 6)
        If isValidPID(strTest1) = True Then
            intPos = 6
            Exit For
        End If
        strTest1 = Mid$(arrPIDList(i), 7, 6)
        If isValidPID(strTest1) = True Then
            intPos = 7
            Exit For
        End If
    Next

    If intPos = 0 Then
        ErrMsg = "Location Of pids Not found In array."
        Exit Sub
    End If


    '''''''''''''''''''''''''''''''''''''''
    For n = LBound(arrPIDList) To UBound(arrPIDList)
        arrPIDOnly(n) = Mid$(arrPIDList(n), intPos, 6)
    Next

    RemDupsAndBlanksInArray(arrPIDOnly, True, False)

    Dim TrueCount As Integer
    ' Each pass builds one URL from up to 100 PIDs starting at offset TrueCount, joined by "+".
    ' Example with 250 PIDs (upper bound 249): passes start at 0, 100 and 200, and the third stops
    ' at SitePos 49 because 49 + 200 = 249.
    For n = 1 To 50
        strUrl = modWriteDesc.BaseUrl & "/get_image/ListImages?p="
        For SitePos = 0 To 99
            ' Blank slots are not sent but still count toward the 100 positions of the batch.
            If Trim$(arrPIDOnly(SitePos + TrueCount)) <> "" Then
                strUrl = strUrl & arrPIDOnly(SitePos + TrueCount) & "+"
            End If

            If SitePos + TrueCount = UBound(arrPIDOnly) Then
                Exit For
            End If
        Next
        ' A full batch leaves the For counter at 100; clamping it to 99 makes SitePos + TrueCount
        ' the index of the last PID in the batch.
        If SitePos > 99 Then SitePos = 99

        strUrl = Left(strUrl, Len(strUrl) - 1)

        Call GetIntData(strUrl, strData, intTimeOut, 2, ErrMsg)

        ' Only these two connection-level messages end the whole run; any other error leaves this
        ' batch unparsed and the loop goes on.
        If InStr(1, ErrMsg, "null", vbBinaryCompare) > 0 Or
                InStr(ErrMsg, "Unable To connect", vbBinaryCompare) > 0 Then
            Exit Sub
        End If

        ''Read JSON response into JsonData using Newtonsoft
        If strData = "[]" Then
            ''No photos exist
        ElseIf ErrMsg = "" Then
            Dim jsonData = JsonConvert.DeserializeObject(Of List(Of clsImageData))(strData)
            Dim imageData As clsImageData
            For Each imageData In jsonData

                ' intPhotoCnt is not reset between batches, so records from all batches build up
                ' in one array.
                ReDim Preserve arrPhotoData(intPhotoCnt)


                ''Build string containing PID, DATE, FILENAME
                If blnPhotoNamesOnly = True Then
                    arrPhotoData(intPhotoCnt) = imageData.filename
                Else
                    arrPhotoData(intPhotoCnt) = imageData.pid & "||" & imageData.date & "||" & imageData.filename
                End If
                intPhotoCnt = intPhotoCnt + 1
            Next

        End If


        ' Stops once the batch just sent reached the last PID index.
        If SitePos + TrueCount = UBound(arrPIDOnly) Then
            Exit For
        End If

        If blnChangPB = True Then
            If SitePos + TrueCount < frmMain.PB.Maximum Then
                frmMain.PB.Value = SitePos + TrueCount
            End If
        End If

        frmMain.sbStatusBar.Items(0).Text = Str$(SitePos + TrueCount) & " downloaded so far..."
        frmMain.Refresh()

        TrueCount = TrueCount + 100
    Next

    frmMain.sbStatusBar.Items(0).Text = "Sorting data..."

    SortStringList(arrPhotoData, 1)
    frmMain.sbStatusBar.Items(0).Text = ""

    ' The file is written only when at least one image was found.
    If arrPhotoData.Length > 0 Then
        Call ATF(gblAppDataFolder & "NGS_Photo_Data.txt", arrPhotoData, "DOS", ErrMsg, 0)
    End If

End Sub
''' <summary>
''' Chooses the download URL and the local name from strPhotoNum. A full URL under the service host
''' is fetched as given, a value with no PID is fetched as a direct URL, and otherwise the image
''' script is asked for PhotoFile under strPid. The bytes are then written to strFolder &amp;
''' PhotoFile.
''' </summary>
Public Sub GetIntPhotoFile(ByVal strPid As String, ByVal strPhotoNum As String, ByVal strFolder As String,
                           ByRef PhotoFile As String, ByRef ErrMsg As String)

    Dim arrByte(0) As Byte

    ' The status text shows PhotoFile as the caller passed it, before any branch below replaces
    ' it.
    frmMain.sbStatusBar.Text = "Downloading " & PhotoFile & "..."

    ' The longer prefix is tested first because it also begins with the prefix tested next; files
    ' from it are always saved under the one fixed name below.
    If Left$(strPhotoNum, 30) = "https://www.ngs.noaa.gov/OPUS/" Then
        Call GetIntBinaryData(strPhotoNum, arrByte, 1, ErrMsg)
        If ErrMsg <> "" Then
            Exit Sub
        End If
        PhotoFile = "OPUS.jpg"
    ElseIf Left$(strPhotoNum, 24) = "https://www.ngs.noaa.gov" Then
        Call GetIntBinaryData(strPhotoNum, arrByte, 1, ErrMsg)
        If ErrMsg <> "" Then
            Exit Sub
        End If
        Dim Pos As Integer
        ' Takes everything after the 10-character "&filename="; if the marker is missing, InStr
        ' gives 0, Pos becomes 10 and the name starts at character 10 of the URL.
        Pos = InStr(strPhotoNum, "&filename=", vbBinaryCompare) + 10
        PhotoFile = Mid$(strPhotoNum, Pos)
    Else
        If strPid = "" Then
            Call GetIntBinaryData(strPhotoNum, arrByte, 1, ErrMsg)
            ' The name is the text after the last "/", so ".../pics/abc.jpg" gives "abc.jpg".
            PhotoFile = Mid$(strPhotoNum, InStrRev(strPhotoNum, "/", -1, vbBinaryCompare) + 1)
        Else
            Dim strUrl As String
            strUrl = modWriteDesc.BaseUrl & "/cgi-bin/get_image.prl?" &
                 "PROCESSING=get_image&PID=" & strPid & "&filename=" & PhotoFile
            Call GetIntBinaryData(strUrl, arrByte, 1, ErrMsg)
        End If
    End If

    If ErrMsg <> "" Then
        Exit Sub
    End If

    ' The name comes from a URL or from the caller, so it is checked before it joins a path. Empty
    ' names are rejected, as are names holding characters not allowed in file names (path
    ' separators among them) and names made only of dots, such as "..".
    If PhotoFile = "" OrElse PhotoFile.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 OrElse
            PhotoFile.Trim("."c) = "" Then
        ErrMsg = "Invalid photo file name"
        Exit Sub
    End If


    Dim intFn As Integer
    intFn = FreeFile()
    ' Deleting first stops a shorter download from leaving the old file's trailing bytes in place;
    ' File.Delete does nothing when the file is absent.
    System.IO.File.Delete(strFolder & PhotoFile)
    ' strFolder is joined by plain concatenation, so it must already end with a path separator.
    FileOpen(intFn, strFolder & PhotoFile, OpenMode.Binary, OpenAccess.Write, OpenShare.Shared)
    FilePut(intFn, arrByte)
    FileClose(intFn)

    ErrMsg = ""

End Sub
''' <summary>
''' Turns all history records of one PID into readable text and reports status codes through Desc,
''' strDtDest and blnZ. blnZ and strHistText are reset first, but strDtDest keeps the caller's value
''' unless an "X" or "Z" record is found.
''' </summary>
Public Sub GetIntHistTextForOne(ByVal strPID As String, ByRef strHistText As String, ByVal intTimeOut As Integer,
                                ByRef blnZ As Boolean, ByRef strDtDest As String, ByRef ErrMsg As String)

    Dim arrOut(0) As String


    'PID(0), ReportDate(1), Cond(2), Agency(3), COP(4), HistText(5)
    Dim arrIntHist(0) As String

    Dim arrSplit() As String

    Dim uBnd As Integer
    Dim lBnd As Integer
    Dim n As Integer

    blnZ = False
    strHistText = ""

    arrOut(0) = strPID

    GetIntHistTextForAll(arrOut, arrIntHist, intTimeOut, ErrMsg, False)

    ' This check comes before the ErrMsg test, so an empty first record returns empty text even
    ' when an error was set. When no rows parse, the array keeps its single initial element, which
    ' is why index 0 is tested.
    If arrIntHist(0) = "" Then
        strHistText = ""
        Exit Sub
    End If

    If ErrMsg <> "" Then
        Exit Sub
    End If

    lBnd = LBound(arrIntHist)
    uBnd = UBound(arrIntHist)
    For n = lBnd To uBnd
        arrSplit = Split(arrIntHist(n), "|")
        ' "S" copies the date, condition, COP and agency into Desc. "X" and "Z" both set strDtDest
        ' to the report date, and only "Z" sets blnZ. Records are handled in the order returned,
        ' so a later match overwrites an earlier one.
        Select Case arrSplit(2)
            Case ("S")
                Desc.MonDate = arrSplit(1) : Desc.SetCond = arrSplit(2)
                Desc.MonCOP = arrSplit(4) : Desc.MonAgcySymbol = arrSplit(3)
            Case ("X")
                strDtDest = arrSplit(1) ''Mark destroyed
            Case ("Z")
                blnZ = True
                strDtDest = arrSplit(1)
        End Select

        ' Every record gets a header line; its text paragraph is added only when the text field is
        ' not empty.
        strHistText = strHistText & "------ Report Date: " & arrSplit(1) & "  Cond: " & arrSplit(2)
        strHistText = strHistText & "  Agency: " & arrSplit(3) & "  COP: " & arrSplit(4) & " ------" & vbNewLine & vbNewLine
        If arrSplit(5) <> "" Then
            strHistText = strHistText & arrSplit(5) & vbNewLine & vbNewLine & vbNewLine
        End If

    Next

End Sub
''' <summary>
''' Downloads the history table for every PID, in batches of 100 and at most 100 batches. It joins
''' the table bodies into one text and parses the rows into records. When more than one PID was
''' asked for, it saves them together with the PIDs whose status was "*".
''' </summary>
Public Sub GetIntHistTextForAll(ByRef arrPIDs() As String, ByRef arrHistText() As String,
                                ByVal intTimeOut As Integer, ByRef ErrMsg As String,
                                Optional ByVal blnChgPB As Boolean = False)

    Dim arrBlank(0) As String
    Dim strUrl As String = ""
    Dim strData As String = ""
    Dim arrSplit2() As String
    Dim strTemp As String = ""
    Dim n As Integer
    Dim intLevel As Short
    Dim BatchNum As Integer
    Dim strPID As String = ""
    Dim strStatus As String = ""
    Dim strSetDate As String = ""
    Dim strAgency As String = ""
    Dim COP As String = ""
    Dim x As Integer
    Dim blnNoEnd As Boolean
    Dim strData2 As String = ""
    Dim strAllData As String = ""
    Dim intPos As Integer
    Dim A As Integer
    Dim Y As Integer
    Dim FoundPID As Integer
    Dim BaseUrl As String = ""


    BaseUrl = modWriteDesc.BaseUrl & "/piddesc/getdesc?PID="

    strAllData = ""
    ErrMsg = ""

    If blnChgPB = True Then
        frmMain.PB.Maximum = UBound(arrPIDs) + 1
        frmMain.PB.Value = 0
    End If

    ''''''Look for one valid PID so that location of pids async 
    For i = 0 To UBound(arrPIDs)
        Dim strTest1 As String
        strTest1 = Left$(arrPIDs(i), 6)
        If isValidPID(strTest1) = True Then
            FoundPID = 1
            Exit For
        End If
        strTest1 = Mid$(arrPIDs(i), 2, 6)
        If isValidPID(strTest1) = True Then
            FoundPID = 2
            Exit For
        End If
        strTest1 = Mid$(arrPIDs(i), 6, 6)
        If isValidPID(strTest1) = True Then
            FoundPID = 6
            Exit For
        End If
        strTest1 = Mid$(arrPIDs(i), 7, 6)
        If isValidPID(strTest1) = True Then
            FoundPID = 7
            Exit For
        End If
    Next

    If FoundPID = 0 Then
        ErrMsg = "Location of pids not found in array."
        Exit Sub
    End If

    frmMain.sbStatusBar.Items(0).Text = "Downloading Historical Text..."

    strUrl = BaseUrl

    ' intPos is the start offset of the batch in arrPIDs, beginning at 0. Unlike the photo list,
    ' arrPIDs is not de-duplicated here, so repeated entries are sent again; blank entries are
    ' skipped.
    For intLevel = 1 To 100
        For BatchNum = 0 To 99 '' Do groups of 100 PIDs
            If Trim$(arrPIDs(BatchNum + intPos)) <> "" Then
                strUrl = strUrl & Mid$(arrPIDs(BatchNum + intPos), FoundPID, 6) & "+"
            End If
            If BatchNum + intPos = UBound(arrPIDs) Then  ''Are we on the last PID?
                Exit For                              ''Yes, get out
            End If
        Next BatchNum
        If BatchNum > 99 Then BatchNum = 99

        strUrl = Left$(strUrl, Len(strUrl) - 1)

        Call GetIntData(strUrl, strData, intTimeOut, 3, ErrMsg)

        If blnChgPB = True Then
            If BatchNum + intPos <= frmMain.PB.Maximum Then
                frmMain.PB.Value = BatchNum + intPos
            End If
        End If

        ' Uppercasing makes the tag matches below ignore case, and it also uppercases the history
        ' text given to callers.
        strData = UCase$(strData)
        strData2 = Replace(strData, vbCr, "")

        ' Cuts everything up to the end of the header row, plus the two characters after it, so
        ' the text starts at the first data row.
        A = InStr(strData2, "</TH></TR>")
        strData2 = Mid$(strData2, A + 12)

        ' Drops the closing "</TABLE>" and the character before it; if the tag is missing, A is 0,
        ' Y is -2 and the text is kept whole.
        A = InStrRev(strData2, "</TABLE>")
        Y = A - 2
        If Y > 0 Then
            strData2 = Left$(strData2, Y)
        End If

        strAllData = strAllData & strData2
        If BatchNum + intPos >= UBound(arrPIDs) Then
            frmMain.sbStatusBar.Items(0).Text = "Download complete"
            Exit For                              ''Yes, get out
        End If

        intPos = intPos + 100
        frmMain.sbStatusBar.Items(0).Text = Str$(intPos) & " downloaded so far..."
        frmMain.Refresh()

        strUrl = BaseUrl

        ' ErrMsg is tested after this batch's text was appended, so a failing batch ends the run
        ' while the batches before it are still parsed below.
        If ErrMsg <> "" Then
            Exit For
        End If
    Next intLevel

    frmMain.sbStatusBar.Items(0).Text = ""

    n = 0

    ' Each data row spans several lines: "<TR>", then one line per cell for PID, date, status,
    ' agency and COP. An optional HTML comment follows, and then the text cell, which may run over
    ' several lines.
    arrSplit2 = Split(strAllData, vbLf)

    For A = LBound(arrSplit2) To UBound(arrSplit2)
        arrSplit2(A) = LTrim$(arrSplit2(A))
        Select Case Left$(arrSplit2(A), 4)
            Case ("<TR>")
                ' Fixed offsets: the PID is six characters from position 6. Date, agency and COP
                ' are everything after the four-character "<TD>", with "</TD>" removed. Status is
                ' the single character after "<TD>".
                A = A + 1
                arrSplit2(A) = LTrim$(arrSplit2(A))
                strPID = Mid$(arrSplit2(A), 6, 6)
                A = A + 1
                arrSplit2(A) = LTrim$(arrSplit2(A))
                strSetDate = Mid$(arrSplit2(A), 5)
                strSetDate = Replace(strSetDate, "</TD>", "")
                A = A + 1
                arrSplit2(A) = LTrim$(arrSplit2(A))
                strStatus = Mid$(arrSplit2(A), 5, 1)
                A = A + 1
                arrSplit2(A) = LTrim$(arrSplit2(A))
                strAgency = Mid$(arrSplit2(A), 5)
                strAgency = Replace(strAgency, "</TD>", "")
                A = A + 1
                arrSplit2(A) = LTrim$(arrSplit2(A))
                COP = Mid$(arrSplit2(A), 5)
                COP = Replace(COP, "</TD>", "")
                A = A + 1
                arrSplit2(A) = LTrim$(arrSplit2(A))
                ' Skips an HTML comment that may span several lines, up to and including the line
                ' ending in "-->".
                If Left$(arrSplit2(A), 4) = "<!--" Then
                    Do Until Right$(arrSplit2(A), 3) = "-->"
                        A = A + 1
                    Loop
                    A = A + 1
                End If

                Do Until Trim$(arrSplit2(A)) <> ""
                    A = A + 1
                Loop

                If InStr(arrSplit2(A), ">") > 0 Then
                    strTemp = Mid$(arrSplit2(A), InStr(arrSplit2(A), ">") + 1)
                End If

                ' If the text cell closes on its first line, the record is complete now.
                If InStr(arrSplit2(A), "</TD>") > 0 Then
                    strTemp = Replace(strTemp, "</TD>", "")           '' Just in case...
                    strTemp = Replace(strTemp, " <BR /> ", vbNewLine & vbNewLine)

                    ' Each "*" placeholder becomes a value of fixed width: empty text, date "UNK",
                    ' three spaces for COP, six for agency. A "*" status also adds the PID to
                    ' arrBlank.
                    If strTemp = "*" Then strTemp = ""
                    If strSetDate = "*" Then strSetDate = "UNK"
                    If COP = "*" Then COP = Space(3)
                    If strAgency = "*" Then strAgency = Space(6)
                    If strStatus = "*" Then
                        ReDim Preserve arrBlank(x)
                        arrBlank(x) = strPID
                        x = x + 1
                    End If

                    ' Record layout is PID|date(8)|status|agency(6)|COP(3)|text, which
                    ' GetIntHistTextForOne splits and CheckIfAlreadyDestroyed reads by position.
                    ' The fields are then cleared so the next row starts empty.
                    ReDim Preserve arrHistText(n)
                    arrHistText(n) = strPID & "|" & Fmt3(strSetDate, 8) & "|" & strStatus
                    arrHistText(n) = arrHistText(n) & "|" & Fmt3(strAgency, 6) & "|" & Fmt3(COP, 3) & "|" & strTemp
                    strPID = "" : strSetDate = "" : strStatus = "" : strAgency = "" : COP = "" : strTemp = ""

                    n = n + 1
                    blnNoEnd = True
                Else
                    ' The text cell continues on later lines; False makes the next line join with
                    ' a space.
                    blnNoEnd = False
                End If
            Case ("</TR")
                blnNoEnd = True
            ' A blank line inside an open text cell adds a paragraph break, and the next line is
            ' then appended with no separator.
            Case ("")
                strTemp = strTemp & vbNewLine & vbNewLine
                blnNoEnd = True
            ' A line that continues a text cell is joined directly after a break, with two spaces
            ' after a period, and with one space otherwise ("ends." + "Next" gives "ends.  Next").
            ' A line with "</TD>" closes the record, using the same placeholder handling as above.
            Case Else
                If InStr(arrSplit2(A), "</TD>") > 0 Then
                    If blnNoEnd = True Then
                        strTemp = strTemp & arrSplit2(A)
                    Else
                        If Right$(strTemp, 1) = "." Then
                            strTemp = strTemp & "  " & arrSplit2(A)
                        Else
                            strTemp = strTemp & " " & arrSplit2(A)
                        End If
                    End If

                    strTemp = Replace(strTemp, "</TD>", "")
                    If strTemp = "*" Then strTemp = ""
                    If strSetDate = "*" Then strSetDate = "UNK"
                    If COP = "*" Then COP = Space(3)
                    If strAgency = "*" Then strAgency = Space(6)
                    If strStatus = "*" Then
                        ReDim Preserve arrBlank(x)
                        arrBlank(x) = strPID
                        x = x + 1
                    End If

                    ReDim Preserve arrHistText(n)
                    arrHistText(n) = strPID & "|" & Fmt3(strSetDate, 8) & "|" & strStatus
                    arrHistText(n) = arrHistText(n) & "|" & Fmt3(strAgency, 6) & "|" & Fmt3(COP, 3) & "|" & strTemp
                    strPID = "" : strSetDate = "" : strStatus = "" : strAgency = "" : COP = "" : strTemp = ""

                    n = n + 1
                    blnNoEnd = True
                Else
                    If blnNoEnd = True Then
                        strTemp = strTemp & arrSplit2(A)
                    Else
                        If Right$(strTemp, 1) = "." Then
                            strTemp = strTemp & "  " & arrSplit2(A)
                        Else
                            strTemp = strTemp & " " & arrSplit2(A)
                        End If
                    End If
                    blnNoEnd = False
                End If
        End Select
    Next A

    ' The files are written only when more than one PID was asked for, so lookups for a single PID
    ' through GetIntHistTextForOne write nothing.
    If UBound(arrPIDs) > 0 Then
        Call ATF(gblAppDataFolder & "NGS_IDB_Text_Data.txt", arrHistText, "DOS", ErrMsg, 0)

        ' arrBlank starts with one empty element, which is still there if no "*" status appeared.
        RemDupsAndBlanksInArray(arrBlank, True, False)

        Call ATF(gblAppDataFolder & "Blank_Cond.txt", arrBlank, "DOS", ErrMsg, 0)
    End If

End Sub
''' <summary>
''' Adds a line to strRpt for each record whose previous record has the same PID and status "X",
''' that is, a report that follows a destroyed one. This needs each PID's records to be next to each
''' other and in report order. A six-character PID, "|", an eight-character date and "|" make 16
''' characters, so the status is character 17. strRpt is appended to, never cleared.
''' </summary>
Public Sub CheckIfAlreadyDestroyed(ByRef arrHistText() As String, ByRef strRpt As String)

    Dim n As Integer
    Dim StatOld As String = ""
    Dim StatCur As String = ""
    Dim PidOld As String = ""
    Dim PidCur As String = ""

    For n = LBound(arrHistText) To UBound(arrHistText)
        PidCur = Left$(arrHistText(n), 6)
        StatCur = Mid$(arrHistText(n), 17, 1)
        If PidCur = PidOld And StatOld = "X" Then
            strRpt = strRpt & PidCur & " Previous destroyed report" & vbNewLine
        End If

        StatOld = StatCur
        PidOld = PidCur
    Next

End Sub
Public Sub GetStateAndCounty(ByRef PhiRad As Double, ByRef LamRad As Double,
                             ByRef strState As String, ByRef strCounty As String,
                             ByVal intTimeOut As Integer, ByRef ErrMsg As String)

    Dim strPhi As String = ""
    Dim strLam As String = ""
    Dim strData As String = ""
    Dim strUrl As String = ""

    RadToDMS(PhiRad, strPhi, 3, 5, False, False)
    RadToDMS(LamRad, strLam, 3, 5, False, True)

    strUrl = BaseUrl & "/get_counties/getcounties?1=" & strPhi & "_" & strLam

    Call GetIntData(strUrl, strData, intTimeOut, 3, ErrMsg)
    If ErrMsg <> "" Then
        Exit Sub
    End If

    ' Fixed offsets after "<p>": the state is the 2 characters at offset 32, and the county is the
    ' 25 characters at offset 35, trimmed. If "<p>" is absent, InStr gives 0 and the offsets count
    ' from the start of the reply.
    strState = Mid$(strData, InStr(1, strData, "<p>") + 32, 2)
    strCounty = Trim$(Mid$(strData, InStr(1, strData, "<p>") + 35, 25))

    ' A blank state, or a county field that begins with "</p>", means no match; both outputs are
    ' cleared so callers get empty strings rather than pieces of markup.
    If Trim$(strState) = "" Or Left$(strCounty, 4) = "</p>" Then
        strState = ""
        strCounty = ""
    End If

End Sub
Public Sub GetTidalStationNum(ByRef strPID As String, ByRef strVMNum As String, ByRef strTidalStaNum As String,
                              ByVal intTimeOut As Integer, ByRef ErrMsg As String)

    'https://www.ngs.noaa.gov/COOPS_Station/main.jsp?PID=WX4895&VM=32

    Dim strUrl As String
    Dim strData As String = ""

    ' Both inputs are checked before they are put into the query string.
    If Not isValidPID(strPID) Then
        ErrMsg = "Invalid PID"
        Exit Sub
    End If

    If Not isValidVMNum(strVMNum) Then
        ErrMsg = "Invalid VMNumber"
        Exit Sub
    End If

    strUrl = BaseUrl & "/COOPS_Station/main.jsp?PID=" & strPID & "&VM=" & strVMNum

    Call GetIntData(strUrl, strData, intTimeOut, 3, ErrMsg)
    If ErrMsg <> "" Then
        Exit Sub
    End If

    ' "belongs to tide station" is 23 characters; adding 24 skips it and the character after it,
    ' and the next seven characters are taken as the station number.
    If InStr(1, strData, "belongs to tide station") > 0 Then
        Dim Pos As Short
        Pos = InStr(1, strData, "belongs to tide station")
        strTidalStaNum = Mid$(strData, Pos + 24, 7)
    Else
        ErrMsg = "Tidal station number not found"
    End If

End Sub
Public Sub GetIDBData(ByRef strPID As String, ByRef arrDBData() As String,
                      ByVal intTimeOut As Integer, ByRef ErrMsg As String)

    Dim arrJsonData(0) As String
    Dim strData(0) As String

    strData(0) = strPID

    Call GetIDBDataForAllJson(strData, arrJsonData, intTimeOut, ErrMsg, False)

    ''Split JSON data
    arrDBData = Split(arrJsonData(0), "|")
    ' The split runs before the error test. On error, arrDBData becomes 38 elements (indexes 0 to
    ' 37), all Nothing, so reads by fixed index up to 37 stay in range.
    If ErrMsg <> "" Then
        ReDim arrDBData(37)
        Exit Sub
    End If

End Sub
End Module
