' Wraps remote geodetic web services: datum shifts (NAD 27 to NAD 83 to HPGN, NGVD 29 to NAVD 88),
' geoid height, modeled and observed gravity, state plane zone lookup, and box score parsing from
' mark datasheets. Each routine builds a query URL on BaseUrl, fetches the response through
' GetIntData, and cuts values out of the returned text at fixed character offsets after a known
' marker. Because the parsing is positional, any change in the services' output layout shifts
' every extracted field. Errors travel back through the ByRef ErrMsg, which callers check for an
' empty string.
Option Strict Off
Option Explicit On

Partial Module modIntData

    Public Sub Vertcon2788(ByVal strLat As String, _
                           ByVal strLon As String, _
                           ByVal str29Elev As String, _
                           ByRef str88Elev As String, _
                           ByRef ErrMsg As String)
        Dim i As Integer
        Dim strResults As String = ""
        Dim strURL As String = ""
        ErrMsg = ""

        ' Inputs are packed DDMMSS(.s) latitude and DDDMMSS(.s) longitude; a missing decimal point
        ' is added so the position check below always has a dot to find, e.g. "391234" becomes
        ' "391234.0".
        If InStr(1, strLat, ".") = 0 Then strLat = strLat & ".0"
        If InStr(1, strLon, ".") = 0 Then strLon = strLon & ".0"

        ' A dot at position 7 proves exactly two degree digits: "391234.5" becomes "39 12 34.5",
        ' then "39%2012%2034.5" once the spaces are URL-encoded below.
        If InStr(1, strLat, ".") = 7 Then
            strLat = Left(strLat, 2) & " " & Mid(strLat, 3, 2) & " " & Mid(strLat, 5)
        Else
            ErrMsg = "Invalid Latitude"
            Exit Sub
        End If
        ' Longitude needs three degree digits, so the dot must sit at position 8, e.g. "0771234.5"
        ' becomes "077 12 34.5".
        If InStr(1, strLon, ".") = 8 Then
            strLon = Left(strLon, 3) & " " & Mid(strLon, 4, 2) & " " & Mid(strLon, 6)
        Else
            ErrMsg = "Invalid Longitude"
            Exit Sub
        End If
        strLat = Replace(strLat, " ", "%20")
        strLon = Replace(strLon, " ", "%20")

        ' The decimal count is read from the input elevation before the request, so Fmt2 can
        ' format the converted height to match it.
        Dim iDec As Integer = NumDec(str29Elev, True)

        strURL = BaseUrl & "/cgi-bin/VERTCON/vert_con2.prl?" & _
               "LAT=" & strLat & "&LON=" & strLon & "&HGT=" & _
               str29Elev & "&MODE=G"

        Call GetIntData(strURL, strResults, gblTimeOut, 3, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        ' The marker is 32 characters long, so the value is read starting 3 characters past its
        ' end, 8 characters wide and trimmed. If the marker is absent, str88Elev is left as the
        ' caller passed it.
        i = InStr(strResults, "<H3>Converted to NAVD 88 height:")
        If i > 0 Then
            str88Elev = Trim(Mid(strResults, i + 35, 8))
            str88Elev = Fmt2(str88Elev, iDec)
        End If

    End Sub

    Public Sub Nadcon2783(ByRef str27Lat As String, ByRef str27Lon As String, ByRef str83Lat As String, ByRef str83Lon As String, ByRef strState As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        Dim lat27Deg As Double
        Dim lon27Deg As Double
        Dim lon83Rad As Double
        Dim lat83Rad As Double
        Dim iDec As Short
        Dim strResult As String = ""
        Dim strZone As String = ""
        Dim strLat27 As String = ""
        Dim strLon27 As String = ""
        Dim strURL As String = ""

        ErrMsg = ""

        ' The state decides which HPGN grid is used in the second request, so the routine stops
        ' before any network call when it is blank.
        If strState = "" Then
            ErrMsg = "State required!"
            Exit Sub
        End If

        ' iDec comes from the caller's latitude and sets the decimals of both final outputs.
        ' Because str27Lat and str27Lon are ByRef, the ".0" padding below also changes the
        ' caller's strings.
        iDec = NumDec(str27Lat, True)
        If InStr(1, str27Lat, ".") = 0 Then str27Lat = str27Lat & ".0"
        If InStr(1, str27Lon, ".") = 0 Then str27Lon = str27Lon & ".0"

        If InStr(1, str27Lat, ".") = 7 Then
            strLat27 = Left(str27Lat, 2) & " " & Mid(str27Lat, 3, 2) & " " & Mid(str27Lat, 5)
        Else
            ErrMsg = "Invalid Latitude"
            Exit Sub
        End If
        If InStr(1, str27Lon, ".") = 8 Then
            strLon27 = Left(str27Lon, 3) & " " & Mid(str27Lon, 4, 2) & " " & Mid(str27Lon, 6)
        Else
            ErrMsg = "Invalid Longitude"
            Exit Sub
        End If

        strURL = BaseUrl & "/cgi-bin/nadcon.prl?" & _
               "LATITUDE=" & strLat27 & "&LONGITUDE=" & strLon27 & _
               "&TYPE=SINGLE&DIRECTION=27to83"

        Call GetIntData(strURL, strResult, intTimeOut, 3, ErrMsg)

        If InStr(1, strResult, "It must be within one of the following grid areas") > 0 Then
            ErrMsg = "Lat/Lon not in a NAD83 grid area!"
        End If

        If ErrMsg <> "" Then Exit Sub

        ' The NAD 83 latitude sits 31 characters past the marker and is 14 wide; the longitude
        ' sits 55 past it and is 15 wide.
        str83Lat = Mid(strResult, InStr(1, strResult, "NAD 83 datum values:") + 31, 14)
        lat27Deg = DMSToDeg(str83Lat)
        ' The value is rebuilt with "%20" between degrees, minutes and seconds, taking the digits
        ' at columns 1-2, 4-5 and 7 onward. Any remaining blank padding becomes "0" so the second
        ' query gets a solid digit string.
        str83Lat = Left(str83Lat, 2) & "%20" & Mid(str83Lat, 4, 2) & "%20" & Mid(str83Lat, 7)
        str83Lat = Replace(str83Lat, " ", "0")

        str83Lon = Mid(strResult, InStr(1, strResult, "NAD 83 datum values:") + 55, 15)
        lon27Deg = DMSToDeg(str83Lon)
        str83Lon = Left(str83Lon, 3) & "%20" & Mid(str83Lon, 5, 2) & "%20" & Mid(str83Lon, 8)
        str83Lon = Replace(str83Lon, " ", "0")

        ' Picks the HPGN grid name from the state and, for split states, from the NAD 83 degrees
        ' parsed above, with longitude positive west. For example, TX at longitude 101.5 gives
        ' "wt" and at 97.0 gives "et". Unlisted states use their lowercased code, so "FL" becomes
        ' "fl".
        Select Case strState
            Case "AS"
                If lon27Deg >= 170 Then
                    strZone = "ws"
                Else
                    strZone = "es"
                End If
            Case "CA"
                If lat27Deg >= 38 Then
                    strZone = "cn"
                Else
                    strZone = "cs"
                End If
            Case "CT", "MA", "NH", "RI", "VT"
                strZone = "ne"
            Case "DE"
                strZone = "md"
            Case "ID", "MT"
                If lon27Deg >= 113 Then
                    strZone = "wm"
                Else
                    strZone = "em"
                End If
            Case "PR", "VQ"
                strZone = "pv"
            Case "TX"
                If lon27Deg >= 100 Then
                    strZone = "wt"
                Else
                    strZone = "et"
                End If
            Case "WA", "OR"
                strZone = "wo"
            Case Else
                strZone = LCase(strState)
        End Select

        ' The second request shifts the NAD 83 position onto the chosen grid.
        strURL = BaseUrl & "/cgi-bin/nadcon2.prl?" & _
           "LATITUDE=" & str83Lat & "&LONGITUDE=" & str83Lon & _
           "&DIRECTION=83toHPGN&gridname=" & strZone

        Call GetIntData(strURL, strResult, intTimeOut, 3, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        ' The HPGN response uses the same 31/55 offsets as the first one. Each value goes through
        ' radians and back through RadToDMS so it is reformatted to iDec decimals; the last flag
        ' is set only for longitude.
        str83Lat = LTrim(Mid(strResult, InStr(1, strResult, "HPGN datum values:") + 31, 14))
        lat83Rad = DMSToRad(str83Lat)
        Call RadToDMS(lat83Rad, str83Lat, 4, iDec, False, False)

        str83Lon = LTrim(Mid(strResult, InStr(1, strResult, "HPGN datum values:") + 55, 15))
        lon83Rad = DMSToRad(str83Lon)
        Call RadToDMS(lon83Rad, str83Lon, 4, iDec, False, True)

    End Sub


    Public Sub NAVDGravity(ByRef strLat As String, ByRef strLon As String, ByRef strGravity As String, ByRef strGravSigma As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        Dim strResults As String = ""
        Dim strURL As String = ""
        ErrMsg = ""

        ' Only two seconds digits are sent, so any fractional seconds in the packed input are
        ' dropped.
        strURL = BaseUrl & "/cgi-bin/NAVDGRAV/navdgrav.prl?" & _
        "LATDEG=" & Left(strLat, 2) & "&LATMIN=" & Mid(strLat, 3, 2) & "&LATSEC=" & Mid(strLat, 5, 2) & _
        "&LONDEG=" & Left(strLon, 3) & "&LONMIN=" & Mid(strLon, 4, 2) & "&LONSEC=" & Mid(strLon, 6, 2) & _
        "&TYPE=SINGLE"

        Call GetIntData(strURL, strResults, intTimeOut, 3, ErrMsg)

        ' The gravity value is 8 characters starting 82 past "(mgal)", and the sigma is 4
        ' characters starting 92 past it. ErrMsg is cleared only when the marker is found.
        ' Otherwise any error from GetIntData is kept, and both outputs stay unchanged.
        If InStr(1, strResults, "(mgal)") > 0 Then
            strGravity = Mid(strResults, InStr(1, strResults, "(mgal)") + 82, 8)
            strGravSigma = Mid(strResults, InStr(1, strResults, "(mgal)") + 92, 4)
            ErrMsg = ""
        End If

    End Sub
    Public Sub GeoidHt(ByRef strLat As String, ByRef strLon As String, _
                       ByRef strElev As String, ByRef strGeoidHt As String, _
                       ByVal intTimeOut As Integer, ByRef ErrMsg As String)

        Dim strResults As String = ""
        Dim strURL As String = ""

        ErrMsg = ""

        ' Degrees, minutes and seconds are split by fixed columns and joined with "%20", e.g.
        ' latitude "391234.5" is sent as "39%2012%2034.5".
        strURL = BaseUrl & "/cgi-bin/GEOID_STUFF/geoid12B_single.prl?" & _
               "PGM=intg&MODEL=13&" & _
               "LAT=" & Left(strLat, 2) & "%20" & Mid(strLat, 3, 2) & "%20" & Mid(strLat, 5) & _
               "&LONG=" & Left(strLon, 3) & "%20" & Mid(strLon, 4, 2) & "%20" & Mid(strLon, 6) & _
               "&longitude_direction=2&TYPE=SINGLE"

        Call GetIntData(strURL, strResults, intTimeOut, 3, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        ' The geoid height is read as 7 characters starting 73 past "USER LOCATION". When the
        ' marker is missing, strGeoidHt keeps its incoming value and ErrMsg stays empty.
        If InStr(1, strResults, "USER LOCATION") > 0 Then
            strGeoidHt = Mid(strResults, InStr(1, strResults, "USER LOCATION") + 73, 7)
        End If

    End Sub
    Public Sub GetStCoSPCZone(ByVal strHemi1 As String, ByVal strLat As String, _
                       ByVal strHemi2 As String, ByVal strLon As String, _
                       ByRef strState As String, ByRef strCoNum As String, _
                       ByRef strZone1 As String, ByRef strZone2 As String, _
                       ByVal intTimeOut As Integer, ByRef ErrMsg As String)

        Dim strResults As String = ""
        Dim strURL As String = ""
        Dim arrResults() As String
        ErrMsg = ""

        'Use only deg min.min of lat and lon data
        strLat = Left(strLat, 6)
        ' Latitude keeps 6 characters and longitude 7, matching one versus two degree digits. The
        ' hemisphere letters are prefixed in the URL.
        strLon = Left(strLon, 7)

        strURL = BaseUrl & "/cgi-bin/spc_zones.prl?" & _
            "LatBox=" & strHemi1 & strLat & _
            "&LonBox=" & strHemi2 & strLon & _
            "&DatumSelected=NAD83"

        ' This lookup passes 1 where the other calls pass 3 in the argument that GetObsGravity
        ' fills from its retry count.
        Call GetIntData(strURL, strResults, intTimeOut, 1, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        ' The response is treated as plain lines. The first zone is expected on line index 13 and
        ' an optional second zone on index 14, so fewer than 14 lines counts as no data.
        arrResults = Split(strResults, vbLf)
        If UBound(arrResults) < 13 Then
            ErrMsg = "No data returned"
            Exit Sub
        End If

        ' On that line, columns 1-2 hold the state and 3-5 the county number. The zone is 4
        ' characters starting 13 past "NAD83 ZONE", which skips the " = " after the 10-character
        ' label.
        If InStr(1, arrResults(13), "NAD83 ZONE =") > 0 Then
            strState = Left(arrResults(13), 2)
            strCoNum = Mid(arrResults(13), 3, 3)
            strZone1 = Mid(arrResults(13), InStr(1, arrResults(13), "NAD83 ZONE") + 13, 4)
        End If
        If UBound(arrResults) >= 14 AndAlso InStr(1, arrResults(14), "NAD83 ZONE =") > 0 Then
            strZone2 = Mid(arrResults(14), InStr(1, arrResults(14), "NAD83 ZONE") + 13, 4)
        End If

    End Sub


    Public Sub GetBoxScore(ByRef arrpids() As String, ByRef arrBox() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        Dim i As Integer
        Dim j As Integer
        Dim strBox As String = ""
        Dim strErrMsg As String = ""
        Dim strData As String = ""
        Dim arrData() As String

        ' arrBox starts as a single empty element, and that is what remains if no box is
        ' completed.
        ReDim arrBox(0)
        If blnInHse Then
            strData = ScanIDB(arrpids)
        Else
            Call GetIntDsdata1(arrpids, strData, strErrMsg, intTimeOut, ErrMsg)
        End If
        If ErrMsg <> "" Then Exit Sub


        ' Line endings are normalized to CRLF only when the data has none, so both sources split
        ' the same way.
        If InStr(strData, vbCrLf) = 0 Then
            strData = Replace(strData, vbLf, vbCrLf)
        End If
        arrData = Split(strData, vbCrLf)

        ' A box starts at a line with "  DESIGNATION " at column 8 and collects the following
        ' lines that have "|" at column 8. The first later line with a blank at column 8 closes
        ' it, provided the box exceeds 80 characters. A box still open at the end of the data is
        ' not stored.
        For i = LBound(arrData) To UBound(arrData)
            If Mid(arrData(i), 8, 14) = "  DESIGNATION " Then
                strBox = arrData(i) & vbCrLf
                Debug.Print(CStr(Len(strBox)))
            ElseIf Mid(arrData(i), 8, 1) = "|" Then
                strBox = strBox & arrData(i) & vbCrLf
            ElseIf Mid(arrData(i), 8, 1) = " " And Len(strBox) > 80 Then
                ' j begins at 0, so the first finished box overwrites arrBox(0) and each later box
                ' grows the array by one.
                ReDim Preserve arrBox(j)
                arrBox(j) = strBox
                j = j + 1
                strBox = ""
            End If
        Next i

    End Sub
    Public Sub HHFromBoxScore(ByRef strPID As String, ByRef strHH As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        Dim strData As String = ""
        Dim strURL As String
        Dim i As Integer
        Dim i1 As Integer
        Dim j As Int16
        Dim str1 As String
        Dim strRefPid As String
        Dim strDesc As String
        Dim strDeg As String
        Dim strMin As String
        Dim strSec As String
        Dim strNHL83 As String
        Dim strWHL83 As String
        Dim strHemi1 As String
        Dim strHemi2 As String
        Dim lat1Rad As Double
        Dim lon1Rad As Double
        Dim bazRad As Double
        Dim dblHgt As Double
        Dim dist As Double
        Dim lat2Rad As Double
        Dim lon2Rad As Double
        Dim str As String
        Dim strPidData() As String

        Dim arrpids(0) As String
        If blnInHse Then
            strURL = "https://intranet.example/cgi-bin/ds_mark.prl?PidBox=" & strPID
        Else
            strURL = BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=" & strPID
        End If
        Call GetIntData(strURL, strData, intTimeOut, 3, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        If InStr(strData, vbCrLf) = 0 Then
            strData = Replace(strData, vbLf, vbCrLf)
        End If

        ' The box score is the span from the first "|" to the last one. When no "|" appears at all
        ' and blnInHse is set, ScanIDB is tried instead.
        i = InStr(1, strData, "|")
        i1 = InStrRev(strData, "|")
        If i = 0 And i1 = 0 Then
            If blnInHse Then
                arrpids(0) = strPID
                strData = ScanIDB(arrpids)
                i = InStr(1, strData, "|")
                i1 = InStrRev(strData, "|")
            End If
        End If
        If i1 > i Then
            ' Prefixing a space and the PID rebuilds the first line's leading columns, so each box
            ' row's "|" falls at column 8 as in the datasheet rows, assuming a 6-character PID.
            str = " " & strPID & Mid(strData, i, i1 - i + 1)
            strPidData = Split(str, vbCrLf)
        Else
            ErrMsg = "No box score found for this Pid!"
            Exit Sub
        End If

        ' The parent position comes from the "* NAD 83" line, or from the first line when that
        ' marker is absent. Latitude is read from columns 26-39 with its hemisphere at 41, and
        ' longitude from columns 44-58 with its hemisphere at 60.
        i = InStr(1, strData, "* NAD 83")
        If i = 0 Then i = 1
        i1 = InStr(i, strData, vbLf)
        If i1 > i Then
            str1 = Mid(strData, i, i1 - i)
            strNHL83 = Mid(str1, 26, 14)
            strHemi2 = Mid(str1, 41, 1)
            lat1Rad = DMSToRad(strNHL83)
            strWHL83 = Mid(str1, 44, 15)
            strHemi1 = Mid(str1, 60, 1)
            lon1Rad = DMSToRad(strWHL83)
        Else
            ErrMsg = "No position found for parent!"
            Exit Sub
        End If

        'Calculate horizontal control offsets
        For i = 3 To UBound(strPidData)
            If Mid(strPidData(i), 61, 6) = "METERS" Then
                strRefPid = Mid(strPidData(i), 10, 6) 'PID
                strDesc = Trim(Mid(strPidData(i), 17, 30))
                dist = Val(Mid(strPidData(i), 52, 8))
                strDeg = Mid(strPidData(i), 68, 3)
                strMin = Mid(strPidData(i), 71, 2)
                strSec = Mid(strPidData(i), 73, 2)
                ' A blank seconds field becomes "00", so azimuth columns "123", "45", "  " yield
                ' "123 45 00" for DMSToRad.
                If strSec = "  " Then strSec = "00"
                bazRad = DMSToRad(strDeg & " " & strMin & " " & strSec)
                ' Longitude is negated going into GeoFwd2 and its result is negated back, keeping
                ' the positive-west convention used elsewhere here. dblHgt is never assigned, so
                ' it is passed as 0.
                Call GeoFwd2(lat1Rad, -lon1Rad, lat2Rad, lon2Rad, bazRad, dblHgt, dist)
                lon2Rad = -lon2Rad
                Call RadToDMS(lat2Rad, strNHL83, 4, 2, False, False)
                Call RadToDMS(lon2Rad, strWHL83, 4, 2, False, True)
                ' strHH is appended to and never cleared, so any text the caller passed in stays
                ' ahead of the new pipe-delimited rows, one per reference mark.
                strHH = strHH & strRefPid & "|" & strDesc & "|" & strHemi2 & strNHL83 _
                    & "|" & strHemi1 & strWHL83 & "|HH1|NGS" & vbCrLf
                j = j + 1
            End If
        Next i


    End Sub
    Public Sub GetObsGravity(ByRef strPID As String, ByRef arrGrav() As String, ByVal intTimeOut As Integer, ByVal intRetry As Integer, ByRef ErrMsg As String)
        Dim strData As String = ""
        Dim strURL As String = ""

        If Trim(strPID) = "" Then
            ErrMsg = "No PID supplied!."
            Exit Sub
        End If

        strURL = BaseUrl & "/retrieveMarkData/get_gravity?pid=" & strPID

        Call GetIntData(strURL, strData, intTimeOut, intRetry, ErrMsg)

        If ErrMsg <> "" Then Exit Sub

        ' The response is uppercased so that "<td>" cells in any case split on "<TD>".
        strData = UCase(strData)
        arrGrav = Split(strData, "<TD>")
        ' Exactly 29 pieces are expected. Cells 15-27, stripped of "</TD>", are copied down into
        ' slots 0-12, and the first character of cell 28 goes into slot 13. The copy can run in
        ' place because every source index is above every destination index. Any other piece count
        ' leaves a single empty element.
        If UBound(arrGrav) = 28 Then
            arrGrav(0) = Replace(arrGrav(15), "</TD>", "")
            arrGrav(1) = Replace(arrGrav(16), "</TD>", "")
            arrGrav(2) = Replace(arrGrav(17), "</TD>", "")
            arrGrav(3) = Replace(arrGrav(18), "</TD>", "")
            arrGrav(4) = Replace(arrGrav(19), "</TD>", "")
            arrGrav(5) = Replace(arrGrav(20), "</TD>", "")
            arrGrav(6) = Replace(arrGrav(21), "</TD>", "")
            arrGrav(7) = Replace(arrGrav(22), "</TD>", "")
            arrGrav(8) = Replace(arrGrav(23), "</TD>", "")
            arrGrav(9) = Replace(arrGrav(24), "</TD>", "")
            arrGrav(10) = Replace(arrGrav(25), "</TD>", "")
            arrGrav(11) = Replace(arrGrav(26), "</TD>", "")
            arrGrav(12) = Replace(arrGrav(27), "</TD>", "")
            arrGrav(13) = Left(arrGrav(28), 1)
            ReDim Preserve arrGrav(13)
        Else
            ReDim arrGrav(0)
        End If

    End Sub


End Module
