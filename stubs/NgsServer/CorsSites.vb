Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>The CORS site lists DevTools &gt; Centroid reads: CORS/sort_sites.shtml (every site, a
''' fixed-column line each: state in columns 5-6, site name, 4-character ID in columns 74-77, first
''' day of data, last day in columns 95-98, "NULL" while the site runs) and
''' retrieveMarkData/corspid?st= (a state's sites, a table row each: PID, then the ID). Built from
''' cors.txt and the marks' STATE.</summary>
Public Module CorsSites

    Public Sub Register()
        Routes.Add("/CORS/sort_sites.shtml", AddressOf SortSites)
        Routes.Add("/retrieveMarkData/corspid", AddressOf CorsPids)
    End Sub

    Private Function SortSites(ByVal r As Request) As Reply
        Dim sb As New StringBuilder("<HTML><BODY><PRE>" & vbLf & "    ST  SITE NAME".PadRight(73) & "ID    FIRST DAY   LAST DAY" & vbLf)
        For Each c As String() In Store.Cors
            Dim m As Mark = Store.Find(c(1))
            If m Is Nothing Then Continue For
            sb.Append(("    " & m("STATE") & "  " & m("DESIGNATION")).PadRight(73) & c(0).PadRight(4) & "  2005-01-01".PadRight(17) & "NULL" & vbLf)
        Next
        sb.Append("</PRE></BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

    Private Function CorsPids(ByVal r As Request) As Reply
        Dim st As String = r.Value("st").Trim.ToUpperInvariant
        Dim sb As New StringBuilder("<HTML><BODY><TABLE>" & vbLf & "<tr><th>PID</th><th>SITE ID</th><th>DESIGNATION</th></tr>" & vbLf)
        For Each c As String() In Store.Cors
            Dim m As Mark = Store.Find(c(1))
            If m Is Nothing OrElse m("STATE") <> st Then Continue For
            sb.Append("<tr><td>" & c(1) & "</td><td>" & c(0) & "</td><td>" & m("DESIGNATION") & "</td></tr>" & vbLf)
        Next
        sb.Append("</TABLE></BODY></HTML>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function
End Module
