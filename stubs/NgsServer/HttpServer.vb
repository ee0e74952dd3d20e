Option Strict Off
Option Explicit On
Imports System.Net
Imports System.Text

''' <summary>One request as the program sent it: the path and the raw query pairs (not URL-decoded
''' for "+", which the program uses between PIDs; percent escapes are undone).</summary>
Public Class Request
    Public Path As String = ""
    Public ReadOnly Pairs As New List(Of KeyValuePair(Of String, String))

    ''' <summary>The value of a query key (keys in any case), "" when absent.</summary>
    Public Function Value(ByVal key As String) As String
        For Each p As KeyValuePair(Of String, String) In Pairs
            If String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase) Then Return p.Value
        Next
        Return ""
    End Function

    ''' <summary>The PIDs in a value: split on "+", blanks and commas, upper-cased, blanks dropped.</summary>
    Public Function PidList(ByVal key As String) As List(Of String)
        Dim lst As New List(Of String)
        For Each s As String In Value(key).Split({"+"c, " "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            lst.Add(s.Trim.ToUpperInvariant)
        Next
        Return lst
    End Function

    Public Shared Function Parse(ByVal rawUrl As String) As Request
        Dim r As New Request
        Dim q As Integer = rawUrl.IndexOf("?"c)
        r.Path = Uri.UnescapeDataString(If(q >= 0, rawUrl.Substring(0, q), rawUrl))
        If q >= 0 Then
            For Each part As String In rawUrl.Substring(q + 1).Split("&"c)
                If part = "" Then Continue For
                Dim e As Integer = part.IndexOf("="c)
                Dim k As String = Uri.UnescapeDataString(If(e >= 0, part.Substring(0, e), part))
                Dim v As String = If(e >= 0, Uri.UnescapeDataString(part.Substring(e + 1)), "")
                r.Pairs.Add(New KeyValuePair(Of String, String)(k, v))
            Next
        End If
        Return r
    End Function
End Class

''' <summary>A reply: status, content type and body text.</summary>
Public Class Reply
    Public Status As Integer = 200
    Public ContentType As String = "text/html"
    Public Body As String = ""
    ''' <summary>A binary body, sent instead of Body when set.</summary>
    Public Bytes() As Byte

    Public Shared Function Text(ByVal body As String, Optional ByVal type As String = "text/html") As Reply
        Return New Reply With {.Body = body, .ContentType = type}
    End Function

    Public Shared Function Json(ByVal body As String) As Reply
        Return New Reply With {.Body = body, .ContentType = "application/json"}
    End Function
End Class

''' <summary>The route table: path (as the program builds it after BaseUrl) to handler.</summary>
Public Module Routes
    Private ReadOnly Table As New Dictionary(Of String, Func(Of Request, Reply))(StringComparer.Ordinal)

    Public Sub Add(ByVal path As String, ByVal handler As Func(Of Request, Reply))
        Table(path) = handler
    End Sub

    ''' <summary>Every group of services registers its paths here.</summary>
    Public Sub RegisterAll()
        Add("/", Function(r) Reply.Text("<HTML><BODY>NGS web services stand-in</BODY></HTML>"))
        MarkServices.Register()
        Datasheets.Register()
        MarkLists.Register()
        Photos.Register()
        Computations.Register()
        SupportLists.Register()
        MarkSources.Register()
        Reports.Register()
        CorsSites.Register()
    End Sub

    Public Function Dispatch(ByVal req As Request) As Reply
        Dim h As Func(Of Request, Reply) = Nothing
        If Table.TryGetValue(req.Path, h) Then Return h(req)
        Return New Reply With {.Status = 404, .Body = "<HTML><BODY>Not Found: " & req.Path & "</BODY></HTML>"}
    End Function
End Module

''' <summary>HttpListener on 127.0.0.1:port; each request is answered on a pool thread.</summary>
Public Class HttpServer
    Private ReadOnly Listener As New HttpListener
    Public ReadOnly Port As Integer

    Public Sub New(ByVal port As Integer)
        Me.Port = port
        Listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Loop1) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Loop1()
        Do While Listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = Listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(ctx))
        Loop
    End Sub

    Private Sub Answer(ByVal ctx As HttpListenerContext)
        Dim rep As Reply
        Try
            rep = Routes.Dispatch(Request.Parse(ctx.Request.RawUrl))
        Catch ex As Exception
            rep = New Reply With {.Status = 500, .Body = "stand-in fault: " & ex.Message}
        End Try
        Console.WriteLine(rep.Status & " " & ctx.Request.RawUrl)
        Try
            Dim bytes() As Byte = If(rep.Bytes, Encoding.UTF8.GetBytes(rep.Body))
            ctx.Response.StatusCode = rep.Status
            ctx.Response.ContentType = rep.ContentType & "; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.OutputStream.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
