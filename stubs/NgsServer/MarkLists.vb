Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>cgi-bin/get_mark_list.prl: the PIDs of a county (1=COUNTY&amp;2=ST&amp;3=FIPS&amp;4=TYPE),
''' a project (1=PROJECT&amp;2=ID&amp;3=N&amp;4=TYPE), a circle (1=RADIUS&amp;2=LAT&amp;3=LON&amp;4=MILES&amp;5=TYPE)
''' or a box (1=MINMAX&amp;2=LAT&amp;3=LON&amp;4=LAT&amp;5=LON&amp;6=TYPE), one fixed-column line a mark
''' (the DSDATA list layout: "|....|", PID at 7-12, latitude at 42-54, designation at 78-127).
''' TYPE is a control type and stability: X-0 any, H-.. horizontal control (adjusted position),
''' V-.. vertical control (adjusted height), COR a CORS; -0 any stability, -A..-D that stability.
''' retrieveMarkData/marks_by_county?state=ST&amp;county=FIPS: that county's marks as table rows
''' (PID, designation, latitude, longitude, marker, setting, stamping, condition).</summary>
Public Module MarkLists

    Public Sub Register()
        Routes.Add("/cgi-bin/get_mark_list.prl", AddressOf MarkList)
        Routes.Add("/retrieveMarkData/marks_by_county", AddressOf CountyRows)
    End Sub

    Private Function MarkList(ByVal r As Request) As Reply
        Dim sel As Func(Of Mark, Boolean)
        Dim typ As String
        Select Case r.Value("1")
            Case "COUNTY"
                Dim st As String = r.Value("2").Trim.ToUpperInvariant, fips As String = r.Value("3").Trim
                sel = Function(m) m("STATE") = st And m.Fips = fips
                typ = r.Value("4")
            Case "PROJECT"
                Dim id As String = r.Value("2").Trim.ToUpperInvariant
                sel = Function(m) m("PROJECTS").Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).Contains(id)
                typ = r.Value("4")
            Case "RADIUS"
                Dim lat As Double = Geo.ParseDms(r.Value("2")), lon As Double = Geo.ParseDms(r.Value("3"))
                Dim meters As Double = Val(r.Value("4")) * 1609.344
                If Double.IsNaN(lat) Or Double.IsNaN(lon) Then Return Reply.Text("Missing or bad parameters: RADIUS needs a position." & vbLf, "text/plain")
                sel = Function(m) m.HasPosition AndAlso Geo.Distance(lat, lon, m.Lat, m.LonW) <= meters
                typ = r.Value("5")
            Case "MINMAX"
                Dim la1 As Double = Geo.ParseDms(r.Value("2")), lo1 As Double = Geo.ParseDms(r.Value("3"))
                Dim la2 As Double = Geo.ParseDms(r.Value("4")), lo2 As Double = Geo.ParseDms(r.Value("5"))
                If {la1, lo1, la2, lo2}.Any(Function(x) Double.IsNaN(x)) Then Return Reply.Text("Missing or bad parameters: MINMAX needs two corners." & vbLf, "text/plain")
                sel = Function(m) m.HasPosition AndAlso m.Lat >= Math.Min(la1, la2) And m.Lat <= Math.Max(la1, la2) And
                                  m.LonW >= Math.Min(lo1, lo2) And m.LonW <= Math.Max(lo1, lo2)
                typ = r.Value("6")
            Case Else
                Return Reply.Text("Missing or bad parameters: 1=" & r.Value("1") & vbLf, "text/plain")
        End Select
        Dim sb As New StringBuilder
        sb.Append(" DSDATA mark list   " & r.Value("1") & " " & r.Value("2") & vbLf & vbLf)
        Dim n As Integer = 0
        For Each m As Mark In Store.Marks
            If sel(m) AndAlso TypeFits(m, typ) Then sb.Append(ListLine(m) & vbLf) : n += 1
        Next
        If n = 0 Then sb.Append(" No Stations Found." & vbLf)
        Return Reply.Text(sb.ToString, "text/plain")
    End Function

    Private Function CountyRows(ByVal r As Request) As Reply
        Dim st As String = r.Value("state").Trim.ToUpperInvariant, fips As String = r.Value("county").Trim
        Dim sb As New StringBuilder
        For Each m As Mark In Store.Marks.Where(Function(x) x("STATE") = st And x.Fips = fips)
            sb.Append("<TR><TD>" & String.Join("<TD>", {m.Pid, m("DESIGNATION"), m("NAD_83_LAT"), m("NAD_83_LON"),
                      m("MARKER_TYPE"), m("SETTING_CODE"), m("STAMPING"), m.Field("CONDITION")}) & vbLf)
        Next
        If sb.Length = 0 Then sb.Append("No Stations Found." & vbLf)
        Return Reply.Text("<TABLE>" & vbLf & sb.ToString & "</TABLE>" & vbLf)
    End Function

    Private Function TypeFits(ByVal m As Mark, ByVal typ As String) As Boolean
        typ = typ.PadRight(5)
        Dim ctl As String = typ.Substring(0, 3), stab As String = typ.Substring(3, 2)
        Select Case ctl.Substring(0, 1)
            Case "H" : If m("POS_SOURCE") <> "A" Then Return False
            Case "V" : If Not Store.HeightRows(m.Pid).Exists(Function(h) h(2) = "A") Then Return False
        End Select
        If ctl = "COR" And m("CORS_ID") = "" Then Return False
        If stab.Trim <> "" And stab <> "-0" And m("STABILITY") <> stab.Substring(1) Then Return False
        Return True
    End Function

    Private Function Fit(ByVal s As String, ByVal n As Integer) As String
        Return s.PadRight(n).Substring(0, n)
    End Function

    ''' <summary>A mark in the DSDATA list layout.</summary>
    Public Function ListLine(ByVal m As Mark) As String
        Return "|....|" & m.Pid & "|" & Fit(m.Field("SETTING_DATE"), 4) & "|" & Fit(m.Field("SETTING_AGENCY"), 6) & "|5..|...........|" &
            Fit(m("NAD_83_LAT"), 13) & "|" & Fit(m("NAD_83_LON"), 14) & "|....|" & Fit(m.Field("CONDITION"), 1) & "|" &
            Fit(m("DESIGNATION"), 50) & "|" & Fit(m("MARKER_TYPE"), 2) & "|" & Fit(m("SETTING_CODE"), 2) & "|" & Fit(m("STAMPING"), 50) &
            "|" & Space(10) & "|" & m("VM_NO")
    End Function
End Module
