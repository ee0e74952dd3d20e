Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math
''' <summary>
''' NAD 83 (GRS 80) zone projections: State Plane (Lambert conformal conic, transverse Mercator,
''' oblique Mercator) and UTM, in metres, on zones.txt lines.
''' A zones.txt line: cols 1-4 zone abbreviation, 7-10 zone code, 13-42 zone name, then seven
''' 20-column right-justified parameters P1..P7 at cols 43, 63, 83, 103, 123, 143, 163,
''' cols 221-223 units (M, sFT, iFT), cols 225-226 projection (LC, TM, OM; UT for UTM).
''' Angles are packed DMS (dddmmss.sssss, a leading "-" for negative), longitudes west-positive.
'''   LC: P1, P2 standard parallels, P3 latitude of origin, P4 central meridian, P5 false easting, P6 false northing (at origin)
'''   TM, UT: P1 latitude of origin, P2 central meridian, P3 scale factor, P4 false easting, P5 false northing
'''   OM: P1 latitude of centre, P2 longitude of centre, P3 azimuth of skew axis, P4 rectified grid angle,
'''       P5 scale factor, P6 false easting, P7 false northing (Hotine variant A)
''' All routines take and return radians, latitude north-positive and longitude WEST-positive (as
''' in Desc). Convergence is in radians, positive east of the central meridian; scale is the point
''' scale factor.
''' </summary>
Public Module modZoneProj

    Private Const GRS80A As Double = 6378137.0
    Private Const GRS80F As Double = 1.0 / 298.257222101
    Private ReadOnly E2 As Double = GRS80F * (2.0 - GRS80F)
    Private ReadOnly EC As Double = Sqrt(E2)

    ''' <summary>Parameter i (1-7) of a zones.txt line as a number.</summary>
    Private Function ZPVal(ByVal ZonePar As String, ByVal i As Integer) As Double
        Return Val(Trim(Mid(ZonePar, 43 + (i - 1) * 20, 20)))
    End Function

    ''' <summary>Parameter i (1-7) of a zones.txt line, packed DMS, in radians.</summary>
    Private Function ZPAng(ByVal ZonePar As String, ByVal i As Integer) As Double
        Return DMSToRad(Trim(Mid(ZonePar, 43 + (i - 1) * 20, 20)))
    End Function

    Private Function Atanh(ByVal x As Double) As Double
        Return 0.5 * Log((1.0 + x) / (1.0 - x))
    End Function

    Private Function Asinh(ByVal x As Double) As Double
        Return Log(x + Sqrt(x * x + 1.0))
    End Function

    ''' <summary>Looks up a zones.txt line (SupportFilePath) by zone code, or by abbreviation when the
    ''' code is blank, and returns the other one and the whole line (ZonePar = "" when not found).</summary>
    Public Sub GetZonePar(ByRef ZoneAbbrev As String, ByRef ZoneCode As String, ByRef ZonePar As String)
        Dim strCode As String = Trim(RemNull(ZoneCode))
        Dim strAbbrev As String = UCase(Trim(RemNull(ZoneAbbrev)))
        ZonePar = ""
        If Not File.Exists(SupportFilePath & "zones.txt") Then Exit Sub
        For Each strLine As String In File.ReadAllLines(SupportFilePath & "zones.txt")
            If Len(strLine) < 10 Then Continue For
            If (strCode <> "" And Mid(strLine, 7, 4) = strCode) Or (strCode = "" And strAbbrev <> "" And UCase(Trim(Strings.Left(strLine, 4))) = strAbbrev) Then
                ZonePar = strLine
                ZoneAbbrev = Strings.Left(strLine, 4)
                ZoneCode = Mid(strLine, 7, 4)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Builds the zones.txt-style line ("UT" projection) of the UTM zone that holds the
    ''' west-positive longitude LonRad, and returns the zone number.</summary>
    Public Sub UTMConst(ByRef ZonePar As String, ByVal LonRad As Double, ByRef UTMZone As Short)
        Dim dblLonE As Double = -RadToDeg(LonRad)
        Dim strCM As String = ""
        dblLonE = dblLonE - 360.0 * Floor((dblLonE + 180.0) / 360.0)
        UTMZone = CShort(Floor((dblLonE + 180.0) / 6.0) + 1)
        If UTMZone > 60 Then UTMZone = 60
        RadToDMS(DegToRad(183.0 - 6.0 * UTMZone), strCM, 4, 5, True, True)
        ZonePar = Fmt3("UT" & UTMZone.ToString("00"), 4) & Space(8) & Fmt3("UTM zone " & UTMZone, 30) &
            Fmt5("000000.00000", 20) & Fmt5(strCM, 20) & Fmt5("0.9996", 20) & Fmt5("500000", 20) & Fmt5("0", 20)
        ZonePar = Fmt3(ZonePar, 220) & "M   UT"
    End Sub

    ''' <summary>Metres from a value in "iFT" (international feet), "sFT" (US survey feet), feet,
    ''' inches, centimetres or millimetres; other units are returned unchanged.</summary>
    Public Function ConvToMt(ByVal dblValue As Double, ByVal strUnits As String) As Double
        Select Case UCase(Trim(RemNull(strUnits))).TrimEnd("."c, ","c)
            Case "IFT", "FT", "FEET", "FOOT" : Return dblValue * 0.3048
            Case "SFT" : Return dblValue * 1200.0 / 3937.0
            Case "IN", "INCH", "INCHES" : Return dblValue * 0.0254
            Case "CM", "CMS" : Return dblValue / 100.0
            Case "MM" : Return dblValue / 1000.0
            Case Else : Return dblValue
        End Select
    End Function

    ''' <summary>Plane distance and grid azimuth (radians, 0..2π) of the difference dE, dN.</summary>
    Public Sub InverseXY(ByVal dE As Double, ByVal dN As Double, ByRef Az As Double, ByRef Dist As Double)
        Dist = Sqrt(dE * dE + dN * dN)
        Az = Atan2(dE, dN)
        If Az < 0 Then Az += 2.0 * PI
    End Sub

    '------------------------------------------------------------ transverse Mercator (Krüger series, order n^6)

    ''' <summary>Rectifying radius A and the Krüger coefficients alp (forward) and bet (inverse).</summary>
    Private Sub TMCoef(ByRef A As Double, ByRef alp() As Double, ByRef bet() As Double)
        Dim n As Double = GRS80F / (2.0 - GRS80F)
        Dim n2 As Double = n * n, n3 As Double = n2 * n, n4 As Double = n3 * n, n5 As Double = n4 * n, n6 As Double = n5 * n
        A = GRS80A / (1.0 + n) * (1.0 + n2 / 4.0 + n4 / 64.0 + n6 / 256.0)
        alp = {0, n / 2 - 2 * n2 / 3 + 5 * n3 / 16 + 41 * n4 / 180 - 127 * n5 / 288 + 7891 * n6 / 37800,
            13 * n2 / 48 - 3 * n3 / 5 + 557 * n4 / 1440 + 281 * n5 / 630 - 1983433 * n6 / 1935360,
            61 * n3 / 240 - 103 * n4 / 140 + 15061 * n5 / 26880 + 167603 * n6 / 181440,
            49561 * n4 / 161280 - 179 * n5 / 168 + 6601661 * n6 / 7257600,
            34729 * n5 / 80640 - 3418889 * n6 / 1995840,
            212378941 * n6 / 319334400}
        bet = {0, n / 2 - 2 * n2 / 3 + 37 * n3 / 96 - n4 / 360 - 81 * n5 / 512 + 96199 * n6 / 604800,
            n2 / 48 + n3 / 15 - 437 * n4 / 1440 + 46 * n5 / 105 - 1118711 * n6 / 3870720,
            17 * n3 / 480 - 37 * n4 / 840 - 209 * n5 / 4480 + 5569 * n6 / 90720,
            4397 * n4 / 161280 - 11 * n5 / 504 - 830251 * n6 / 7257600,
            4583 * n5 / 161280 - 108847 * n6 / 3991680,
            20648693 * n6 / 638668800}
    End Sub

    ''' <summary>Unscaled TM coordinates x (east), y (north, from the equator) of latitude Phi and
    ''' east-positive longitude difference dLam, with convergence and scale (for k0 = 1).</summary>
    Private Sub TMFwd(ByVal Phi As Double, ByVal dLam As Double, ByRef X As Double, ByRef Y As Double, ByRef Conv As Double, ByRef Scale As Double)
        Dim A As Double, alp() As Double = Nothing, bet() As Double = Nothing
        TMCoef(A, alp, bet)
        Dim tau As Double = Tan(Phi)
        Dim sig As Double = Sinh(EC * Atanh(EC * tau / Sqrt(1.0 + tau * tau)))
        Dim taup As Double = tau * Sqrt(1.0 + sig * sig) - sig * Sqrt(1.0 + tau * tau)
        Dim xip As Double = Atan2(taup, Cos(dLam))
        Dim etap As Double = Asinh(Sin(dLam) / Sqrt(taup * taup + Cos(dLam) ^ 2))
        Dim xi As Double = xip, eta As Double = etap, p As Double = 1.0, q As Double = 0.0
        For j As Integer = 1 To 6
            xi += alp(j) * Sin(2 * j * xip) * Cosh(2 * j * etap)
            eta += alp(j) * Cos(2 * j * xip) * Sinh(2 * j * etap)
            p += 2 * j * alp(j) * Cos(2 * j * xip) * Cosh(2 * j * etap)
            q += 2 * j * alp(j) * Sin(2 * j * xip) * Sinh(2 * j * etap)
        Next
        X = A * eta
        Y = A * xi
        Conv = Atan(taup / Sqrt(1.0 + taup * taup) * Tan(dLam)) + Atan2(q, p)
        Scale = Sqrt(1.0 - E2 * Sin(Phi) ^ 2) * Sqrt(1.0 + tau * tau) / Sqrt(taup * taup + Cos(dLam) ^ 2) * A / GRS80A * Sqrt(p * p + q * q)
    End Sub

    ''' <summary>Geographic to plane, transverse Mercator (TM or UT zone line): Northing, Easting
    ''' in metres, convergence and scale factor.</summary>
    Public Sub GPPCTM(ByVal ZonePar As String, ByVal LatRad As Double, ByVal LonRad As Double, ByRef Northing As Double, ByRef Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        Dim k0 As Double = ZPVal(ZonePar, 3)
        Dim X As Double, Y As Double, Y0 As Double, c0 As Double, s0 As Double
        TMFwd(ZPAng(ZonePar, 1), 0, c0, Y0, c0, s0)
        TMFwd(LatRad, ZPAng(ZonePar, 2) - LonRad, X, Y, Conv, ScaleF)
        Northing = ZPVal(ZonePar, 5) + k0 * (Y - Y0)
        Easting = ZPVal(ZonePar, 4) + k0 * X
        ScaleF = k0 * ScaleF
    End Sub

    ''' <summary>Plane to geographic, transverse Mercator (TM or UT zone line): latitude and
    ''' west-positive longitude in radians from Northing, Easting in metres, with convergence and scale.</summary>
    Public Sub PCGPTM(ByVal ZonePar As String, ByRef LatRad As Double, ByRef LonRad As Double, ByVal Northing As Double, ByVal Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        Dim A As Double, alp() As Double = Nothing, bet() As Double = Nothing
        Dim k0 As Double = ZPVal(ZonePar, 3)
        Dim c0 As Double, Y0 As Double, s0 As Double
        TMCoef(A, alp, bet)
        TMFwd(ZPAng(ZonePar, 1), 0, c0, Y0, c0, s0)
        Dim eta As Double = (Easting - ZPVal(ZonePar, 4)) / (k0 * A)
        Dim xi As Double = ((Northing - ZPVal(ZonePar, 5)) / k0 + Y0) / A
        Dim xip As Double = xi, etap As Double = eta
        For j As Integer = 1 To 6
            xip -= bet(j) * Sin(2 * j * xi) * Cosh(2 * j * eta)
            etap -= bet(j) * Cos(2 * j * xi) * Sinh(2 * j * eta)
        Next
        Dim taup As Double = Sin(xip) / Sqrt(Sinh(etap) ^ 2 + Cos(xip) ^ 2)
        Dim dLam As Double = Atan2(Sinh(etap), Cos(xip))
        Dim tau As Double = taup, dtau As Double = 1.0
        Dim i As Integer = 0
        Do While Abs(dtau) > 0.000000000001 And i < 20
            Dim sig As Double = Sinh(EC * Atanh(EC * tau / Sqrt(1.0 + tau * tau)))
            Dim taui As Double = tau * Sqrt(1.0 + sig * sig) - sig * Sqrt(1.0 + tau * tau)
            dtau = (taup - taui) / Sqrt(1.0 + taui * taui) * (1.0 + (1.0 - E2) * tau * tau) / ((1.0 - E2) * Sqrt(1.0 + tau * tau))
            tau += dtau
            i += 1
        Loop
        LatRad = Atan(tau)
        LonRad = ZPAng(ZonePar, 2) - dLam
        TMFwd(LatRad, dLam, c0, s0, Conv, ScaleF)
        ScaleF = k0 * ScaleF
    End Sub

    '------------------------------------------------------------ Lambert conformal conic (2 standard parallels)

    Private Function LCm(ByVal Phi As Double) As Double
        Return Cos(Phi) / Sqrt(1.0 - E2 * Sin(Phi) ^ 2)
    End Function

    Private Function LCt(ByVal Phi As Double) As Double
        Return Tan(PI / 4.0 - Phi / 2.0) / ((1.0 - EC * Sin(Phi)) / (1.0 + EC * Sin(Phi))) ^ (EC / 2.0)
    End Function

    ''' <summary>Cone constant n, a·F and the origin radius rF of a Lambert zone line.</summary>
    Private Sub LCConst(ByVal ZonePar As String, ByRef n As Double, ByRef aF As Double, ByRef rF As Double)
        Dim p1 As Double = ZPAng(ZonePar, 1), p2 As Double = ZPAng(ZonePar, 2)
        n = (Log(LCm(p1)) - Log(LCm(p2))) / (Log(LCt(p1)) - Log(LCt(p2)))
        aF = GRS80A * LCm(p1) / (n * LCt(p1) ^ n)
        rF = aF * LCt(ZPAng(ZonePar, 3)) ^ n
    End Sub

    ''' <summary>Geographic to plane, Lambert conformal conic zone line: Northing, Easting in metres,
    ''' convergence and scale factor.</summary>
    Public Sub GPPCLC(ByVal ZonePar As String, ByVal LatRad As Double, ByVal LonRad As Double, ByRef Northing As Double, ByRef Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        Dim n As Double, aF As Double, rF As Double
        LCConst(ZonePar, n, aF, rF)
        Dim r As Double = aF * LCt(LatRad) ^ n
        Conv = n * (ZPAng(ZonePar, 4) - LonRad)
        Easting = ZPVal(ZonePar, 5) + r * Sin(Conv)
        Northing = ZPVal(ZonePar, 6) + rF - r * Cos(Conv)
        ScaleF = n * r / (GRS80A * LCm(LatRad))
    End Sub

    ''' <summary>Plane to geographic, Lambert conformal conic zone line: latitude and west-positive
    ''' longitude in radians from Northing, Easting in metres, with convergence and scale.</summary>
    Public Sub PCGPLC(ByVal ZonePar As String, ByRef LatRad As Double, ByRef LonRad As Double, ByVal Northing As Double, ByVal Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        Dim n As Double, aF As Double, rF As Double
        LCConst(ZonePar, n, aF, rF)
        Dim dE As Double = Easting - ZPVal(ZonePar, 5)
        Dim dN As Double = rF - (Northing - ZPVal(ZonePar, 6))
        Dim r As Double = Sign(n) * Sqrt(dE * dE + dN * dN)
        Conv = Atan2(Sign(n) * dE, Sign(n) * dN)
        Dim t As Double = (r / aF) ^ (1.0 / n)
        Dim phi As Double = PI / 2.0 - 2.0 * Atan(t), last As Double = 99.0
        Do While Abs(phi - last) > 0.000000000001
            last = phi
            phi = PI / 2.0 - 2.0 * Atan(t * ((1.0 - EC * Sin(phi)) / (1.0 + EC * Sin(phi))) ^ (EC / 2.0))
        Loop
        LatRad = phi
        LonRad = ZPAng(ZonePar, 4) - Conv / n
        ScaleF = n * r / (GRS80A * LCm(phi))
    End Sub

    '------------------------------------------------------------ Hotine oblique Mercator (variant A)

    ''' <summary>The constants B, A, H, γ0 and λ0 (east-positive) of an oblique Mercator zone line.</summary>
    Private Sub OMConst(ByVal ZonePar As String, ByRef B As Double, ByRef A As Double, ByRef H As Double, ByRef g0 As Double, ByRef lam0 As Double)
        Dim phic As Double = ZPAng(ZonePar, 1)
        B = Sqrt(1.0 + E2 * Cos(phic) ^ 4 / (1.0 - E2))
        A = GRS80A * B * ZPVal(ZonePar, 5) * Sqrt(1.0 - E2) / (1.0 - E2 * Sin(phic) ^ 2)
        Dim D As Double = B * Sqrt(1.0 - E2) / (Cos(phic) * Sqrt(1.0 - E2 * Sin(phic) ^ 2))
        Dim F As Double = D + Sqrt(Max(D * D, 1.0) - 1.0) * Sign(phic)
        H = F * LCt(phic) ^ B
        g0 = Asin(Sin(ZPAng(ZonePar, 3)) / D)
        lam0 = -ZPAng(ZonePar, 2) - Asin((F - 1.0 / F) / 2.0 * Tan(g0)) / B
    End Sub

    ''' <summary>Oblique Mercator plane coordinates of a point (no convergence or scale).</summary>
    Private Sub OMFwd(ByVal ZonePar As String, ByVal LatRad As Double, ByVal LonRad As Double, ByRef Northing As Double, ByRef Easting As Double)
        Dim B As Double, A As Double, H As Double, g0 As Double, lam0 As Double
        OMConst(ZonePar, B, A, H, g0, lam0)
        Dim gc As Double = ZPAng(ZonePar, 4)
        Dim Q As Double = H / LCt(LatRad) ^ B
        Dim S As Double = (Q - 1.0 / Q) / 2.0, T As Double = (Q + 1.0 / Q) / 2.0
        Dim V As Double = Sin(B * (-LonRad - lam0))
        Dim U As Double = (-V * Cos(g0) + S * Sin(g0)) / T
        Dim vv As Double = A * Log((1.0 - U) / (1.0 + U)) / (2.0 * B)
        Dim uu As Double = A * Atan2(S * Cos(g0) + V * Sin(g0), Cos(B * (-LonRad - lam0))) / B
        Easting = vv * Cos(gc) + uu * Sin(gc) + ZPVal(ZonePar, 6)
        Northing = uu * Cos(gc) - vv * Sin(gc) + ZPVal(ZonePar, 7)
    End Sub

    ''' <summary>Convergence and scale of the oblique zone at a point, from the grid image of a short
    ''' piece of its meridian.</summary>
    Private Sub OMConvScale(ByVal ZonePar As String, ByVal LatRad As Double, ByVal LonRad As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        Const dPhi As Double = 0.000001
        Dim N1 As Double, E1 As Double, N2 As Double, E2p As Double
        OMFwd(ZonePar, LatRad - dPhi, LonRad, N1, E1)
        OMFwd(ZonePar, LatRad + dPhi, LonRad, N2, E2p)
        Conv = Atan2(-(E2p - E1), N2 - N1)
        ScaleF = Sqrt((E2p - E1) ^ 2 + (N2 - N1) ^ 2) / (2.0 * dPhi * GRS80A * (1.0 - E2) / (1.0 - E2 * Sin(LatRad) ^ 2) ^ 1.5)
    End Sub

    ''' <summary>Geographic to plane, oblique Mercator zone line: Northing, Easting in metres,
    ''' convergence and scale factor.</summary>
    Public Sub GPPCOM(ByVal ZonePar As String, ByVal LatRad As Double, ByVal LonRad As Double, ByRef Northing As Double, ByRef Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        OMFwd(ZonePar, LatRad, LonRad, Northing, Easting)
        OMConvScale(ZonePar, LatRad, LonRad, Conv, ScaleF)
    End Sub

    ''' <summary>Plane to geographic, oblique Mercator zone line: latitude and west-positive longitude
    ''' in radians from Northing, Easting in metres, with convergence and scale.</summary>
    Public Sub PCGPOM(ByVal ZonePar As String, ByRef LatRad As Double, ByRef LonRad As Double, ByVal Northing As Double, ByVal Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double)
        Dim B As Double, A As Double, H As Double, g0 As Double, lam0 As Double
        OMConst(ZonePar, B, A, H, g0, lam0)
        Dim gc As Double = ZPAng(ZonePar, 4)
        Dim dE As Double = Easting - ZPVal(ZonePar, 6), dN As Double = Northing - ZPVal(ZonePar, 7)
        Dim vv As Double = dE * Cos(gc) - dN * Sin(gc)
        Dim uu As Double = dN * Cos(gc) + dE * Sin(gc)
        Dim Q As Double = Exp(-B * vv / A)
        Dim S As Double = (Q - 1.0 / Q) / 2.0, T As Double = (Q + 1.0 / Q) / 2.0
        Dim V As Double = Sin(B * uu / A)
        Dim U As Double = (V * Cos(g0) + S * Sin(g0)) / T
        Dim tp As Double = (H / Sqrt((1.0 + U) / (1.0 - U))) ^ (1.0 / B)
        Dim phi As Double = PI / 2.0 - 2.0 * Atan(tp), last As Double = 99.0
        Do While Abs(phi - last) > 0.000000000001
            last = phi
            phi = PI / 2.0 - 2.0 * Atan(tp * ((1.0 - EC * Sin(phi)) / (1.0 + EC * Sin(phi))) ^ (EC / 2.0))
        Loop
        LatRad = phi
        LonRad = -(lam0 - Atan2(S * Cos(g0) - V * Sin(g0), Cos(B * uu / A)) / B)
        OMConvScale(ZonePar, LatRad, LonRad, Conv, ScaleF)
    End Sub

    ''' <summary>Geographic to plane for any zone line, by its projection code (cols 225-226);
    ''' ErrMsg is "" on success.</summary>
    Public Sub GPPCZone(ByVal ZonePar As String, ByVal LatRad As Double, ByVal LonRad As Double, ByRef Northing As Double, ByRef Easting As Double, ByRef Conv As Double, ByRef ScaleF As Double, ByRef ErrMsg As String)
        ErrMsg = ""
        Select Case Mid(ZonePar, 225, 2)
            Case "LC" : GPPCLC(ZonePar, LatRad, LonRad, Northing, Easting, Conv, ScaleF)
            Case "TM", "UT" : GPPCTM(ZonePar, LatRad, LonRad, Northing, Easting, Conv, ScaleF)
            Case "OM" : GPPCOM(ZonePar, LatRad, LonRad, Northing, Easting, Conv, ScaleF)
            Case Else : ErrMsg = "Unknown zone!"
        End Select
    End Sub

End Module
