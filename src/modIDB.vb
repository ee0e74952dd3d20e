Option Strict Off
Option Explicit On

Imports System.IO
''' <summary>
''' NGS database (IDB) jobs built on the modIntData web calls: loading a mark into Desc,
''' neighbor lists, datasheet downloads, position/height/accuracy updates, and readers of the
''' recovery history text.
''' </summary>
Public Module modIDB

    ''' <summary>
    ''' Fills Desc from downloaded mark data: strIDB is a "|"-joined IDB record (GetIDBData /
    ''' GetIDBDataForAllJson: [1] UID … [37] FPR_DIST), strVData a "|"-joined vertical-data row
    ''' (GetVDataForOne/All), strHist the historical text (GetIntHistTextForOne text, or
    ''' "PID|date|cond|agency|COP|text" records). The flags pick the parts loaded: position,
    ''' elevation, heading (mark attributes), text. ErrMsg "" = OK.
    ''' </summary>
    Public Sub LoadDescFromIDB(ByVal strIDB As String, ByVal strVData As String, ByVal strHist As String,
                               ByVal blnPosition As Boolean, ByVal blnElevation As Boolean, ByVal blnHeading As Boolean,
                               ByVal blnText As Boolean, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            Dim f() As String = Split(If(strIDB, ""), "|")
            If (blnPosition Or blnHeading) And UBound(f) < 37 Then
                ErrMsg = "No IDB data!"
                Exit Sub
            End If

            If blnPosition Then
                Desc.UID = f(1)
                Desc.Lat27 = Mid(f(29), 2)
                Desc.Lon27 = Mid(f(30), 2)
                Desc.Hemi1 = Strings.Left(f(31), 1)
                Desc.Latitude = Mid(f(31), 2)
                Desc.Hemi2 = Strings.Left(f(32), 1)
                Desc.Longitude = Mid(f(32), 2)
                Desc.HSource = f(33)
                Desc.HOrder = f(34)
                Desc.HTech = f(35)
                Desc.HDat = "83"
                If Trim(RemNull(Desc.Hemi1)) = "" Then Desc.Hemi1 = "N"
                If Trim(RemNull(Desc.Hemi2)) = "" Then Desc.Hemi2 = "W"
            End If

            If blnHeading Then
                Desc.UID = f(1)
                Desc.Designation = f(2)
                Desc.VMNum = f(3)
                Desc.Pid = f(4)
                Desc.Alias_Renamed = f(5)
                Desc.Country = f(6)
                Desc.State = f(7)
                Desc.County = f(8)
                Desc.MonAgcySymbol = f(9)
                Desc.MonDate = f(10)
                Desc.RcvrDate = f(11)
                Desc.RcvrAgcySymbol = f(12)
                Desc.Condition = f(13)
                Desc.Satellite = f(14)
                Desc.SurfMkr = f(15)
                Desc.SurfMag = f(16)
                Desc.StabOver = f(17)
                Desc.SurfSet = f(18)
                Desc.SurfSetPhrase = f(19)
                Desc.LogoAgcyCode = f(20)
                Desc.Stamping = f(21)
                Desc.UdgMkr = f(22)
                Desc.UdgMag = f(23)
                Desc.UdgStab = f(24)
                Desc.UdgSet = f(25)
                Desc.UdgSetDate = f(26)
                Desc.RPDepth = f(27)
                Desc.RPUnits = If(Trim(f(27)) <> "", "M", "")
                Desc.SleeveDepth = f(28)
                Desc.SlDepthUnits = If(Trim(f(28)) <> "", "M", "")
                Desc.RFP = f(36)
                Desc.RFPHeight = f(37)
                Desc.RFPUnits = If(Trim(f(37)) <> "", "CM", "")
            End If

            If blnElevation And Trim(If(strVData, "")) <> "" Then
                Dim v() As String = Split(strVData, "|")
                Desc.OHt = VField(v, 2)
                Desc.VSource = VField(v, 3)
                Desc.VDatum = VField(v, 5)
                Desc.VObsDt = VField(v, 7)
                Desc.VTech = VField(v, 9)
                Desc.VOrder = VField(v, 12)
                Desc.VClass = VField(v, 13)
                Desc.ModGrav = If(VField(v, 14) = "", "", Format(Val(VField(v, 14)) * 1000, "000000.0"))
            End If

            If blnText Then
                Dim strText As String = If(strHist, "")
                If Strings.Left(strText, 7) Like "[A-Z][A-Z]####|" Then
                    ' Records PID|date|cond|agency|COP|text become report blocks, oldest first.
                    Dim sb As New Text.StringBuilder
                    For Each strRec As String In Split(Replace(strText, vbCrLf, vbLf), vbLf)
                        Dim r() As String = Split(strRec, "|", 6)
                        If UBound(r) < 5 Then Continue For
                        sb.Append("---------- Report Date: " & r(1) & "  Cond: " & r(2) & "  Agency: " & r(3) & "  COP: " & r(4) & " ----------" & vbCrLf)
                        If r(5) <> "" Then sb.Append(r(5) & vbCrLf)
                    Next
                    strText = sb.ToString
                End If
                If Len(strText) > 4900 Then strText = Strings.Right(strText, 4900)
                Desc.HistoricalText = strText
            End If
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Field i of a vertical-data row, trimmed; "" when missing or "*".</summary>
    Private Function VField(ByRef v() As String, ByVal i As Integer) As String
        If i > UBound(v) Then Return ""
        Dim s As String = Trim(v(i))
        Return If(s = "*", "", s)
    End Function

    ''' <summary>
    ''' Downloads one mark from the IDB into Desc (position and heading; with blnElevation also
    ''' its vertical data, with blnText its recovery history). ErrMsg "" = OK.
    ''' </summary>
    Public Sub GetMkData(ByVal strPid As String, ByRef ErrMsg As String, ByVal blnElevation As Boolean, ByVal blnText As Boolean)
        Dim arrIDB(0) As String, arrVData(0) As String
        Dim strHist As String = "", blnZ As Boolean, strDtDest As String = ""
        ErrMsg = ""
        GetIDBData(strPid, arrIDB, gblTimeOut, ErrMsg)
        If ErrMsg <> "" Then Exit Sub
        If blnElevation Then
            GetVDataForOne(strPid, arrVData, gblTimeOut, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
        End If
        If blnText Then
            GetIntHistTextForOne(strPid, strHist, gblTimeOut, blnZ, strDtDest, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
        End If
        LoadDescFromIDB(Join(arrIDB, "|"), Join(arrVData, "|"), strHist, True, blnElevation, True, blnText, ErrMsg)
    End Sub

    ''' <summary>
    ''' Lists the NGS neighbors of the base PIDs and shows the list. NbList gets one line per
    ''' neighbor (base PID|PID|km|designation|mark|setting|cond|rec date|state), UBaseList the
    ''' sorted unique PIDs (base marks and neighbors). dblDist (km) &gt; 0 drops farther
    ''' neighbors. ErrMsg "" = OK.
    ''' </summary>
    Public Sub NeighborList(ByRef arrBasePids() As String, ByRef NbList() As String, ByRef UBaseList() As String,
                            ByVal dblDist As Double, ByRef ErrMsg As String)
        Dim arrIDB(0) As String, arrNbrs(0) As String
        Dim lstNb As New List(Of String), lstPids As New List(Of String)
        ErrMsg = ""
        Try
            GetIDBDataForAllJson(arrBasePids, arrIDB, gblTimeOut, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            Dim arrLat(UBound(arrIDB)) As String, arrLon(UBound(arrIDB)) As String
            For i As Integer = 0 To UBound(arrIDB)
                Dim f() As String = Split(If(arrIDB(i), ""), "|")
                arrLat(i) = "" : arrLon(i) = ""
                If UBound(f) >= 32 AndAlso Len(f(31)) > 1 Then
                    arrLat(i) = If(Strings.Left(f(31), 1) = "S", "-", "") & Mid(f(31), 2)
                    arrLon(i) = Mid(f(32), 2)
                End If
            Next
            GetNeighborsForAllJSON(arrLat, arrLon, arrNbrs, ErrMsg, True)
            If ErrMsg <> "" Then Exit Sub

            lstNb.Add("BASE  |PID   |   KM  |" & Fmt3("DESIGNATION", 30) & "|M |S |C|DATE REC|ST")
            For i As Integer = 0 To Math.Min(UBound(arrNbrs), UBound(arrLat))
                If arrLat(i) = "" Then Continue For
                Dim strBase As String = Split(arrIDB(i), "|")(4)
                If Not lstPids.Contains(strBase) Then lstPids.Add(strBase)
                Dim dblLat1 As Double = DMSToRad(arrLat(i)), dblLon1 As Double = DMSToRad(arrLon(i))
                For Each strRow As String In Split(If(arrNbrs(i), ""), vbCrLf)
                    Dim p() As String = Split(strRow, "|")
                    If UBound(p) < 16 Then Continue For
                    Dim dblLat2 As Double = DMSToRad(If(Strings.Left(p(15), 1) = "S", "-", "") & Mid(p(15), 2))
                    Dim dblLon2 As Double = DMSToRad(Mid(p(16), 2))
                    Dim dblAz, dblBaz, dblS As Double, strGeoErr As String = ""
                    GeoInv2(dblLat1, -dblLon1, dblLat2, -dblLon2, dblAz, dblBaz, dblS, strGeoErr)
                    If dblDist > 0 And dblS / 1000 > dblDist Then Continue For
                    lstNb.Add(Fmt3(strBase, 6) & "|" & Fmt3(p(1), 6) & "|" & Fmt(dblS / 1000, "##0.000") & "|" & Fmt3(p(4), 30) & "|" &
                              Fmt3(p(7), 2) & "|" & Fmt3(p(8), 2) & "|" & Fmt3(p(9), 1) & "|" & Fmt3(p(11), 8) & "|" & Fmt3(p(12), 2))
                    If Not lstPids.Contains(p(1)) Then lstPids.Add(p(1))
                Next
            Next
            If lstNb.Count = 1 Then ErrMsg = "No neighbors found!" : Exit Sub
            lstPids.Sort(StringComparer.Ordinal)
            NbList = lstNb.ToArray
            UBaseList = lstPids.ToArray
            ViewFile(Join(NbList, vbCrLf), False, 0, "Neighbors", "P", False, False, False, "txt")
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Downloads the NGS datasheets of the PIDs and shows them. ErrMsg "" = OK.</summary>
    Public Sub DownloadDatasheets(ByRef arrPids() As String, ByRef ErrMsg As String)
        Dim strData As String = "", strVersion As String = ""
        ErrMsg = ""
        Try
            GetIntDsdata1(arrPids, strData, strVersion, gblTimeOut, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            If Trim(strData) = "" Then ErrMsg = "No datasheet data returned!" : Exit Sub
            ViewFile(strData, False, 0, "Datasheets", "P", False, False, False, "txt")
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Downloads datasheet lines of the PIDs (GetPosEllipHts) and writes into the marks of
    ''' strDesFile their NAD 83 position (the "* NAD 83… POSITION-" line), ellipsoid height
    ''' ("ELLIP HT-") and network accuracies (the "NETWORK" row: horizontal, ellipsoid).
    ''' intUpdated = the number of marks changed. ErrMsg "" = OK.
    ''' </summary>
    Public Sub GetPosElevAcc(ByVal strDesFile As String, ByRef arrPids() As String, ByVal strPidList As String,
                             ByRef intUpdated As Short, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        Dim strData As String = "", fn As Integer = 0
        Dim dicPos As New Dictionary(Of String, String())
        intUpdated = 0
        ErrMsg = ""
        Try
            ' GetPosEllipHts skips a one-element list, so a blank entry is added to a single PID.
            Dim arrAsk() As String = arrPids
            If UBound(arrAsk) = 0 Then arrAsk = New String() {arrPids(0), ""}
            GetPosEllipHts(arrAsk, strData, intTimeOut, ErrMsg)
            If ErrMsg <> "" Then Exit Sub

            ' Per PID: latitude, hemi, longitude, hemi, ellipsoid height, NRA horizontal, NRA ellipsoid.
            For Each strLine As String In Split(Replace(strData, vbCr, ""), vbLf)
                Dim strPid As String = Mid(strLine, 2, 6)
                If Not isValidPID(strPid) Then Continue For
                If Not dicPos.ContainsKey(strPid) Then dicPos(strPid) = New String(6) {"", "", "", "", "", "", ""}
                Dim v() As String = dicPos(strPid)
                Dim i As Integer = InStr(strLine, "* NAD 83")
                If i > 0 And InStr(strLine, "POSITION-") > 0 Then
                    Dim strLat As String = Mid(strLine, i + 25, 14), strLon As String = Mid(strLine, i + 43, 15)
                    RadToDMS(DMSToRad(strLat), v(0), 4, NumDec(strLat, True), False, False)
                    v(1) = Mid(strLine, i + 40, 1)
                    RadToDMS(DMSToRad(strLon), v(2), 4, NumDec(strLon, True), False, True)
                    v(3) = Mid(strLine, i + 59, 1)
                ElseIf i > 0 And InStr(strLine, "ELLIP HT-") > 0 Then
                    v(4) = Split(Trim(Mid(strLine, InStr(strLine, "ELLIP HT-") + 9)) & " ", " ")(0)
                ElseIf Trim(Mid(strLine, 9)).StartsWith("NETWORK") Then
                    Dim t() As String = Split(Text.RegularExpressions.Regex.Replace(Trim(Mid(strLine, 9)), " +", " "), " ")
                    If UBound(t) >= 1 Then v(5) = t(1)
                    If UBound(t) >= 2 Then v(6) = t(2)
                End If
            Next
            If dicPos.Count = 0 Then ErrMsg = "No data returned." : Exit Sub

            fn = FreeFile()
            FileOpen(fn, strDesFile, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
            For r As Integer = 2 To CInt(LOF(fn) \ Len(Desc))
                FileGet(fn, Desc, r)
                Dim strPid As String = Trim(RemNull(Desc.Pid))
                If Not dicPos.ContainsKey(strPid) Then Continue For
                Dim v() As String = dicPos(strPid)
                If v(0) <> "" Then
                    Desc.Latitude = v(0) : Desc.Hemi1 = v(1) : Desc.Longitude = v(2) : Desc.Hemi2 = v(3) : Desc.HDat = "83"
                End If
                If v(4) <> "" Then Desc.EHt = v(4)
                If v(5) <> "" Then Desc.NRAHorz = v(5)
                If v(6) <> "" Then Desc.NRAEllip = v(6)
                FilePut(fn, Desc, r)
                intUpdated += 1S
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>
    ''' The e-mail addresses (one per line, sorted, unique) of the submitters of the marks in
    ''' DesFile whose Software code is strKind (the web import sets "O"). An error is raised to the
    ''' caller, whose handler shows it with ErrMsg (the file read); ErrMsg "" = OK.
    ''' </summary>
    Public Sub GetEmails(ByVal strKind As String, ByRef strEmails As String, ByRef ErrMsg As String)
        Dim fn As Integer = 0, lst As New List(Of String)
        Dim r As DescRecord = Nothing
        strEmails = "" : ErrMsg = "Des file: " & DesFile
        Try
            fn = FreeFile()
            FileOpen(fn, DesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(Desc))
            For i As Integer = 2 To CInt(LOF(fn) \ Len(Desc))
                FileGet(fn, r, i)
                Dim strMail As String = LCase(Trim(Replace(RemNull(r.SubmitEmail), "~", "@")))
                If RemNull(r.Software) = strKind And strMail <> "" And Not lst.Contains(strMail) Then lst.Add(strMail)
            Next
            lst.Sort(StringComparer.Ordinal)
            strEmails = Join(lst.ToArray, vbCrLf)
            ErrMsg = ""
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>
    ''' The height (whole cm) by which the mark projects, from the latest "PROJECT…" statement in
    ''' Desc.HistoricalText (e.g. "PROJECTS 15 CM ABOVE THE GROUND"); "" when none is found.
    ''' </summary>
    Public Sub GetFPRFromRecHistory(ByRef strFPR As String)
        Dim strText As String = UCase(RemNull(Desc.HistoricalText))
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(strText,
            "PROJECT\w*\s+(?:ABOUT\s+|APPROXIMATELY\s+)?([0-9]+(?:\.[0-9]+)?)\s*(CM|CENTIMETERS?|MM|MILLIMETERS?|M|METERS?|IN|INCH|INCHES|FT|FOOT|FEET)\b",
            Text.RegularExpressions.RegexOptions.RightToLeft)
        strFPR = ""
        If Not m.Success Then Exit Sub
        strFPR = CStr(Math.Round(Val(m.Groups(1).Value) * UnitToMeters(m.Groups(2).Value) * 100))
    End Sub

    ''' <summary>
    ''' Reads a recovery history text for a rod/pipe mark: strDepth = the depth ("DEPTH OF 12.2 M",
    ''' "… 40 FT") in metres, one decimal ("" when none); blnFlange = the rod is flange-encased;
    ''' strBottom = the rod material (ALUMINUM, STAINLESS, COPPER, GALVANIZED) or "".
    ''' </summary>
    Public Sub GetRPDepthFromRecHistory(ByVal strText As String, ByRef strDepth As String, ByRef blnFlange As Boolean, ByRef strBottom As String)
        strText = UCase(RemNull(strText))
        strDepth = "" : strBottom = ""
        blnFlange = InStr(strText, "FLANGE") > 0
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(strText,
            "DEPTH\s+OF\s+(?:ABOUT\s+|APPROXIMATELY\s+)?([0-9]+(?:\.[0-9]+)?)\s*(M|METERS?|FT|FOOT|FEET|CM|CENTIMETERS?|IN|INCH|INCHES)\b")
        If m.Success Then strDepth = Format(Val(m.Groups(1).Value) * UnitToMeters(m.Groups(2).Value), "0.0")
        For Each strMetal As String In New String() {"ALUMINUM", "STAINLESS", "COPPER", "GALVANIZED"}
            If InStr(strText, strMetal) > 0 Then strBottom = strMetal : Exit For
        Next
    End Sub

    ''' <summary>Metres per unit for the length units written in recovery texts.</summary>
    Private Function UnitToMeters(ByVal strUnit As String) As Double
        Select Case Strings.Left(strUnit, 2)
            Case "CM", "CE" : Return 0.01
            Case "MM", "MI" : Return 0.001
            Case "IN" : Return 0.0254
            Case "FT", "FO", "FE" : Return 0.3048
            Case Else : Return 1
        End Select
    End Function

End Module
