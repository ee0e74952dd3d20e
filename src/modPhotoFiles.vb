Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' Photo-file utilities: EXIF read-out, the photo flag of the .des records, the hard-drive photo
''' list and renaming photos to the standard name without a .des file.
''' </summary>
Module modPhotoFiles

    ''' <summary>
    ''' EXIF data of a JPEG as CRLF lines, label in columns 1-30 and value from column 31, always 40
    ''' lines (0-39) in fixed order: 1/2 latitude ref/latitude, 3/4 longitude ref/longitude (packed
    ''' ddmmss.sssss / dddmmss.sssss), 6 altitude (m), 7 GPS time, 8 satellites, 15 image direction
    ''' (deg), 19 position error (m), 20 GPS date, 22/23 width/height, 24/25 make/model, 35/36/37
    ''' original/digitized/file date-time, 38 date taken (first of 35-37), dates as
    ''' yyyy/MM/dd HH:mm:ss. Unused slots are blank lines; missing values are blank. ErrMsg is set
    ''' only when the file cannot be read as an image.
    ''' </summary>
    Public Sub GetExif(ByVal strFileName As String, ByRef strExif As String, ByRef ErrMsg As String)
        Dim arrLabel() As String = {"GPS Version ID", "GPS Latitude Ref", "GPS Latitude", "GPS Longitude Ref", "GPS Longitude",
            "GPS Altitude Ref", "GPS Altitude (m)", "GPS Time Stamp (UTC)", "GPS Satellites", "", "", "GPS DOP", "", "", "",
            "GPS Img Direction (deg)", "", "", "GPS Map Datum", "GPS Position Error (m)", "GPS Date Stamp", "", "Image Width",
            "Image Height", "Make", "Model", "Software", "Orientation", "", "", "Exposure Time (s)", "F Number", "ISO Speed",
            "Focal Length (mm)", "", "Date Time Original", "Date Time Digitized", "Date Time", "Date Taken", ""}
        Dim arrTag() As Integer = {&H0, &H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, -1, -1, &HB, -1, -1, -1, &H11, -1, -1, &H12, &H1F,
            &H1D, -1, &HA002, &HA003, &H10F, &H110, &H131, &H112, -1, -1, &H829A, &H829D, &H8827, &H920A, -1, &H9003, &H9004, &H132, -1, -1}
        Dim arrVal(39) As String
        Dim items As New Dictionary(Of Integer, PropertyItem), blnMM As Boolean
        ErrMsg = ""
        Try
            ' Mono's libgdiplus leaves the numbers in the byte order of the file's TIFF header ("MM":
            ' big-endian), where the framework turns them little-endian.
            blnMM = Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.GetFullPath(strFileName))).Contains("Exif" & Chr(0) & Chr(0) & "MM")
            ' FromFile, not FromStream: Mono's libgdiplus reads EXIF only from files. Disposing frees the file.
            Using img As Image = Image.FromFile(Path.GetFullPath(strFileName))
                For Each p As PropertyItem In img.PropertyItems
                    items(p.Id) = p
                Next
            End Using
        Catch ex As Exception
            ErrMsg = strFileName & ": " & ex.Message
        End Try
        For i As Integer = 0 To 39
            arrVal(i) = ""
            If arrTag(i) >= 0 AndAlso items.ContainsKey(arrTag(i)) Then arrVal(i) = ExifValue(items(arrTag(i)), i, blnMM)
        Next
        If arrVal(6) <> "" And arrVal(5) = "1" Then arrVal(6) = "-" & arrVal(6)
        arrVal(38) = If(arrVal(35) <> "", arrVal(35), If(arrVal(36) <> "", arrVal(36), arrVal(37)))
        strExif = ""
        For i As Integer = 0 To 39
            strExif &= If(arrLabel(i) = "", "", Fmt3(arrLabel(i), 30) & arrVal(i)) & If(i < 39, vbCrLf, "")
        Next
    End Sub

    ''' <summary>Text of one EXIF property for line intLine of the GetExif list.</summary>
    Private Function ExifValue(ByVal p As PropertyItem, ByVal intLine As Integer, ByVal blnMM As Boolean) As String
        Dim v() As Byte = p.Value, arrNum As New List(Of Double), n As Integer = If(p.Type = 3, 2, If(p.Type = 4 Or p.Type = 5 Or p.Type = 10, 4, 0))
        If v Is Nothing Then Return ""
        ' BitConverter reads little-endian: the SHORT, LONG and RATIONAL parts of a big-endian block are turned first.
        If blnMM And n > 0 Then For i As Integer = 0 To v.Length - n Step n : Array.Reverse(v, i, n) : Next
        Select Case p.Type
            Case 2 'ASCII
                Dim s As String = Trim(Text.Encoding.ASCII.GetString(v).Replace(Chr(0), ""))
                ' EXIF dates "yyyy:MM:dd HH:mm:ss" become "yyyy/MM/dd HH:mm:ss" so IsDate/CDate read them.
                If intLine = 20 Or intLine >= 35 Then s = System.Text.RegularExpressions.Regex.Replace(s, "^(\d{4}):(\d\d):(\d\d)", "$1/$2/$3")
                Return s
            Case 3 : For i As Integer = 0 To v.Length - 2 Step 2 : arrNum.Add(BitConverter.ToUInt16(v, i)) : Next
            Case 4 : For i As Integer = 0 To v.Length - 4 Step 4 : arrNum.Add(BitConverter.ToUInt32(v, i)) : Next
            Case 5, 10
                For i As Integer = 0 To v.Length - 8 Step 8
                    Dim dblDen As Double = If(p.Type = 5, BitConverter.ToUInt32(v, i + 4), BitConverter.ToInt32(v, i + 4))
                    Dim dblNum As Double = If(p.Type = 5, BitConverter.ToUInt32(v, i), BitConverter.ToInt32(v, i))
                    arrNum.Add(If(dblDen = 0, 0, dblNum / dblDen))
                Next
            Case Else 'BYTE / UNDEFINED
                For Each b As Byte In v : arrNum.Add(b) : Next
        End Select
        If arrNum.Count = 0 Then Return ""
        Select Case intLine
            Case 2, 4
                If arrNum.Count < 3 Then Return ""
                Dim strDMS As String = ""
                RadToDMS(DegToRad(arrNum(0) + arrNum(1) / 60 + arrNum(2) / 3600), strDMS, 4, 5, False, intLine = 4)
                Return strDMS
            Case 7
                If arrNum.Count < 3 Then Return ""
                Return CInt(Math.Floor(arrNum(0))).ToString("00") & ":" & CInt(Math.Floor(arrNum(1))).ToString("00") & ":" & Math.Floor(arrNum(2)).ToString("00")
            Case 0
                Return String.Join(".", arrNum)
            Case Else
                Return Math.Round(arrNum(0), 4).ToString
        End Select
    End Function

    ''' <summary>
    ''' Sets the photo flag (Desc.Photo = "Y") of every record of strDesFile whose PID or designation
    ''' is named by a .jpg in the photo folder (gblPhotoDir, else the folder of the .des file).
    ''' Records without a photo keep their flag, which may come from the photo server.
    ''' </summary>
    Public Sub UpdtPhotoStatus(ByVal strDesFile As String, ByRef ErrMsg As String)
        Dim strDir As String = Trim(RemNull(gblPhotoDir)), intFile As Short, i As Integer
        Dim names As New List(Of String)
        ErrMsg = ""
        Try
            If strDir = "" Then strDir = Path.GetDirectoryName(strDesFile)
            If Not Directory.Exists(strDir) Then Exit Sub
            For Each strPhoto As String In Directory.GetFiles(strDir, "*.jpg")
                Dim strPid As String = "", strDesig As String = "", strPDir As String = "", strDate As String = ""
                ParsePhotoName(Path.GetFileName(strPhoto), strPid, strDesig, strPDir, strDate)
                If strPid <> "" Then names.Add(UCase(strPid))
                If strDesig <> "" Then names.Add(UCase(strDesig))
            Next
            If names.Count = 0 Then Exit Sub
            intFile = FreeFile()
            FileOpen(intFile, strDesFile, OpenMode.Random, , , Len(Desc))
            For i = 2 To CInt(LOF(intFile) \ Len(Desc))
                FileGet(intFile, Desc, i)
                If Desc.Photo <> "Y" And (names.Contains(UCase(Trim(RemNull(Desc.Pid)))) Or names.Contains(UCase(Trim(RemNull(Desc.Designation))))) Then
                    Desc.Photo = "Y"
                    FilePut(intFile, Desc, i)
                End If
            Next
            FileClose(intFile)
        Catch ex As Exception
            FileClose()
            ErrMsg = "UpdtPhotoStatus: " & ex.Message
            SaveErrorInfo(ex.Message, ErrMsg, "modPhotoFiles", "UpdtPhotoStatus")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the .jpg files of the photo folder against the marks of DesFile, in SSN order when
    ''' blnBySSN, else by designation: one line per mark with its photos, then the photos that match
    ''' no mark. The list is shown in the text viewer.
    ''' </summary>
    Public Sub ListAllPhotos(ByVal blnBySSN As Boolean, ByRef ErrMsg As String)
        Dim strDir As String = Trim(RemNull(gblPhotoDir)), intFile As Short, i As Integer
        Dim lstMarks As New List(Of String), used As New List(Of String)
        ErrMsg = ""
        Try
            If DesFile = "" Then ErrMsg = "Open a .des file first!" : Exit Sub
            If strDir = "" Then strDir = Path.GetDirectoryName(DesFile)
            If Right(strDir, 1) <> "\" And Right(strDir, 1) <> "/" Then strDir &= Path.DirectorySeparatorChar
            If Not Directory.Exists(strDir) Then ErrMsg = "Photo folder not found: " & strDir : Exit Sub
            Dim arrPhotos() As String = Directory.GetFiles(strDir, "*.jpg").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
            intFile = FreeFile()
            FileOpen(intFile, DesFile, OpenMode.Random, OpenAccess.Read, , Len(Desc))
            For i = 2 To CInt(LOF(intFile) \ Len(Desc))
                FileGet(intFile, Desc, i)
                Dim strPid As String = UCase(Trim(RemNull(Desc.Pid))), strDesig As String = UCase(Trim(RemNull(Desc.Designation)))
                If Val(Desc.SSNum) = 0 Then Continue For
                Dim strLine As String = Desc.SSNum & " " & Fmt3(strPid, 6) & " " & Fmt3(strDesig, 40)
                Dim strKey As String = If(blnBySSN, Desc.SSNum, strDesig & Desc.SSNum)
                Dim strFound As String = ""
                For Each strPhoto As String In arrPhotos
                    Dim strP As String = "", strD As String = "", strPDir As String = "", strDate As String = ""
                    ParsePhotoName(strPhoto, strP, strD, strPDir, strDate)
                    If (strPid <> "" And UCase(strP) = strPid) Or (strDesig <> "" And UCase(strD) = strDesig) Then
                        strFound &= vbCrLf & Space(53) & strPhoto
                        used.Add(strPhoto)
                    End If
                Next
                lstMarks.Add(strKey & vbTab & strLine & If(strFound = "", " (no photo)", strFound))
            Next
            FileClose(intFile)
            lstMarks.Sort(StringComparer.Ordinal)
            Dim strOut As String = "Photos in " & strDir & vbCrLf & vbCrLf & "SSN  PID    DESIGNATION / PHOTO FILES" & vbCrLf
            For Each strM As String In lstMarks
                strOut &= Mid(strM, InStr(strM, vbTab) + 1) & vbCrLf
            Next
            strOut &= vbCrLf & "Photos matching no mark:" & vbCrLf
            For Each strPhoto As String In arrPhotos
                If Not used.Contains(strPhoto) Then strOut &= "  " & strPhoto & vbCrLf
            Next
            ViewFile(strOut, False, 0, "Photos on Hard Drive", "P", False, False, False, "txt")
        Catch ex As Exception
            FileClose()
            ErrMsg = "ListAllPhotos: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Sibling of RenPhotoDes that needs no .des file: each .jpg of the photo folder is renamed to
    ''' [PID-]DESIG-&lt;num&gt;&lt;dir&gt;-&lt;date&gt;.jpg from what GetPhotodataFromFilename reads in its name and EXIF
    ''' data. Photos without a designation or photo number, or whose new name exists, are left and
    ''' listed. The log Photo_Ren_WO_des.txt (in the photo folder) is shown at the end.
    ''' </summary>
    Public Sub RenPhotoWODes(ByRef ErrMsg As String)
        Dim strLog As String, intRenamed As Integer, A As String = "", blnExif As Boolean
        ErrMsg = ""
        Try
            If Trim(RemNull(gblPhotoDir)) = "" OrElse MsgBox(gblPhotoDir & vbCrLf & "Is this the correct photo directory?", MsgBoxStyle.YesNo, "Rename Photos") = MsgBoxResult.No Then
                frmMain.FBD1.Description = "Select Photo Directory:"
                frmMain.FBD1.SelectedPath = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
                If frmMain.FBD1.ShowDialog() = DialogResult.Cancel Then Exit Sub
                gblPhotoDir = frmMain.FBD1.SelectedPath & "\"
            End If
            Dim arrPhotos() As String = Directory.GetFiles(gblPhotoDir, "*.jpg")
            If arrPhotos.Length = 0 Then ErrMsg = "No photos found in " & gblPhotoDir : Exit Sub
            strLog = Fmt3("OLD FILENAME", 50) & "NEW FILENAME" & vbCrLf & vbCrLf
            For Each strPath As String In arrPhotos
                Dim strOld As String = Path.GetFileName(strPath), strNew As String = ""
                Dim strPid As String = "", strDesig As String = "", strNum As String = "", strDir As String = "", strDate As String = ""
                GetPhotodataFromFilename(strPath, strPid, strDesig, strNum, strDir, strDate, A, A, A, A, A, A, A, blnExif, A, A, A, A, ErrMsg)
                ErrMsg = ""
                If Trim(strDesig) = "" Or strNum = "" Or strDate = "" Then
                    strLog &= Fmt3(strOld, 50) & "(not renamed: designation, photo number or date unknown)" & vbCrLf
                    Continue For
                End If
                strNew = If(strPid <> "", UCase(strPid) & "-", "") & UCase(Replace(RemSpaces(Trim(strDesig)), " ", "_")) & "-" &
                         strNum & UCase(strDir) & "-" & strDate & ".jpg"
                strNew = FixPicName(strNew)
                If strNew = strOld Then Continue For
                If File.Exists(gblPhotoDir & strNew) Then
                    strLog &= Fmt3(strOld, 50) & strNew & " (exists, not renamed)" & vbCrLf
                Else
                    Rename(strPath, gblPhotoDir & strNew)
                    strLog &= Fmt3(strOld, 50) & strNew & vbCrLf
                    intRenamed += 1
                End If
            Next
            strLog &= vbCrLf & intRenamed.ToString & " Photos renamed." & vbCrLf
            Dim strLogFile As String = gblPhotoDir & "Photo_Ren_WO_des.txt"
            STF(strLogFile, strLog, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            ViewFile(strLogFile, True, 0, "Photos Renamed Without .des File", "P", False, False, False, "txt")
        Catch ex As Exception
            ErrMsg = "RenPhotoWODes: " & ex.Message & vbCrLf & ErrMsg
        End Try
    End Sub

End Module
