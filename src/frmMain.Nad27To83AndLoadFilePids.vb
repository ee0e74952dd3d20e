' Part of the main form that converts description records from NAD 27 to NAD 83 coordinates,
' handles form-level keys, and attaches PIDs from a load file to records in the description file.
' The conversion walks the random-access description file DesFile through the shared Desc buffer.
' Each eligible record goes through Nadcon2783 and is written back in place with FilePut, while
' failures build a text report. The PID import reads a binary load file as a stream of tagged
' records, and only "@" records change DesFile, through ReadRecord and WriteRecord. Both import
' routines share the progress and status controls and end in an error label that closes all open
' files and calls SaveErrorInfo.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuConv27To83_Click(sender As Object, e As EventArgs) Handles mnuConv27To83.Click
        Dim NofConversons As Int16

        Dim A(0) As String
        Dim i, MaxR As Integer, DRec As Short

        Dim Record As Integer
        Dim buff As String = ""
        Dim ErrRecs As String = ""
        Dim lat27temp As String = ""
        Dim lon27temp As String = ""
        Dim State As String = ""
        Dim lat83 As String = ""
        Dim lon83 As String = ""

        On Error GoTo GetErrInfo

        ' The record size comes from the Desc structure, so the record count is the file size
        ' divided by it, rounded to Integer; for example, 10,000 bytes with 200-byte records gives
        ' MaxR = 50.
        Record = Len(Desc)
        MaxR = FileLen(DesFile) / Record
        DRec = FreeFile()
        PB.Maximum = MaxR
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Converting..."

        FileOpen(DRec, DesFile, OpenMode.Random, , , Record)
        ' Record 1 is never processed, because the loop starts at 2, and PB.Value follows i up to
        ' MaxR.
        For i = 2 To MaxR
            ' Desc is reset before each read so that it starts empty for every record.
            ClearDescVariable()
            FileGet(DRec, Desc, i)

            ' Only records marked datum "27" in the northern and western hemispheres are converted
            ' directly; all other records fall to the branch below.
            If Desc.HDat = "27" And Desc.Hemi1 = "N" And Desc.Hemi2 = "W" Then
                State = Desc.State
                ' The Latitude and Longitude fields are preferred, and the Lat27 and Lon27 fields
                ' are used only when those are blank.
                lat27temp = Trim(Desc.Latitude)
                If lat27temp = "" Then lat27temp = Desc.Lat27
                lon27temp = Trim(Desc.Longitude)
                If lon27temp = "" Then lon27temp = Desc.Lon27
                ' Nadcon2783 returns the new coordinates in lat83 and lon83 and reports a failure
                ' text in buff, so an empty buff means success.
                Nadcon2783(lat27temp, lon27temp, lat83, lon83, State, gblTimeOut, buff)
                If buff = "" Then
                    Desc.HDat = "83"
                    Desc.Latitude = lat83
                    Desc.Longitude = lon83
                    ' HSource becomes "N" only when NumDec counts exactly 5 decimals in the NAD 27
                    ' latitude.
                    If NumDec(lat27temp, True) = 5 Then Desc.HSource = "N"
                    FilePut(DRec, Desc, i)
                    NofConversons += 1
                Else
                    ' Each failure adds one report line: the SSN, the designation fitted by Fmt3
                    ' to 30 characters, and the error text fitted to 40.
                    ErrRecs &= Desc.SSNum & " " & Fmt3(Desc.Designation, 30) & " " & Fmt3(buff, 40) & vbNewLine
                End If

            Else
                ' A record with a blank latitude, after nulls are removed, is filled from
                ' GetIDBData by its Pid. Conversions made here are not counted in NofConversons,
                ' and their failures are not added to ErrRecs.
                If Trim(modCalcs.RemNull(Desc.Latitude)) = "" Then
                    GetIDBData(Desc.Pid, A, gblTimeOut, buff)
                    ' A(29) and A(30) start with a hemisphere letter followed by the coordinate,
                    ' so the first character is stored in Hemi1 or Hemi2 and the rest in Lat27 or
                    ' Lon27.
                    If buff = "" And A(29) <> "" Then
                        Desc.Lat27 = Mid(A(29), 2)
                        Desc.Lon27 = Mid(A(30), 2)
                        Desc.Hemi1 = Microsoft.VisualBasic.Left(A(29), 1)
                        Desc.Hemi2 = Microsoft.VisualBasic.Left(A(30), 1)
                        State = Desc.State
                        ' The converted values are written straight into Desc.Latitude and
                        ' Desc.Longitude instead of the lat83 and lon83 locals.
                        Nadcon2783(Desc.Lat27, Desc.Lon27, Desc.Latitude, Desc.Longitude, State, gblTimeOut, buff)
                        If buff = "" Then
                            Desc.HDat = "83"
                            FilePut(DRec, Desc, i)
                        End If
                    End If
                End If
            End If

            PB.Value = i

        Next i

        FileClose(DRec)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        ' The error list is shown as a text view only when at least one conversion failed.
        If ErrRecs <> "" Then ViewFile(ErrRecs, False, 0, "27 to 83 Conversion errors", "N", False, False, False, "txt")

        MsgBox(NofConversons.ToString & " Converted.")
        Exit Sub

