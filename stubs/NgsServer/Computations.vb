Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>The computation services: cgi-bin/nadcon.prl (NAD 27 to NAD 83), cgi-bin/nadcon2.prl
''' (NAD 83 to HPGN), GEOID_STUFF/geoid12B_single.prl (geoid height, handed on to PROJ's cs2cs with
''' the EGM96 grid of Debian's proj-data), NAVDGRAV/navdgrav.prl (modeled gravity: normal gravity
''' less the free-air gradient at the nearest mark's height), spc_zones.prl and
''' get_counties/getcounties (state, county and SPC zone of the nearest mark within CountyRadiusM).
''' The NAD 27 to NAD 83 shift is the one of the NCAT service (MarkServices.Shift27To83).</summary>
Public Module Computations

    ''' <summary>A position farther than this from every mark lies in no known county.</summary>
    Public Const CountyRadiusM As Double = 50000

    Public Sub Register()
        Routes.Add("/cgi-bin/nadcon.prl", AddressOf Nadcon)
        Routes.Add("/cgi-bin/nadcon2.prl", AddressOf Nadcon2)
        Routes.Add("/cgi-bin/GEOID_STUFF/geoid12B_single.prl", AddressOf Geoid)
        Routes.Add("/cgi-bin/NAVDGRAV/navdgrav.prl", AddressOf Gravity)
        Routes.Add("/cgi-bin/spc_zones.prl", AddressOf SpcZones)
        Routes.Add("/get_counties/getcounties", AddressOf Counties)
    End Sub

    Private ReadOnly CI As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>The nearest mark with a position, or Nothing beyond maxM.</summary>
    Public Function Nearest(ByVal lat As Double, ByVal lonW As Double, ByVal maxM As Double) As Mark
        Dim best As Mark = Nothing, bestD As Double = maxM
        For Each m As Mark In Store.Marks
            If Not m.HasPosition Then Continue For
            Dim d As Double = Geo.Distance(lat, lonW, m.Lat, m.LonW)
            If d <= bestD Then best = m : bestD = d
        Next
        Return best
    End Function

    Private Function Page(ByVal title As String, ByVal body As String) As Reply
        Return Reply.Text("<HTML><HEAD><TITLE>" & title & "</TITLE></HEAD><BODY><PRE>" & vbLf & body & "</PRE></BODY></HTML>" & vbLf)
    End Function

    ''' <summary>LATITUDE=DD MM SS.s&amp;LONGITUDE=DDD MM SS.s: the NAD 83 position after the tag
    ''' "NAD 83 datum values:" (latitude 31, longitude 55 characters after its start).</summary>
    Private Function Nadcon(ByVal r As Request) As Reply
        Dim lat As Double = Geo.ParseDms(r.Value("LATITUDE")), lon As Double = Geo.ParseDms(r.Value("LONGITUDE"))
        If Double.IsNaN(lat) Or Double.IsNaN(lon) Then Return Page("NADCON", "Missing or bad parameters: LATITUDE, LONGITUDE" & vbLf)
        Dim lat83, lon83 As Double
        If Not MarkServices.Shift27To83(lat, lon, lat83, lon83) Then
            Return Page("NADCON", "The point is outside the grids. It must be within one of the following grid areas: CONUS" & vbLf)
        End If
        Return Page("NADCON", "NAD 27 datum values:" & Space(11) & Geo.Spaced(lat, False, 5) & Space(10) & Geo.Spaced(lon, True, 5) & vbLf &
                    "NAD 83 datum values:" & Space(11) & Geo.Spaced(lat83, False, 5) & Space(10) & Geo.Spaced(lon83, True, 5) & vbLf)
    End Function

    ''' <summary>NAD 83 to HPGN: the stand-in's marks are all on NAD 83(HARN), so the position is
    ''' returned as sent, after the tag "HPGN datum values:".</summary>
    Private Function Nadcon2(ByVal r As Request) As Reply
        Dim lat As Double = Geo.ParseDms(r.Value("LATITUDE")), lon As Double = Geo.ParseDms(r.Value("LONGITUDE"))
        If Double.IsNaN(lat) Or Double.IsNaN(lon) Then Return Page("NADCON", "Missing or bad parameters: LATITUDE, LONGITUDE" & vbLf)
        Return Page("NADCON " & r.Value("gridname"), "NAD 83 datum values:" & Space(11) & Geo.Spaced(lat, False, 5) & Space(10) & Geo.Spaced(lon, True, 5) & vbLf &
                    "HPGN datum values:" & Space(13) & Geo.Spaced(lat, False, 5) & Space(10) & Geo.Spaced(lon, True, 5) & vbLf)
    End Function

    ''' <summary>The geoid height (m) at a point from PROJ (cs2cs, ellipsoidal 0 m to EGM96 height);
    ''' NaN when PROJ is not installed.</summary>
    Public Function GeoidHeight(ByVal lat As Double, ByVal lonW As Double) As Double
        Try
            Dim psi As New ProcessStartInfo("cs2cs", "-f %.4f EPSG:4979 EPSG:4326+5773") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using p As Process = Process.Start(psi)
                p.StandardInput.WriteLine(lat.ToString("0.########", CI) & " " & (-lonW).ToString("0.########", CI) & " 0")
                p.StandardInput.Close()
                Dim outp() As String = p.StandardOutput.ReadToEnd.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                p.WaitForExit()
                Dim h As Double
                If outp.Length >= 3 AndAlso Double.TryParse(outp(2), Globalization.NumberStyles.Float, CI, h) Then Return -h
            End Using
        Catch ex As ComponentModel.Win32Exception
        End Try
        Return Double.NaN
    End Function

    ''' <summary>LAT=DD MM SS.s&amp;LONG=DDD MM SS.s (west): the geoid height 73 characters after
    ''' "USER LOCATION".</summary>
    Private Function Geoid(ByVal r As Request) As Reply
        Dim lat As Double = Geo.ParseDms(r.Value("LAT")), lon As Double = Geo.ParseDms(r.Value("LONG"))
        If Double.IsNaN(lat) Or Double.IsNaN(lon) Then Return Page("GEOID", "Missing or bad parameters: LAT, LONG" & vbLf)
        Dim n As Double = GeoidHeight(lat, lon)
        If Double.IsNaN(n) Then Return Page("GEOID", "The geoid model is temporarily unavailable." & vbLf)
        Return Page("GEOID", "  STATION NAME       LATITUDE         LONGITUDE        GEOID HEIGHT" & vbLf &
                    "USER LOCATION" & (" " & Geo.Spaced(lat, False, 5) & "  " & Geo.Spaced(lon, True, 5)).PadRight(60) & n.ToString("0.000", CI).PadLeft(7) & "  METERS" & vbLf)
    End Function

    ''' <summary>Modeled gravity in gals: normal gravity on GRS 80 (Somigliana) less 0.3086 mgal per
    ''' meter of the nearest mark's orthometric height.</summary>
    Public Function ModeledGravity(ByVal lat As Double, ByVal lonW As Double) As Double
        Dim s2 As Double = Math.Sin(lat * Math.PI / 180) ^ 2
        Dim g0 As Double = 978.03267715 * (1 + 0.001931851353 * s2) / Math.Sqrt(1 - 0.00669438002290 * s2)
        Dim m As Mark = Nearest(lat, lonW, CountyRadiusM), h As Double = 0
        If m IsNot Nothing Then
            Dim rows As List(Of String()) = Store.HeightRows(m.Pid)
            If rows.Count > 0 Then h = Val(rows(rows.Count - 1)(1))
        End If
        Return g0 - 0.0003086 * h
    End Function

    ''' <summary>LATDEG..LONSEC (whole seconds): the gravity (gals) 82 and its sigma 92 characters
    ''' after "(mgal)".</summary>
    Private Function Gravity(ByVal r As Request) As Reply
        Dim lat As Double = Val(r.Value("LATDEG")) + Val(r.Value("LATMIN")) / 60 + Val(r.Value("LATSEC")) / 3600
        Dim lon As Double = Val(r.Value("LONDEG")) + Val(r.Value("LONMIN")) / 60 + Val(r.Value("LONSEC")) / 3600
        If r.Value("LATDEG") = "" Or r.Value("LONDEG") = "" Then Return Page("NAVDGRAV", "Missing or bad parameters" & vbLf)
        Dim g As Double = ModeledGravity(lat, lon)
        Return Page("NAVDGRAV", "  LATITUDE      LONGITUDE     GRAVITY (mgal)" & Space(76) & g.ToString("000.0000", CI) & "  " & "0.01" & vbLf)
    End Function

    ''' <summary>The state row (ST|NAME|ZONES) of a state code, or Nothing.</summary>
    Public Function StateRow(ByVal st As String) As String()
        Return Store.States.Find(Function(s) s(0) = st)
    End Function

    ''' <summary>LatBox=N382215&amp;LonBox=W0753612: 13 header lines, then "STFIPS ... NAD83 ZONE =
    ''' zone" for each zone of the state of the nearest mark (line 14 and 15).</summary>
    Private Function SpcZones(ByVal r As Request) As Reply
        Dim lat As Double = Geo.ParseDms(r.Value("LatBox")), lon As Double = Geo.ParseDms(r.Value("LonBox"))
        Dim sb As New StringBuilder
        sb.Append("<HTML><HEAD><TITLE>SPC ZONES</TITLE></HEAD><BODY><PRE>" & vbLf)
        For i As Integer = 2 To 13
            sb.Append(If(i = 3, "  State plane coordinate zones of " & r.Value("LatBox") & " " & r.Value("LonBox") & " (" & r.Value("DatumSelected") & ")", "") & vbLf)
        Next
        Dim m As Mark = If(Double.IsNaN(lat) Or Double.IsNaN(lon), Nothing, Nearest(lat, lon, CountyRadiusM))
        Dim st As String() = If(m Is Nothing, Nothing, StateRow(m("STATE")))
        If st Is Nothing Then
            sb.Append("  No state plane zone found for this position." & vbLf)
        Else
            For Each z As String In st(2).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                sb.Append(m("STATE") & m.Fips & " " & m("COUNTY_NAME").PadRight(25) & " NAD83 ZONE = " & z & vbLf)
            Next
        End If
        sb.Append("</PRE></BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>1=DD-MM-SS.s_DDD-MM-SS.s ... 10=: one "&lt;p&gt;" line per position in key order, the
    ''' position echoed in 29 characters, then the state, a blank and the county (25); a position
    ''' in no county gets blanks and the "&lt;/p&gt;" where the county would begin.</summary>
    Private Function Counties(ByVal r As Request) As Reply
        Dim sb As New StringBuilder("<HTML><BODY>" & vbLf)
        For k As Integer = 1 To 10
            Dim v As String = r.Value(k.ToString)
            If v = "" Then Continue For
            Dim p() As String = v.Split("_"c)
            Dim lat As Double = Geo.ParseDms(p(0)), lon As Double = If(p.Length > 1, Geo.ParseDms(p(1)), Double.NaN)
            Dim m As Mark = If(Double.IsNaN(lat) Or Double.IsNaN(lon), Nothing, Nearest(lat, lon, CountyRadiusM))
            Dim stco As String = If(m Is Nothing, Space(3), m("STATE") & " " & m("COUNTY_NAME").PadRight(25))
            sb.Append("<p>" & v.PadRight(29).Substring(0, 29) & stco & "</p>" & vbLf)
        Next
        sb.Append("</BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function
End Module
