Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math
Imports System.Text.RegularExpressions
''' <summary>
''' Angle and position helpers: DMS text in its several forms, compass words, polygons, position
''' limits of the .des file, quad numbers, dynamic heights and the UTM plot files.
''' Degrees and radians are unsigned or west-positive like the Desc fields unless said otherwise.
''' </summary>
Public Module modGeodetic

    Private ReadOnly Compass8() As String = {"N", "NE", "E", "SE", "S", "SW", "W", "NW"}
    Private ReadOnly Compass8Words() As String = {"NORTH", "NORTHEAST", "EAST", "SOUTHEAST", "SOUTH", "SOUTHWEST", "WEST", "NORTHWEST"}
    Private ReadOnly Compass16() As String = {"N", "NNE", "NE", "ENE", "E", "ESE", "SE", "SSE", "S", "SSW", "SW", "WSW", "W", "WNW", "NW", "NNW"}

    ''' <summary>Math.Abs under its C name (modGeoComps.XYZToGeo uses it).</summary>
    Public Function fabs(ByVal x As Double) As Double
        Return Abs(x)
    End Function

    ''' <summary>Decimal degrees from DMS text: packed ddmmss.sss / dddmmss.sss (with or without
    ''' decimals), "dd mm ss.s", "dd-mm-ss.sN", or dd.mmss / ddd.mmss; hemisphere letters are dropped,
    ''' a leading "-" gives a negative value.</summary>
    Public Function DMSToDeg(ByVal s As String) As Double
        s = Trim(UCase(RemNull(s))).Trim("N"c, "S"c, "E"c, "W"c, " "c)
        Dim p As Integer = InStr(s, ".")
        Dim sign As Double = If(Strings.Left(s, 1) = "-", -1.0, 1.0)
        If sign < 0 Then s = Mid(s, 2) : p -= 1
        If p >= 2 And p <= 4 And InStr(s, " ") = 0 And InStr(s, "-") = 0 Then
            Dim f As String = Mid(s, p + 1) & "0000"
            Return sign * (Val(Strings.Left(s, p - 1)) + Val(Strings.Left(f, 2)) / 60.0 + Val(Mid(f, 3, 2) & "." & Mid(f, 5)) / 3600.0)
        End If
        Return sign * RadToDeg(DMSToRad(s))
    End Function

    ''' <summary>Degrees as DMS text: format 6 and 2 = packed (RadToDMS format 4), 7 = a display
    ''' label (format 5); other codes are RadToDMS formats.</summary>
    Public Sub DegToDMS(ByVal dblDeg As Double, ByRef strOut As String, ByVal intFmt As Short, ByVal nDec As Short, ByVal blnSign As Boolean, ByVal IsLon As Boolean)
        Select Case intFmt
            Case 6, 2 : intFmt = 4
            Case 7 : intFmt = 5
        End Select
        RadToDMS(DegToRad(dblDeg), strOut, intFmt, nDec, blnSign, IsLon)
    End Sub

    ''' <summary>Packed DMS from degrees and decimal minutes (ddmm.mmm, or dddmm.mmm for a
    ''' longitude), with one decimal of seconds fewer than the minutes had.</summary>
    Public Function DMToDMS(ByVal s As String) As String
        Dim strOut As String = ""
        s = Trim(RemNull(s))
        Dim p As Integer = InStr(s, ".")
        If p < 4 Then Return s
        RadToDMS(DegToRad(Val(Strings.Left(s, p - 3)) + Val(Mid(s, p - 2)) / 60.0), strOut, 4, Max(NumDec(s, False) - 1, 0), False, p > 5)
        Return strOut
    End Function

    ''' <summary>True for packed DMS text (optional leading "-", ddmmss or dddmmss, optional decimals)
    ''' with minutes and seconds below 60 and no more than MaxDeg degrees.</summary>
    Public Function IsValidDMS(ByVal s As String, ByVal MaxDeg As Integer) As Boolean
        s = Trim(RemNull(s))
        If Strings.Left(s, 1) = "-" Then s = Mid(s, 2)
        If Not Regex.IsMatch(s, "^\d{5,7}(\.\d*)?$") Then Return False
        Dim n As Integer = If(InStr(s, ".") > 0, InStr(s, ".") - 1, Len(s))
        Dim m As Double = Val(Mid(s, n - 3, 2)), sec As Double = Val(Mid(s, n - 1))
        Return m < 60 And sec < 60 And Val(Strings.Left(s, n - 4)) + m / 60.0 + sec / 3600.0 <= MaxDeg
    End Function

    ''' <summary>The 8-point compass abbreviation (N, NE, ...) of an azimuth in radians.</summary>
    Public Function CompassDir(ByVal AzRad As Double) As String
        Dim d As Double = RadToDeg(AzRad) Mod 360.0
        If d < 0 Then d += 360.0
        Return Compass8(CInt(Floor((d + 22.5) / 45.0)) Mod 8)
    End Function

    ''' <summary>The word for an 8-point compass abbreviation (NE gives NORTHEAST); other text is
    ''' returned as it is.</summary>
    Public Function ExpCompDir(ByVal strDir As String) As String
        Dim i As Integer = Array.IndexOf(Compass8, UCase(Trim(strDir)))
        Return If(i < 0, strDir, Compass8Words(i))
    End Function

    ''' <summary>"STRAIGHT" when two azimuths (radians) differ by 20 degrees or less, else the side
    ''' of the turn from the first to the second: "RIGHT" or "LEFT".</summary>
    Public Function TurnDir(ByVal LastAzRad As Double, ByVal AzRad As Double) As String
        Dim d As Double = RadToDeg(AzRad - LastAzRad) Mod 360.0
        If d > 180.0 Then d -= 360.0
        If d <= -180.0 Then d += 360.0
        If Abs(d) <= 20.0 Then Return "STRAIGHT"
        Return If(d > 0, "RIGHT", "LEFT")
    End Function

    ''' <summary>The 16-point compass abbreviation (N, NNE, NE, ...) of a direction in degrees.</summary>
    Public Function Deg2Compass(ByVal dblDeg As Double) As String
        Dim d As Double = dblDeg Mod 360.0
        If d < 0 Then d += 360.0
        Return Compass16(CInt(Floor((d + 11.25) / 22.5)) Mod 16)
    End Function

    ''' <summary>Ray-casting test: is the point (X(0), Y(0)) inside the polygon of vertices 1..n?</summary>
    Public Function IsPtInPolygon(ByVal X() As Double, ByVal Y() As Double) As Boolean
        Dim j As Integer = UBound(X)
        Dim blnIn As Boolean = False
        For i As Integer = 1 To UBound(X)
            If (Y(i) > Y(0)) <> (Y(j) > Y(0)) AndAlso X(0) < (X(j) - X(i)) * (Y(0) - Y(i)) / (Y(j) - Y(i)) + X(i) Then blnIn = Not blnIn
            j = i
        Next
        Return blnIn
    End Function

    ''' <summary>Reads the last polygon of Google Earth KML lines into X (|longitude|) and Y (|latitude|)
    ''' from index 1, in decimal degrees, with the largest Y and X; ErrMsg is "" on success.</summary>
    Public Sub GetPolygon(ByRef KmlLines() As String, ByRef X() As Double, ByRef Y() As Double, ByRef MaxY As Double, ByRef MaxX As Double, ByRef ErrMsg As String)
        ErrMsg = ""
        Dim strKml As String = Join(KmlLines, " ")
        Dim p As Integer = InStrRev(strKml, "<Polygon")
        If p > 0 Then p = InStr(p, strKml, "<coordinates>")
        If p = 0 Then
            ErrMsg = "No polygon found in the Google Earth places file!"
            Exit Sub
        End If
        p += Len("<coordinates>")
        Dim arrPts() As String = Split(Trim(Regex.Replace(Mid(strKml, p, InStr(p, strKml, "</coordinates>") - p), "\s+", " ")), " ")
        ReDim X(UBound(arrPts) + 1)
        ReDim Y(UBound(arrPts) + 1)
        MaxX = 0 : MaxY = 0
        For i As Integer = 0 To UBound(arrPts)
            Dim f() As String = Split(arrPts(i), ",")
            X(i + 1) = Abs(Val(f(0)))
            Y(i + 1) = Abs(Val(If(UBound(f) >= 1, f(1), "0")))
            MaxX = Max(MaxX, X(i + 1))
            MaxY = Max(MaxY, Y(i + 1))
        Next
    End Sub

    ''' <summary>Dynamic height (m) from the orthometric height (m) and surface gravity (gal):
    ''' H·(g + 0.0424 mGal/m·H)/γ45, γ45 = 980.6199 gal.</summary>
    Public Function CompDynamicHt(ByVal OrthoHt As Double, ByVal Grav As Double) As Double
        Return (Grav + 0.0000424 * OrthoHt) * OrthoHt / 980.6199
    End Function

    ''' <summary>The quad number (modGeoComps.Quad) of a position in radians.</summary>
    Public Function GetQuad(ByVal LatRad As Double, ByVal LonRad As Double) As String
        Dim strLat As String = "", strLon As String = ""
        RadToDMS(LatRad, strLat, 4, 5, False, False)
        RadToDMS(LonRad, strLon, 4, 5, False, True)
        Return Quad(strLat, strLon)
    End Function

    ''' <summary>Scans the .des file for positioned marks: unsigned decimal-degree limits, the larger
    ''' of the latitude and longitude spans (Span), the hemispheres of the first mark, and per SSN
    ''' the latitude (north-positive) and longitude (west-positive); element 0 holds the unsigned
    ''' centre of the limits.</summary>
    Public Sub GetLatLonLimits(ByVal strDesFile As String, ByRef MinLat As Double, ByRef MinLon As Double, ByRef MaxLat As Double, ByRef MaxLon As Double, ByRef Span As Double,
                               ByRef LatHemi As String, ByRef LonHemi As String, ByRef LatDeg() As Double, ByRef LonDeg() As Double)
        Dim r As New DescRecord
        Dim fn As Integer = FreeFile()
        Dim blnFirst As Boolean = True
        MinLat = 0 : MinLon = 0 : MaxLat = 0 : MaxLon = 0 : Span = 0
        LatHemi = "N" : LonHemi = "W"
        FileOpen(fn, strDesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(r))
        Try
            For i As Integer = 2 To CInt(LOF(fn) \ Len(r))
                FileGet(fn, r, i)
                Dim ssn As Integer = CInt(Val(RemNull(r.SSNum)))
                If ssn <= 0 Or Trim(RemNull(r.Latitude)) = "" Or Trim(RemNull(r.Longitude)) = "" Then Continue For
                Dim lat As Double = DMSToDeg(r.Latitude), lon As Double = DMSToDeg(r.Longitude)
                If blnFirst Then
                    MinLat = lat : MaxLat = lat : MinLon = lon : MaxLon = lon
                    If Trim(RemNull(r.Hemi1)) <> "" Then LatHemi = r.Hemi1
                    If Trim(RemNull(r.Hemi2)) <> "" Then LonHemi = r.Hemi2
                    blnFirst = False
                End If
                MinLat = Min(MinLat, lat) : MaxLat = Max(MaxLat, lat)
                MinLon = Min(MinLon, lon) : MaxLon = Max(MaxLon, lon)
                If ssn > UBound(LatDeg) Then ReDim Preserve LatDeg(ssn)
                If ssn > UBound(LonDeg) Then ReDim Preserve LonDeg(ssn)
                LatDeg(ssn) = If(r.Hemi1 = "S", -lat, lat)
                LonDeg(ssn) = If(r.Hemi2 = "E", -lon, lon)
            Next
        Finally
            FileClose(fn)
        End Try
        LatDeg(0) = (MinLat + MaxLat) / 2.0
        LonDeg(0) = (MinLon + MaxLon) / 2.0
        Span = Max(MaxLat - MinLat, MaxLon - MinLon)
    End Sub

    ''' <summary>Packed latitude and longitude text of every positioned mark of the .des file
    ''' (0-based, in file order); a leading "-" marks south latitudes and east longitudes.</summary>
    Public Sub GetLatLonDMS(ByVal strDesFile As String, ByRef LatDMS() As String, ByRef LonDMS() As String)
        Dim r As New DescRecord
        Dim lstLat As New List(Of String), lstLon As New List(Of String)
        Dim fn As Integer = FreeFile()
        FileOpen(fn, strDesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(r))
        Try
            For i As Integer = 2 To CInt(LOF(fn) \ Len(r))
                FileGet(fn, r, i)
                If Val(RemNull(r.SSNum)) <= 0 Or Trim(RemNull(r.Latitude)) = "" Or Trim(RemNull(r.Longitude)) = "" Then Continue For
                lstLat.Add(If(r.Hemi1 = "S", "-", "") & Trim(RemNull(r.Latitude)))
                lstLon.Add(If(r.Hemi2 = "E", "-", "") & Trim(RemNull(r.Longitude)))
            Next
        Finally
            FileClose(fn)
        End Try
        LatDMS = lstLat.ToArray
        LonDMS = lstLon.ToArray
    End Sub

    ''' <summary>One mark for the UTM plot files.</summary>
    Private Structure UTMPoint
        Dim Num As Integer
        Dim LatDeg, LonDeg As Double
        Dim Desig, HOrder, VOrder, Pid As String
        Dim Landmark As Boolean
    End Structure

    ''' <summary>Writes gblAppDataFolder UTMCoords.dat (cols 1-5 point, 6-13 N, 15-22 E, 24-53
    ''' designation, 55 H, 57 V, 59 "L" for a landmark, 61-66 PID) and UTMCities.dat (towns of
    ''' SupportFilePath gblCountry Towns.txt near the marks), in the UTM zone of the centre longitude,
    ''' as frmPlot.PlotLatLonTicks chooses it.</summary>
    Private Sub WriteUTMFiles(ByVal Pts As List(Of UTMPoint))
        Dim strZone As String = "", shtZone As Short
        Dim N, E, c, k As Double
        Dim minLat As Double = 90, maxLat As Double = 0, minLon As Double = 360, maxLon As Double = 0
        Dim sbPts As New Text.StringBuilder, sbCities As New Text.StringBuilder
        For Each pt As UTMPoint In Pts
            minLat = Min(minLat, Abs(pt.LatDeg)) : maxLat = Max(maxLat, Abs(pt.LatDeg))
            minLon = Min(minLon, Abs(pt.LonDeg)) : maxLon = Max(maxLon, Abs(pt.LonDeg))
        Next
        UTMConst(strZone, DegToRad((minLon + maxLon) / 2.0), shtZone)
        For Each pt As UTMPoint In Pts
            GPPCTM(strZone, DegToRad(pt.LatDeg), DegToRad(pt.LonDeg), N, E, c, k)
            sbPts.Append(Fmt(pt.Num, "####0") & Fmt(N, "#######0") & " " & Fmt(E, "#######0") & " " & Fmt3(pt.Desig, 30) & " " &
                         Fmt3(pt.HOrder, 1) & " " & Fmt3(pt.VOrder, 1) & " " & If(pt.Landmark, "L", " ") & " " & Fmt3(pt.Pid, 6) & vbCrLf)
        Next
        Dim strTowns As String = SupportFilePath & gblCountry & "Towns.txt"
        If Pts.Count > 0 And File.Exists(strTowns) Then
            For Each strLine As String In File.ReadAllLines(strTowns)
                If Len(strLine) < 72 Then Continue For
                Dim lat As Double = DMSToDeg(Mid(strLine, 60, 6)), lon As Double = DMSToDeg(Mid(strLine, 66, 7))
                If lat < minLat - 0.1 Or lat > maxLat + 0.1 Or lon < minLon - 0.1 Or lon > maxLon + 0.1 Then Continue For
                GPPCTM(strZone, DegToRad(lat), DegToRad(lon), N, E, c, k)
                sbCities.Append(Space(5) & Fmt(N, "#######0") & " " & Fmt(E, "#######0") & " " & Trim(Strings.Left(strLine, 58)) & vbCrLf)
            Next
        End If
        File.WriteAllText(gblAppDataFolder & "UTMCoords.dat", sbPts.ToString)
        File.WriteAllText(gblAppDataFolder & "UTMCities.dat", sbCities.ToString)
    End Sub

    ''' <summary>Builds the UTM plot files from the positioned marks of DesFile (point number = SSN);
    ''' ErrMsg is "" on success.</summary>
    Public Sub CreateUTMFile(ByRef ErrMsg As String)
        Dim r As New DescRecord
        Dim lstPts As New List(Of UTMPoint)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            fn = FreeFile()
            FileOpen(fn, DesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(r))
            For i As Integer = 2 To CInt(LOF(fn) \ Len(r))
                FileGet(fn, r, i)
                If Val(RemNull(r.SSNum)) <= 0 Or Trim(RemNull(r.Latitude)) = "" Or Trim(RemNull(r.Longitude)) = "" Then Continue For
                Dim pt As New UTMPoint With {.Num = CInt(Val(r.SSNum)), .Desig = Trim(RemNull(r.Designation)), .HOrder = RemNull(r.HOrder),
                    .VOrder = RemNull(r.VOrder), .Pid = RemNull(r.Pid), .Landmark = (r.SurfCat = "L"),
                    .LatDeg = DMSToDeg(r.Latitude) * If(r.Hemi1 = "S", -1, 1), .LonDeg = DMSToDeg(r.Longitude) * If(r.Hemi2 = "E", -1, 1)}
                lstPts.Add(pt)
            Next
            FileClose(fn) : fn = 0
            WriteUTMFiles(lstPts)
        Catch ex As Exception
            ErrMsg = "CreateUTMFile: " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Builds the UTM plot files from the marks of the dsdata file frmMain.DatFile (PID from
    ''' cols 2-7, "DESIGNATION -" and "POSITION-" lines; points numbered in file order);
    ''' ErrMsg is "" on success.</summary>
    Public Sub CreateUTMFile2(ByRef ErrMsg As String)
        Dim lstPts As New List(Of UTMPoint)
        Dim strDesig As String = ""
        Dim rx As New Regex("POSITION- *(\d+) +(\d+) +([\d.]+) *\(([NS])\) +(\d+) +(\d+) +([\d.]+) *\(([EW])\)")
        ErrMsg = ""
        Try
            For Each strLine As String In File.ReadAllLines(frmMain.DatFile)
                If InStr(strLine, "DESIGNATION -") > 0 Then strDesig = Trim(Mid(strLine, InStr(strLine, "DESIGNATION -") + 13))
                Dim mt As Match = rx.Match(strLine)
                If Not mt.Success Then Continue For
                Dim g As GroupCollection = mt.Groups
                lstPts.Add(New UTMPoint With {.Num = lstPts.Count + 1, .Desig = strDesig, .HOrder = "", .VOrder = "", .Pid = Mid(strLine, 2, 6),
                    .LatDeg = DMSToDeg(g(1).Value & " " & g(2).Value & " " & g(3).Value) * If(g(4).Value = "S", -1, 1),
                    .LonDeg = DMSToDeg(g(5).Value & " " & g(6).Value & " " & g(7).Value) * If(g(8).Value = "E", -1, 1)})
            Next
            WriteUTMFiles(lstPts)
        Catch ex As Exception
            ErrMsg = "CreateUTMFile2: " & ex.Message
        End Try
    End Sub

End Module
