Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>retrieveMarkData/mark_sources?pid=PID&amp;title=DIR+DIST: the observations that
''' located a mark, as an HTML table, one row a line: "&lt;TR&gt;&lt;TD&gt;DIR_OBS" and "DIST_OBS"
''' rows (PID, project) for each of its horizontal projects, that is each ID in PROJECTS that is
''' not a leveling project (L...); a mark without one gives no rows.</summary>
Public Module MarkSources

    Public Sub Register()
        Routes.Add("/retrieveMarkData/mark_sources", AddressOf Sources)
    End Sub

    Private Function Sources(ByVal r As Request) As Reply
        Dim sb As New StringBuilder
        sb.Append("<TABLE>" & vbLf & "<TR><TH>TYPE</TH><TH>PID</TH><TH>PROJECT</TH></TR>" & vbLf)
        Dim pid As String = r.Value("pid").Trim.ToUpperInvariant
        Dim m As Mark = Store.Find(pid)
        If m IsNot Nothing Then
            For Each prj As String In m("PROJECTS").Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                If prj.StartsWith("L") Then Continue For
                For Each kind As String In {"DIR_OBS", "DIST_OBS"}
                    sb.Append("<TR><TD>" & kind & "</TD><TD>" & pid & "</TD><TD>" & prj & "</TD></TR>" & vbLf)
                Next
            Next
        End If
        sb.Append("</TABLE>" & vbLf)
        Return Reply.Text(sb.ToString)
    End Function

End Module
