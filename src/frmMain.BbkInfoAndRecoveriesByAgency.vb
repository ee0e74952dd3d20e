' Lists survey setup data from a BFile and updates or reports on records in the open .des file,
' all as menu handlers on the main form. For a BFile, the click handler remembers the chosen
' folder and file in the registry and passes the path to ListBBKInfo, which builds one fixed-width
' report row per *25* occupation and returns it through a ByRef string for ViewFile. The .des
' handlers work on the form-level Desc record and DesFile path, reading records from 2 up to the
' file length divided by Len(Desc).
Imports System.IO

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any error that ListBBKInfo reports through Zerror, as well as any runtime error, ends up at
    ''' ErrHandler, which shows Err.Description followed by Zerror.
    ''' </summary>
    Private Sub mnuListBBKInfo_Click(sender As System.Object, e As System.EventArgs) Handles mnuListBBKInfo.Click
        'format BFile information to make it easier to report
        'Guess I'm going to have to read the BFile myself
        Dim Zerror As String = "", Z As String = "", ybbs As String = "", yPath As String = ""
        Dim RPTLine As String


        RPTLine = "Designation                     SSN   4CID  Sess   Start Stop  Antenna " _
            & "Type + Radome         Ant Ser No.           ARP Ht L1 Ht  Rec Ser No. Receiver Type" _
            & vbCrLf & vbCrLf

        'Grab a B-file
        On Error GoTo ErrHandler
        'pull the last used directory out of the registry
        yPath = GetSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", "C:\")
        'in case the user deleted this directory or the registry info is corrupt, use C:\ instead
        If Directory.Exists(yPath) = False Then
            yPath = "C:\"
        End If

        With OFD1
            .Filter = "All Files (*)|*"
            .Title = "Open BFile"
            .InitialDirectory = yPath
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        End With

        'Let the user know you are working
        Cursor.Current = Cursors.WaitCursor

        ybbs = OFD1.FileName
        yPath = Path.GetDirectoryName(ybbs)

        Z = modFU.GetPathFNameWOExt(ybbs) & "-rpt.txt"
        SaveSetting(My.Application.Info.Title, "Settings", "LastBFileDirectory", yPath)
        SaveSetting(My.Application.Info.Title, "Settings", "LastBBKFile", ybbs)

        ' The progress bar is shown only for files over 1000 bytes, with a maximum of one step per
        ' 1000 bytes; for example, a 25,000-byte file gives PB.Maximum = 25.
        If FileLen(ybbs) > 1000 Then
            PB.Visible = True
            PB.Value = 1
            PB.Maximum = FileLen(ybbs) \ 1000
            ToolStripStatusLabel1.Text = "Checking file ..."
        End If

        ' RPTLine already holds the column header, so ListBBKInfo only appends rows to it.
        ListBBKInfo(ybbs, RPTLine, Zerror)
        If Zerror <> "" Then GoTo ErrHandler

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        My.Application.DoEvents()
        Cursor.Current = Cursors.Default

        ViewFile(RPTLine, False, 1, "BFile Data", "N", False, False, False, "txt")

        Exit Sub

