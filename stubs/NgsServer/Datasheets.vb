Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>The datasheet services: cgi-bin/ds_pids.prl (datasheets of a PID list),
''' cgi-bin/ds_mark.prl (one PID), cgi-bin/ds_cors.prl (a CORS site) and the OPUS datasheet page
''' OPUS/getDatasheet.jsp. Datasheets are NGS
''' datasheet text built from the mark's data: column 1 blank, columns 2-7 the PID, column 8 the
''' line type. A PID without a published datasheet gets a " *** " line instead.</summary>
Public Module Datasheets

    Public Sub Register()
        Routes.Add("/cgi-bin/ds_pids.prl", AddressOf DsPids)
        Routes.Add("/cgi-bin/ds_mark.prl", AddressOf DsMark)
        Routes.Add("/cgi-bin/ds_cors.prl", AddressOf DsCors)
        Routes.Add("/OPUS/getDatasheet.jsp", AddressOf OpusSheet)
    End Sub

    Private Const Version As String = "PROGRAM = datasheet95, VERSION = 8.12.5.4"

    ''' <summary>The PIDs asked for as PID1=..&amp;PID2=.., or bare PIDs in the query.</summary>
    Private Function AskedPids(ByVal r As Request) As List(Of String)
        Dim lst As New List(Of String)
        For Each p As KeyValuePair(Of String, String) In r.Pairs
            Dim v As String = If(p.Key.StartsWith("PID"), p.Value, p.Key).Trim.ToUpperInvariant
            If v <> "" Then lst.Add(v)
        Next
        Return lst
    End Function

    Private Function DsPids(ByVal r As Request) As Reply
        Dim sb As New StringBuilder(Version & vbLf)
        For Each pid As String In AskedPids(r)
            sb.Append(SheetOrNone(pid))
        Next
        ' The elapsed time is always written as 00:00:01 here, whereas the NGS retrieval program
        ' reports the time the retrieval took.
        sb.Append(" *** retrieval complete." & vbLf & " Elapsed Time = 00:00:01" & vbLf)
        Return Reply.Text(sb.ToString, "text/plain")
    End Function

    Private Function DsMark(ByVal r As Request) As Reply
        Return Reply.Text(Version & vbLf & SheetOrNone(r.Value("PidBox").Trim.ToUpperInvariant) & " *** retrieval complete." & vbLf, "text/plain")
    End Function

    ''' <summary>The OPUS datasheet page of one PID (OPUS/getDatasheet.jsp?PID=..): the datasheet as a web page.</summary>
    Private Function OpusSheet(ByVal r As Request) As Reply
        Return Reply.Text("<HTML><BODY><PRE>" & SheetOrNone(r.Value("PID").Trim.ToUpperInvariant) & "</PRE></BODY></HTML>")
    End Function

    Private Function SheetOrNone(ByVal pid As String) As String
        Dim m As Mark = Store.Find(pid)
        If m Is Nothing OrElse Not m.Published Then Return " *** " & pid & " - no published datasheet for this PID." & vbLf
        Return Sheet(m)
    End Function

    ''' <summary>The CORS site's page: 20 lines of site data, then the datasheet of its mark.</summary>
    Private Function DsCors(ByVal r As Request) As Reply
        Dim id As String = r.Value("CorsSelected").Replace("|", "").Trim.ToUpperInvariant
        Dim row As String() = Store.Cors.Find(Function(c) c(0) = id)
        Dim m As Mark = If(row Is Nothing, Nothing, Store.Find(row(1)))
        If m Is Nothing Then Return Reply.Text(" *** No CORS site " & id & " in the database." & vbLf, "text/plain")
        Dim head As New List(Of String) From {Version, "", "                 CORS SITE " & id & "  (" & m("DESIGNATION") & ")", "",
            "   SITE ID       : " & id, "   MARK PID      : " & m.Pid, "   STATE/COUNTY  : " & m("STATE") & "/" & m("COUNTY_NAME"),
            "   REFERENCE     : ARP", "   NAD 83 LAT    : " & m("NAD_83_LAT"), "   NAD 83 LON    : " & m("NAD_83_LON"),
            "   ELLIP HT (m)  : " & m("ELLIP_HT"), ""}
        Do While head.Count < 20
            head.Add("")
        Loop
        Dim sheetLines As List(Of String) = Sheet(m).TrimEnd(CChar(vbLf)).Split(CChar(vbLf)).ToList
        sheetLines.RemoveAt(0)   ' the page line: line 21 is the first line that carries the PID
        Return Reply.Text(String.Join(vbLf, head) & vbLf & String.Join(vbLf, sheetLines) & vbLf, "text/plain")
    End Function

    Private Function OrderWord(ByVal c As String) As String
        Dim i As Integer = Array.IndexOf({"1", "2", "3", "4"}, c)
        Return If(i >= 0, {"FIRST", "SECOND", "THIRD", "FOURTH"}(i), c)
    End Function

    Private Function CondWord(ByVal c As String) As String
        Select Case c
            Case "S" : Return "MONUMENTED"
            Case "G" : Return "GOOD"
            Case "P" : Return "POOR"
            Case "N" : Return "MARK NOT FOUND"
            Case "X" : Return "DESTROYED"
            Case Else : Return c
        End Select
    End Function

    Private Function SourceWord(ByVal c As String) As String
        Select Case c
            Case "A" : Return "ADJUSTED"
            Case "S" : Return "SCALED"
            Case "P" : Return "POSTED"
            Case Else : Return c
        End Select
    End Function

    ''' <summary>Text wrapped at blanks into lines of at most n characters.</summary>
    Private Function Wrap(ByVal s As String, ByVal n As Integer) As List(Of String)
        Dim lst As New List(Of String), ln As String = ""
        For Each w As String In s.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If ln <> "" And ln.Length + 1 + w.Length > n Then lst.Add(ln) : ln = ""
            ln = If(ln = "", w, ln & " " & w)
        Next
        If ln <> "" Then lst.Add(ln)
        Return lst
    End Function

    ''' <summary>The datasheet of a mark.</summary>
    Public Function Sheet(ByVal m As Mark) As String
        Dim P As String = " " & m.Pid
        Dim sb As New StringBuilder
        Dim L As Action(Of String) = Sub(s) sb.Append(P & s & vbLf)
        Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        sb.Append("1        National Geodetic Survey,   Retrieval Date = " & Date.Today.ToString("MMMM d, yyyy", ci).ToUpperInvariant & vbLf)
        L(" " & New String("*"c, 71))
        L("  DESIGNATION -  " & m("DESIGNATION"))
        L("  PID         -  " & m.Pid)
        L("  STATE/COUNTY-  " & m("STATE") & "/" & m("COUNTY_NAME"))
        L("  COUNTRY     -  " & m("COUNTRY"))
        L("  USGS QUAD   -  " & m("QUAD"))
        If m("CORS_ID") <> "" Then L("  CORS_ID     -  " & m("CORS_ID"))
        L("")
        L(Space(25) & "*CURRENT SURVEY CONTROL")
        L("  " & New String("_"c, 70))
        If m.HasPosition Then
            L("* NAD 83(2011) POSITION- " & Geo.Spaced(m.Lat, False, 5) & "(" & m("NAD_83_LAT").Substring(0, 1) & ") " &
              Geo.Spaced(m.LonW, True, 5) & "(" & m("NAD_83_LON").Substring(0, 1) & ")   " & SourceWord(m("POS_SOURCE")))
        End If
        If m("ELLIP_HT") <> "" Then L("* NAD 83(2011) ELLIP HT-  " & m("ELLIP_HT").PadLeft(9) & " (meters)        (06/27/12)   ADJUSTED")
        If m("EPOCH") <> "" Then L("* NAD 83(2011) EPOCH   -  " & m("EPOCH"))
        Dim hs As List(Of String()) = Store.HeightRows(m.Pid)
        Dim h As String() = hs.Find(Function(x) x(3) = "88")
        If h Is Nothing AndAlso hs.Count > 0 Then h = hs(0)
        If h IsNot Nothing Then
            Dim ft As String = (Val(h(1)) / 0.3048006).ToString("0.0", ci)
            L("* " & If(h(3) = "29", "NGVD 29", "NAVD 88") & " ORTHO HEIGHT -  " & h(1).PadLeft(9) & " (meters) " & ft.PadLeft(9) & "  (feet) " & SourceWord(h(2)))
        End If
        L("  " & New String("_"c, 70))
        If m("GEOID_HT") <> "" Then L("  GEOID HEIGHT    -  " & m("GEOID_HT").PadLeft(10) & " (meters)                     GEOID18")
        If h IsNot Nothing AndAlso h(8) <> "" Then L("  MODELED GRAVITY -  " & (Val(h(8)) * 1000).ToString("#,##0.0", ci).PadLeft(10) & " (mgal)")
        L("")
        If m("POS_QUALITY") <> "" Then L("  HORZ ORDER      -  " & OrderWord(m("POS_QUALITY")))
        If h IsNot Nothing AndAlso h(6) <> "" Then L("  VERT ORDER      -  " & OrderWord(h(6)).PadRight(10) & If(h(7) = "", "", "CLASS " & If(h(7) = "0", "0", New String("I"c, CInt(Val(h(7)))))))
        L("")
        L(".The horizontal coordinates were established by the survey data of this")
        L(".stand-in service and are given here for testing.")
        L("")
        ' Box score: the marks whose PARENT is this mark, with distance and azimuth from it.
        Dim refs As List(Of Mark) = Store.Marks.FindAll(Function(x) x("PARENT") = m.Pid And x.HasPosition)
        If refs.Count > 0 And m.HasPosition Then
            L("|" & New String("-"c, 69) & "|")
            L("| PID    Reference Object                     Distance      Geod. Az  |")
            L("|                                                           dddmmss.s |")
            For Each x As Mark In refs
                Dim dist, az As Double
                Geo.Inverse(m.Lat, m.LonW, x.Lat, x.LonW, dist, az)
                Dim azt As String = Geo.Packed(az, True, 1)
                L("| " & x.Pid & " " & x("DESIGNATION").PadRight(30).Substring(0, 30) & "     " & dist.ToString("0.000", ci).PadLeft(8) & " METERS " & azt.PadRight(10) & "|")
            Next
            L("|" & New String("-"c, 69) & "|")
            L("")
        End If
        If m("MARKER_TYPE") <> "" Then L("_MARKER: " & m("MARKER_TYPE") & " = " & m("MARKER_WORDS"))
        If m("SETTING_CODE") <> "" Then L("_SETTING: " & CInt(Val(m("SETTING_CODE"))) & " = " & m("SETTING_WORDS"))
        If m("SPEC_SET_PHRASE") <> "" Then L("_SP_SET: " & m("SPEC_SET_PHRASE"))
        If m("STAMPING") <> "" Then L("_STAMPING: " & m("STAMPING"))
        If m("LOGO") <> "" Then L("_MARK LOGO: " & m("LOGO"))
        If m("FPR_CODE") = "F" Then L("_PROJECTION: FLUSH")
        If m("FPR_CODE") = "P" Or m("FPR_CODE") = "R" Then L("_PROJECTION: " & If(m("FPR_CODE") = "P", "PROJECTING ", "RECESSED ") & m("FPR_DIST") & " CENTIMETERS")
        If m("MAGNETIC_CODE") <> "" Then L("_MAGNETIC: " & m("MAGNETIC_CODE") & " = " & m("MAGNETIC_WORDS"))
        If m("STABILITY") <> "" Then L("_STABILITY: " & m("STABILITY") & " = " & m("STABILITY_WORDS"))
        If m("SAT_USE") = "Y" Then L("_SATELLITE: THE SITE LOCATION WAS REPORTED AS SUITABLE FOR")
        If m("ROD_PIPE_DEPTH") <> "" Then L("_ROD/PIPE-DEPTH: " & m("ROD_PIPE_DEPTH") & " meters")
        If m("SLEEVE_DEPTH") <> "" Then L("_SLEEVE-DEPTH  : " & m("SLEEVE_DEPTH") & " meters")
        L("")
        Dim reps As List(Of String()) = m.Reports()
        L("  HISTORY     - Date     Condition        Report By")
        For Each rp As String() In reps
            L("  HISTORY     - " & rp(1).PadRight(8) & " " & CondWord(rp(2)).PadRight(16) & " " & rp(3))
        Next
        L("")
        For k As Integer = 0 To reps.Count - 1
            L(Space(26) & If(k = 0, "STATION DESCRIPTION", "STATION RECOVERY (" & reps(k)(1).Substring(0, 4) & ")"))
            L("")
            L("'" & If(k = 0, "DESCRIBED BY ", "RECOVERY NOTE BY ") & reps(k)(3) & " " & reps(k)(1).Substring(0, 4) & If(reps(k)(4) = "", "", " (" & reps(k)(4) & ")"))
            For Each ln As String In Wrap(reps(k)(5), 70)
                L("'" & ln)
            Next
            L("")
        Next
        Return sb.ToString
    End Function
End Module
