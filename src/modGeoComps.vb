Option Explicit On

Imports System.Math

Module modGeoComps
    ''' <summary>
    ''' Ellipsoid parameters shared by every routine. A routine that finds one of them zero fills it
    ''' with its default, so set them before a call to use another ellipsoid. ep2 is never derived
    ''' from e2, so set both together.
    ''' </summary>
    Public dbla, e2, ep2 As Double

    Function EarthRad(ByRef PhiRad As Double, ByRef AzRad As Double) As Double
        'Return the earth's radius at the given
        'geodetic latitude PhiRad (radians)
        'and geodetic azimuth AzRad (radians).
        'Specify AzRad in radians, clockwise from north

        If dbla = 0 Then dbla = 6378137
        If e2 = 0 Then e2 = 0.006694380023
        If ep2 = 0 Then ep2 = 0.00673949677548162
        ' Radius of the normal section at azimuth AzRad: N / (1 + ep2 cos²φ cos²α). At φ = 0 with
        ' the defaults, azimuth 0 gives 6378137 / 1.0067395 ≈ 6335439 m, and azimuth π/2 gives
        ' 6378137 m.
        EarthRad = dbla / (Sqrt(1 - e2 * Sin(PhiRad) ^ 2) * (1 + ep2 * Cos(PhiRad) ^ 2 * Cos(AzRad) ^ 2))
    End Function

    Sub GeoInv2(ByRef glat1 As Double, ByRef glon1 As Double,
                ByRef glat2 As Double, ByRef glon2 As Double,
                ByRef faz As Double, ByRef baz As Double,
                ByRef S As Double, ByRef ErrMsg As String)

        'Given the latitude and longitude of two points on the spheroid,
        'determine the forward and reverse azimuths and the distance between
        'the points.
        'All input angles and azimuths are in radians with azimuths measured
        'clockwise from north.  The output distance is in the same units
        'as the semimajor axis of the spheroid.
        'On error the azimuths and distance are set to zero and the error
        'description is put in front of ErrMsg.
        'Reference: Vincenty, T., 1975, Direct and Inverse Solutions of Geodesics on
        '           the Ellipsoid with Application of Nested Equations, Surv. Review,
        '           v. 22, 88-93.

        If dbla = 0 Then dbla = 6378137
        If e2 = 0 Then e2 = 0.006694380023
        If ep2 = 0 Then ep2 = 0.00673949677548162

        On Error GoTo FooError
        'if the two points are identical, we avoid divide by zero
        If Abs(glat1 - glat2) < 1.45444E-10 And Abs(glon1 - glon2) < 1.45444E-10 Then
            faz = 0
            baz = 0
            S = 0
            Exit Sub
        End If

        Dim coefA, coefB, coefC, coefD, lam, serA As Double
        'semiminor axis
        Dim dblb As Double = dbla * Sqrt(1 - e2)
        Dim serB, serC, serD As Double
        Dim coslam, cossig, cosu1, cosu2 As Double
        'flattening and its powers
        Dim flat As Double = (dbla - dblb) / dbla
        Dim onemf As Double
        onemf = 1 - flat
        Dim f2 As Double = flat * flat
        Dim f3 As Double = flat * f2
        Dim f4 As Double = flat * f3
        'difference in longitude
        Dim dlon As Double
        dlon = glon2 - glon1
        If dlon = 0 Then
            ' A full turn leaves the sine and cosine of lam unchanged. Below it wraps back to 0,
            ' so a meridian line takes the eastward default until the off-equator branch replaces
            ' it.
            dlon = 2 * PI
        End If
        lam = dlon
        Dim iterCount As Short = 0
        Dim cos4sm, term2sm, cos2sm, cos6sm, sin2sig, sin3sig, sigma As Double
        Dim sinfaz, sinbaz, sinalf, sinlam, sinsig, sinu1, sinu2 As Double
        Dim cos4alf, cos6alf, tanfaz, tanbaz As Double
        'reduced latitudes
        Dim u1 As Double = Atan(onemf * Sin(glat1) / Cos(glat1))
        Dim u2 As Double = Atan(onemf * Sin(glat2) / Cos(glat2))
        sinu1 = Sin(u1)
        cosu1 = Cos(u1)
        sinu2 = Sin(u2)
        cosu2 = Cos(u2)
        Dim cos2alf, lamdiff, newlam As Double

        'Here we must start an iteration loop
        Do
            iterCount = iterCount + 1
            coslam = Cos(lam)
            sinlam = Sin(lam)
            cossig = sinu1 * sinu2 + cosu1 * cosu2 * coslam
            sinsig = Sqrt((sinlam * cosu2) ^ 2 + (sinu2 * cosu1 - sinu1 * cosu2 * coslam) ^ 2)
            sigma = Atan2(sinsig, cossig)
            ' sinsig is zero only for coincident or antipodal points. Coincident points have
            ' already returned above.
            sinalf = cosu1 * cosu2 * sinlam / sinsig
            cos2alf = 1 - sinalf * sinalf
            cos4alf = cos2alf * cos2alf
            cos6alf = cos2alf * cos4alf
            coefA = flat - f2 * (1 + flat + f2) * cos2alf / 4 + 3 * f3 * (1 + 9 * flat / 4) * cos4alf / 16 - 25 * f4 * cos6alf / 128
            coefB = f2 * (1 + flat + f2) * cos2alf / 4 - f3 * (1 + 9 * flat / 4) * cos4alf / 4 + 75 * f4 * cos6alf / 256
            coefC = f3 * (1 + 9 * flat / 4) * cos4alf / 32 - 15 * f4 * cos6alf / 256
            coefD = 5 * f4 * cos6alf / 768
            term2sm = 0
            ' On an equatorial line cos2alf is near zero, so the 2σm term is dropped and cos2sm
            ' equals cossig.
            If cos2alf > 0.000000000000005 Then
                term2sm = -2 * sinu1 * sinu2 / cos2alf
            End If
            cos2sm = cossig + term2sm
            cos4sm = 2 * cos2sm * cos2sm - 1
            cos6sm = cos2sm * (4 * cos2sm * cos2sm - 3)
            sin2sig = 2 * sinsig * cossig
            sin3sig = sinsig * (3 - 4 * sinsig * sinsig)
            ' Inside the loop S holds the longitude correction expanded to f⁴, not the distance.
            ' The distance is assigned after the loop.
            S = sinalf * (coefA * sigma + coefB * sinsig * cos2sm + coefC * sin2sig * cos4sm + coefD * sin3sig * cos6sm)
            newlam = dlon + S
            lamdiff = Abs(newlam - lam)
            lam = dlon + S
            ' The loop stops after at most 8 passes even without convergence. No error is raised,
            ' and the last lam is used.
            If lamdiff < 0.00000000000005 Or iterCount > 7 Then
                Exit Do
            End If
        Loop

        'once we have converged, compute the distance on the ellipsoid
        Dim u2sq As Double = ep2 * cos2alf
        ' A = 1 + u²/4 − 3u⁴/64 + 5u⁶/256 − 175u⁸/16384 in Horner form. The B, C and D series
        ' follow the same pattern.
        serA = 0.01953125 - u2sq * 175 / 16384
        serA = 1 + u2sq * (0.25 + u2sq * (-0.046875 + u2sq * serA))
        serB = u2sq * (-0.25 + u2sq * (0.0625 + u2sq * (-0.029296875 + u2sq * 35 / 2048)))
        serC = u2sq * u2sq * (-0.0078125 + u2sq * (0.005859375 - u2sq * 35 / 8192))
        serD = u2sq * u2sq * u2sq * (-0.0006510416666666666 + u2sq * 5 / 6144)
        ' The distance is in the units of dbla, because dblb is derived from it.
        S = dblb * (serA * sigma + serB * sinsig * cos2sm + serC * sin2sig * cos4sm + serD * sin3sig * cos6sm)

        'azimuths for points on the equator
        If dlon > PI Then
            dlon -= 2 * PI
        End If
        If Abs(dlon) > PI Then
            dlon += 2 * PI
        End If
        faz = PI / 2
        If dlon < 0 Then
            faz = 3 * faz
        End If
        baz = faz + PI
        If baz > 2 * PI Then
            baz = baz - 2 * PI
        End If

        ' At least one point must be off the equator. If both are on it, the defaults above are
        ' returned.
        If Abs(sinu1) > 0.000000000000005 Or Abs(sinu2) > 0.000000000000005 Then
            tanfaz = sinlam * cosu2 / (sinu2 * cosu1 - coslam * sinu1 * cosu2)
            tanbaz = sinlam * cosu1 / (sinu1 * cosu2 - coslam * sinu2 * cosu1)
            sinfaz = sinalf / cosu1
            sinbaz = -sinalf / cosu2
            ' sinfaz / tanfaz is the cosine, so Atan2 places the azimuth in the right quadrant.
            faz = Atan2(sinfaz, sinfaz / tanfaz)
            baz = PI - Atan2(sinbaz, sinbaz / tanbaz)
        End If

        'The azimuths are between -pi and pi; put them between
        '0 and 2 pi
        If faz < 0 Then
            faz = faz + 2 * PI
        End If
        If baz < 0 Then
            baz = baz + 2 * PI
        End If
        Exit Sub
' The error text is prepended, so messages from repeated calls pile up in ErrMsg until the caller
' clears it.
FooError:
        faz = 0
        baz = 0
        S = 0
        ErrMsg = Err.Description & vbCrLf & ErrMsg
    End Sub

    Sub GeoToXYZ(ByRef PhiRad As Double, ByRef LamRad As Double, ByRef EHtM As Double, ByRef X As Double, ByRef Y As Double, ByRef Z As Double)
        'Convert Latitude PhiRad (Radians), Longitude LamRad (Radians),
        'Ellipsoidal Height to XYZ
        'all input parameters are radians, output parameters
        'are in meters.  Systems and ellipsoids are local.
        'Translations to earth-centered systems must be done
        'by calling routine, after possible datum change.

        Dim vee As Double

        If dbla = 0 Then dbla = 6378137
        If e2 = 0 Then e2 = 0.006694380023
        ' Prime-vertical radius of curvature N.
        vee = dbla / Sqrt(1 - e2 * Sin(PhiRad) ^ 2)
        X = (vee + EHtM) * Cos(PhiRad) * Cos(LamRad)
        Y = (vee + EHtM) * Cos(PhiRad) * Sin(LamRad)
        Z = (vee * (1 - e2) + EHtM) * Sin(PhiRad)
    End Sub

    Sub XYZToGeo(ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef EHtM As Double, ByRef PhiRad As Double, ByRef LamRad As Double)
        'Translate from local cartesian world coordinates
        'to geodetic latitude, longitude, and ellipsoidal height.
        'Using Heikkinen closed form
        'Reference: Heikkinen, M., 1982, Geodesia Instrumentarium,
        '   v. 34, 1-7.

        Dim df As Double
        Dim r, E, F, G, P, q As Double
        Dim T As Double
        Dim u, w, lam As Double

        If dbla = 0 Then dbla = 6378137
        If e2 = 0 Then e2 = 0.006694380023
        df = dbla * Sqrt(1 - e2)

        'use the negative semiminor axis for Z negative
        If Z < 0 Then df = -df
        r = Sqrt(X ^ 2 + Y ^ 2)
        'get out of the way if we are on the z axis
        If r = 0 Then Exit Sub

        F = (df * Z - (dbla ^ 2 - df ^ 2)) / (dbla * r)
        G = (df * Z + (dbla ^ 2 - df ^ 2)) / (dbla * r)
        P = 4 / 3 * (F * G + 1)
        q = 2 * (F ^ 2 - G ^ 2)
        E = P ^ 3 + q ^ 2

        If E >= 0 Then
            T = (Sqrt(E) - q) ^ (1 / 3) - (Sqrt(E) + q) ^ (1 / 3)
        Else
            T = 2 * Sqrt(-P) * Cos(Acos(q / (P * Sqrt(-P))) / 3)
        End If
        If T ^ 2 < fabs(P) Then T = -(T ^ 3 + 2 * q) / (3 * P)
        u = (Sqrt(F ^ 2 + T) + F) / 2
        w = Sqrt(u ^ 2 + (G - T * u) / (2 * u - F)) - u
        PhiRad = Atan(dbla * (1 - w ^ 2) / (2 * df * w))

        'Output ellipsoidal height in Meters
        EHtM = (r - dbla * w) * Cos(PhiRad) + (Z - df) * Sin(PhiRad)

        lam = Atan2(Y, X)
        If lam < 0 Then lam += 2 * PI
        ' Longitude is returned as 2π minus the angle from +X toward +Y. For example, 0.5 becomes
        ' 5.783, and a point on +X gives 2π rather than 0.
        LamRad = 2 * PI - lam
    End Sub

    Sub GeoFwd2(ByRef glat1 As Double, ByRef glon1 As Double, ByRef glat2 As Double, ByRef glon2 As Double,
                ByRef faz As Double, ByRef baz As Double, ByRef S As Double)
        'Parameters:
        '   GLAT1   geodetic latitude of point P (radians)
        '   GLON1   geodetic longitude of point P (radians)
        '   FAZ     azimuth of a line from P to S, clockwise from North (radians)
        '   S       distance from P to S (Meters)
        '   GLAT2   geodetic latitude of S (radians)
        '   GLON2   geodetic longitude of S (radians)
        '   BAZ     azimuth of a line from S to P (radians)

        'GeoFWD finds the latitude and longitude of a point S, given
        'the latitude and longitude of a point P, and the azimuth and
        'distance from P to S.  The latitude, longitude, and azimuth
        'information needs to be in radians, and the distance S must
        'be in consistent units with the spheroid in use.

        If dbla = 0 Then dbla = 6378137
        If e2 = 0 Then e2 = 0.006694380023

        Dim cTerm As Double
        Dim semiMinor As Double = dbla * Sqrt(1 - e2)
        Dim ratio As Double
        Dim flat As Double = (dbla - semiMinor) / dbla
        ratio = 1 - flat
        Dim tu As Double = ratio * Sin(glat1) / Cos(glat1)
        Dim sinFaz As Double = Sin(faz)
        Dim cosFaz As Double = Cos(faz)
        baz = 0
        ' baz is scratch here (twice σ1) and is only set to the back azimuth at the end. If cosFaz
        ' is 0, the scratch value stays 0.
        If cosFaz <> 0 Then baz = Atan2(tu, cosFaz) * 2
        Dim cu As Double = 1 / Sqrt(tu * tu + 1)
        Dim su As Double = tu * cu
        Dim sa As Double = cu * sinFaz
        Dim c2a As Double = -sa * sa + 1
        ' x = (√(1 + e'²cos²α) − 1) / (√(...) + 1). The term 1/ratio² − 1 equals e'².
        Dim xTerm As Double = Sqrt((1 / ratio / ratio - 1) * c2a + 1) + 1
        xTerm = (xTerm - 2) / xTerm
        cTerm = 1 - xTerm
        cTerm = (xTerm * xTerm / 4 + 1) / cTerm
        Dim dTerm As Double = (0.375 * xTerm * xTerm - 1) * xTerm
        ' tu is reused as s / (b·A), the first estimate of σ, because ratio·dbla is b.
        tu = S / ratio / dbla / cTerm
        Dim sigma As Double = tu
        Dim sinSig, cosSig, cz, eTerm As Double

        'iterate for the arc length on the auxiliary sphere
        Do
            sinSig = Sin(sigma)
            cosSig = Cos(sigma)
            cz = Cos(baz + sigma)
            eTerm = cz * cz * 2 - 1
            cTerm = sigma
            xTerm = eTerm * cosSig
            sigma = eTerm + eTerm - 1
            sigma = (((sinSig * sinSig * 4 - 3) * sigma * cz * dTerm / 6 + xTerm) * dTerm / 4 - cz) * sinSig * dTerm + tu
        Loop While Abs(sigma - cTerm) > 0.00000000000005

        baz = cu * cosSig * cosFaz - su * sinSig
        cTerm = ratio * Sqrt(sa * sa + baz * baz)
        dTerm = su * cosSig + cu * sinSig * cosFaz
        glat2 = Atan2(dTerm, cTerm)
        cTerm = cu * cosSig - su * sinSig * cosFaz
        xTerm = Atan2(sinSig * sinFaz, cTerm)
        ' The coefficient C of the longitude correction.
        cTerm = ((-3 * c2a + 4) * flat + 4) * c2a * flat / 16
        dTerm = ((eTerm * cosSig * cTerm + cz) * sinSig * cTerm + sigma) * sa
        glon2 = glon1 + xTerm - (1 - cTerm) * dTerm * flat
        ' Atan2 gives (−π, π], so the back azimuth lies in (0, 2π].
        baz = Atan2(sa, baz) + PI
    End Sub

    Function FixLon(ByRef strLongitude As String) As String
        'Enforce entry of longitude in quasi-dms

        Dim strTest As String
        Dim idx As Short
        Dim strT As String
        Dim strL As String = ""
        Dim istart As Short

        strTest = strLongitude
        ' Only digits and '.' are kept, so signs, spaces and hemisphere letters are dropped. For
        ' example, "77 30 15.2" becomes "773015.2".
        For idx = 1 To Len(strTest)
            strT = Mid(strTest, idx, 1)
            Select Case Asc(strT)
                Case 46, 48 To 57
                    'OK
                Case Else
                    strT = ""
            End Select
            strL = strL & strT
        Next idx

        istart = InStr(1, strL, ".", CompareMethod.Binary)
        If istart = 0 Then istart = Len(strL) + 1

        ' Pads the whole-number part to 7 digits (dddmmss): "773015.2" becomes "0773015.2". A part
        ' of 0, 1 or more than 7 digits is returned unpadded.
        Select Case istart
            Case 3
                'xx.
                strL = "00000" & strL
            Case 4
                'xxx.
                strL = "0000" & strL
            Case 5
                'xxxx.
                strL = "000" & strL
            Case 6
                'xxxxx.
                strL = "00" & strL
            Case 7
                'xxxxxx.
                strL = "0" & strL
        End Select

        Return strL
    End Function

    Function FixLat(ByRef strLatitude As String) As String
        'Enforce entry of latitude in quasi-dms

        Dim strTest As String
        Dim idx As Short
        Dim strT As String
        Dim strL As String = ""
        Dim istart As Short

        strTest = strLatitude
        For idx = 1 To Len(strTest)
            strT = Mid(strTest, idx, 1)
            Select Case Asc(strT)
                Case 46, 48 To 57
                    'OK
                Case Else
                    strT = ""
            End Select
            strL = strL & strT
        Next idx

        istart = InStr(1, strL, ".", CompareMethod.Binary)
        If istart = 0 Then istart = Len(strL) + 1

        ' Pads the whole-number part to 6 digits (ddmmss): "15002" becomes "015002". A part of 0,
        ' 1 or more than 6 digits is returned unpadded.
        Select Case istart
            Case 3
                'xx.
                strL = "0000" & strL
            Case 4
                'xxx.
                strL = "000" & strL
            Case 5
                'xxxx.
                strL = "00" & strL
            Case 6
                'xxxxx.
                strL = "0" & strL
        End Select

        Return strL
    End Function

    Function Lvl_Dh(ByVal dgrav1 As Double, ByVal dgrav2 As Double, ByVal dheight1 As Double, ByVal dheight2 As Double) As Double
        'add gravity weighting into spirit leveling
        'only do this if the gravity is not bushed.

        If dgrav1 < 900000 Or dgrav2 < 900000 Then dgrav1 = 0 : dgrav2 = 0
        If dgrav1 <= 0 Or dgrav2 <= 0 Then Lvl_Dh = dheight2 - dheight1 : Exit Function

        dgrav1 = dgrav1 / 1000000.0 : dgrav2 = dgrav2 / 1000000.0
        ' With both gravities at 980000, h1 = 0 and h2 = 100, the result is (0.98 + 0.00000424) ×
        ' 100 / 0.98 ≈ 100.00043.
        Lvl_Dh = ((dgrav2 + 0.0000000424 * dheight2) * dheight2 - (dgrav1 + 0.0000000424 * dheight1) * dheight1) / ((dgrav1 + dgrav2) / 2.0)
    End Function

    Function Quad(ByVal strLatDMS As String, ByVal strLonDMS As String) As String
        Dim latdeg, latmin, LatQuad As Integer
        Dim latsec, Lonsec As Double
        Dim londeg, lonmin As Integer
        Dim NMin, wmin As Double

        ' Fixed positions assume strings padded like FixLat (ddmmss) and FixLon (dddmmss). Val
        ' yields 0 for a field with no leading number.
        latdeg = Val(Left(strLatDMS, 2))
        latmin = Val(Mid(strLatDMS, 3, 2))
        latsec = Val(Mid(strLatDMS, 5))
        londeg = Val(Left(strLonDMS, 3))
        lonmin = Val(Mid(strLonDMS, 4, 2))
        Lonsec = Val(Mid(strLonDMS, 6))

        NMin = latmin + latsec / 60
        wmin = lonmin + Lonsec / 60
        'calculate quad number 1, 2, 3, 4
        If NMin < 30 Then
            If wmin < 30 Then LatQuad = 2 Else LatQuad = 3
        Else
            If wmin < 30 Then LatQuad = 1 Else LatQuad = 4
        End If

        'calculate full quad number
        LatQuad = latdeg * 10000 + londeg * 10 + LatQuad

        'convert for return
        Quad = LatQuad.ToString
    End Function

    Sub Centroid(ByRef arrPhiRad() As Double, ByRef arrLamrad() As Double, ByRef PhiRadMn As Double, ByRef LamRadMn As Double, ByRef arrAzRad() As Double, ByRef arrDistMt() As Double, ByRef ErrMsg As String)
        'find average latitude &longitude of passed array
        'accumulate average and compute azimuth and distance to centroid from each point.
        Dim idx As Integer
        Dim SumPhi, SumLam As Double
        Dim Count As Integer
        Dim rev As Double

        PhiRadMn = 0
        LamRadMn = 0

        idx = UBound(arrPhiRad)
        ' The outputs are reallocated with lower bound 0 before the bounds check, so they are
        ' resized even when the check fails.
        ReDim arrAzRad(idx)
        ReDim arrDistMt(idx)

        'check to be sure we have two equal arrays
        If LBound(arrPhiRad) <> LBound(arrLamrad) Or UBound(arrPhiRad) <> UBound(arrLamrad) Then
            ErrMsg = "Latitude array does not match Longitude array!"
            Exit Sub
        End If

        For idx = LBound(arrPhiRad) To UBound(arrPhiRad)
            SumPhi += arrPhiRad(idx)
            SumLam += arrLamrad(idx)
            Count += 1
        Next

        'mean
        PhiRadMn = SumPhi / Count
        LamRadMn = SumLam / Count

        'compute azimuth and distance.
        For idx = LBound(arrPhiRad) To UBound(arrPhiRad)
            ' Longitudes are negated because GeoInv2 counts positive eastward, while these arrays
            ' hold west-positive values. The back azimuth goes to rev and is discarded.
            Call GeoInv2(PhiRadMn, -LamRadMn, arrPhiRad(idx), -arrLamrad(idx), arrAzRad(idx), rev, arrDistMt(idx), ErrMsg)
        Next

        ErrMsg = ""

    End Sub

    Function GeoDistReduct(ByVal PhiRad As Double, ByVal AzRad As Double, ByVal k As Double, ByVal D0 As Double, ByVal dH1 As Double, ByVal H1 As Double, ByVal N1 As Double, ByVal dH2 As Double, ByVal H2 As Double, ByVal N2 As Double, ByVal DesiredDistType As String) As Double
        'PURPOSE:
        '   Reduce geodetic distance for terrain and refraction to control
        '   reference height.
        'PARAMETERS:
        '   PhiRad:             Geodetic latitude, radians
        '   AzRad:              Geodetic azimuth, radians
        '   K:                  Coefficient of refraction (0.18 if zero)
        '   D0:                 Measured distance between terrain points 1 and 2, Meters
        '   DH1:                Height difference added to H1 at point 1
        '   H1:                 Height at station 1
        '   N1:                 Geoid/ellipsoid separation at station 1
        '   DH2:                Height difference added to H2 at point 2
        '   H2:                 Height at station 2
        '   N2:                 Geoid/ellipsoid separation at station 2 (N1 if zero)
        '   DesiredDistType     String variable indicating whether function should return
        '                           Ellipsoidal, Ellipsoidal Chord, MSL, or Sea Level Distance
        '                       Enter: "E" for Ellipsoidal Distance
        '                           "EC" for Ellipsoidal Chord Distance
        '                           "M" for MSL Chord Distance
        '                           "S" for Sea Level Distance
        '                       Any other value returns 0.

        If k = 0 Then k = 0.18
        ' A zero N2 always takes N1, so a true zero separation at station 2 can't differ from N1.
        If N2 = 0 Then N2 = N1
        Dim erad, dh, edist As Double
        Dim sdist, mchord, mdist, geodist, Ech, dn, hc, Ed, h1e, h2e As Double

        erad = EarthRad(PhiRad, AzRad)

        'Calculate edist, distance reduced for refraction
        edist = D0 - (k - k ^ 2) * (D0 ^ 3 / (12 * erad ^ 2))

        'radius of the refracted ray path
        Dim rayRad As Double = erad / k
        'Calculate chord distance
        Dim chorddist As Double
        chorddist = 2 * rayRad * Sin(edist / (2 * rayRad))

        hc = H1 + dH1
        Ed = H2 + dH2

        dh = hc - Ed

        'Calculate MSL Chord Distance
        mdist = Sqrt((chorddist ^ 2 - dh ^ 2) / ((1 + hc / erad) * (1 + Ed / erad)))

        'Calculate Sea Level Arc Distance
        sdist = 2 * erad * Asin(mdist / (2 * erad))

        'Calculate MSL Chord Distance at the station heights
        mchord = Sqrt(mdist ^ 2 * (1 + H1 / erad) * (1 + H2 / erad) + (H1 - H2) ^ 2)

        'reduce to the ellipsoid with the geoid/ellipsoid separations
        h1e = hc + N1
        h2e = Ed + N2
        dn = h1e - h2e

        'Calculate Ellipsoidal Chord Distance
        Ech = Sqrt((chorddist ^ 2 - dn ^ 2) / ((1 + h1e / erad) * (1 + h2e / erad)))

        'Calculate Geodesic Arc Distance
        geodist = 2 * erad * Asin(Ech / (2 * erad))

        Select Case DesiredDistType
            Case "E"
                Return geodist
            Case "EC"
                Return Ech
            Case "M"
                Return mchord
            Case "S"
                Return sdist
            Case Else
                Return 0
        End Select
    End Function

End Module
