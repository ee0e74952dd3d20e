Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

''' <summary>Lists and files: neighbors41/multi_neighbors (neighbors of many points, JSON),
''' retrieveMarkData/stcity (towns of a state), retrieveMarkData/corsname (CORS IDs),
''' cgi-bin/get_contrib.prl (agencies), cgi-bin/get_country.prl (countries, states, counties),
''' cgi-bin/ds_pid_bb_list.prl (positions, heights and accuracies), cgi-bin/scan_idb_pid.prl (the
''' database scan of PIDs) and web/tools/updates/windesc5/ (update.txt and the program's files).
''' The real lists are long and the program refuses shorter replies (contrib &gt; 4100 lines,
''' country &gt; 3600, corsname &gt; 2500): the stand-in's few records are followed by "&lt;BR&gt;"
''' lines up to that size, which the program skips as markup.</summary>
Public Module SupportLists

    Public Const UpdatePath As String = "/web/tools/updates/windesc5/"
    ''' <summary>The program version the update files are for (update.txt's last field).</summary>
    Public Const UpdateVersion As String = "5.00"

    Public Sub Register()
        Routes.Add("/neighbors41/multi_neighbors", AddressOf MultiNeighbors)
        Routes.Add("/retrieveMarkData/stcity", AddressOf Towns)
        Routes.Add("/retrieveMarkData/corsname", AddressOf CorsNames)
        Routes.Add("/cgi-bin/get_contrib.prl", AddressOf Contrib)
        Routes.Add("/cgi-bin/get_country.prl", AddressOf Country)
        Routes.Add("/cgi-bin/ds_pid_bb_list.prl", AddressOf BbList)
        Routes.Add("/cgi-bin/scan_idb_pid.prl", AddressOf ScanIdb)
        Routes.Add(UpdatePath & "update.txt", AddressOf UpdateList)
        For Each f As String In UpdateFiles()
            Dim name As String = Path.GetFileName(f)
            Routes.Add(UpdatePath & name, Function(r) New Reply With {.Bytes = File.ReadAllBytes(f), .ContentType = "application/octet-stream"})
        Next
    End Sub

    Private Sub PadTo(ByVal sb As StringBuilder, ByVal lines As Integer)
        Dim n As Integer = sb.ToString.Split(CChar(vbLf)).Length
        For i As Integer = n To lines
            sb.Append("<BR>" & vbLf)
        Next
    End Sub

    ''' <summary>Lat=a,b,..&amp;Lon=x,y,..: one {"results":[...]} per position, in order.</summary>
    Private Function MultiNeighbors(ByVal r As Request) As Reply
        Dim lats() As String = r.Value("Lat").Split(","c), lons() As String = r.Value("Lon").Split(","c)
        Dim objs As New List(Of String)
        For i As Integer = 0 To lats.Length - 1
            Dim lat As Double = Geo.ParseDms(lats(i)), lon As Double = If(i < lons.Length, Geo.ParseDms(lons(i)), Double.NaN)
            Dim res As List(Of String) = If(Double.IsNaN(lat) Or Double.IsNaN(lon), New List(Of String), MarkServices.NeighborObjs(lat, lon))
            objs.Add("{""results"":[" & String.Join("," & vbLf, res) & "]}")
        Next
        Return Reply.Json("[" & String.Join("," & vbLf, objs) & "]")
    End Function

    ''' <summary>ST=: one CRLF-ended table row a town: code, latitude, longitude, name.</summary>
    Private Function Towns(ByVal r As Request) As Reply
        Dim sb As New StringBuilder("<TABLE>" & vbCrLf & "<TR><TH>CODE</TH><TH>LATITUDE</TH><TH>LONGITUDE</TH><TH>NAME</TH></TR>" & vbCrLf)
        For Each t As String() In Store.Towns.FindAll(Function(x) x(0) = r.Value("ST").Trim.ToUpperInvariant)
            sb.Append("<TR><TD>" & t(1) & "</TD><TD>" & t(2) & "</TD><TD>" & t(3) & "</TD><TD>" & t(4) & "</TD></TR>" & vbCrLf)
        Next
        sb.Append("</TABLE>" & vbCrLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>One "&lt;p&gt;ID" line per CORS site.</summary>
    Private Function CorsNames(ByVal r As Request) As Reply
        Dim sb As New StringBuilder("<HTML><BODY>" & vbLf)
        For Each c As String() In Store.Cors
            Dim m As Mark = Store.Find(c(1))
            sb.Append("<p>" & c(0) & " " & If(m Is Nothing, "", m("DESIGNATION")) & "</p>" & vbLf)
        Next
        PadTo(sb, 2501)
        sb.Append("</BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>The agencies in contrib.dat's layout: group letter, symbol (6), name.</summary>
    Private Function Contrib(ByVal r As Request) As Reply
        Dim sb As New StringBuilder("<HTML><BODY><PRE>" & vbLf)
        For Each a As String() In Store.Agencies
            sb.Append(a(0) & a(1).PadRight(6) & " " & a(2) & vbLf)
        Next
        PadTo(sb, 4101)
        sb.Append("</PRE></BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>country.dat's records: RA* country, RB* state, RC* county.</summary>
    Private Function Country(ByVal r As Request) As Reply
        Dim sb As New StringBuilder("<HTML><BODY><PRE>" & vbLf & "RA*;US;UNITED STATES" & vbLf)
        For Each s As String() In Store.States
            sb.Append("RB*;" & s(0) & ";US;" & s(1) & vbLf)
        Next
        For Each c As String() In Store.Counties
            sb.Append("RC*;" & c(0) & ";" & c(1) & ";" & c(2) & vbLf)
        Next
        PadTo(sb, 3601)
        sb.Append("</PRE></BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    ''' <summary>PIDS=a+b: each published mark's datasheet lines and, when the mark has them, its
    ''' network accuracies (NRA_HORZ, NRA_ELLIP) as a " PID  NETWORK  h  e" line.</summary>
    Private Function BbList(ByVal r As Request) As Reply
        Dim sb As New StringBuilder
        For Each pid As String In r.PidList("PIDS")
            Dim m As Mark = Store.Find(pid)
            If m Is Nothing OrElse Not m.Published Then Continue For
            sb.Append(Datasheets.Sheet(m))
            If m("NRA_HORZ") <> "" Then sb.Append(" " & m.Pid & " NETWORK  " & m("NRA_HORZ") & "  " & m("NRA_ELLIP") & vbLf)
        Next
        If sb.Length = 0 Then sb.Append(" *** No datasheets for these PIDs." & vbLf)
        Return Reply.Text(sb.ToString, "text/plain")
    End Function

    ''' <summary>PidsSelected=PID1PID2..(6 characters each, no separator): the datasheets.</summary>
    Private Function ScanIdb(ByVal r As Request) As Reply
        Dim v As String = r.Value("PidsSelected").Trim.ToUpperInvariant
        Dim sb As New StringBuilder
        For i As Integer = 0 To v.Length - 6 Step 6
            Dim m As Mark = Store.Find(v.Substring(i, 6))
            If m Is Nothing Then sb.Append(" " & v.Substring(i, 6) & " is not in the database." & vbLf) Else sb.Append(Datasheets.Sheet(m))
        Next
        sb.Append(" *** retrieval complete." & vbLf)
        Return Reply.Text(sb.ToString, "text/plain")
    End Function

    ''' <summary>The files of the data folder's updates/ (what the update serves).</summary>
    Public Function UpdateFiles() As String()
        Dim d As String = Path.Combine(Store.DataDir, "updates")
        Return If(Directory.Exists(d), Directory.GetFiles(d).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray, New String() {})
    End Function

    ''' <summary>update.txt: "name, date, size, version" a file, date and size from the file itself.</summary>
    Private Function UpdateList(ByVal r As Request) As Reply
        Dim sb As New StringBuilder
        For Each f As String In UpdateFiles()
            sb.Append(Path.GetFileName(f) & ", " & File.GetLastWriteTime(f).ToString("yyyy-MM-dd HH:mm:ss") & ", " & New FileInfo(f).Length & ", " & UpdateVersion & vbCrLf)
        Next
        Return Reply.Text(sb.ToString, "text/plain")
    End Function
End Module
