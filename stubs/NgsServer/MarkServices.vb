Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>The mark-data services: discreps (mark records, JSON or an HTML table), piddesc/getdesc (recovery
''' reports), retrieveMarkData/elev (heights), get_image/ListImages (photo list, JSON),
''' neighbors41/get_neighbors41 (marks near a point, JSON) and api/ncat/llh (NAD 27 to NAD 83).</summary>
Public Module MarkServices

    ''' <summary>The keys of a discreps record, in the service's order.</summary>
    Public ReadOnly MarkKeys() As String = {"PID", "UID", "DESIGNATION", "VM_NO", "ALIAS", "COUNTRY", "STATE", "COUNTY_NAME",
        "SETTING_AGENCY", "SETTING_DATE", "RECOVERY_DATE", "RECOVERY_AGENCY", "CONDITION", "SAT_USE", "MARKER_TYPE",
        "MAGNETIC_CODE", "STABILITY", "SETTING_CODE", "SPEC_SET_PHRASE", "LOGO", "STAMPING", "UDG_MARK_TYPE", "UDG_MAG_CODE",
        "UDG_STABILITY", "UDG_SET_CODE", "UDG_SET_DATE", "ROD_PIPE_DEPTH", "SLEEVE_DEPTH", "NAD_27_LAT", "NAD_27_LON",
        "NAD_83_LAT", "NAD_83_LON", "POS_SOURCE", "POS_QUALITY", "POS_TECH", "FPR_CODE", "FPR_DIST"}

    ''' <summary>The field names of the discreps table (without output=json) for MarkKeys up to POS_TECH.</summary>
    Public ReadOnly TableNames() As String = {"PID", "UID", "DESIGNATION", "VM NO.", "ALIAS", "COUNTRY", "STATE", "COUNTY NAME",
        "SETTING AGENCY", "SETTING DATE", "RECOVERY DATE", "RECOVERY AGENCY", "CONDITION", "SAT USE", "MARKER TYPE",
        "MAGNETIC CODE", "STABILITY", "SETTING CODE", "SPEC SET PHRASE", "LOGO", "STAMPING", "UDG MARK TYPE", "UDG MAG CODE",
        "UDG STABILITY", "UDG SET CODE", "UDG SET DATE", "ROD/PIPE DEPTH", "SLEEVE DEPTH", "NAD 27 LAT", "NAD 27 LON",
        "NAD 83 LAT", "NAD 83 LON", "POS SOURCE", "POS QUALITY", "POS TECH"}

    ''' <summary>Neighbors within this distance of the point asked for.</summary>
    Public Const NeighborRadiusM As Double = 5000

    Public Sub Register()
        Routes.Add("/neighbors41/discreps", AddressOf Discreps)
        Routes.Add("/piddesc/getdesc", AddressOf GetDesc)
        Routes.Add("/retrieveMarkData/elev", AddressOf Elev)
        Routes.Add("/get_image/ListImages", AddressOf ListImages)
        Routes.Add("/neighbors41/get_neighbors41", AddressOf Neighbors)
        Routes.Add("/api/ncat/llh", AddressOf Ncat)
    End Sub

    ''' <summary>A JSON string literal.</summary>
    Public Function JStr(ByVal s As String) As String
        Dim sb As New StringBuilder("""")
        For Each c As Char In If(s, "")
            Select Case c
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case Else
                    If AscW(c) < 32 Then sb.Append("\u" & AscW(c).ToString("x4")) Else sb.Append(c)
            End Select
        Next
        Return sb.Append("""").ToString
    End Function

    ''' <summary>A flat JSON object of string values.</summary>
    Public Function JObj(ByVal keys As IEnumerable(Of String), ByVal value As Func(Of String, String)) As String
        Return "{" & String.Join(",", keys.Select(Function(k) JStr(k) & ":" & JStr(value(k)))) & "}"
    End Function

    ''' <summary>One record per PID asked for, in the order asked; a PID not in the database gives
    ''' a record of empty values. With output=json a JSON array of the records, else an HTML table
    ''' of one row a field (TableNames): its name and each PID's value, NULL for none.</summary>
    Private Function Discreps(ByVal r As Request) As Reply
        Dim objs As New List(Of String)
        Dim marks As New List(Of Mark)
        For Each pid As String In r.PidList("PIDS")
            Dim m As Mark = Store.Find(pid)
            marks.Add(m)
            objs.Add(JObj(MarkKeys, Function(k) If(m Is Nothing, "", m.Field(k))))
        Next
        If r.Value("output") = "json" Then Return Reply.Json("[" & String.Join("," & vbLf, objs) & "]")
        Dim sb As New StringBuilder
        sb.Append("<TABLE>" & vbLf)
        For i As Integer = 0 To TableNames.Length - 1
            sb.Append("<TR><TD>" & TableNames(i) & "</TD>")
            For Each m As Mark In marks
                Dim v As String = If(m Is Nothing, "", m.Field(MarkKeys(i)))
                sb.Append("<TD>" & If(v = "", "NULL", v) & "</TD>")
            Next
            sb.Append("</TR>" & vbLf)
        Next
        sb.Append("</TABLE>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>The recovery reports of the PIDs as an HTML table: one report a record of
    ''' &lt;TR&gt;, PID, date, condition, agency, COP and text lines, oldest first, a PID's reports
    ''' together; unknown PIDs give no rows.</summary>
    Private Function GetDesc(ByVal r As Request) As Reply
        Dim sb As New StringBuilder
        sb.Append("<TABLE>" & vbLf & "<TR><TH>PID</TH><TH>DATE</TH><TH>COND</TH><TH>AGENCY</TH><TH>COP</TH><TH>TEXT</TH></TR>" & vbLf & vbLf)
        For Each pid As String In r.PidList("PID")
            For Each rep As String() In Store.Recoveries.FindAll(Function(x) x(0) = pid)
                sb.Append("<TR>" & vbLf & "<TD> " & rep(0) & "</TD>" & vbLf & "<TD>" & Star(rep(1)) & "</TD>" & vbLf &
                          "<TD>" & Star(rep(2)) & "</TD>" & vbLf & "<TD>" & Star(rep(3)) & "</TD>" & vbLf &
                          "<TD>" & Star(rep(4)) & "</TD>" & vbLf & "<TD>" & Star(rep(5)) & "</TD>" & vbLf & "</TR>" & vbLf)
            Next
        Next
        sb.Append("</TABLE>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    Private Function Star(ByVal s As String) As String
        Return If(s = "", "*", s)
    End Function

    ''' <summary>The height rows of the PIDs: one table row a line, 15 cells (PID, designation,
    ''' height, source, units, datum, geoid model, date, epoch, technique, -, -, order, class,
    ''' gravity in gals); "*" for no value.</summary>
    Private Function Elev(ByVal r As Request) As Reply
        Dim sb As New StringBuilder
        sb.Append("<TABLE>" & vbLf & "<TR><TH>PID</TH><TH>DESIGNATION</TH><TH>HEIGHT</TH><TH>SRC</TH><TH>UNITS</TH><TH>DATUM</TH><TH>MODEL</TH><TH>DATE</TH>" &
                  "<TH>EPOCH</TH><TH>TECH</TH><TH>-</TH><TH>-</TH><TH>ORDER</TH><TH>CLASS</TH><TH>GRAVITY</TH></TR>" & vbLf)
        For Each pid As String In r.PidList("pid")
            Dim m As Mark = Store.Find(pid)
            For Each h As String() In Store.HeightRows(pid)
                Dim cells() As String = {pid, m("DESIGNATION"), h(1), h(2), "M", h(3), "*", h(4), "*", h(5), "*", "*", h(6), h(7), h(8)}
                sb.Append("<TR><TD>" & String.Join("</TD><TD>", cells.Select(AddressOf Star)) & "</TD></TR>" & vbLf)
            Next
        Next
        sb.Append("</TABLE>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>The photos of the PIDs (key p): [] when none.</summary>
    Private Function ListImages(ByVal r As Request) As Reply
        Dim objs As New List(Of String)
        For Each pid As String In r.PidList("p")
            For Each ph As String() In Store.Photos.FindAll(Function(x) x(0) = pid)
                objs.Add(JObj({"pid", "date", "filename"}, Function(k) ph(Array.IndexOf({"pid", "date", "filename"}, k))))
            Next
        Next
        Return Reply.Json("[" & String.Join(",", objs) & "]")
    End Function

    ''' <summary>The marks within NeighborRadiusM of Lat/Lon (DDMMSS.s, DDDMMSS.s west positive,
    ''' "-" for south), nearest first: [] when none.</summary>
    Private Function Neighbors(ByVal r As Request) As Reply
        Dim lat As Double = Geo.ParseDms(r.Value("Lat")), lon As Double = Geo.ParseDms(r.Value("Lon"))
        If Double.IsNaN(lat) Or Double.IsNaN(lon) Then Return Reply.Json("[]")
        Return Reply.Json("[" & String.Join("," & vbLf, NeighborObjs(lat, lon)) & "]")
    End Function

    ''' <summary>The neighbor objects of a point (degrees, west positive), nearest first.</summary>
    Public Function NeighborObjs(ByVal lat As Double, ByVal lon As Double) As List(Of String)
        Dim near = Store.Marks.Where(Function(m) m.HasPosition).
            Select(Function(m) New With {.M = m, .D = Geo.Distance(lat, lon, m.Lat, m.LonW)}).
            Where(Function(x) x.D <= NeighborRadiusM).OrderBy(Function(x) x.D)
        Dim keys() As String = {"PID", "VM_NO", "UID", "Designation", "Set_By", "Date_Set", "Mark_Code", "Setting", "Condition",
                                "Rec_By", "Rec_Date", "State", "County", "Stamping", "Latitude", "Longitude"}
        Dim src() As String = {"PID", "VM_NO", "UID", "DESIGNATION", "SETTING_AGENCY", "SETTING_DATE", "MARKER_TYPE", "SETTING_CODE",
                               "CONDITION", "RECOVERY_AGENCY", "RECOVERY_DATE", "STATE", "", "STAMPING", "NAD_83_LAT", "NAD_83_LON"}
        Dim objs As New List(Of String)
        For Each x In near
            Dim m As Mark = x.M
            objs.Add(JObj(keys, Function(k) If(k = "County", m.Fips, m.Field(src(Array.IndexOf(keys, k))))))
        Next
        Return objs
    End Function

    ''' <summary>NAD 27 to NAD 83: the point (degrees, west positive) is moved by the datum shift
    ''' (NAD 83 less NAD 27) of the nearest mark that has both positions; False when none has.</summary>
    Public Function Shift27To83(ByVal lat As Double, ByVal lon As Double, ByRef lat83 As Double, ByRef lon83 As Double) As Boolean
        Dim best As Mark = Nothing, bestD As Double = Double.MaxValue
        For Each m As Mark In Store.Marks
            Dim la27 As Double = Geo.ParseDms(m("NAD_27_LAT")), lo27 As Double = Geo.ParseDms(m("NAD_27_LON"))
            If Double.IsNaN(la27) Or Double.IsNaN(lo27) Or Not m.HasPosition Then Continue For
            Dim d As Double = Geo.Distance(lat, lon, la27, lo27)
            If d < bestD Then best = m : bestD = d
        Next
        If best Is Nothing Then Return False
        lat83 = lat + best.Lat - Geo.ParseDms(best("NAD_27_LAT"))
        lon83 = lon + best.LonW - Geo.ParseDms(best("NAD_27_LON"))
        Return True
    End Function

    ''' <summary>NAD 27 to NAD 83 by Shift27To83.</summary>
    Private Function Ncat(ByVal r As Request) As Reply
        Dim lat As Double = Geo.ParseDms(r.Value("lat")), lon As Double = Geo.ParseDms(r.Value("lon"))
        If Double.IsNaN(lat) Or Double.IsNaN(lon) Then Return Reply.Json("{""message"":""Invalid input coordinates""}")
        Dim lat83, lon83 As Double
        If Not Shift27To83(lat, lon, lat83, lon83) Then Return Reply.Json("{""message"":""No shift available""}")
        Return Reply.Json(JObj({"srcLatDms", "srcLonDms", "destLatDms", "destLonDms", "srcDatum", "destDatum"},
            Function(k)
                Select Case k
                    Case "srcLatDms" : Return Geo.HemiPacked(lat, False, 5)
                    Case "srcLonDms" : Return Geo.HemiPacked(lon, True, 5)
                    Case "destLatDms" : Return Geo.HemiPacked(lat83, False, 5)
                    Case "destLonDms" : Return Geo.HemiPacked(lon83, True, 5)
                    Case "srcDatum" : Return r.Value("inDatum")
                    Case Else : Return r.Value("outDatum")
                End Select
            End Function))
    End Function
End Module
