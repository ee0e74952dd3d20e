Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>The photo services of the NGS image server: cgi-bin/get_image.prl
''' (PROCESSING=list: the HTML list of a PID's photos; PROCESSING=get_image: one photo as JPEG)
''' and ImageTools/DeleteImage and ImageTools/RenameImage (maintenance, replying "Sucess" to a delete,
''' the spelling ListPhotosHDIDB counts, and "Success" to a rename).
''' The photos are the rows of photos.txt; each photo's JPEG is drawn here (640 x 480, grey, with
''' its file name), and delete/rename change the list for the rest of the server's run.</summary>
Public Module Photos

    Public Sub Register()
        Routes.Add("/cgi-bin/get_image.prl", AddressOf GetImage)
        Routes.Add("/ImageTools/DeleteImage", AddressOf DeleteImage)
        Routes.Add("/ImageTools/RenameImage", AddressOf RenameImage)
    End Sub

    ''' <summary>The photos.txt row of a PID's photo file, or Nothing.</summary>
    Private Function Row(ByVal pid As String, ByVal name As String) As String()
        SyncLock Store.Photos
            Return Store.Photos.Find(Function(x) x(0) = pid.ToUpperInvariant And x(2) = name)
        End SyncLock
    End Function

    Private Function GetImage(ByVal r As Request) As Reply
        Dim pid As String = r.Value("PID").ToUpperInvariant
        If r.Value("PROCESSING") = "list" Then
            Dim sb As New System.Text.StringBuilder("<HTML><BODY><H3>Photos of " & pid & "</H3>" & vbLf)
            SyncLock Store.Photos
                For Each ph As String() In Store.Photos.FindAll(Function(x) x(0) = pid)
                    sb.Append("<a href=""get_image.prl?PROCESSING=get_image&PID=" & pid & "&filename=" & ph(2) & """>" & ph(2) & "</a><br>" & vbLf)
                Next
            End SyncLock
            Return Reply.Text(sb.Append("</BODY></HTML>").ToString)
        End If
        Dim name As String = r.Value("filename")
        If r.Value("PROCESSING") <> "get_image" OrElse Row(pid, name) Is Nothing Then
            Return New Reply With {.Status = 404, .Body = "<HTML><BODY>No such image</BODY></HTML>"}
        End If
        Using bmp As New Bitmap(640, 480), ms As New MemoryStream
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Gray)
                g.DrawString(name, New Font(FontFamily.GenericSansSerif, 14), Brushes.White, 10, 220)
            End Using
            bmp.Save(ms, ImageFormat.Jpeg)
            Return New Reply With {.ContentType = "image/jpeg", .Bytes = ms.ToArray}
        End Using
    End Function

    ''' <summary>p = PID, n = file name.</summary>
    Private Function DeleteImage(ByVal r As Request) As Reply
        Dim ph As String() = Row(r.Value("p"), r.Value("n"))
        If ph Is Nothing Then Return Reply.Text("Error: image doesn't exist" & vbLf, "text/plain")
        SyncLock Store.Photos
            Store.Photos.Remove(ph)
        End SyncLock
        Return Reply.Text("Sucess" & vbLf, "text/plain")
    End Function

    ''' <summary>p = PID, o = old file name, n = new file name.</summary>
    Private Function RenameImage(ByVal r As Request) As Reply
        Dim ph As String() = Row(r.Value("p"), r.Value("o"))
        If ph Is Nothing Then Return Reply.Text("Error: image doesn't exist" & vbLf, "text/plain")
        If r.Value("n") = "" OrElse Row(r.Value("p"), r.Value("n")) IsNot Nothing Then Return Reply.Text("Error: new name exists or is empty" & vbLf, "text/plain")
        SyncLock Store.Photos
            ph(2) = r.Value("n")
        End SyncLock
        Return Reply.Text("Success" & vbLf, "text/plain")
    End Function
End Module
