Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
''' <summary>
''' Google Earth output: the KML writers (header, view, placemarks, lines, towns), the one-mark
''' and by-PID plots, the launch of Google Earth, and the readers of KML files (polygon PID list,
''' saved route, highest SSN).
''' </summary>
Public Module modMapping

    ''' <summary>A number in KML form (invariant culture, up to 8 decimals).</summary>
    Private Function KmlNum(ByVal d As Double) As String
        Return d.ToString("0.0#######", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Text made safe for an XML element.</summary>
    Private Function KmlText(ByVal s As String) As String
        Return Replace(Replace(Replace(Trim(RemNull(s)), "&", "&amp;"), "<", "&lt;"), ">", "&gt;")
    End Function

    ''' <summary>A local path as a file:/// link.</summary>
    Private Function FileUrl(ByVal strPath As String) As String
        Return "file:///" & Replace(Trim(RemNull(strPath)), "\", "/").TrimStart("/"c)
    End Function

    ''' <summary>Signed decimal degrees from packed/spaced DMS text and its hemisphere letter
    ''' (S and W negative, blank longitude hemisphere = W); longitudes wrap into -180..180.</summary>
    Private Function SignedDeg(ByVal strDMS As String, ByVal strHemi As String, ByVal blnLon As Boolean) As Double
        Dim d As Double = RadToDeg(DMSToRad(strDMS))
        strHemi = UCase(Trim(RemNull(strHemi)))
        If strHemi = "S" Or (blnLon And strHemi <> "E") Then d = -d
        If d < -180 Then d += 360
        Return d
    End Function

    ''' <summary>
    ''' Writes the KML prolog, opens the Document and writes the shared styles: "Mark" for
    ''' placemarks (icon and label scale = strScale) and "WhtLin" for lines.
    ''' </summary>
    Public Sub GoogleHdr(ByVal FileNum As Integer, ByVal strScale As String)
        PrintLine(FileNum, "<?xml version=""1.0"" encoding=""UTF-8""?>")
        PrintLine(FileNum, "<kml xmlns=""http://www.opengis.net/kml/2.2"">")
        PrintLine(FileNum, "<Document>")
        PrintLine(FileNum, "  <name>" & KmlText(My.Application.Info.Title) & "</name>")
        PrintLine(FileNum, "  <Style id=""Mark"">")
        PrintLine(FileNum, "    <IconStyle><scale>" & strScale & "</scale></IconStyle>")
        PrintLine(FileNum, "    <LabelStyle><scale>" & strScale & "</scale></LabelStyle>")
        PrintLine(FileNum, "  </Style>")
        PrintLine(FileNum, "  <Style id=""WhtLin"">")
        PrintLine(FileNum, "    <LineStyle><color>ffffffff</color><width>2</width></LineStyle>")
        PrintLine(FileNum, "  </Style>")
    End Sub

    ''' <summary>
    ''' Writes the view: signed decimal degrees (east positive), range in metres, tilt and heading
    ''' in degrees. The block starts with "  &lt;LookAt" and ends with "  &lt;/LookAt&gt;", which
    ''' frmDescription cuts out when it appends to Dsdata.kml.
    ''' </summary>
    Public Sub GoogleLookAt(ByVal FileNum As Integer, ByVal dblLat As Double, ByVal dblLon As Double, ByVal dblRange As Double, ByVal dblTilt As Double, ByVal dblHeading As Double)
        PrintLine(FileNum, "  <LookAt>")
        PrintLine(FileNum, "    <longitude>" & KmlNum(dblLon) & "</longitude>")
        PrintLine(FileNum, "    <latitude>" & KmlNum(dblLat) & "</latitude>")
        PrintLine(FileNum, "    <altitude>0</altitude>")
        PrintLine(FileNum, "    <range>" & KmlNum(dblRange) & "</range>")
        PrintLine(FileNum, "    <tilt>" & KmlNum(dblTilt) & "</tilt>")
        PrintLine(FileNum, "    <heading>" & KmlNum(dblHeading) & "</heading>")
        PrintLine(FileNum, "  </LookAt>")
    End Sub

    ''' <summary>
    ''' Writes one mark as a Placemark: the position (packed DMS + hemisphere) as a point, and a
    ''' balloon with the mark's attributes, its photos, a link to its NGS datasheet and, in mode
    ''' "Both", a link to its anchor (e.g. "--0012") in Dsdata.htm of strPhotoDir. A mark without
    ''' a position is skipped. ErrMsg "" = OK.
    ''' </summary>
    Public Sub GooglePlacePt(ByVal FileNum As Integer, ByVal strName As String, ByVal strPid As String, ByVal strDesig As String,
                             ByVal strHemi1 As String, ByVal strLat As String, ByVal strHemi2 As String, ByVal strLon As String,
                             ByVal strOrthoHt As String, ByVal strHOrder As String, ByVal strVOrder As String, ByVal strVSource As String,
                             ByVal strMode As String, ByVal strAnchor As String, ByVal arrPhotos() As String,
                             ByVal strSurfMkr As String, ByVal strSurfSet As String, ByVal strStamping As String, ByVal strStabOver As String,
                             ByVal strCond As String, ByVal strNote As String, ByVal strPhotoDir As String, ByVal strVMNum As String,
                             ByRef ErrMsg As String)
        Dim strB As String = ""
        ErrMsg = ""
        Try
            strLat = Trim(RemNull(strLat)) : strLon = Trim(RemNull(strLon))
            If strLat = "" Or strLon = "" Then Exit Sub
            strPid = Trim(RemNull(strPid)) : strAnchor = Trim(RemNull(strAnchor))

            If strMode = "Both" And strAnchor <> "" Then
                strB &= "<a href=""" & FileUrl(strPhotoDir & "Dsdata.htm") & "#" & strAnchor & """>" & strAnchor & "</a><br>" & vbCrLf
            End If
            If strPid <> "" Then strB &= "PID: <a href=""" & BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=" & strPid & """>" & strPid & "</a><br>" & vbCrLf
            Dim arrItems(,) As String = {{"Designation", strDesig}, {"VM", strVMNum},
                {"Latitude", strLat & " " & strHemi1}, {"Longitude", strLon & " " & strHemi2},
                {"Ortho Ht", strOrthoHt}, {"Horz Order", strHOrder}, {"Vert Order", strVOrder}, {"Vert Source", strVSource},
                {"Mark Type", strSurfMkr}, {"Setting", strSurfSet}, {"Stability", strStabOver}, {"Condition", strCond},
                {"Stamping", strStamping}, {"Note", strNote}}
            For i As Integer = 0 To arrItems.GetUpperBound(0)
                If Trim(RemNull(arrItems(i, 1))) <> "" Then strB &= arrItems(i, 0) & ": " & KmlText(arrItems(i, 1)) & "<br>" & vbCrLf
            Next
            If arrPhotos IsNot Nothing Then
                For Each strPhoto As String In arrPhotos
                    If Trim(RemNull(strPhoto)) <> "" Then strB &= "<img src=""" & FileUrl(strPhoto) & """ width=""320""><br>" & vbCrLf
                Next
            End If

            PrintLine(FileNum, "  <Placemark>")
            PrintLine(FileNum, "    <name>" & KmlText(strName) & "</name>")
            PrintLine(FileNum, "    <styleUrl>#Mark</styleUrl>")
            PrintLine(FileNum, "    <description><![CDATA[")
            Print(FileNum, strB)
            PrintLine(FileNum, "]]></description>")
            PrintLine(FileNum, "    <Point>")
            PrintLine(FileNum, "      <coordinates>" & KmlNum(SignedDeg(strLon, strHemi2, True)) & "," & KmlNum(SignedDeg(strLat, strHemi1, False)) & ",0</coordinates>")
            PrintLine(FileNum, "    </Point>")
            PrintLine(FileNum, "  </Placemark>")
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes a line between two points (signed decimal degrees, east positive) as a Placemark
    ''' with style strStyle (e.g. "WhtLin"); blnTessellate makes it follow the ground.
    ''' </summary>
    Public Sub GooglePlotLine(ByVal FileNum As Integer, ByVal strName As String, ByVal dblLat1 As Double, ByVal dblLon1 As Double,
                              ByVal dblLat2 As Double, ByVal dblLon2 As Double, ByVal strStyle As String, ByRef ErrMsg As String,
                              ByVal blnTessellate As Boolean)
        ErrMsg = ""
        Try
            PrintLine(FileNum, "  <Placemark>")
            PrintLine(FileNum, "    <name>" & KmlText(strName) & "</name>")
            PrintLine(FileNum, "    <styleUrl>#" & strStyle & "</styleUrl>")
            PrintLine(FileNum, "    <LineString>")
            PrintLine(FileNum, "      <tessellate>" & If(blnTessellate, "1", "0") & "</tessellate>")
            PrintLine(FileNum, "      <coordinates>" & KmlNum(dblLon1) & "," & KmlNum(dblLat1) & ",0 " & KmlNum(dblLon2) & "," & KmlNum(dblLat2) & ",0</coordinates>")
            PrintLine(FileNum, "    </LineString>")
            PrintLine(FileNum, "  </Placemark>")
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes a town as a Placemark. The position text is "dd.mmss"/"ddd.mmss" (Towns.txt) or
    ''' packed "ddmmss"/"dddmmss"; the hemispheres are given apart.
    ''' </summary>
    Public Sub GooglePlotTown(ByVal FileNum As Integer, ByVal strTown As String, ByVal strNS As String, ByVal strLat As String,
                              ByVal strEW As String, ByVal strLon As String, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            PrintLine(FileNum, "  <Placemark>")
            PrintLine(FileNum, "    <name>" & KmlText(strTown) & "</name>")
            PrintLine(FileNum, "    <styleUrl>#Mark</styleUrl>")
            PrintLine(FileNum, "    <Point>")
            PrintLine(FileNum, "      <coordinates>" & KmlNum(SignedDeg(TownToDMS(strLon), strEW, True)) & "," & KmlNum(SignedDeg(TownToDMS(strLat), strNS, False)) & ",0</coordinates>")
            PrintLine(FileNum, "    </Point>")
            PrintLine(FileNum, "  </Placemark>")
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>"dd.mmss[s]" as packed "ddmmss[.s]"; packed text is returned as it is.</summary>
    Private Function TownToDMS(ByVal s As String) As String
        s = Trim(RemNull(s))
        Dim p As Integer = InStr(s, ".")
        If p = 0 Or p > 4 Then Return s
        Dim strFrac As String = Mid(s, p + 1) & "0000"
        Return Strings.Left(s, p - 1) & Strings.Left(strFrac, 4) & "." & Mid(strFrac, 5) & "0"
    End Function

    ''' <summary>
    ''' Plots one mark: writes Dsdata.kml in the application-data folder (view range dblRange
    ''' metres, mark attributes from Desc) and opens it in Google Earth. ErrMsg "" = OK.
    ''' </summary>
    Public Sub GooglePlot(ByVal strPid As String, ByVal strDesig As String, ByVal strLat As String, ByVal strHemi1 As String,
                          ByVal strLon As String, ByVal strHemi2 As String, ByRef ErrMsg As String, ByVal dblRange As Double)
        Dim intFN As Integer = 0
        Dim strOutputKML As String = gblAppDataFolder & "Dsdata.kml"
        Dim arrPhotos(5) As String
        ErrMsg = ""
        Try
            strLat = Trim(RemNull(strLat)) : strLon = Trim(RemNull(strLon)) : strDesig = Trim(RemNull(strDesig))
            If strLat = "" Or strLon = "" Then ErrMsg = "Lat and Lon required!" : Exit Sub
            If Trim(RemNull(strHemi1)) = "" Then strHemi1 = "N"
            If Trim(RemNull(strHemi2)) = "" Then strHemi2 = "W"
            intFN = FreeFile()
            FileOpen(intFN, strOutputKML, OpenMode.Output)
            GoogleHdr(intFN, "0.7")
            GoogleLookAt(intFN, SignedDeg(strLat, strHemi1, False), SignedDeg(strLon, strHemi2, True), dblRange, 0, 0)
            GooglePlacePt(intFN, strDesig, Trim(RemNull(strPid)), strDesig, strHemi1, strLat, strHemi2, strLon, "", Desc.HOrder, "", "", "Web", "",
                          arrPhotos, Desc.SurfMkr, Desc.SurfSet, Desc.Stamping, Desc.StabOver, Desc.Condition, "", "", Desc.VMNum, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            PrintLine(intFN, "</Document>")
            PrintLine(intFN, "</kml>")
            FileClose(intFN)
            intFN = 0
            StartGoogleEarth(strOutputKML, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If intFN > 0 Then FileClose(intFN)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a KML file in Google Earth (through the GoogleEarth stand-in). ErrMsg "" = OK;
    ''' a missing file is reported through ErrMsg.
    ''' </summary>
    Public Sub StartGoogleEarth(ByVal strKmlFile As String, ByRef ErrMsg As String)
        ErrMsg = ""
        If Not File.Exists(strKmlFile) Then
            ErrMsg = strKmlFile & " file not found!"
            Exit Sub
        End If
        GoogleEarth.OpenKml(strKmlFile, ErrMsg)
    End Sub

    ''' <summary>
    ''' Plots the given PIDs: fetches their IDB records, writes Dsdata.kml in the application-data
    ''' folder (viewed around the first mark) and opens it in Google Earth. ErrMsg "" = OK.
    ''' </summary>
    Public Sub PlotByPids(ByRef arrPids() As String, ByRef ErrMsg As String)
        Dim arrIDB(0) As String, f() As String
        Dim arrPhotos(5) As String
        Dim intFN As Integer = 0, blnView As Boolean = False
        Dim strOutputKML As String = gblAppDataFolder & "Dsdata.kml"
        ErrMsg = ""
        Try
            GetIDBDataForAllJson(arrPids, arrIDB, gblTimeOut, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            intFN = FreeFile()
            FileOpen(intFN, strOutputKML, OpenMode.Output)
            GoogleHdr(intFN, "0.7")
            For Each strRec As String In arrIDB
                f = Split(If(strRec, ""), "|")
                If UBound(f) < 37 Then Continue For
                If Not isValidPID(f(4)) Or Len(f(31)) < 2 Or Len(f(32)) < 2 Then Continue For
                If Not blnView Then
                    GoogleLookAt(intFN, SignedDeg(Mid(f(31), 2), Strings.Left(f(31), 1), False), SignedDeg(Mid(f(32), 2), Strings.Left(f(32), 1), True), 250, 0, 0)
                    blnView = True
                End If
                GooglePlacePt(intFN, f(2), f(4), f(2), Strings.Left(f(31), 1), Mid(f(31), 2), Strings.Left(f(32), 1), Mid(f(32), 2), "", f(34), "", "", "Web", "",
                              arrPhotos, f(15), f(18), f(21), f(17), f(13), "", "", f(3), ErrMsg)
                If ErrMsg <> "" Then Exit Sub
            Next
            PrintLine(intFN, "</Document>")
            PrintLine(intFN, "</kml>")
            FileClose(intFN)
            intFN = 0
            If Not blnView Then ErrMsg = "No position found!" : Exit Sub
            StartGoogleEarth(strOutputKML, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If intFN > 0 Then FileClose(intFN)
        End Try
    End Sub

    ''' <summary>
    ''' Asks NGS for the marks in the rectangle around the last polygon of a KML file and returns
    ''' the DSDATA list lines (PID at cols 7-12, latitude at 43-54, longitude at 57-69).
    ''' ErrMsg "" = OK.
    ''' </summary>
    Public Sub PidListFromKml(ByVal strKmlFile As String, ByRef arrLines() As String, ByRef ErrMsg As String)
        Dim strKml As String, strCoords As String, p As Integer, q As Integer
        Dim dblMinLat As Double = 999, dblMaxLat As Double = -999, dblMinLon As Double = 999, dblMaxLon As Double = -999
        Dim strLat1 As String = "", strLon1 As String = "", strLat2 As String = "", strLon2 As String = ""
        Dim strReply As String = ""
        ErrMsg = ""
        Try
            strKml = File.ReadAllText(strKmlFile)
            p = InStrRev(strKml, "<Polygon", , CompareMethod.Text)
            If p > 0 Then p = InStr(p, strKml, "<coordinates>", CompareMethod.Text)
            If p > 0 Then q = InStr(p, strKml, "</coordinates>", CompareMethod.Text)
            If p = 0 Or q = 0 Then ErrMsg = "No polygon found in " & strKmlFile : Exit Sub
            strCoords = Mid(strKml, p + 13, q - p - 13)
            For Each strTuple As String In strCoords.Split(New Char() {" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim t() As String = strTuple.Split(","c)
                If UBound(t) < 1 Then Continue For
                Dim dblLon As Double = Val(t(0)), dblLat As Double = Val(t(1))
                dblMinLat = Math.Min(dblMinLat, dblLat) : dblMaxLat = Math.Max(dblMaxLat, dblLat)
                dblMinLon = Math.Min(dblMinLon, dblLon) : dblMaxLon = Math.Max(dblMaxLon, dblLon)
            Next
            If dblMinLat > dblMaxLat Then ErrMsg = "No polygon found in " & strKmlFile : Exit Sub

            ' Corners as hemisphere + packed whole-second DMS: north-west, then south-east.
            RadToDMS(DegToRad(dblMaxLat), strLat1, 4, 0, False, False)
            RadToDMS(DegToRad(dblMinLon), strLon1, 4, 0, False, True)
            RadToDMS(DegToRad(dblMinLat), strLat2, 4, 0, False, False)
            RadToDMS(DegToRad(dblMaxLon), strLon2, 4, 0, False, True)
            Dim strUrl As String = BaseUrl & "/cgi-bin/get_mark_list.prl?1=MINMAX" &
                "&2=" & If(dblMaxLat < 0, "S", "N") & strLat1 & "&3=" & If(dblMinLon < 0, "W", "E") & strLon1 &
                "&4=" & If(dblMinLat < 0, "S", "N") & strLat2 & "&5=" & If(dblMaxLon < 0, "W", "E") & strLon2 & "&6=X-0-0"
            GetIntData(strUrl, strReply, gblTimeOut, 3, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            ParseHTMLPidList(strReply, arrLines, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns a Google Earth route saved in myplaces.kml into "TO REACH" direction lines. The
    ''' route is the Folder/Document named like the designation, else the last one whose name
    ''' starts "Directions"; each step placemark gives one line (instruction and distance).
    ''' ErrMsg "" = OK.
    ''' </summary>
    Public Sub ParseGoogleRoute(ByVal strDesig As String, ByRef arrKml() As String, ByRef arrDirections() As String, ByRef ErrMsg As String)
        Dim strKml As String, strBlock As String = "", strRouteName As String = ""
        Dim lstOut As New List(Of String)
        ErrMsg = ""
        Try
            strKml = Join(arrKml, vbLf)
            Dim rxBlock As New Text.RegularExpressions.Regex("\G<(Folder|Document)[^>]*>\s*<name>([^<]*)</name>(.*?)</\1>", Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' Every Folder/Document start is tried, so routes nested in other folders are found.
            For Each mStart As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(strKml, "<(Folder|Document)", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim m As Text.RegularExpressions.Match = rxBlock.Match(strKml, mStart.Index)
                If Not m.Success Then Continue For
                Dim strName As String = Trim(m.Groups(2).Value)
                If Trim(strDesig) <> "" And UCase(strName) = UCase(Trim(strDesig)) Then
                    strBlock = m.Groups(3).Value : strRouteName = strName : Exit For
                End If
                If UCase(strName).StartsWith("DIRECTIONS") Then strBlock = m.Groups(3).Value : strRouteName = strName
            Next
            If strBlock = "" Then ErrMsg = "No saved route found for " & Trim(strDesig) & "!" : Exit Sub

            Dim rxPm As New Text.RegularExpressions.Regex("<Placemark[^>]*>(.*?)</Placemark>", Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim rxName As New Text.RegularExpressions.Regex("<name>(.*?)</name>", Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim rxDesc As New Text.RegularExpressions.Regex("<description>(.*?)</description>", Text.RegularExpressions.RegexOptions.Singleline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim rxGo As New Text.RegularExpressions.Regex("GO\s+([0-9.,]+\s*(MI|KM|M|FT))\b", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim i As Integer = InStr(UCase(strRouteName), " FROM ")
            If i > 0 Then
                Dim strFrom As String = Mid(strRouteName, i + 6)
                Dim j As Integer = InStr(UCase(strFrom), " TO ")
                If j > 0 Then strFrom = Strings.Left(strFrom, j - 1)
                lstOut.Add("TO REACH FROM " & UCase(Trim(strFrom)) & ",")
            End If
            For Each m As Text.RegularExpressions.Match In rxPm.Matches(strBlock)
                If InStr(m.Value, "<Point", CompareMethod.Text) = 0 Then Continue For
                Dim strStep As String = StripMarkup(rxName.Match(m.Value).Groups(1).Value)
                If strStep = "" Then Continue For
                Dim mGo As Text.RegularExpressions.Match = rxGo.Match(StripMarkup(rxDesc.Match(m.Value).Groups(1).Value))
                If mGo.Success Then strStep &= " FOR " & mGo.Groups(1).Value
                lstOut.Add(UCase(strStep) & ",")
            Next
            If lstOut.Count = 0 Then ErrMsg = "No route steps found in " & strRouteName & "!" : Exit Sub
            lstOut(lstOut.Count - 1) = Strings.Left(lstOut(lstOut.Count - 1), Len(lstOut(lstOut.Count - 1)) - 1) & " TO THE MARK."
            arrDirections = lstOut.ToArray
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>KML/HTML text without CDATA wrappers, tags and entities, blanks squeezed.</summary>
    Private Function StripMarkup(ByVal s As String) As String
        s = s.Replace("<![CDATA[", "").Replace("]]>", "")
        s = Text.RegularExpressions.Regex.Replace(s, "<[^>]*>", " ")
        s = Net.WebUtility.HtmlDecode(s).Replace(ChrW(160), " ")
        Return Trim(Text.RegularExpressions.Regex.Replace(s, "\s+", " "))
    End Function

    ''' <summary>The highest SSN in a KML file's "--NNNN" placemark links (0 when none).</summary>
    Public Function GetHighestSSNFromKML(ByRef arrKml() As String) As Short
        Dim intHigh As Short = 0
        If arrKml Is Nothing Then Return 0
        For Each strLine As String In arrKml
            For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(If(strLine, ""), ">--(\d{4})")
                If CShort(m.Groups(1).Value) > intHigh Then intHigh = CShort(m.Groups(1).Value)
            Next
        Next
        Return intHigh
    End Function

End Module
