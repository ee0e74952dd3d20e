' Holds network helpers for the main form. One reads a datasheet history for a PID's set date and
' agency, one fetches the public IP's geolocation JSON, and one uploads a file to a NOAA geodesy
' endpoint by running curl. Others open an address in Chrome and check PIDs against an NGS
' discrepancy service. Most routines report failure through a ByRef ErrMsg string, where empty
' means success.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.SqlClient
Imports System.Net
Imports System.Text
Imports System.Management
Imports System.Net.NetworkInformation
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Module modIntData

    ''' <summary>
    ''' Returns data from the first line whose first six characters equal strPID and whose third
    ''' field is "S". For the sample line this gives 86-12-27, HQ-UNK and USC. If no line matches,
    ''' the outputs keep their old values and ErrMsg becomes "Not found".
    ''' </summary>
    Sub GetSetDateCOP(ByVal strPID As String, ByRef arrHistText() As String, ByRef strDateSet As String, ByRef strSetAgcy As String, ByRef strCOP As String, ByRef ErrMsg As String)
        Dim i As Integer
        Dim strSplit() As String

        ' datasheet history lines look like this:
        ' FA5665|86-12-27|S|HQ-UNK|USC|COP

        For i = LBound(arrHistText) To UBound(arrHistText)
            If Left(arrHistText(i), 6) = strPID Then
                strSplit = Split(arrHistText(i), "|")
                If Not IsNothing(strSplit) Then
                    ' A matching line needs at least five pipe-separated fields, or the index
                    ' reads fail.
                    If strSplit(2) = "S" Then
                        strDateSet = strSplit(1)
                        strSetAgcy = strSplit(3)
                        strCOP = strSplit(4)
                        ErrMsg = ""
                        Exit Sub
                    End If
                End If
            End If
        Next i
        ErrMsg = "Not found"
    End Sub

    Sub GetIPAddressData(ByRef IPD As clsIPData, ByRef ErrMsg As String)

        Dim strHTML As String
        Dim strURL As String = "https://get.geojs.io/v1/ip/geo.json"

        ErrMsg = ""
        strHTML = ""

        GetIntData(strURL, strHTML, 30, 1, ErrMsg)

        ' When GetIntData reports an error, IPD is left as it was.
        If ErrMsg <> "" Then Exit Sub

        IPD = JsonConvert.DeserializeObject(Of clsIPData)(strHTML)

    End Sub

    Sub UploadWithCurl(ByVal strType As String, ByVal strFullPath As String, ByRef strResponse As String, ByRef ErrMsg As String)
        ' Quotes are stripped from the path so it can be wrapped in quotes as one curl argument.
        Dim strArgs As String = "-F upload_type=" & strType & " -F upload_file=@""" & Replace(strFullPath, """", "") & """ https://geodesy.noaa.gov/cgi-bin/dsworld_upload_files.py"
        Dim psi As ProcessStartInfo = New ProcessStartInfo()

        psi.FileName = "curl"
        psi.Arguments = strArgs
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.UseShellExecute = False
        psi.CreateNoWindow = True

        ' Create the process
        Dim proc As Process = New Process()
        proc.StartInfo = psi

        Try
            ' Run the process
            proc.Start()

            ' Both streams are read to the end before WaitForExit, stderr concurrently with stdout,
            ' so curl isn't left waiting on a full pipe.
            Dim errTask As System.Threading.Tasks.Task(Of String) = proc.StandardError.ReadToEndAsync()
            Dim output As String = proc.StandardOutput.ReadToEnd()
            Dim errorOutput As String = errTask.Result

            proc.WaitForExit()

            ' Check if the command failed
            If proc.ExitCode <> 0 Then
                ErrMsg = errorOutput
            Else
                strResponse = "Success"
            End If

        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            proc.Dispose()
        End Try

    End Sub

    Sub ChromeWebBrowser(ByVal strNetAddress As String, ByRef ErrMsg As String)

        Try
            ' Chrome must be at this fixed path; otherwise the exception message goes to ErrMsg.
            Process.Start("C:\Program Files\Google\Chrome\Application\chrome.exe", strNetAddress)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try

    End Sub

    Sub FindProblemPid(ByVal arrPidList() As String, ByRef strBadPids As String)
        Dim i As Integer
        Dim strHTML As String = ""
        Dim strURL As String = ""
        Dim ErrMsg As String = ""

        ErrMsg = ""
        strBadPids = ""

        ' Only the first six characters of each entry go into the URL, but the whole entry is
        ' flagged. If only the first request fails for {"AB1234 x","CD5678"}, the result is
        ' "AB1234 x ".
        For i = LBound(arrPidList) To UBound(arrPidList)
            strURL = "https://www.ngs.noaa.gov/neighbors41/discreps?PIDS=" & Left(arrPidList(i), 6)
            ErrMsg = ""
            GetIntData(strURL, strHTML, 15, 0, ErrMsg)
            If ErrMsg <> "" Then
                strBadPids = strBadPids & arrPidList(i) & " "
            End If
        Next

    End Sub

    Private Sub UploadFileCallback2(ByVal sender As Object, ByVal e As UploadFileCompletedEventArgs)
        ' Decodes the server's reply bytes as UTF-8 text and shows it in the first status bar
        ' item.
        frmMain.sbStatusBar.Items(0).Text = System.Text.Encoding.UTF8.GetString(e.Result)
    End Sub

End Module
