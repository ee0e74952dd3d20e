' Converts .gpx waypoint files to pipe-delimited text records, writes GPX waypoint XML, and checks
' or parses GPX text. ConvertGPXToHH runs the dialogs and hands off to WriteGPXAsHH, which reads
' the file through FTA and scans it line by line. GPXHeader, GPXMetadata and GPXWaypoint each
' append raw text to a file number the caller has already opened, so the caller controls their
' order. ChkGPXFile and ParseGPX work on GPX text without writing anything.
Imports System.IO

Module modGPX

    Sub ConvertGPXToHH(ByRef OutputFileType As String)

        Dim FName$ = ""
        Dim strOutputFName$ = ""
        Dim ErrMsg$ = ""

        Dim strRecAgcy$ = ""

        Dim ResponseCode As Int16

        On Error GoTo ErrHandler

        With frmMain.OFD1

            .Filter = ".gpx Files (*.gpx)|*.gpx"
            .Title = "Open .gpx Waypoint File"
            .FileName = ""
            ' Starts in the directory stored under LastDesDirectory; this routine reads that
            ' setting but never saves it.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "gpx"
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            FName = .FileName

        End With

        ' The output name is the input path from GetPathFNameWOExt plus a suffix chosen by type,
        ' e.g. "HH" adds "-hh.txt" and any unknown type adds ".txt".
        If OutputFileType = "HH" Then

            strOutputFName = GetPathFNameWOExt(FName) & "-hh.txt"

        ElseIf OutputFileType = "Delimited" Then

            strOutputFName = GetPathFNameWOExt(FName) & "_Delim.txt"

        Else

            strOutputFName = GetPathFNameWOExt(FName) & ".txt"

        End If

        If File.Exists(strOutputFName) Then

            ResponseCode = MsgBox("File exists." & vbCrLf & "Overwrite?",
                                     MsgBoxStyle.YesNo,
                                     "Convert .gpx File to " & OutputFileType)
            If ResponseCode = MsgBoxResult.No Then Exit Sub

        End If

        strRecAgcy = GetSetting(My.Application.Info.Title, "Settings", "RecAgcy", "GEOCAC")

        ' The last agency used is offered as the default ("GEOCAC" the first time), and the answer
        ' is upper-cased before it is saved.
        strRecAgcy = UCase(InputBox("Enter Agency Symbol:",
                       "Convert .gpx File to " & OutputFileType, strRecAgcy))

        ' A blank answer or Cancel ends the conversion without writing anything.
        If strRecAgcy = "" Then Exit Sub

        SaveSetting(My.Application.Info.Title, "Settings", "RecAgcy", strRecAgcy)

        Call WriteGPXAsHH(FName, strOutputFName, strRecAgcy, OutputFileType, ErrMsg)

        ' A read failure reported through ErrMsg is shown by the shared handler instead of the
        ' success message.
        If ErrMsg <> "" Then GoTo ErrHandler

        MsgBox("Conversion complete!", , "Convert .gpx File to " & OutputFileType)

        Exit Sub

