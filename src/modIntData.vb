Option Explicit On

Imports System.Net
Imports System.ComponentModel
Imports System.IO

Imports System.Security.Principal
Imports System.Text.RegularExpressions

Partial Module modIntData
    Public gblTimeOut As Integer
    Private ReadOnly tmr As New Timer
    ''' <summary>
    ''' WC is shared by every download and upload in this module. Credentials, proxy settings and
    ''' headers set by one call remain for the next.
    ''' </summary>
    Private WithEvents WC As New WebClient
    Private strDLFileName As String

#Region "------------------- Basic Internet Access Functions -------------------"

    Public Function IsWebConnected(Optional ByVal strURI As String = "https://www.google.com") As Boolean
        ' Tests to see if a URL is available
        Dim wrq As WebRequest
        Dim wrp As WebResponse
        Dim Ur As Uri

        Ur = New Uri(strURI)
        wrq = WebRequest.Create(Ur)
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        wrq.Proxy.Credentials = CredentialCache.DefaultCredentials
        Try
            ' Any failure, including a non-success HTTP status, counts as not connected.
            wrp = wrq.GetResponse()
            wrp.Close()
            wrq = Nothing
            IsWebConnected = True
        Catch ex As Exception
            IsWebConnected = False
        End Try
    End Function

    Public Function IsEquipInEDB(ByRef strCodeNSerial As String, intTimeOut As Integer) As Boolean
        ' Tests for existence of equipment record in the equipment DB (NGS Navigation Branch)
        ' using a code followed by the trimmed serial number.  NOTE:  strIntData returned is UCASE!
        IsEquipInEDB = False
        Dim ErrMsg As String = ""
        Dim strURI As String = ""
        Dim strIntData As String = ""
        ' The first three characters are the equipment code and the rest, trimmed, is the serial:
        ' "ABC  1234" queries ecode=ABC and looks for "<td>1234".
        strURI = BaseUrl & "/get_rilist/rilist?ecode=" & Left(strCodeNSerial, 3)
        GetIntData(strURI, strIntData, intTimeOut, 3, ErrMsg)
        ' The serial must be followed by the next tag, so "<td>12" does not match "<td>1234".
        ' A failed request gives False.
        If ErrMsg = "" AndAlso Regex.IsMatch(strIntData, "<td>" & Regex.Escape(Trim(Mid(strCodeNSerial, 4))) & "\s*<") Then IsEquipInEDB = True
    End Function

    Public Sub GetIntData(ByVal strTXD As String, ByRef strRXD As String, ByVal intTimeOut As Integer, ByVal intRetrys As Integer, ByRef ErrMsg As String)
        ' Purpose:         Obtain a URL as text
        ' Inputs:          strTXD - the URL or servlet call, e.g., http://geodesy.noaa.gov/NCAT/get_signs.prl?PROCESSING=get_codes&DSGNTR=1&GRID=Y
        '                           - http:geodesy.noaa.gov/NCAT/codes.html
        '                  intTimeOut - web timeout in seconds
        '                  intRetrys - retry attempts (typically 2)
        ' Returned values: strRXD - contents of URL, e.g., "010 G08;015 GPS"
        '                           - entire HTML of codes.html

        Dim intSecs As Integer
        ' i1 and i2 are Short, so a match position past 32767 in a long reply overflows and ends
        ' in the outer Catch.
        Dim i As Short
        Dim i1 As Short
        Dim i2 As Short
        Dim StartTime As Date = Now
        Dim ErrLogEntry As String = "STARTED: " & TimeOfDay.ToString("HH:mm:ss") & " " & Today.ToString("ddd dd MMMM yyyy") & vbCrLf
        Dim strStatus As String = ""
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim reader As StreamReader

        ' Webclient timeout must be >= 30 seconds
        If intTimeOut < 30 Then intTimeOut = 30

        ' Test for active connection
        If Not My.Computer.Network.IsAvailable Then
            ErrMsg = "No internet connection"
            Exit Sub
        End If

        Try
            strRXD = ""

            ' Test for blank strTXD (this should not happen)
            If strTXD = "" Then Exit Sub

            ' Save the present status bar message, if any
            strStatus = frmMain.sbStatusBar.Items.Item(0).Text
            ' Only a blank status bar gets this text. strStatus is put back at the end of a normal
            ' run.
            If strStatus = "" Then frmMain.sbStatusBar.Items.Item(0).Text = "Retrieving data ..."
            Application.DoEvents()

            Cursor.Current = Cursors.WaitCursor
            ' Setup URL link
            ServicePointManager.Expect100Continue = True
            ' SecurityProtocol is process-wide, so this setting applies to every later request in
            ' the program, not only this one.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' Send data to host - Add retry code
            For i = 0 To intRetrys
                ' ErrMsg is cleared on each attempt, so only the last attempt's message is
                ' returned.
                ErrMsg = ""

                request = DirectCast(WebRequest.Create(strTXD), HttpWebRequest)
                request.Proxy.Credentials = CredentialCache.DefaultCredentials
                request.UserAgent = "Mozilla/5.0 (Windows; U; MSIE 9.0; Windows NT 9.0; en-US)"

                ' intTimeOut was raised to at least 30 above, so this is at least 30000 ms.
                request.Timeout = intTimeOut * 1000
                If request.Timeout = 0 Then request.Timeout = 100000

                ' Get responseStream and set
                ' up a StreamReader to read the stream that comes from the server.
                Try
                    ' GetResponse throws for any non-success HTTP status, so such pages reach the
                    ' tests below only as exception text.
                    response = DirectCast(request.GetResponse(), HttpWebResponse)
                    reader = New StreamReader(response.GetResponseStream())

                    ' Read the stream into a string and send it back.
                    strRXD = reader.ReadToEnd
                    ' Close the streams.
                    reader.Close()
                Catch
                    ' The exception text is put into strRXD so that the text tests below also sort
                    ' transport failures, e.g. "The operation has timed out" or "(404) Not Found"
                    ' from a WebException.
                    strRXD = Replace(Err.Description, "Error: ConnectFailure", "Unable to connect to the remote server") & " -> " & strRXD ' Mono words a refused connection "Error: ConnectFailure"
                    ' Log the error message
                    If i < intRetrys Then
                        ErrLogEntry = ErrLogEntry & strRXD & " Retrying..." & vbCrLf
                    Else
                        ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    End If
                End Try

                ' Look for possible error messages

                ' e.g., http://geodesy.noaa.gov/NCAT/get_codes.html   - goes to a shutdown page and does not call servlet
                If InStr(1, UCase(strRXD), "GOVERNMENT SHUTDOWN") > 0 Then
                    ErrMsg = "Government Shutdown"
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    Exit For
                End If

                ' Check for Oracle connection failures ...
                If InStr(strRXD, "Unable to connect to dbORA-28040") > 0 Then
                    ErrMsg = "The NGS IDB may be off line." & vbCrLf & "Please retry later."
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    Exit For
                End If

                ' If "Status 404 - " then strRXD is an error description
                If InStr(strRXD, "(404) Not Found") > 0 Then
                    ErrMsg = strRXD
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    Exit For
                End If

                If InStr(strRXD, "not a valid month") > 0 Then
                    ErrMsg = "Error: ORA-01843: not a valid month"
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    Exit For
                End If

                If InStr(1, UCase(strRXD), "FORBIDDEN") > 0 Then
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    ErrMsg = "Server problem." & vbCrLf & "Try again later."
                    Exit For
                End If

                If InStr(1, UCase(strRXD), "MISSING OR BAD PARAMETERS") > 0 Then
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    ErrMsg = "Bad or missing parameters:" & vbCrLf & strTXD
                    Exit For
                End If

                If InStr(1, UCase(strRXD), "INCORRECT SYNTAX") > 0 Then
                    ErrMsg = "Incorrect syntax:" & vbCrLf & strTXD
                    Exit For
                End If

                If InStr(1, UCase(strRXD), "INPUT INCOMPLETE") > 0 Then
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    ErrMsg = "Invalid input data!"
                    Exit For
                End If

                ' Look for this error message ...
                If InStr(1, UCase(strRXD), "THE REQUESTED RESOURCE") > 0 Then
                    ErrLogEntry = ErrLogEntry & strRXD & " " & TimeOfDay.ToString("HH:mm:ss") & vbCrLf
                    ' Adding 13 skips "Status 404 - " (12 characters plus the space), so "Status
                    ' 404 - /x/y<" gives "/x/y". If that marker is absent, InStr returns 0 and i1
                    ' becomes 13.
                    i1 = InStr(1, strRXD, "Status 404 -") + 13
                    i2 = InStr(i1, strRXD, "<")
                    ErrMsg = "The requested resource (" & If(i2 >= i1, Mid(strRXD, i1, i2 - i1), Mid(strRXD, i1)) & ") is unavailable."
                    Exit For
                End If

                ' Look for an invalid JSON response ...
                If InStr(1, UCase(strRXD), "RESULT OF STRING CONCATENATION IS TOO LONG") > 0 Then
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    ErrMsg = "RESULT OF STRING CONCATENATION IS TOO LONG"
                    Exit For
                End If

                ' Pick up any Oracle problems with too many cursors ...
                If InStr(1, UCase(strRXD), "MAXIMUM OPEN CURSORS EXCEEDED") > 0 Then
                    ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                    ErrMsg = "MAXIMUM OPEN CURSORS EXCEEDED"
                    Exit For
                End If

                If InStr(1, UCase(strRXD), "TEMPORARILY UNAVAILABLE") Then
                    ErrLogEntry = ErrLogEntry & strRXD & " " & TimeOfDay.ToString("HH:mm:ss") & vbCrLf
                    ErrMsg = "Server is temporarily unavailable!"
                    Exit For
                End If

                If InStr(1, UCase(strRXD), "SERVER UNAVAILABLE") Then
                    ErrLogEntry = ErrLogEntry & strRXD & " " & TimeOfDay.ToString("HH:mm:ss") & vbCrLf
                    ErrMsg = strRXD
                    Exit For
                End If

                ' Chances are that we will never see this condition here ...
                If strRXD = "" Then
                    ' An empty reply sets ErrMsg but does not leave the loop, so it is retried.
                    ErrLogEntry = ErrLogEntry & "No data returned - retrying " & TimeOfDay.ToString("HH:mm:ss") & vbCrLf
                    ErrMsg = "No data returned."
                Else
                    If InStr(1, UCase(strRXD), "ERROR REPORT") > 0 Then
                        ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                        ErrMsg = "Error running servlet." & vbCrLf & "Contact NGS to report problem."
                        Exit For
                    End If

                    If InStr(1, UCase(strRXD), "STREAM WAS NOT READABLE") > 0 Then
                        ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                        My.Computer.Clipboard.SetText(strTXD)
                        ErrMsg = "Stream was not readable!" & vbCrLf & "Transmit string: " & strTXD
                        Exit For
                    End If

                    ' e.g., http://geodesy.noaa.gov/cgi-bin/get_isbm.prl?MODE=datasheet&NO=99600000000002
                    If InStr(1, UCase(strRXD), "ERROR:") > 0 Then
                        ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                        ' Adding 7 skips "ERROR:" and the one character after it. Left then keeps
                        ' the text up to the first line feed found from the second character on,
                        ' so a message with no line feed becomes empty. This branch has no Exit
                        ' For, so the request is repeated.
                        ErrMsg = Mid(strRXD, InStr(1, UCase(strRXD), "ERROR:") + 7)
                        ErrMsg = Left(ErrMsg, InStr(2, ErrMsg, vbLf))
                        ErrMsg = Replace(ErrMsg, vbCr, "")
                        ErrMsg = Replace(ErrMsg, vbLf, "")
                        ErrMsg = Replace(ErrMsg, "</font>", "")
                        ErrMsg = Replace(ErrMsg, "</p>", "")
                        ErrMsg = strTXD & vbCrLf & ErrMsg
                    Else
                        If InStr(1, UCase(strRXD), "UNABLE TO CONNECT TO THE DATABASE") > 0 Then
                            ErrLogEntry = ErrLogEntry & strRXD & " " & TimeOfDay.ToString("HH:mm:ss") & vbCrLf
                            ErrMsg = "Unable to connect to the database!"
                        Else
                            If InStr(1, UCase(strRXD), "UNABLE TO CONNECT TO THE REMOTE SERVER") > 0 Then
                                ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                                ErrMsg = "Unable to connect to the remote server!"
                            Else
                                If strRXD = vbNullChar Then
                                    ErrLogEntry = ErrLogEntry & "Null returned.  Retrying" & vbCrLf
                                    ErrMsg = "Null returned."
                                Else
                                    If Right(strRXD, 1) = vbNullChar Then
                                        ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                                        ErrMsg = "Response null terminated."
                                    Else
                                        ' e.g., RTK only call
                                        If Right(strRXD, 4) = "null" Then
                                            ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                                            ErrMsg = "null received from server." & vbCrLf & "Try later."
                                            ' Exit Sub here and at the "suspicious content" test
                                            ' leaves before the cursor and the status bar are
                                            ' restored.
                                            Exit Sub
                                        Else
                                            If InStr(1, strRXD, "The remote name could not be resolved") > 0 Then
                                                ErrLogEntry = ErrLogEntry & strRXD & vbCrLf
                                                ErrMsg = "Unable to connect!"
                                            Else
                                                If InStr(1, strRXD, "The operation has timed out") > 0 Then
                                                    ErrMsg = "The operation has timed out."
                                                Else
                                                    If InStr(1, strRXD, "refused due to suspicious content") > 0 Then
                                                        ErrMsg = "Request refused due to suspicious content"
                                                        Exit Sub
                                                    Else
                                                        ' Restore the original status bar message
                                                        frmMain.sbStatusBar.Items.Item(0).Text = ""
                                                        ' Return original strRXD
                                                        ErrMsg = ""
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The wait grows by 15 seconds per failure (15, 30, 45 ...) and also runs after
                ' the last attempt. The loop below spins without handling window messages, so the
                ' Refresh is what makes the retry text appear.
                If intRetrys > 0 Then
                    intSecs += 15
                    frmMain.sbStatusBar.Items.Item(0).Text = "Unable to connect.  Retrying in " & intSecs.ToString & " sec..."
                    frmMain.Refresh()
                    Dim dtWaitEnd As Date = Now.AddSeconds(intSecs)
                    Do Until Now >= dtWaitEnd
                    Loop
                End If
            Next i

            ' If we reach here then either we have an unknown error or tried to get retrys (the last for statement failed)
            If i = 5 Then GoTo L2

            Cursor.Current = Cursors.Default
            ' Restore the original status bar message
            frmMain.sbStatusBar.Items.Item(0).Text = strStatus
        Catch
            ' A URL that is not HTTP fails the DirectCast to HttpWebRequest and ends here. This
            ' path does not restore the cursor or the status bar.
            ErrLogEntry = ErrLogEntry & Err.Description & vbCrLf & "after " & DateDiff(DateInterval.Second, StartTime, Now) & " seconds." & vbCrLf
            ErrMsg = Err.Description
        End Try
        Exit Sub