' FileClose with no arguments closes every open file, including DRec, before the error is reported
' together with any message left in buff.
GetErrInfo:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbNewLine & buff, vbExclamation)
        SaveErrorInfo(Err.Description, buff, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Each time the form is activated, the first status bar panel is blanked with spaces.
    ''' </summary>
    Private Sub frmMain_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

        sbStatusBar.Items(0).Text = "                   "

    End Sub

    Private Sub frmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Dim Domain As String = ""
        Dim User As String = ""
        Dim Computername As String = ""

        On Error GoTo GetErrInfo

        Computername = My.Computer.Name
        User = GetUserName()
        If InStr(User, "\") > 0 Then
            Domain = Microsoft.VisualBasic.Left(User, InStrRev(User, "\") - 1)
            User = Mid(User, InStrRev(User, "\") + 1)
        End If

        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape runs the same handler as the Exit menu item.
                mnuExit_Click(mnuExit, New System.EventArgs())
            Case Keys.F1
                ' F1 opens the help file Windesc.chm from the application's folder.
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm")
            Case Keys.F2
                MsgBox("User: " & User & vbNewLine & "Domain: " & Domain & vbNewLine & "Computer Name: " & Computername)

            Case Keys.F10

                ' F10 continues only for the user names in this fixed list; any other user leaves
                ' without a message.
                If User <> "Jordan Blake" Then
                    If User <> "jblake" Then
                        If User <> "Jordan" Then
                            If User <> "Jordan.Blake" Then
                                If User <> "Sam.Rivers" Then
                                    If User <> "Alex.Morgan" Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The developer menus are toggled, but mnuNGSTools is only ever made visible here,
                ' and mnuCreateDesFromHgz is shown on every F10 that passes the name check.
                If mnuDeveloperTools.Visible = False Then
                    mnuDeveloperTools.Visible = True
                    mnuAVNoCo.Visible = True
                    mnuAVMksByCty.Visible = True
                    mnuNGSTools.Visible = True
                Else
                    mnuDeveloperTools.Visible = False
                    mnuAVNoCo.Visible = False
                    mnuAVMksByCty.Visible = False
                End If

                MsgBox("UserID = " & User)

                mnuCreateDesFromHgz.Visible = True

        End Select

        Exit Sub

GetErrInfo:
        MsgBox(Err.Description)

    End Sub

    ''' <summary>
    ''' PIDs are imported from a load file into DesFile, and every problem found is logged in the
    ''' error file.
    ''' </summary>
    Public Sub GetPIDsLd_Click(sender As Object, e As EventArgs) Handles mnuGetPIDsLd.Click
        Dim des, desPID, buff As String
        Dim record As Short
        Dim ldDesid, ErrFile As Short
        Dim num, cnt As Short
        Dim C, tmpStr, LoadFile As String
        Dim FSize As Short

        On Error GoTo GetErrInfo

        With OFD1
            .Filter = "Load Files (*.ld)|*.ld|All Files (*.*)|*.*"
            .Title = "Open Load File"
            .FileName = ""
            ' The dialog starts in the directory stored under the LastDesDirectory setting.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory")       'Last directory opened
            .DefaultExt = "ld"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        LoadFile = OFD1.FileName
        ldDesid = FreeFile()
        FileOpen(ldDesid, LoadFile, OpenMode.Binary)
        ErrFile = FreeFile()
        ' Opening the error file for Output empties it, which lets the empty-file check at the end
        ' tell whether any error was logged.
        FileOpen(ErrFile, modWriteDesc.ErrFile, OpenMode.Output)

        ' Each load record starts with a one-character tag that decides how many bytes follow: D
        ' 191, A 280, B 770, @ 584, G 16, H 57, J 83, L 45, M 31 and V 7, while K and T are read
        ' with GetVarString. An unknown tag reads nothing more, so the next byte is taken as a new
        ' tag.
        Do While Not EOF(ldDesid)
            FSize = 1
            GetFixedString(tmpStr, FSize, ldDesid)
            Select Case tmpStr
                Case "D"
                    FSize = 191
                    GetFixedString(C, FSize, ldDesid)
                    C = "D" & C
                    ' The D check includes the tag in the expected 192, while the other checks
                    ' compare the body alone and add 1 to the logged length to count the tag.
                    If Len(C) <> 192 Then
                        Print(ErrFile, "Invalid project header record - ")
                        PrintLine(ErrFile, "length = " & Len(C).ToString("####"))
                    End If
                Case "A"
                    FSize = 280
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 280 Then
                        PrintLine(ErrFile, "Invalid project title record - ")
                        PrintLine(ErrFile, "length = " & (Len(C) + 1).ToString("####"))
                    End If
                Case "B"
                    FSize = 770
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 770 Then
                        PrintLine(ErrFile, "Invalid project comment record - ")
                        PrintLine(ErrFile, "length = " & (Len(C) + 1).ToString("####"))
                    End If
                Case "@"
                    FSize = 584
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 584 Then
                        Print(ErrFile, "Invalid description header record for point ")
                        Print(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    C = "@" & C

                    ' Once "@" is put back in front, positions 2 to 5 hold the SSN, 6 to 11 the
                    ' PID and 13 to 62 the designation; for example, "@0012ABC123 ..." gives num
                    ' 12 and desPID "ABC123".
                    num = Val(Mid(C, 2, 4))
                    desPID = Mid(C, 6, 6)
                    des = Mid(C, 13, 50)

                    ' ReadRecord loads record num into Desc, and the code treats record = 0 as a
                    ' successful read.
                    ReadRecord(DesFile, record, num)
                    If record = 0 Then
                        ' A PID is written only when the trimmed designations match and the record
                        ' has no PID yet, and the record is then flagged with Restart "Y".
                        If Trim(Desc.Designation) = Trim(des) And Trim(modCalcs.RemNull(Desc.PId)) = "" Then
                            Desc.PId = desPID
                            Desc.Restart = "Y"
                            WriteRecord(DesFile, num, False, buff)
                            ' A failure text from WriteRecord is sent to the error handler, which
                            ' shows it together with the error description.
                            If buff <> "" Then GoTo GetErrInfo
                            cnt = cnt + 1
                        Else
                            Print(ErrFile, "Designation in load file [" & Trim(des) & "]")
                            PrintLine(ErrFile, "does not match .des file [" & Trim(Desc.Designation) & "]")
                            PrintLine(ErrFile, "or PID already exists in .des file.")
                        End If
                    Else
                        PrintLine(ErrFile, "Unable to find SSN " & num.ToString("0000"))
                    End If
                Case "G"
                    FSize = 16
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 16 Then
                        PrintLine(ErrFile, "Invalid underground mark record for point ")
                        Print(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    ' The G, H, J, K, L, M and V records are read only to move past them; C is
                    ' rebuilt with its tag but not used.
                    C = tmpStr & C

                Case "H"     'Reset Record
                    FSize = 57
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 57 Then
                        Print(ErrFile, "Invalid reset record for point ")
                        Print(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    C = tmpStr & C

                Case "J"
                    FSize = 83
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 83 Then
                        Print(ErrFile, "Invalid box score record for point ")
                        Print(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    C = tmpStr & C
                Case "K"
                    GetVarString(C, ldDesid)
                    C = tmpStr & RemNull(C)
                Case "L"
                    FSize = 45
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 45 Then
                        Print(ErrFile, "Invalid horizontal position record for point ")
                        Print(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    C = tmpStr & C
                Case "M"
                    FSize = 31
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 31 Then
                        Print(ErrFile, "Invalid orthometric height record for point ")
                        Print(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    C = tmpStr & C
                Case "T"
                    GetVarString(C, ldDesid)
                Case "V"
                    FSize = 7
                    GetFixedString(C, FSize, ldDesid)
                    If Len(C) <> 7 Then
                        PrintLine(ErrFile, "Invalid tidal record for point ")
                        PrintLine(ErrFile, record.ToString("0000") & " - length = ")
                        PrintLine(ErrFile, (Len(C) + 1).ToString("####"))
                    End If
                    C = tmpStr & C
            End Select
        Loop

        FileClose(ldDesid, ErrFile)

        ' An empty error file means nothing was logged, so it is deleted.
        If FileLen(modWriteDesc.ErrFile) = 0 Then
            Kill(modWriteDesc.ErrFile)        'No errors
        End If

        Cursor.Current = Cursors.Default

        MsgBox(cnt.ToString & " PIDs loaded", MsgBoxStyle.Information, My.Application.Info.Title)

        Exit Sub

' FileClose with no arguments closes both the load file and the error file before the error is
' shown and saved.
GetErrInfo:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbNewLine & buff, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, buff, Me.Name, sender.name)

    End Sub

End Class