ErrHandler:

        ' FileClose with no argument closes every open file, so an output file left open by a
        ' failure is released.
        FileClose()
        If Err.Number = 32755 Then Exit Sub
        ' A message from FTA takes priority over the runtime error text.
        If ErrMsg <> "" Then MsgBox(ErrMsg) Else MsgBox(Err.Description)

    End Sub

    ''' <summary>The work of ConvertGPXToHH after its dialogs: writes strOutputFName from the .gpx FName
    ''' with agency strRecAgcy. ErrMsg is FTA's message if FName cannot be read.</summary>
    Friend Sub WriteGPXAsHH(ByVal FName As String, ByVal strOutputFName As String, ByVal strRecAgcy As String, ByRef OutputFileType As String, ByRef ErrMsg As String)

        Dim strLine As String = "", F As Int16, strLat$ = "", strLon$ = ""
        Dim strParseArr$() = {""}
        Dim j As Int16

        Dim strPID_NGS$ = "", strDesc As String = ""
        ' The coordinates and hemisphere letters persist across loop passes, so each <cmt> record
        ' uses the most recent <wpt> and <name> seen before it.
        Dim strPID$ = "", strHemi1$ = "", strHemi2$ = "", strLat2$ = "", strLon2$ = ""
        Dim dRetLat As Double, dRetLon As Double

        Dim i%

        Call FTA(FName, strParseArr, OutputFileType, ErrMsg, False)

        If ErrMsg <> "" Then Exit Sub

        F = FreeFile()

        FileOpen(F, strOutputFName, OpenMode.Output)

        For i = LBound(strParseArr) To UBound(strParseArr)

            strLine = strParseArr(i)

            If strLine <> "" Then

                ' The whole line is lower-cased, so tag tests are case-insensitive, and names and
                ' comments are upper-cased again below.
                strLine = LCase(Trim(strLine))

                If Left(strLine, 5) = "<wpt " Then

                    j = InStr(1, strLine, "lat=")
                    ' j+5 skips past `lat="`, and a fixed 10 characters are taken before quotes
                    ' are stripped. For example, `lat="38.1234567"` yields 38.1234567.
                    strLat2 = Mid(strLine, j + 5, 10)
                    strLat2 = Replace(strLat2, Chr(34), "")

                    j = InStr(1, strLine, "lon=")
                    ' Longitude takes 12 characters to allow a sign and three integer digits, so
                    ' the closing quote and '>' may be captured and are removed next.
                    strLon2 = Mid(strLine, j + 5, 12)
                    strLon2 = Replace(strLon2, Chr(34), "")
                    strLon2 = Replace(strLon2, Chr(62), "")

                ElseIf Left(strLine, 5) = "<ele>" Then

                    strPID_NGS = Mid(strLine, 6)
                    j = InStr(1, strPID_NGS, "<")

                    If j > 0 Then

                        strPID_NGS = Left(strPID_NGS, j - 1)

                    End If

                ElseIf Left(strLine, 6) = "<name>" Then

                    strPID = UCase(Mid(strLine, 7))
                    j = InStr(1, strPID, "<")

                    If j > 0 Then

                        strPID = Left(strPID, j - 1)

                    End If

                    ' An invalid name blanks the PID field rather than skipping the record.
                    If isValidPID(strPID) = False Then strPID = ""

                ElseIf Left(strLine, 5) = "<cmt>" Then

                    strDesc = Mid(strLine, 6)
                    strDesc = UCase(strDesc)

                    j = InStr(1, strDesc, "<")

                    If j > 0 Then

                        strDesc = Left(strDesc, j - 1)

                    End If

                    strDesc = Replace(strDesc, Chr(34), "")
                    ' One pass only: each run of two spaces becomes one, so longer runs are
                    ' shortened but not always to a single space.
                    strDesc = Replace(strDesc, "  ", " ")

                    ' Inserts a space after RM before a digit, e.g. "RM2" becomes "RM 2".
                    strDesc = Replace(strDesc, "RM1", "RM 1")
                    strDesc = Replace(strDesc, "RM2", "RM 2")
                    strDesc = Replace(strDesc, "RM3", "RM 3")
                    strDesc = Replace(strDesc, "RM4", "RM 4")
                    strDesc = Replace(strDesc, "RM5", "RM 5")
                    strDesc = Replace(strDesc, "RM6", "RM 6")

                    ' A description ending in " AZ" gets " MK" appended, so "... AZ" reads "... AZ
                    ' MK".
                    If Right(strDesc, 3) = " AZ" Then strDesc = strDesc & " MK"

                    ' Drops the word RESET before RM or AZ MK, e.g. "X RESET RM 2" becomes "X RM
                    ' 2".
                    strDesc = Replace(strDesc, " RESET RM", " RM")
                    strDesc = Replace(strDesc, " RESET AZ MK", " AZ MK")

                    dRetLat = DegToRad(Val(strLat2))
                    ' The sign goes into the hemisphere letter and the magnitude into the angle,
                    ' so RadToDMS always receives a non-negative value.
                    If dRetLat < 0 Then : dRetLat = -dRetLat : strHemi1 = "S" : Else : strHemi1 = "N" : End If

                    dRetLon = DegToRad(Val(strLon2))
                    If dRetLon < 0 Then : dRetLon = -dRetLon : strHemi2 = "W" : Else : strHemi2 = "E" : End If

                    Call RadToDMS(dRetLat, strLat, 4, 1, False, False)
                    Call RadToDMS(dRetLon, strLon, 4, 1, False, True)

                    ' Print adds no line break, so these three calls build one record, PID|DESC|N
                    ' + lat|Wlon| + HH2|agency, and only PrintLine ends the line.
                    Print(F, strPID & "|" & strDesc & "|" & strHemi1)
                    Print(F, strLat & "|" & strHemi2 & strLon & "|")

                    PrintLine(F, "HH2|" & strRecAgcy)

                End If

            End If

        Next i

        FileClose(F)

    End Sub

    ''' <summary>
    ''' Writes the XML declaration and the opening &lt;gpx&gt; element with its namespaces; the
    ''' element is not closed here, so metadata and waypoints written afterwards fall inside it.
    ''' </summary>
    Sub GPXHeader(ByRef F As Int16)

        Print(F, "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34))
        Print(F, " standalone=" & Chr(34) & "no" & Chr(34) & " ?>" & vbLf)
        Print(F, "<gpx xmlns=" & Chr(34) & "http://www.topografix.com/GPX/1/1" & Chr(34) & " creator=")
        Print(F, Chr(34) & "MapSource 6.13.7" & Chr(34) & " version=" & Chr(34) & "1.1" & Chr(34))
        Print(F, " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34))
        Print(F, " xsi:schemaLocation=" & Chr(34) & "http://www.garmin.com/xmlschemas/GpxExtensions/v3")
        Print(F, " http://www.garmin.com/xmlschemas/GpxExtensions/v3/GpxExtensionsv3.xsd")
        Print(F, " http://www.topografix.com/GPX/1/1 http://www.topografix.com/GPX/1/1/gpx.xsd" & Chr(34) & ">")
        Print(F, vbLf & vbLf)

    End Sub

    ''' <summary>
    ''' Writes one &lt;wpt&gt; in signed decimal degrees and does nothing if either coordinate
    ''' string is blank. The symbol follows horizontal order 0-3, then vertical order 1-2, otherwise
    ''' Custom 6.
    ''' </summary>
    Sub GPXWaypoint(ByRef F As Int16, ByRef strHemi1 As String, ByRef strLat As String,
                    ByRef strHemi2 As String, ByRef strLon As String, ByRef strElev As String,
                    ByRef strName As String, ByRef strDesc As String, ByRef strComment As String,
                    ByRef strHOrder As String, ByRef strVOrder As String)

        ' The symbol name is chosen from the order codes, and the elevation is kept as Single for
        ' the three-decimal format.
        Dim strSym$ = "", dLat#, dLon#, sngElev!

        ' The check uses trimmed values, so whitespace-only coordinates count as blank.
        If Trim(strLat) = "" Or Trim(strLon) = "" Then Exit Sub

        ' DMS text is converted to radians and then to degrees, and the hemisphere letter supplies
        ' the sign.
        dLat = RadToDeg(DMSToRad(strLat))
        If strHemi1 = "S" Then dLat = -dLat

        dLon = RadToDeg(DMSToRad(strLon))
        If strHemi2 = "W" Then dLon = -dLon

        sngElev = Val(strElev)

        Select Case strHOrder

            Case "0"

                strSym = "Custom 0"

            Case "1"

                strSym = "Custom 1"

            Case "2"

                strSym = "Custom 2"

            Case "3"

                strSym = "Custom 3"

            Case Else

                Select Case strVOrder

                    Case "1"

                        strSym = "Custom 4"

                    Case "2"

                        strSym = "Custom 5"

                    Case Else

                        strSym = "Custom 6"


                End Select

        End Select

        If strSym = "" Then

            strSym = "Flag, Blue"

        End If

        ' Seven decimals are always written. For example, -77.5 gives "-77.5000000".
        Print(F, "  <wpt lat=" & Chr(34) & dLat.ToString("##0.0000000") & Chr(34))
        Print(F, " lon=" & Chr(34) & dLon.ToString("###0.0000000") & Chr(34) & ">" & vbLf)

        Print(F, "    <ele>" & sngElev.ToString("###0.000") & "</ele>" & vbLf)
        Print(F, "    <name>" & strName & "</name>" & vbLf)

        Print(F, "    <cmt>" & strComment & "</cmt>" & vbLf)
        Print(F, "    <desc>" & strDesc & "</desc>" & vbLf)
        Print(F, "    <sym>" & strSym & "</sym>" & vbLf)
        Print(F, "    <extensions>" & vbLf)

        ' Each waypoint carries a Garmin extension that asks for both symbol and name to be
        ' displayed.
        Print(F, "      <gpxx:WaypointExtension xmlns:gpxx=" & Chr(34))
        Print(F, "http://www.garmin.com/xmlschemas/GpxExtensions/v3" & Chr(34) & ">" & vbLf)

        Print(F, "        <gpxx:DisplayMode>SymbolAndName</gpxx:DisplayMode>" & vbLf)
        Print(F, "      </gpxx:WaypointExtension>" & vbLf)
        Print(F, "    </extensions>" & vbLf)
        Print(F, "  </wpt>" & vbLf)
        Print(F, vbLf)

    End Sub

    ''' <summary>
    ''' Writes the &lt;metadata&gt; block with a UTC timestamp and bounding box; dtUTC is formatted
    ''' as given and is not converted, so it must already be UTC.
    ''' </summary>
    Sub GPXMetadata(ByRef F As Int16, ByRef dtUTC As Date,
                    ByRef MinLat As Double, ByRef MaxLat As Double,
                    ByRef MinLon As Double, ByRef MaxLon As Double)

        Print(F, "  <metadata>" & vbLf)
        Print(F, "    <link href=" & Chr(34) & "http://www.garmin.com" & Chr(34) & ">" & vbLf)
        Print(F, "      <text>Garmin International</text>" & vbLf)
        Print(F, "    </link>" & vbLf)
        ' Builds an ISO-style timestamp, e.g. yyyy-MM-ddTHH:mm:ssZ.
        Print(F, "    <time>" & dtUTC.ToString("yyyy-MM-dd") & "T" & dtUTC.ToString("HH:mm:ss") & "Z</time>" & vbLf)
        ' Latitude is padded to two integer digits and longitude to three, e.g. 5.5 gives
        ' "05.5000000" and -77.1 gives "-077.1000000".
        Print(F, "    <bounds maxlat=" & Chr(34) & MaxLat.ToString("00.0000000") & Chr(34))
        Print(F, " maxlon=" & Chr(34) & MaxLon.ToString("#000.0000000") & Chr(34))
        Print(F, " minlat= " & Chr(34) & MinLat.ToString("00.0000000") & Chr(34))
        Print(F, " minlon=" & Chr(34) & MinLon.ToString("#000.0000000") & Chr(34) & "/>" & vbLf)
        Print(F, "  </metadata>" & vbLf)
        Print(F, vbLf)

    End Sub

    ''' <summary>
    ''' Checks that the file holds at least one waypoint position, at least one valid PID in
    ''' &lt;name&gt;, and a &lt;cmt&gt; or &lt;desc&gt;; ErrMsg is cleared on success and otherwise
    ''' collects one line per missing item.
    ''' </summary>
    Public Sub ChkGPXFile(ByRef strGPXFileName As String, ByRef ErrMsg As String)

        Dim strGPXArray$() = {""}, strTemp$ = "", i As Integer
        Dim PosFound As Boolean, PIDFound As Boolean, ValidPIDFound As Boolean
        Dim strNGS As String, CmtcFOund As Boolean, desccFOund As Boolean

        FTA(strGPXFileName, strGPXArray, strTemp$, ErrMsg$, False)

        If ErrMsg$ <> "" Then Exit Sub

        For i = LBound(strGPXArray) To UBound(strGPXArray)

            strGPXArray(i) = LCase(strGPXArray(i))

            ' Each flag is set by any line in the file, so the requirements can be met by
            ' different waypoints.
            If InStr(1, strGPXArray(i), "<wpt lat=") > 0 Then PosFound = True

            If InStr(1, strGPXArray(i), "<name>") > 0 Then

                PIDFound = True
                ' Only the six characters after <name> are tested as a PID.
                strNGS = UCase(Mid(strGPXArray(i), InStr(1, strGPXArray(i), "<name>") + 6, 6))
                If isValidPID(strNGS) = True Then ValidPIDFound = True

            End If

            If InStr(1, strGPXArray(i), "<cmt>") > 0 Then CmtcFOund = True
            If InStr(1, strGPXArray(i), "<desc>") > 0 Then desccFOund = True
            ' The scan stops as soon as every requirement has been seen, so later lines are not
            ' read.
            If PosFound = True And ValidPIDFound = True And (CmtcFOund = True Or desccFOund = True) Then ErrMsg$ = "" : Exit Sub
        Next i

        If PosFound = False Then ErrMsg$ = "No way point positions were found in the file."
        If PIDFound = False Then ErrMsg$ = ErrMsg$ & vbCrLf & "No PIDs were found in file within <name></name>."
        If PIDFound = True And ValidPIDFound = False Then ErrMsg$ = ErrMsg$ & vbCrLf & "No valid PIDs were found in file within <name></name>."

        If desccFOund = False And CmtcFOund = False Then
            ErrMsg$ = ErrMsg$ & vbCrLf & "No designations were found in the file within <desc></desc> or <cmt></cmt>."
        End If

    End Sub

    ''' <summary>
    ''' Splits GPX text on "&lt;wpt " so that element 0 is the text before the first waypoint and
    ''' elements 1..n are waypoints, and fills the arrays at matching indices.
    ''' </summary>
    Public Sub ParseGPX(ByRef strGPXFile As String, ByRef arrName() As String, ByRef arrLat() As Double,
                        ByRef arrLon() As Double, ByRef arrComment() As String)

        Dim arrTemp$()
        Dim i%
        Dim lLat, lLon, lName, lComment, sLat, sLon, sName, sComment As Int16

        arrTemp = Split(strGPXFile, "<wpt ")
        ' The arrays are sized to the waypoint count; for two waypoints, indices 0 to 2 exist and
        ' index 0 is not filled.
        i = UBound(arrTemp)

        ReDim Preserve arrLat(i)
        ReDim Preserve arrLon(i)
        ReDim Preserve arrName(i)
        ReDim Preserve arrComment(i)

        ' Start positions skip the attribute text (six characters for "lat =", five for `lat="`),
        ' and lengths run to the next '<' or quote.
        For i = 1 To UBound(arrTemp)

            If InStr(1, arrTemp(i), "lat =") > 0 Then

                lLat = InStr(1, arrTemp(i), "lat =") + 6
                sLat = InStr(lLat, arrTemp(i), "<") - lLat

            ElseIf InStr(1, arrTemp(i), "lat=") > 0 Then

                lLat = InStr(1, arrTemp(i), "lat=") + 5
                sLat = InStr(lLat, arrTemp(i), Chr(34)) - lLat

            End If

            If InStr(1, arrTemp(i), "lon =") > 0 Then

                ' The search starts at character 7 so that it looks beyond the beginning of the
                ' waypoint text.
                lLon = InStr(7, arrTemp(i), "lon =") + 6
                sLon = InStr(lLon, arrTemp(i), "<") - lLon

            ElseIf InStr(1, arrTemp(i), "lon=") > 0 Then

                lLon = InStr(7, arrTemp(i), "lon=") + 5
                sLon = InStr(lLon, arrTemp(i), Chr(34)) - lLon

            End If

            ' Name and comment run from just after their opening tag to the next '<'.
            lName = InStr(1, arrTemp(i), "<name>") + 6
            sName = InStr(lName, arrTemp(i), "<") - lName
            lComment = InStr(1, arrTemp(i), "<cmt>") + 5
            sComment = InStr(lComment, arrTemp(i), "<") - lComment

            arrLat(i) = Val(Mid(arrTemp(i), lLat, sLat))
            arrLon(i) = Val(Mid(arrTemp(i), lLon, sLon))

            arrName(i) = Mid(arrTemp(i), lName, sName)

            ' Names and comments that fail isValidCharacter are stored as empty strings.
            If isValidCharacter(arrName(i)) = False Then arrName(i) = ""

            arrComment(i) = Mid(arrTemp(i), lComment, sComment)

            If isValidCharacter(arrComment(i)) = False Then arrComment(i) = ""

        Next i

    End Sub

End Module