L2:
        ' FileClose with no arguments closes every file opened with FileOpen.
        FileClose()
        Cursor.Current = Cursors.Default
        frmMain.sbStatusBar.Items.Item(0).Text = ""
        ErrMsg = ErrMsg & vbCrLf & Err.Description & "Unknown error"
    End Sub

    Public Sub GetIntBinaryData(ByRef strTXD As String, ByRef b() As Byte, ByVal intRetrys As Integer, ByRef ErrMsg As String)
        ' Purpose:         Obtain a URL as binary data
        ' Inputs:          strTXD - the URL or servlet call
        '                  intRetrys - retry attempts (typically 2)
        ' Returned values: b() - the byte array

        Dim i As Integer

        If strTXD = "" Then Exit Sub
        ' Test for active connection
        If Not My.Computer.Network.IsAvailable Then
            ErrMsg = "No internet connection"
            Exit Sub
        End If

        ' The loop runs 1 To intRetrys, so an intRetrys of 0 makes no attempt and leaves b and
        ' ErrMsg unchanged. Attempts follow each other with no wait.
        For i = 1 To intRetrys

            Try
                WC.Headers.Add("User-Agent:Mozilla/5.0 (Windows; U; MSIE 9.0; Windows NT 9.0; en-US)")
                b = WC.DownloadData(strTXD)
                If b.Length = 0 Then
                    ErrMsg = "File not found!"
                Else
                    ErrMsg = ""
                End If
                Exit For
            Catch
                ErrMsg = "Unable to connect!"
            End Try
        Next
    End Sub

    Private Sub Tmr_tick(ByVal sender As Object, ByVal e As EventArgs)
        WC.CancelAsync()
        tmr.Stop()
    End Sub

    Private Sub WC_DownloadFileCompleted(ByVal sender As Object, ByVal E As System.EventArgs)
        tmr.Stop()
    End Sub

    Public Sub FtpFileSize(ByVal strURI As String, strRmtDir As String, ByVal strUserName As String, strPassWord As String, blnKeepAlive As Boolean, strRmtFileName As String, ByRef lngFileSize As Long, intTimeOut As Integer, ByRef ErrMsg As String)
        ' Purpose:         Get the file size from FTP directory listing
        ' Inputs:          strURI as the FTP 'site', e.g., "ftp://ftp.ngs.noaa.gov"
        '                  strRmtDir as the FTP 'dir', e.g., "/pub/Surveys"
        '                  strUserName
        '                  strPassword
        '                  blnKeepAlive
        '                  strRmtFileName
        ' Returns:         lngFileSize

        On Error GoTo L0

        Dim arrLines() As String
        Dim RepArr() As Object
        Dim ftpAuth As Net.FtpWebRequest
        Dim ftpResponse As FtpWebResponse

        ftpAuth = WebRequest.Create(strURI & strRmtDir & "/" & strRmtFileName)
        ftpAuth.Timeout = intTimeOut * 1000
        ftpAuth.KeepAlive = blnKeepAlive
        ftpAuth.Credentials = New NetworkCredential(strUserName, strPassWord)
        ftpAuth.Proxy.Credentials = CredentialCache.DefaultCredentials
        ' The size request is sent for the path strURI & strRmtDir & "/" & strRmtFileName. On any
        ' error ErrMsg is set and lngFileSize keeps the value passed in.
        ftpAuth.Method = WebRequestMethods.Ftp.GetFileSize
        ftpResponse = ftpAuth.GetResponse
        lngFileSize = ftpResponse.ContentLength
        ftpResponse.Close()

        Exit Sub
