' Serializes a dictionary to indented JSON, POSTs it as UTF-8 to the address given at
' construction, and prints the reply to the console. It returns True when the upload completes and
' False otherwise.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Public Class JsonPost
    Private urlToPost As String = ""
    Public Sub New(urlToPost As String)
        Me.urlToPost = urlToPost
    End Sub
    Public Function postData(dictData As Dictionary(Of String, Object)) As Boolean
        Dim test As New WebClient
        Try

            test.Headers("content-type") = "application/json"
            Dim data As Byte() = Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(dictData, Newtonsoft.Json.Formatting.Indented))
            Dim response As Byte()
            response = test.UploadData(urlToPost, "post", data)
            Dim str As String = Encoding.Default.GetString(response)
            Console.WriteLine(str)
            test.Dispose()
            Return True
        Catch ex As Exception
            ' Failures such as an unreachable address or an error status reply land here: the
            ' client is disposed, the message is printed and False is returned instead of the
            ' exception.
            test.Dispose()
            Console.WriteLine(ex.Message)
        End Try
        Return False
    End Function
End Class