ErrHandler:
        ' Calling FileClose with no arguments closes every file opened with FileOpen, so nothing
        ' is left open after an error part way through.
        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & Zerror, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

    ''' <summary>The work of List BBK Info after its file dialog: adds to RPTLine one line per *25*
    ''' occupation of the BFile ybbs (designation, SSN, 4-char ID, session, times, antenna and
    ''' receiver); FTA's message comes back in Zerror.</summary>
    Friend Sub ListBBKInfo(ByVal ybbs As String, ByRef RPTLine As String, ByRef Zerror As String)
        ' Works in two passes: the first sorts the 70, 71, 72 and 80 lines into their own arrays,
        ' and the second walks the lines again and, for each *25*, looks up matching lines in
        ' those arrays.
        Dim JJ() As String
        Dim BB1() As String
        Dim BB2() As String
        Dim BB3() As String
        Dim CC() As String
        Dim ypid As String = ""
        Dim i As Integer, j As Integer
        Dim JJC As Integer, BB1C As Integer, CCC As Integer, BB3C As Integer
        Dim xDesig As String = "", xSSN As String = "", x4CID As String = "", xSess As String = ""
        Dim xSt As String = "", xSp As String = "", xAntType As String = "", xAntSer As String = ""
        Dim xArpHi As String = "", xL1Hi As String = "", xRecSer As String = "", xRecType As String = ""

        'put each line of the bbk into an array
        modFU.FTA(ybbs, BB1, ypid, Zerror, False)

        If Zerror <> "" Then
            Exit Sub
        End If

        'put 70's, 71's, 72's and 80's into arrays
        For i = LBound(BB1) To UBound(BB1)
            ' Mid is 1-based, so the record tag such as *70* sits in columns 7 to 10. Each array
            ' grows by one per match and stays Nothing when no line of that type exists, which the
            ' lookups test for later.
            Select Case Mid(BB1(i), 7, 4)
                Case "*70*"
                    ReDim Preserve JJ(JJC)
                    JJ(JJC) = BB1(i)
                    JJC += 1
                Case "*71*"
                    ReDim Preserve BB2(BB1C)
                    BB2(BB1C) = BB1(i)
                    BB1C += 1
                Case "*72*"
                    ReDim Preserve BB3(BB3C)
                    BB3(BB3C) = BB1(i)
                    BB3C += 1
                Case "*80*"
                    ReDim Preserve CC(CCC)
                    CC(CCC) = BB1(i)
                    CCC += 1
            End Select
        Next i

        'find a 25
        For i = LBound(BB1) To UBound(BB1)
            ' The fixed columns read from this *25* line also serve as keys: columns 28-30 select
            ' the 70 line and columns 33-35 select the 71 or 72 line.
            If Mid(BB1(i), 7, 4) = "*25*" Then
                'station serial number
                xSSN = Mid(BB1(i), 11, 4)
                '4-character id
                x4CID = Mid(BB1(i), 21, 4)
                'session
                xSess = Mid(BB1(i), 16, 5)

                'find a 70
                If JJ Is Nothing = True Then
                    ' With no 70 lines at all, the receiver fields are blank-filled to their
                    ' report widths of 48 and 10, so the row's columns stay aligned.
                    xRecType = Space(48)
                    xRecSer = Space(10)

                Else
                    For j = LBound(JJ) To UBound(JJ)
                        ' Only the first 70 line whose columns 11-13 match is used.
                        If Mid(JJ(j), 11, 3) = Mid(BB1(i), 28, 3) Then
                            'receiver type
                            xRecType = Mid(JJ(j), 23, 48)
                            'receiver serial number
                            xRecSer = Mid(JJ(j), 71, 10)
                            Exit For
                        End If
                    Next j
                End If

                'find a 72
                If BB3 Is Nothing = True Then
                    'find a 71
                    If BB2 Is Nothing = True Then
                        xAntType = Space(28)
                        xAntSer = Space(20)
                    Else
                        For j = LBound(BB2) To UBound(BB2)
                            If Mid(BB2(j), 11, 3) = Mid(BB1(i), 33, 3) Then
                                'antenna type + radome
                                xAntType = Mid(BB2(j), 14, 16) & Space(12)
                                'antenna serial number
                                xAntSer = Mid(BB2(j), 30, 12) & Space(8)
                                Exit For
                            End If
                        Next j
                    End If
                Else
                    ' If there is even one 72 line, the 71 lines are never consulted, so an
                    ' occupation whose key appears only in a 71 gets empty antenna fields.
                    For j = LBound(BB3) To UBound(BB3)
                        If Mid(BB3(j), 11, 3) = Mid(BB1(i), 33, 3) Then
                            'antenna type + radome
                            xAntType = Mid(BB3(j), 17, 28)
                            'antenna serial number
                            xAntSer = Mid(BB3(j), 45, 20)
                            Exit For
                        End If
                    Next j
                End If

                'find an 80
                If CC Is Nothing = True Then
                    xDesig = Space(30)
                Else
                    For j = LBound(CC) To UBound(CC)
                        ' The 80 line is chosen by the 4-character SSN in columns 11-14, not by a
                        ' sequence key.
                        If Mid(CC(j), 11, 4) = xSSN Then
                            'designation
                            xDesig = Mid(CC(j), 15, 30)
                            Exit For
                        End If

                    Next j
                End If

                ' The occupation is assumed to be laid out in order: the *25* line, any number of
                ' *26* lines, then a line holding the start time and heights, then a line holding
                ' the stop time. Moving i forward here also means the outer loop resumes after
                ' these lines.
                i = i + 1
                Do While Mid(BB1(i), 7, 4) = "*26*"
                    i = i + 1
                Loop

                'start time
                xSt = Mid(BB1(i), 21, 4)
                xArpHi = Mid(BB1(i), 56, 5)
                xL1Hi = Mid(BB1(i), 25, 5)
                ' Fmt3 is called with width 5 only when Mid returned fewer than 5 characters,
                ' which happens when the line ends before column 60 (or 29 for L1).
                If Len(xArpHi) < 5 Then
                    xArpHi = modWriteDesc.Fmt3(xArpHi, 5)
                End If
                If Len(xL1Hi) < 5 Then
                    xL1Hi = modWriteDesc.Fmt3(xL1Hi, 5)
                End If

                ' The stop time is taken from the line right after the start line, in the same
                ' columns 21-24.
                i = i + 1
                'stop time
                xSp = Mid(BB1(i), 21, 4)

                ' Each value is joined with two spaces. Values found by lookup keep their full
                ' fixed widths, but a lookup array that exists with no matching line leaves "" and
                ' shifts the columns after it.
                RPTLine = RPTLine & xDesig _
                    & "  " & xSSN _
                    & "  " & x4CID _
                    & "  " & xSess _
                    & "  " & xSt _
                    & "  " & xSp _
                    & "  " & xAntType _
                    & "  " & xAntSer _
                    & "  " & xArpHi _
                    & "  " & xL1Hi _
                    & "  " & xRecSer _
                    & "  " & xRecType _
                    & vbCrLf
            End If
            ' The reset runs after every line, so an unmatched lookup for one occupation can never
            ' reuse the value found for the previous one.
            xDesig = "" : xSSN = "" : x4CID = "" : xSess = "" : xSt = "" : xSp = ""
            xAntType = "" : xAntSer = "" : xArpHi = "" : xL1Hi = "" : xRecSer = "" : xRecType = ""
        Next i
    End Sub

    Private Sub mnuExpHistText_Click(sender As System.Object, e As System.EventArgs) Handles mnuExpHistText.Click

    End Sub

    ''' <summary>
    ''' Rewrites records in place in the random-access .des file, one record of Len(Desc) bytes at a
    ''' time, leaving every other field of the record unchanged.
    ''' </summary>
    Private Sub mnuRemCoOutUS_Click(sender As System.Object, e As System.EventArgs) Handles mnuRemCoOutUS.Click
        'look through all descs, if the state is in Canada or Mexico
        'set the country and remove the county
        Dim F As Short
        Dim R As Integer
        Dim RecLen As Integer
        Dim Count As Integer
        Dim X As Integer

        On Error GoTo ErrHandler

        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        RecLen = Len(Desc)
        ' The record count is the file length over the record size, rounded by CInt; for example,
        ' 1000 bytes with 200-byte records gives R = 5, so records 2 to 5 are checked and record 1
        ' is never touched.
        R = CInt(FileLen(DesFile) / RecLen)
        If R > 1 Then
            F = FreeFile()
            FileOpen(F, DesFile, OpenMode.Random, , , RecLen)
            For X = 2 To R
                ClearDescVariable()
                FileGet(F, Desc, X)
                Select Case Desc.State
                    Case "AB", "BC", "CD", "MB", "NB", "NF", "NN", "NS", "NW", "ON", "PE", _
                         "PQ", "SK", "YK"
                        'Canada
                        If Desc.Country <> "CA" Or Trim(RemNull(Desc.County)) <> "" Then
                            Desc.Country = "CA"
                            Desc.County = ""
                            ' Count is the number of records rewritten. That includes records
                            ' whose county was already blank but whose country differed.
                            Count += 1
                            FilePut(F, Desc, X)
                        End If
                    Case "AG", "BN", "BS", "CC", "CH", "CL", "CM", "CZ", "DF", "DU", "GB", _
                         "GR", "HD", "JL", "MC", "MF", "MJ", "MX", "NA", "NL", "OX", _
                         "PU", "QA", "QR", "SB", "SI", "TB", "TL", "TM"
                        'Mexico
                        If Desc.Country <> "MX" Or Trim(RemNull(Desc.County)) <> "" Then
                            Desc.Country = "MX"
                            Desc.County = ""
                            Count += 1
                            FilePut(F, Desc, X)
                        End If

                End Select

            Next X
            FileClose(F)
        End If
        MsgBox(Count.ToString & " Counties removed.")
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub mnuListRecByAgcy_Click(sender As System.Object, e As System.EventArgs) Handles mnuListRecByAgcy.Click
        'list recoveries by agency
        Dim Agency As String = ""

        On Error GoTo ErrHandler

        ' The agency entered is upper-cased here, but the stored symbol is not, so only symbols
        ' stored in upper case can match.
        Agency = UCase(InputBox("Enter Agency", "List Recoveries by Agency", "NGS"))

        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        ListRecoveriesByAgency(Agency)
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    ''' <summary>The work of NGS Tools > List > Recoveries by Agency for the agency asked: the records it
    ''' recovered, with their e-mail addresses, in a text viewer.</summary>
    Friend Sub ListRecoveriesByAgency(ByVal Agency As String)
        Dim BB1() As String
        Dim F As Short
        Dim R As Integer
        Dim RecLen As Integer
        Dim X As Integer
        Dim Rpt As String = ""

        ' Like the county cleanup, this reads records 2 to R; when the file holds one record or
        ' less, nothing is shown and no message appears.
        RecLen = Len(Desc)
        R = CInt(FileLen(DesFile) / RecLen)
        If R > 1 Then
            F = FreeFile()
            FileOpen(F, DesFile, OpenMode.Random, , , RecLen)
            Rpt = "SSN   AGENCY  EMAIL ADDRESS" & vbCrLf & vbCrLf

            For X = 2 To R
                FileGet(F, Desc, X)
                ReDim Preserve BB1(X - 2)
                ' The stored symbol has nulls and spaces removed only for the comparison; the
                ' report prints the raw fixed-width fields.
                If Trim(RemNull(Desc.RcvrAgcySymbol)) = Agency Then
                    Rpt = Rpt & Desc.SSNum & "  " & Desc.RcvrAgcySymbol & "  " _
                        & Desc.SubmitEmail & vbCrLf
                End If

            Next X
            FileClose(F)

            ' The report opens in the viewer even when no record matched, in which case it
            ' contains only the header.
            ViewFile(Rpt, False, 0, "Recoveries by Agency", "N", False, False, False, "txt")

        End If
    End Sub

End Class
