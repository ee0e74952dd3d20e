Imports Newtonsoft.Json

Partial Module modIntData


    ''' <summary>
    ''' Fetches the OPUS datasheet page for the PID and scans it one line at a time, after dropping
    ''' CRs, tabs and outer blanks. It picks out the recovery condition and date, the processor
    ''' stamp, the designation, the position and the close-up and horizon image links. Several
    ''' values are read at fixed offsets below a marker line, so the scan relies on the page keeping
    ''' its layout.
    ''' </summary>
    Public Sub GetOPUSPhotoData(strPid As String, ByRef arrPhotoList() As String, ByRef arrRecovery() As String,
                     ByRef strLat As String, ByRef strLon As String, ByRef ErrMsg As String)

        Dim arrHtml() As String

        Dim x As Integer, y As Integer, i As Integer
        Dim dblLat As Double, dblLon As Double
        Dim OpusEstimate As String = ""
        Dim photoDate As String = ""
        Dim stamp As String = ""
        Dim strUrl As String, strHtml As String, strPhotoLink As String = "", strPhotoName As String = "",
            strDesignation As String = "", strTimeStamp As String = ""
        strUrl = "https://www.ngs.noaa.gov/OPUS/getDatasheet.jsp?PID=" & strPid
        strHtml = ""
        ' Reset before the fetch, so a caller still gets a one-element array when GetIntData fails
        ' and the sub exits.
        ReDim arrRecovery(0)
        GetIntData(strUrl, strHtml, gblTimeOut, 1, ErrMsg)

        If ErrMsg <> "" Then Exit Sub
        ' Reset only after a successful fetch. x counts the links added, so arrPhotoList(x) is
        ' always the next free slot.
        ReDim arrPhotoList(0)
        strHtml = Replace(strHtml, vbCr, "")
        arrHtml = Split(strHtml, vbLf)
        For i = LBound(arrHtml) To UBound(arrHtml)
            arrHtml(i) = Replace(arrHtml(i), vbTab, "")
            arrHtml(i) = Trim(arrHtml(i))
            ' A line starting "INVALID PID" ends the scan with this message, and nothing after it
            ' on the page is read.
            If Left(arrHtml(i), 11) = "INVALID PID" Then
                ErrMsg = "No OPUS solution found!"
                Exit For
            End If


            ' The condition is read two lines below the label and the timestamp twelve lines
            ' below. T and Z become spaces so isValidDate and CDate accept it; for example,
            ' "2021-05-04T13:22:10Z" turns into "20210504". A stamp that doesn't parse leaves
            ' photoDate as "".
            If InStr(arrHtml(i), "<b>Mark Condition:</b>") > 0 Then
                ReDim Preserve arrRecovery(y)
                OpusEstimate = RemoveHtmlCodes(arrHtml(i + 2))
                photoDate = RemoveHtmlCodes(arrHtml(i + 12))
                photoDate = Replace(photoDate, "T", " ")
                photoDate = Replace(photoDate, "Z", " ")
                If isValidDate(photoDate) Then
                    Dim recoveryDate As Date = CDate(photoDate)
                    photoDate = Format(recoveryDate, "yyyyMMdd")
                Else
                    photoDate = ""
                End If
            End If

            ' "var emailPre = " is 15 characters, so Mid from 16 keeps the quoted value. Quotes
            ' and semicolons are removed, dots become spaces and the result is uppercased; for
            ' example, `"ab.cd";` turns into "AB CD".
            If InStr(arrHtml(i), "var emailPre = ") > 0 Then
                stamp = Trim(arrHtml(i))
                stamp = Mid(stamp, 16)
                stamp = Replace(stamp, """", "")
                stamp = Replace(stamp, ";", "")
                stamp = Replace(stamp, ".", " ")
                stamp = UCase(stamp) 'Name of photo person who processed data
                'Recovery field
                ReDim Preserve arrRecovery(y)
                ' Joins values from earlier lines into "yyyyMMdd|condition|stamp", so the Mark
                ' Condition block must come before this line on the page.
                arrRecovery(0) = photoDate & "|" & OpusEstimate & "|" & stamp

            End If
            ' Keeps the text after the 18-character prefix "var designation = " and drops the
            ' closing quote and semicolon.
            If InStr(arrHtml(i), "var designation =") > 0 Then
                strDesignation = Mid(arrHtml(i), 19)
                strDesignation = Replace(strDesignation, """;", "")

            End If
            ' The two lines after the latCheck test hold "lat = n;" and "lon = n;". The longitude
            ' is turned with 360 minus the value (283 gives 77) before both are formatted by
            ' DegToDMS into the ByRef strings.
            If InStr(arrHtml(i), "( latCheck > 0 )") > 0 Then
                strLat = arrHtml(i + 2)
                strLat = Trim(strLat)
                strLat = Replace(strLat, "lat = ", "")
                strLat = Replace(strLat, ";", "")
                dblLat = Val(strLat)

                strLon = arrHtml(i + 3)
                strLon = Trim(strLon)
                strLon = Replace(strLon, "lon = ", "")
                strLon = Replace(strLon, ";", "")
                dblLon = Val(strLon)
                dblLon = 360 - dblLon

                DegToDMS(dblLat, strLat, 2, 5, True, False)
                DegToDMS(dblLon, strLon, 2, 5, True, True)
            End If
            ' Takes the timestamp from after "ts=" up to the next double quote and rebuilds it
            ' into a full image URL. The horizon branch below reuses this timestamp, so it depends
            ' on a close-up link appearing first.
            If InStr(arrHtml(i), "<a href=""getimage?imgType=close-up") > 0 Then
                strTimeStamp = Mid(arrHtml(i), InStr(arrHtml(i), "ts=") + 3)
                strTimeStamp = Left(strTimeStamp, InStr(strTimeStamp, """") - 1)
                strPhotoLink = "https://www.ngs.noaa.gov/OPUS/getimage?imgType=close-up&pid=" & strPid & "&ts=" & strTimeStamp
                'OPUS Photo check
                strPhotoName = strPid & "-" & strDesignation & "-1-" & photoDate & ".jpg"
                ReDim Preserve arrPhotoList(x)
                arrPhotoList(x) = strPhotoLink
                x = x + 1
            End If
            If InStr(arrHtml(i), "<a href=""getimage?imgType=horizon") > 0 Then
                strPhotoLink = "https://www.ngs.noaa.gov/OPUS/getimage?imgType=horizon&pid=" & strPid & "&ts=" & strTimeStamp

                'Create OPUS photo name
                strPhotoName = strPid & strDesignation & "3" & photoDate
                ReDim Preserve arrPhotoList(x)
                arrPhotoList(x) = strPhotoLink
                x = x + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Asks the geoid web service for the geoid height, sending the DMS strings with fixed N and W
    ''' prefixes. On a fetch error strGeoidht is left unchanged and no error is passed back.
    ''' </summary>
    Public Sub GetGeoid(strLatDMS As String, strLonDMS As String, ByRef strGeoidht As String)

        Dim ErrMsg As String = "", strUrl As String
        strUrl = "https://geodesy.noaa.gov/api/geoid/ght?lat=N" & strLatDMS & "&lon=W" & strLonDMS

        Dim strData As String = ""
        GetIntData(strUrl, strData, gblTimeOut, 3, ErrMsg)
        If ErrMsg <> "" Then Exit Sub

        ' The JSON in the comment below shows the reply's shape; only geoidHeight is copied out.
        Dim data As Object = JsonConvert.DeserializeObject(Of clsGeoidData)(strData)
        strGeoidht = data.geoidHeight
        '{"geoidHeight": -28.651, "Ellipsoid": "WGS 84",  "LatDMS": "N38°53'42.61015""", "LonDMS": "W77°02'12.91256""",  "Lat": 38.89516 , "Lon": -77.03692}
    End Sub

    ''' <summary>
    ''' Gets the ARP datasheet for the CORS ID. On any fetch error the output is cleared, so callers
    ''' can test it for "".
    ''' </summary>
    Public Sub GetCORSDataSheet(strCORSID As String, ByRef strDataSheet As String, ByRef ErrMsg As String)

        Dim strUrl As String = BaseUrl & "/cgi-bin/ds_cors.prl?CorsSelected=|" & strCORSID & "&CorsTypeSelected=Arp"
        GetIntData(strUrl, strDataSheet, gblTimeOut, 3, ErrMsg)
        If ErrMsg <> "" Then
            strDataSheet = ""
            Exit Sub
        End If
    End Sub

    Public Sub GetCORSAccuracies(strCORSID As String)

        Dim strUrl As String
        strUrl = BaseUrl & "/cgi-cors/CorsSidebarSelect.prl?site=" & strCORSID & "&option=Time%20Series%20(short-term)"
    End Sub

    ''' <summary>
    ''' Asks the geocoding service for address candidates as pretty-printed JSON. The x value is
    ''' taken from the first left-trimmed line starting with `"x" ` and y from the line after it.
    ''' </summary>
    Public Sub GeoCode(strStreetAddress As String, ByRef x As String, ByRef y As String, ByRef ErrMsg As String)
        Dim i As Integer
        Dim strSearch As String = """x"" "
        Dim strHtml As String = "", strUrl As String, arr() As String

        strUrl = "https://geocode-api.arcgis.com/arcgis/rest/services/World/GeocodeServer/findAddressCandidates?f=pjson&SingleLine="

        ReDim arr(0)
        ErrMsg = ""
        ' Percent-escaping keeps the spaces and commas of the address inside the single SingleLine
        ' query parameter.
        strStreetAddress = Uri.EscapeDataString(strStreetAddress)
        strUrl = strUrl & strStreetAddress

        GetIntData(strUrl, strHtml, gblTimeOut, 3, ErrMsg)
        arr = Split(strHtml, vbLf)
        ' A reply of one line or less is taken as no data, and x and y are cleared. If the reply
        ' has several lines but no x line, x, y and ErrMsg stay as they were.
        If UBound(arr) > 0 Then
            For i = LBound(arr) To UBound(arr)
                arr(i) = LTrim(arr(i))

                ' The value starts at column 6, after `"x" :`. For example, `"x" : -77.03,` gives
                ' " -77.03" once the comma is removed, with the leading space kept.
                If Left(arr(i), 4) = strSearch Then
                    x = Mid(arr(i), 6)
                    x = Replace(x, ",", "")
                    arr(i + 1) = LTrim(arr(i + 1))
                    y = Mid(arr(i + 1), 6)
                    Exit Sub
                End If
            Next
        Else
            ErrMsg = "No data returned - Check input format"
            x = ""
            y = ""
        End If
    End Sub

    ''' <summary>
    ''' Converts the radian inputs to degrees and formats them with the invariant culture, so the
    ''' decimal separator is always a dot. The location is sent as longitude,latitude (x,y) and the
    ''' raw reply is returned in strData.
    ''' </summary>
    Public Sub ReverseGeoCode(dblPhiRad As Double, dblLamRad As Double, strOutputType As String, strFeatureTypes As String, ByRef strData As String, ByRef ErrMsg As String)

        Dim strUrl As String, strLon As String, strLat As String, dblLat As Double, dblLon As Double
        strUrl = "http://geocode.arcgis.com/arcgis/rest/services/World/GeocodeServer/reverseGeocode?"

        dblLat = dblPhiRad / Math.PI * 180
        dblLon = dblLamRad / Math.PI * 180
        strLat = dblLat.ToString(System.Globalization.CultureInfo.InvariantCulture)
        strLon = dblLon.ToString(System.Globalization.CultureInfo.InvariantCulture)

        ' Empty arguments fall back to street-address features and pretty JSON output.
        If strFeatureTypes = "" Then strFeatureTypes = "StreetAddress"

        If strOutputType = "" Then strOutputType = "pjson"

        strUrl = strUrl & "f=" & strOutputType & "&featureTypes=" & strFeatureTypes & "&location=" & strLon & "," & strLat

        GetIntData(strUrl, strData, 5, 0, ErrMsg)

    End Sub


    ''' <summary>The World Magnetic Model's declination in degrees (east positive) today at height 0 at
    ''' dblLat (north positive) and dblLon (east positive), from SupportFilePath WMM.COF (0 without it).</summary>
    Public Function MagneticDeclination(dblLat As Double, dblLon As Double) As Double
        ' WGS84 semi-major axis (km) and first eccentricity squared for the geodetic-to-geocentric
        ' step, plus the 6371.2 km reference radius of the harmonic series.
        Const A As Double = 6378.137, E2 As Double = 0.00669437999014, Re As Double = 6371.2
        Dim g(12, 12) As Double, h(12, 12) As Double, P(12, 12) As Double, dP(12, 12) As Double
        Dim strFile As String = SupportFilePath & "WMM.COF"
        If Not IO.File.Exists(strFile) Then Return 0
        Dim arrLines() As String = IO.File.ReadAllLines(strFile)
        ' Years since the model epoch (first line), for the secular variation.
        Dim dblT As Double = Today.Year + (Today.DayOfYear - 1) / If(Date.IsLeapYear(Today.Year), 366, 365) - Val(arrLines(0))
        ' Each row gives n, m, g, h and their yearly rates, and g and h are moved dblT years
        ' forward. The loop stops at the first row with fewer than six fields. The arrays reach
        ' degree 12 only.
        For Each strLine As String In arrLines.Skip(1)
            Dim arr() As String = strLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If UBound(arr) < 5 Then Exit For
            g(CInt(arr(0)), CInt(arr(1))) = Val(arr(2)) + dblT * Val(arr(4))
            h(CInt(arr(0)), CInt(arr(1))) = Val(arr(3)) + dblT * Val(arr(5))
        Next
        ' Geodetic (WGS84) to geocentric latitude and radius.
        Dim dblPhi As Double = DegToRad(dblLat), dblLam As Double = DegToRad(dblLon)
        ' Prime-vertical radius and geocentric Z at zero height give the geocentric radius and
        ' latitude used by the series.
        Dim dblRc As Double = A / Math.Sqrt(1 - E2 * Math.Sin(dblPhi) ^ 2)
        Dim dblZ As Double = dblRc * (1 - E2) * Math.Sin(dblPhi)
        Dim dblR As Double = Math.Sqrt((dblRc * Math.Cos(dblPhi)) ^ 2 + dblZ ^ 2)
        Dim dblPhiC As Double = Math.Asin(dblZ / dblR)
        ' The recursion works in colatitude theta, so ct is cos(theta), which equals sin of the
        ' geocentric latitude, and st is sin(theta).
        Dim ct As Double = Math.Sin(dblPhiC), st As Double = Math.Cos(dblPhiC)
        Dim X As Double, Y As Double, Z As Double, k As Double, ar As Double, c As Double, s As Double
        ' Schmidt semi-normalized P(n,m) and dP/dtheta, summed into the geocentric X (north), Y (east), Z (down).
        P(0, 0) = 1
        ' ar is (Re/r)^(n+2). Diagonal terms are built from the previous diagonal; the others use
        ' the two previous degrees. When m = n-1, k = sqrt((n-1)^2-(n-1)^2) = 0, so the unset
        ' P(n-2,n-1) adds nothing.
        For n As Integer = 1 To 12
            ar = (Re / dblR) ^ (n + 2)
            For m As Integer = 0 To n
                If m = n Then
                    k = If(n = 1, 1, Math.Sqrt((2 * n - 1) / (2 * n)))
                    P(n, n) = k * st * P(n - 1, n - 1)
                    dP(n, n) = k * (st * dP(n - 1, n - 1) + ct * P(n - 1, n - 1))
                Else
                    k = Math.Sqrt((n - 1) ^ 2 - m ^ 2)
                    P(n, m) = ((2 * n - 1) * ct * P(n - 1, m) - If(n > 1, k * P(n - 2, m), 0)) / Math.Sqrt(n ^ 2 - m ^ 2)
                    dP(n, m) = ((2 * n - 1) * (ct * dP(n - 1, m) - st * P(n - 1, m)) - If(n > 1, k * dP(n - 2, m), 0)) / Math.Sqrt(n ^ 2 - m ^ 2)
                End If
                c = Math.Cos(m * dblLam) : s = Math.Sin(m * dblLam)
                X += ar * (g(n, m) * c + h(n, m) * s) * dP(n, m)
                ' The east component divides by sin(colatitude), which shrinks toward the
                ' geographic poles.
                Y += ar * m * (g(n, m) * s - h(n, m) * c) * P(n, m) / st
                Z -= ar * (n + 1) * (g(n, m) * c + h(n, m) * s) * P(n, m)
            Next
        Next
        ' X rotated from geocentric to geodetic; Y stays.
        X = X * Math.Cos(dblPhiC - dblPhi) - Z * Math.Sin(dblPhiC - dblPhi)
        ' Declination is the angle of the horizontal field from north toward east, so a positive
        ' value means east.
        Return RadToDeg(Math.Atan2(Y, X))
    End Function

    ''' <summary>
    ''' Reads fixed-column lines, keeping those whose columns 5-6 equal strState and whose columns
    ''' 95-98 read "NULL". From each it keeps the 4-character ID at column 74. With no match,
    ''' arrCORSID stays one empty entry, and ErrMsg is always cleared.
    ''' </summary>
    Public Sub ParseHTMLCorsWebPage(ByRef strHTML As String, ByRef strState As String, ByRef arrCORSID() As String,
                                    ByRef ErrMsg As String)

        Dim i As Integer, arr() As String
        Dim y As Integer = -1
        ReDim arrCORSID(0)
        arr = Split(strHTML, vbLf)
        For i = LBound(arr) To UBound(arr)
            If Mid(arr(i), 5, 2) = strState Then
                If Mid(arr(i), 95, 4) = "NULL" Then
                    y = y + 1
                    ReDim Preserve arrCORSID(y)
                    arrCORSID(y) = Mid(arr(i), 74, 4)
                End If
            End If
        Next
        ErrMsg = ""

    End Sub
    ''' <summary>
    ''' Keeps lines that start with "|" and have "." in column 4. Column 26 changes from "4" to "3".
    ''' Depending on whether column 50, 51 or 52 holds a ".", fixed spans are blanked in place and
    ''' column 26 is set to "."; for example, a dot at 50 blanks columns 49-54 and 64-69.
    ''' </summary>
    Public Sub ParseHTMLPidList(ByRef strHTML As String, ByRef arrPidList() As String, ByRef ErrMsg As String)

        If InStr(1, strHTML, "No Stations Found.") > 0 Then
            ErrMsg = "No Stations Found."
            Exit Sub
        End If
        Dim i As Integer, arr() As String
        Dim y As Integer = -1
        arr = Split(strHTML, vbLf)

        For i = LBound(arr) To UBound(arr)

            If Left(arr(i), 1) = "|" And Mid(arr(i), 4, 1) = "." Then 'New SOPAC Dataset

                y = y + 1
                ReDim Preserve arrPidList(y)
                If Mid(arr(i), 26, 1) = "4" Then Mid(arr(i), 26, 1) = "3"
                If Mid(arr(i), 50, 1) = "." Then
                    Mid(arr(i), 49, 6) = Space(6)
                    Mid(arr(i), 64, 6) = Space(6)
                    Mid(arr(i), 26, 1) = "."
                ElseIf Mid(arr(i), 51, 1) = "." Then
                    Mid(arr(i), 51, 4) = Space(4)
                    Mid(arr(i), 66, 4) = Space(4)
                    Mid(arr(i), 26, 1) = "."
                ElseIf Mid(arr(i), 52, 1) = "." Then
                    Mid(arr(i), 52, 3) = Space(3)
                    Mid(arr(i), 67, 3) = Space(3)
                    Mid(arr(i), 26, 1) = "."
                End If
                arrPidList(y) = arr(i)
            End If


        Next
        ' With no kept line the array is left untouched and only ErrMsg reports it.
        If y = -1 Then
            ErrMsg = "No marks found"
        Else
            ErrMsg = ""
        End If

    End Sub

    ''' <summary>
    ''' Uppercases the page and turns &lt;TR&gt; into "!" and &lt;TD&gt; into "|" before the other
    ''' tags are stripped, so each table row becomes a "|"-separated cell list. Rows with 7, 9 or 17
    ''' cells are laid out as fixed-width "|" records through Fmt3; other rows are skipped.
    ''' </summary>
    Public Sub ParseHTMLAllMks(ByRef strHTML As String, ByRef arrPidList() As String,
                                       ByRef ErrMsg As String)
        Dim i As Integer, arr() As String, arr2() As String

        If InStr(1, strHTML, "No Stations Found.") > 0 Then
            ErrMsg = "No Stations Found."
            Exit Sub
        End If
        ' Cleared first, so a page without matching rows leaves it Nothing while ErrMsg reports no
        ' marks.
        arrPidList = Nothing
        Dim y As Integer = -1

        'create type 5 datasheet for HT_All_Mks

        strHTML = UCase(strHTML)
        strHTML = Replace(strHTML, "<TR>", "!")
        strHTML = Replace(strHTML, "<TD>", "|")
        strHTML = RemoveHtmlCodes(strHTML)

        arr = Split(strHTML, "!")



        ' Starts at 1 because arr(0) holds the text before the first row.
        For i = 1 To UBound(arr)
            arr2 = Split(arr(i), "|")

            If UBound(arr2) > 5 Then '--- Use only index, ID, LAT, LON, SOPAC County and Name

            End If
            If UBound(arr2) = 6 Then
                y = y + 1
                ReDim Preserve arrPidList(y)

                arrPidList(y) = "|....|" & arr2(2) & "|....|......|7..|...........|" &
                                Fmt3(arr2(4), 13) & "|" &
                                Fmt3(arr2(5), 14) & "|....| |" &
                                Fmt3(arr2(3), 50) & "|  |  |" & Space(50) & "|" &
                                Space(10) & "|" & Space(6) & "|" & arr2(6)

            ElseIf UBound(arr2) = 8 Then
                y = y + 1
                ReDim Preserve arrPidList(y)
                arrPidList(y) = "|....|" & arr2(1) & "|....|......|5..|...........|" &
                                Fmt3(arr2(3), 13) & "|" &
                                Fmt3(arr2(4), 14) & "|....|" &
                                Fmt3(arr2(8), 1) & "|" &
                                Fmt3(arr2(2), 50) & "|" & Fmt3(arr2(5), 2) & "|" &
                                Fmt3(arr2(6), 2) & "|" &
                                Fmt3(arr2(7), 50) & "|"
            ElseIf UBound(arr2) = 16 Then

                y = y + 1
                ReDim Preserve arrPidList(y)

                arrPidList(y) = "|....|" & arr2(1) & "|....|......|5..|...........|" &
                                Fmt3(arr2(15), 13) & "|" &
                                Fmt3(arr2(16), 14) & "|....|" &
                                Fmt3(arr2(9), 1) & "|" &
                                Fmt3(arr2(4), 50) & "|" & Fmt3(arr2(7), 2) & "|" &
                                Fmt3(arr2(8), 2) & "|" & Fmt3(arr2(4), 50) & "|"

            End If

        Next

        If y = -1 Then
            ErrMsg = "No marks found!"
        Else
            ' The records are sorted on their text from column 78, which relies on the fixed Fmt3
            ' widths above.
            SortStringList(arrPidList, 78)
            ErrMsg = ""
        End If

    End Sub

    ''' <summary>
    ''' Keeps only lines that start with "&lt;td&gt;", drops that first tag and turns each later
    ''' "&lt;td&gt;" into "|"; for example, "&lt;td&gt;a&lt;td&gt;b" gives "a|b". The caller must
    ''' pass an initialized array, because growth starts from its UBound.
    ''' </summary>
    Public Sub ParsehtmlPhotoData(strWebPage As String, ByRef arrPhotoData() As String)

        Dim i As Integer, arr() As String
        Dim strPhotoData As String = ""
        strWebPage = Replace(strWebPage, vbCr, "")
        arr = Split(strWebPage, vbLf)
        For i = LBound(arr) To UBound(arr)
            arr(i) = Trim(arr(i))
            If arr(i) = "" Then
                Continue For
            End If
            If Left(arr(i), 4) = "<td>" Then
                ReDim Preserve arrPhotoData(UBound(arrPhotoData) + 1)
                strPhotoData = Mid(arr(i), 5)
                strPhotoData = Replace(strPhotoData, "<td>", "|")
                arrPhotoData(UBound(arrPhotoData)) = strPhotoData
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first IPv4 address in the host's DNS entry, or "" when it has none.
    ''' </summary>
    Public Function LocalIPAddress() As String
        Dim host = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        For Each ip As System.Net.IPAddress In host.AddressList
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                Return ip.ToString()
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Reads the public IP lookup page through the system proxy with default credentials and strips
    ''' the HTML wrapper and label. If opening fails, the exception message is returned in place of
    ''' an address.
    ''' </summary>
    Public Function InternetIPAddress() As String

        Dim _client As New System.Net.WebClient()
        Dim lookupService As String = "http://checkip.dyndns.org/"
        _client.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR1.0.3705;)")

        Dim proxyObject = System.Net.WebRequest.GetSystemWebProxy()
        proxyObject.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
        _client.Proxy = proxyObject
        Dim data As System.IO.Stream

        Try
            data = _client.OpenRead(lookupService)
        Catch ex As Exception
            InternetIPAddress = ex.Message
            Exit Function
        End Try

        Dim reader As New System.IO.StreamReader(data)
        Dim s As String = reader.ReadToEnd()

        data.Close()
        reader.Close()

        s = s.Replace("<html><head><title>Current IP Check</title></head><body>", "").Replace("</body></html>", _
                        "").ToString()
        s = s.Replace("Current IP Address ", "")
        s = s.Replace(vbCrLf, "")
        InternetIPAddress = s

    End Function


    ''' <summary>
    ''' Sends all PIDs joined with no separator and uses a fixed 30-second timeout. Fetch errors
    ''' come back as the return value, on the same channel as the data.
    ''' </summary>
    Public Function ScanIDB(arrPids() As String) As String

        Dim strError As String = ""
        Dim arr() As String
        Dim idx As Integer

        '--part1 - process pids, run scan_idb program on a pid by pid basis if pid not found.
        '--part2- pidinfo table contains the pids for the project
        Dim strData As String = ""
        Dim strPids As String = Join(arrPids, "")

        Dim strUrl As String = BaseUrl & "/cgi-bin/scan_idb_pid.prl?PidsSelected=" & strPids

        GetIntData(strUrl, strData, 30, 0, strError)
        If strError <> "" Then
            Return strError
        End If
        '--- Parse data
        'parse by row header, loop through each row of intData and paste it into the correct place
        '--- Remove carriage returns to avoid double lines.
        If InStr(strData, vbCr) > 0 Then strData = Replace(strData, vbCr, "")
        arr = Split(strData, vbLf)

        '--see if there are any pages to remove ( the techs make mistakes and time)
        Dim lnNum As String
        ' Keeps lines that start with "1", and lines that start with a space unless they begin "
        ' *** ret" or " Elapsed". Every other line is blanked and later removed together with
        ' duplicates.
        For idx = LBound(arr) To UBound(arr)
            lnNum = Left(arr(idx), 1)

            Select Case lnNum
                Case Is = " "
                    If Left(arr(idx), 8) = " *** ret" Or Left(arr(idx), 8) = " Elapsed" Then
                        arr(idx) = ""
                    End If
                Case Is = "1"

                Case Else
                    arr(idx) = ""
            End Select
        Next
        RemDupsAndBlanksInArray(arr, False, False)

        Dim theData As String = Join(arr, vbNewLine)

        theData = WinDesc.RemoveHyperlink(theData)

        Return theData

    End Function

    Public Function IsValidPhotoLoader() As Boolean

        Dim strUser As String = "", intPos As Integer
        strUser = My.User.Name
        intPos = InStrRev(strUser, "\")
        If intPos > 0 Then
            strUser = Mid(strUser, intPos + 1)
        End If
        Select Case strUser
            Case "Alex.Morgan", "Jordan.Rivera", "Casey.Nguyen",
                 "Taylor.Brooks", "Riley.Parker", "Sam.Ortega", "Quinn.Foster"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' The PID is checked before the permission, and only the file name of strPhotoName is sent.
    ''' After LFs are removed, "Success" or its misspelled form leaves ErrMsg as GetIntData set it.
    ''' A reply saying the image doesn't exist is passed through, and anything else becomes an
    ''' error.
    ''' </summary>
    Public Sub DelPhotoOnServer(strPID As String, strPhotoName As String, ByRef strResult As String,
                                   ByRef ErrMsg As String)

        Dim strUser As String = GetUserName()

        If isValidPID(strPID) = False Then
            ErrMsg = "Invalid PID!"
            Exit Sub
        End If

        Dim strUrl As String
        If IsValidPhotoLoader() Then
            strPhotoName = IO.Path.GetFileName(strPhotoName)
            strUrl = BaseUrl & "/ImageTools/DeleteImage?p=" & strPID & "&n=" & Uri.EscapeDataString(strPhotoName) &
            "&c=YOUR_IMAGE_TOOLS_KEY&un=" & strUser & "&v=3.4"
            GetIntData(strUrl, strResult, gblTimeOut, 0, ErrMsg)
            strResult = Replace(strResult, vbLf, "")
            If strResult = "Success" Or strResult = "Sucess" Then 'we don't need spell check here
            ElseIf InStr(strResult, "image doesn't exist") > 0 Then
                ErrMsg = strResult
            Else
                ErrMsg = "Unable to delete (" & strPhotoName & ") from server!  " & strPhotoName & "  " & strResult
            End If

        Else
            ErrMsg = "You don't have permission to delete a photo!"
        End If

    End Sub

    ''' <summary>
    ''' Checks only the loader permission, then escapes the PID and both names into the rename
    ''' request and returns the raw reply in strResult.
    ''' </summary>
    Public Sub RenamePhotoOnServer(strpid As String, strOldPhotoName As String, strNewPhotoName As String, _
                                   ByRef strResult As String, ByRef ErrMsg As String)
        Dim strUrl As String
        If IsValidPhotoLoader() Then
            strUrl = "https://ngsweb.ngs.noaa.gov/ImageTools/RenameImage?p=" & Uri.EscapeDataString(strpid) & "&o=" & Uri.EscapeDataString(strOldPhotoName) & "&n=" _
                   & Uri.EscapeDataString(strNewPhotoName) & "&c=YOUR_IMAGE_TOOLS_KEY"
            GetIntData(strUrl, strResult, gblTimeOut, 0, ErrMsg)
        Else
            ErrMsg = "You don't have permission to rename a photo!"
        End If
    End Sub

End Module