L0:
        ErrMsg = Err.Description
    End Sub

    Public Sub FtpDnldFile(strUserName As String, strPassword As String, ByVal strURI As String, strDLFolder As String, ByRef strLocFileName As String, ByVal blnAsync As Boolean, ByRef ErrMsg As String)
        ' Purpose:         Downloads the first station file found fitting the passed criteria
        ' Inputs:          strURI - complete path to file to be downloaded, e.g.,
        '                           ftp://www.ngs.noaa.gov/pub/pcsoft/geoid14/g14fldr.exe
        '                  strDLFolder as the save folder for the downloaded file, e.g.,
        '                           C:\WinDesc\Downloads   - not user 'changeable'!
        '                  strLocFileName - usually simply the name part of the file
        '                           on the host system.  If it is known that there is a logical
        '                           name for the file it should be passed here.
        '                  blnAsync indicates the process method
        ' Returned values: strLocFileName is updated if progress is being monitored (strTitle)
        '                           and the file exists for possible conversion prior to download.

        Dim uriRem As System.Uri

        ' Test for presence of strURI
        If strURI = "" Then Exit Sub

        uriRem = New Uri(strURI)

        ' Only try to change to strDLFolder if it exists
        If My.Computer.FileSystem.DirectoryExists(strDLFolder) Then ChDir(strDLFolder)
        strDLFileName = strLocFileName

        ' Configure WC parameters for the download ...
        WC.Proxy.Credentials = CredentialCache.DefaultCredentials

        ' Format PB
        Try
            ' ProgressPercentage runs from 0 to 100, which matches this maximum.
            frmMain.PB.Maximum = 100
            WC.Headers.Add("User-Agent:Mozilla/5.0 (Windows; U; MSIE 9.0; Windows NT 9.0; en-US)")
            WC.Credentials = New NetworkCredential(strUserName, strPassword)
            If blnAsync Then
                ' These handlers are removed and added again on every async call, so the shared WC
                ' holds one pair.
                RemoveHandler WC.DownloadProgressChanged, AddressOf DnLdPrgCH
                RemoveHandler WC.DownloadFileCompleted, AddressOf DnLdCompleted
                AddHandler WC.DownloadProgressChanged, AddressOf DnLdPrgCH
                AddHandler WC.DownloadFileCompleted, AddressOf DnLdCompleted
                frmMain.PB.Visible = True
                ' DownloadFileAsync returns at once, so failures during the transfer go to the
                ' completed event, not to this Catch. A relative strLocFileName resolves against
                ' the current directory, which is strDLFolder only when that folder exists.
                WC.DownloadFileAsync(uriRem, strLocFileName)
            Else
                frmMain.sbStatusBar.Items.Item(0).Text = "Downloading " & strLocFileName
                WC.DownloadFile(uriRem, strLocFileName)
                frmMain.sbStatusBar.Items.Item(0).Text = "Downloading complete. "
            End If
        Catch
            WC = New WebClient

            ErrMsg = "Unable to connect!"
            frmMain.PB.Visible = False
            frmMain.sbStatusBar.Items.Item(0).Text = "Error encountered."
        End Try
    End Sub

    Private Sub DnLdPrgCH(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        frmMain.PB.Value() = e.ProgressPercentage
    End Sub

    Private Sub DnLdCompleted(ByVal sender As Object, ByVal e As EventArgs)
        frmMain.sbStatusBar.Items.Item(0).Text = "Download complete."
        frmMain.PB.Visible = False
    End Sub

    Public Sub FtpUpldFile(strUserName As String, strPassword As String, ByRef strRmtAddress As String, ByRef strLocFileName As String, ByRef strResponse As String, ByRef ErrMsg As String)
        ' Purpose: Uploads a file to a specified FTP address
        ' Inputs:        strUserName, strPassWord are ftp security devices
        '                strRmtAddress is complete pathname of destination including transmitted file name
        '                strLocFileName is complete pathname of file to be sent
        ' Returns:       strResponse  a response from command sent
        '                Use len(strResponse) = 0 to test for success

        Dim ByteArray() As Byte

        frmMain.sbStatusBar.Items.Item(0).Text = "Uploading data ..."
        WC.Credentials = New NetworkCredential(strUserName, strPassword)
        WC.Proxy.Credentials = CredentialCache.DefaultCredentials

        Try
            ByteArray = WC.UploadFile(strRmtAddress, WebRequestMethods.Ftp.UploadFile, strLocFileName)
            ErrMsg = ""
            ' On failure strResponse keeps its earlier value. ErrMsg is cleared only after a
            ' successful upload.
            strResponse = System.Text.Encoding.ASCII.GetString(ByteArray)
        Catch
            ErrMsg = Err.Description & vbCrLf & "Unable to connect!"
        End Try
        frmMain.sbStatusBar.Items.Item(0).Text = ""
    End Sub

    Public Sub FtpDownLoadFile(ByVal strUserName As String, ByVal strPassword As String, ByRef strRmtAddress As String, ByRef strLocFileName As String, ByRef ErrMsg As String)
        ' Purpose: Downloads a file from an FTP site to the requesting computer
        ' Inputs:        strUserName, strPassWord are ftp security devices
        ' Returns:       ErrMsg

        Dim ftpURI As String = strRmtAddress & "/" & strLocFileName
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(ftpURI), FtpWebRequest)
        ErrMsg = ""
        ' gblTimeOut is in seconds and Timeout takes milliseconds.
        request.Timeout = gblTimeOut * 1000
        request.Credentials = New NetworkCredential(strUserName, strPassword)
        request.KeepAlive = False
        request.UseBinary = True
        request.Method = WebRequestMethods.Ftp.DownloadFile

        Try
            Using response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
                Using responseStream As Stream = response.GetResponseStream
                    ' FileMode.Create overwrites an existing local file. A failure partway through
                    ' leaves the partly written file behind.
                    Using writeStream As New FileStream(strLocFileName, FileMode.Create)

                        Dim buffer(2047) As Byte
                        Dim bytesRead As Integer = 0
                        Do
                            ' Read returns 0 only at the end of the stream. That last empty read
                            ' is written once, which writes nothing.
                            bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                            writeStream.Write(buffer, 0, bytesRead)
                        Loop Until bytesRead = 0
                        responseStream.Close()
                        writeStream.Flush()
                        writeStream.Close()

                    End Using
                    responseStream.Close()
                End Using
                response.Close()
            End Using
        Catch x As Exception
            ErrMsg = Err.Description
        End Try
    End Sub

    Public Sub FtpGetFileList(ByVal strUserName As String, ByVal strPassword As String, ByRef strRmtAddress As String, ByRef arrLines() As String, ByRef ErrMsg As String)
        ' Purpose: Provides a list of the current directory items as an array
        ' Inputs as FTP Credentials
        ' Returns as an array of lines from the returned stream

        ErrMsg = ""
        Dim line As String = ""
        Dim ftpURI As String = strRmtAddress
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(ftpURI), FtpWebRequest)

        request.Timeout = gblTimeOut * 1000
        request.Credentials = New NetworkCredential(strUserName, strPassword)
        request.KeepAlive = False
        request.UseBinary = True
        request.Method = WebRequestMethods.Ftp.ListDirectory

        Try
            Using listResponse As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
            Using list As New StreamReader(listResponse.GetResponseStream())
            ' echoing Wrox all over
            Dim sList As New List(Of String)
            ' line starts as "", so the first pass adds nothing and only reads. Entries that are
            ' "", "." or ".." are skipped.
            While line IsNot Nothing
                If line <> "" And line <> "." And line <> ".." Then
                    sList.Add(line)
                End If
                line = list.ReadLine
                ' Only the text up to the first slash is dropped: "pub/Surveys/BS42.zip" becomes
                ' "Surveys/BS42.zip", and a name with no slash is kept whole.
                line = Mid(line, InStr(line, "/") + 1)
            End While
            ' arrLines is set only on success. On error it keeps the caller's array.
            arrLines = sList.ToArray
            End Using
            End Using
        Catch x As Exception
            ErrMsg = Err.Description
        End Try
    End Sub

    Public Sub FtpDeleteFiles(strUserName As String, strPassword As String, ByRef strRmtAddress As String, ByRef strFileName As String, ByRef strStatus As String, ByRef ErrMsg As String)
        ' Purpose:       Deletes the specified file from an FTP site
        ' Inputs:        strUserName and strPassword as FTP credentials
        '                strRmtAddress is the remote directory/ as string, e.g.
        '                        ftp://<server>/pub/Surveys
        '                strFileName is the remote file to be deleted, e.g.
        '                        BS42.zip
        ' Returns:       strStatus - the status of the ftp delete request
        '                        "deleted"
        '                errMsg if fails

        Dim ftpURI As String = strRmtAddress & "/" & strFileName
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(ftpURI), FtpWebRequest)
        ErrMsg = ""
        request.Timeout = gblTimeOut * 1000
        request.Credentials = New NetworkCredential(strUserName, strPassword)
        request.KeepAlive = False
        request.UseBinary = True
        request.Method = WebRequestMethods.Ftp.DeleteFile

        Try
            Dim response As FtpWebResponse
            response = DirectCast(request.GetResponse(), FtpWebResponse)
            ' StatusDescription is the server's reply text for the delete. strStatus is not set
            ' when the request fails.
            strStatus = response.StatusDescription
            response.Close()
        Catch x As Exception
            ErrMsg = Err.Description
        End Try
    End Sub

    Public Sub GetWebPagePhotoList(ByVal strPid As String, ByRef arrPhotoNames() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        ' Purpose:       Obtains a list of photos in the NGS database for a given PID
        ' Inputs:        strPid as PID of requested station
        ' Returns:       arrPhotoNames() - the photos as an array

        Dim i, k As Integer
        Dim strLastName As String = ""
        Dim strPhotoName As String = ""
        Dim strRXD As String = ""
        Dim strTXD As String = "https://www.ngs.noaa.gov/cgi-bin/get_image.prl?PROCESSING=list&PID=" & strPid
        Dim arrWebData() As String

        ' With no photos the result is one element that is Nothing, not an empty array.
        ReDim arrPhotoNames(0)

        ' One retry means at most two attempts.
        GetIntData(strTXD, strRXD, gblTimeOut, 1, ErrMsg)
        If ErrMsg <> "" Then Exit Sub

        ' Line breaks are removed before splitting, so a name broken across lines is joined again.
        strRXD = Replace(strRXD, vbCr, "")
        strRXD = Replace(strRXD, vbLf, "")
        arrWebData = Split(strRXD, "&filename=")

        For i = LBound(arrWebData) To UBound(arrWebData)
            ' The piece before the first "&filename=" normally starts with "<" and is skipped.
            ' Every other piece starts with a name closed by a double quote.
            If Left(arrWebData(i), 1) <> "<" Then
                ' A piece with no double quote passes a length of -1 to Left, which throws. This
                ' routine has no handler for that.
                strPhotoName = Left(arrWebData(i), InStr(arrWebData(i), Chr(34)) - 1)
                ' Only back-to-back repeats are dropped: A, A, B, A gives A, B, A.
                If strPhotoName <> strLastName Then
                    ReDim Preserve arrPhotoNames(k)
                    arrPhotoNames(k) = strPhotoName
                    strLastName = strPhotoName
                    k += 1
                End If
            End If
        Next
        If ErrMsg <> "" Then Exit Sub
    End Sub

#End Region

End Module
