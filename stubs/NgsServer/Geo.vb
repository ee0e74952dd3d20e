Option Strict Off
Option Explicit On
Imports System.Math

''' <summary>Angles as the services write them, and distances/azimuths on the GRS 80 ellipsoid.</summary>
Public Module Geo
    Private Const A As Double = 6378137.0
    Private Const Fl As Double = 1 / 298.257222101

    ''' <summary>Degrees from "N382215.12345", "W0753612.5", "-382215", "38 22 15.1" or
    ''' "38-22-15.1" (packed DDMMSS / DDDMMSS with seconds last). S and E and a leading "-" give a
    ''' negative value (longitudes are west positive). NaN when the text is no angle; quote marks are passed over.</summary>
    Public Function ParseDms(ByVal s As String) As Double
        s = s.Replace("""", "").Replace("'", "").Trim.ToUpperInvariant
        If s = "" Then Return Double.NaN
        Dim sign As Double = 1
        If "NSEW".Contains(s(0)) Then
            If s(0) = "S"c Or s(0) = "E"c Then sign = -1
            s = s.Substring(1).Trim
        End If
        If s.StartsWith("-") Then sign = -sign : s = s.Substring(1)
        Dim parts() As String = s.Split({" "c, "-"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim d, m, sec As Double
        Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        If parts.Length >= 2 Then
            Dim f As Globalization.NumberStyles = Globalization.NumberStyles.Float
            If Not (Double.TryParse(parts(0), f, ci, d) And Double.TryParse(parts(1), f, ci, m) And (parts.Length < 3 OrElse Double.TryParse(parts(2), f, ci, sec))) Then Return Double.NaN
        ElseIf parts.Length = 1 Then
            Dim p As Integer = s.IndexOf("."c)
            If p < 0 Then p = s.Length
            If p < 5 OrElse Not Double.TryParse(s, Globalization.NumberStyles.Float, ci, sec) Then Return Double.NaN
            sec = Double.Parse(s.Substring(p - 2), ci)
            m = Double.Parse(s.Substring(p - 4, 2), ci)
            d = Double.Parse(s.Substring(0, p - 4), ci)
        Else
            Return Double.NaN
        End If
        Return sign * (d + m / 60 + sec / 3600)
    End Function

    ''' <summary>Degrees, seconds rounded to nDec: (degrees, minutes, seconds text).</summary>
    Private Sub Split3(ByVal deg As Double, ByVal nDec As Integer, ByRef d As Integer, ByRef m As Integer, ByRef secText As String)
        Dim secs As Double = Round(Abs(deg) * 3600, nDec, MidpointRounding.AwayFromZero)
        d = CInt(Floor(secs / 3600))
        m = CInt(Floor((secs - d * 3600) / 60))
        Dim s As Double = secs - d * 3600 - m * 60
        secText = s.ToString("00" & If(nDec > 0, "." & New String("0"c, nDec), ""), Globalization.CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>Packed DDMMSS.sssss (DDDMMSS.sssss when isLon), no sign.</summary>
    Public Function Packed(ByVal deg As Double, ByVal isLon As Boolean, ByVal nDec As Integer) As String
        Dim d, m As Integer, s As String = ""
        Split3(deg, nDec, d, m, s)
        Return d.ToString(If(isLon, "000", "00")) & m.ToString("00") & s
    End Function

    ''' <summary>"DD MM SS.sssss" (DDD for longitudes), no sign, as datasheets print it.</summary>
    Public Function Spaced(ByVal deg As Double, ByVal isLon As Boolean, ByVal nDec As Integer) As String
        Dim d, m As Integer, s As String = ""
        Split3(deg, nDec, d, m, s)
        Return d.ToString(If(isLon, "000", "00")) & " " & m.ToString("00") & " " & s
    End Function

    ''' <summary>Hemisphere letter and packed value: "N382215.12345" / "W0753612.54321".</summary>
    Public Function HemiPacked(ByVal deg As Double, ByVal isLon As Boolean, ByVal nDec As Integer) As String
        Return If(isLon, If(deg < 0, "E", "W"), If(deg < 0, "S", "N")) & Packed(deg, isLon, nDec)
    End Function

    ''' <summary>Ellipsoidal (Vincenty) distance in meters and forward azimuth in degrees from
    ''' point 1 to point 2; longitudes west positive.</summary>
    Public Sub Inverse(ByVal lat1 As Double, ByVal lonW1 As Double, ByVal lat2 As Double, ByVal lonW2 As Double, ByRef dist As Double, ByRef az As Double)
        Dim b As Double = A * (1 - Fl)
        Dim L As Double = (lonW1 - lonW2) * PI / 180
        Dim U1 As Double = Atan((1 - Fl) * Tan(lat1 * PI / 180)), U2 As Double = Atan((1 - Fl) * Tan(lat2 * PI / 180))
        Dim lam As Double = L, lamP As Double, sinSig, cosSig, sig, sinAl, cos2Al, cos2SigM As Double
        For it As Integer = 1 To 200
            sinSig = Sqrt((Cos(U2) * Sin(lam)) ^ 2 + (Cos(U1) * Sin(U2) - Sin(U1) * Cos(U2) * Cos(lam)) ^ 2)
            If sinSig = 0 Then dist = 0 : az = 0 : Exit Sub
            cosSig = Sin(U1) * Sin(U2) + Cos(U1) * Cos(U2) * Cos(lam)
            sig = Atan2(sinSig, cosSig)
            sinAl = Cos(U1) * Cos(U2) * Sin(lam) / sinSig
            cos2Al = 1 - sinAl * sinAl
            cos2SigM = If(cos2Al = 0, 0, cosSig - 2 * Sin(U1) * Sin(U2) / cos2Al)
            Dim C As Double = Fl / 16 * cos2Al * (4 + Fl * (4 - 3 * cos2Al))
            lamP = lam
            lam = L + (1 - C) * Fl * sinAl * (sig + C * sinSig * (cos2SigM + C * cosSig * (-1 + 2 * cos2SigM ^ 2)))
            If Abs(lam - lamP) < 0.000000000001 Then Exit For
        Next
        Dim uSq As Double = cos2Al * (A * A - b * b) / (b * b)
        Dim AA As Double = 1 + uSq / 16384 * (4096 + uSq * (-768 + uSq * (320 - 175 * uSq)))
        Dim BB As Double = uSq / 1024 * (256 + uSq * (-128 + uSq * (74 - 47 * uSq)))
        Dim dSig As Double = BB * sinSig * (cos2SigM + BB / 4 * (cosSig * (-1 + 2 * cos2SigM ^ 2) - BB / 6 * cos2SigM * (-3 + 4 * sinSig ^ 2) * (-3 + 4 * cos2SigM ^ 2)))
        dist = b * AA * (sig - dSig)
        az = Atan2(Cos(U2) * Sin(lam), Cos(U1) * Sin(U2) - Sin(U1) * Cos(U2) * Cos(lam)) * 180 / PI
        If az < 0 Then az += 360
    End Sub

    ''' <summary>Distance in meters between two points (west-positive longitudes).</summary>
    Public Function Distance(ByVal lat1 As Double, ByVal lonW1 As Double, ByVal lat2 As Double, ByVal lonW2 As Double) As Double
        Dim d, az As Double
        Inverse(lat1, lonW1, lat2, lonW2, d, az)
        Return d
    End Function
End Module
