' Menu handlers and worker routines that cross-check and renumber fixed-column text files. A
' BFile's *25* records pair a number (columns 11-14) with a four-character code (columns 21-24),
' and its *80* records carry names. A GFile's C records hold two numbers (columns 2-5 and 6-9)
' with their codes (65-68 and 75-78), and a serfil lists one code and number per line. Each click
' handler picks files with OFD1, remembers the BFile folder as LastDesDirectory and passes the
' paths or lines to its worker, which reads with FTA, builds number-indexed code tables and
' reports through ATF, STF or ViewFile. One more handler lists NAD 27 and NAD 83 positions from
' the random-access DesFile.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Private Sub mnuRenumGFileUsingBFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenumGFileUsingBFile.Click
        Dim Btxt As String = ""
        Dim GFile As String = ""
        Dim Path As String = ""
        Dim Result As String = ""

        On Error GoTo Err

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open BFile"
            .Multiselect = False
            .FileName = ""
            ' The LastDesDirectory setting seeds both dialogs, and only the BFile's folder is
            ' saved back, just below.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With
        Btxt = OFD1.FileName
        Path = System.IO.Path.GetDirectoryName(OFD1.FileName) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", Path)

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open GFile"
            .Multiselect = False
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With
        GFile = OFD1.FileName
        ' Nothing is renumbered unless both dialogs were accepted, because either Cancel leaves
        ' the handler before this call.
        RenumGFileUsingBFile(Btxt, GFile)
        Exit Sub
' Result is never assigned in this handler, so the message shows only the error description.
Err:
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Result)
        SaveErrorInfo(Err.Description, Result, Me.Name, "mnuRenumGFileUsingBFile.Click")
    End Sub

    ''' <summary>The work of Renumber GFile Using BFile on the chosen BFile and GFile.</summary>
    Friend Sub RenumGFileUsingBFile(ByVal Btxt As String, ByVal GFile As String)

        Dim Barray() As String, Garray() As String, Serfil() As String
        Dim BSum As Integer, Bnum As Integer, MaxNum As Integer
        Dim Result As String = ""
        Dim I As Int32, J As Int32, K As Int32
        Dim BSSN As String = ""
        Dim BpidNum As String = ""
        Dim GSSN As String = ""
        Dim GpidNum As String
        Dim S As String = ""
        Dim FileFormat As String = ""
        Dim Msg As String = ""
        Dim ChgNum As Integer = 0
        Dim RenumFile As String = ""

        On Error GoTo Err

        ' FileFormat is overwritten by the second read, so the GFile is written back below in the
        ' format FTA reported for it.
        FTA(Btxt, Barray, FileFormat, Result, False)
        RenumFile = GFile & "_Renum.txt"
        FTA(GFile, Garray, FileFormat, Result, False)

        ' MaxNum scans every GFile line, not just C records, so that Serfil can later be grown to
        ' cover any number a C record may index.
        For J = LBound(Garray) To UBound(Garray)
            If Val(Mid$(Garray(J), 2, 4)) > MaxNum Then
                MaxNum = Val(Mid$(Garray(J), 2, 4))
            End If
            If Val(Mid$(Garray(J), 6, 4)) > MaxNum Then
                MaxNum = Val(Mid$(Garray(J), 6, 4))
            End If
        Next J
        Cursor.Current = Cursors.WaitCursor
        For J = LBound(Barray) To UBound(Barray)
            ' Serfil(n) holds the code of the *25* record numbered n. For example, "0012" in
            ' columns 11-14 with ABCD in columns 21-24 sets Serfil(12) = "ABCD", and a later
            ' record with the same number overwrites it.
            If Mid(Barray(J), 7, 4) = "*25*" Then
                Bnum = Val(Mid$(Barray(J), 11, 4))
                If Bnum > BSum Then
                    BSum = Bnum
                    ' ReDim Preserve grows the table only when a higher number appears, keeping
                    ' the codes already stored at lower indexes.
                    ReDim Preserve Serfil(BSum)
                End If
                Serfil(Bnum) = Mid$(Barray(J), 21, 4)
            End If
        Next J
        ' Growing to MaxNum keeps the lookups Serfil(Val(BpidNum)) and Serfil(Val(GpidNum)) below
        ' within bounds for any number found in the GFile.
        If MaxNum > UBound(Serfil) Then
            ReDim Preserve Serfil(MaxNum)
        End If
        ' In each C record, both number/code pairs are checked against the table. Where the code
        ' stored for that number differs, the table is searched for the record's code and the
        ' number is replaced by the index found.
        For J = LBound(Garray) To UBound(Garray)
            If Strings.Left(Garray(J), 1) = "C" Then
                BpidNum = Mid$(Garray(J), 2, 4)
                GpidNum = Mid$(Garray(J), 6, 4)
                BSSN = Mid$(Garray(J), 65, 4)
                GSSN = Mid$(Garray(J), 75, 4)

                If BSSN <> Serfil(Val(BpidNum)) Then
                    For K = LBound(Serfil) To UBound(Serfil)
                        If Serfil(K) = BSSN Then
                            ' Mid$ as a statement overwrites the four characters in place, so line
                            ' length and other columns are kept. Example: 0007 in columns 2-5 with
                            ' ABCD in 65-68, where Serfil(12) is ABCD but Serfil(7) is not,
                            ' becomes 0012.
                            Mid$(Garray(J), 2, 4) = K.ToString("0000")
                            ChgNum += 1
                            ' The lowest matching index wins, and a code absent from the table
                            ' leaves the number unchanged and uncounted.
                            Exit For
                        End If
                    Next K
                End If
                If GSSN <> Serfil(Val(GpidNum)) Then
                    For K = LBound(Serfil) To UBound(Serfil)
                        If Serfil(K) = GSSN Then
                            Mid$(Garray(J), 6, 4) = K.ToString("0000")
                            ' ChgNum counts renumbered fields, so a record whose two numbers both
                            ' change adds two.
                            ChgNum += 1
                            Exit For
                        End If
                    Next K
                End If
            End If
        Next J
        ' The renumbered lines replace the GFile itself, while the count goes to a separate GFile
        ' & "_Renum.txt" that is then opened for viewing.
        ATF(GFile, Garray, FileFormat, Result, 0)
        If Result = "" Then
            Cursor.Current = Cursors.Default
            Msg &= vbCrLf & ChgNum.ToString & " C Records changed" & vbCrLf
            STF(RenumFile, Msg, Result)
            ' ATF and STF report failure only through Result, so it is routed to the same handler,
            ' where Err.Description may be empty.
            If Result <> "" Then GoTo Err
            ViewFile(RenumFile, True)
        Else
            GoTo Err
        End If
        Exit Sub
Err:
        ' FileClose with no arguments closes every file opened with FileOpen.
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Result)
        SaveErrorInfo(Err.Description, Result, Me.Name, "mnuRenumGFileUsingBFile.Click")
    End Sub
    Private Sub mnuRecBGSFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecBGSFiles.Click
        Dim Result As String = ""
        Dim BFile As String = ""
        Dim GFile As String = ""
        Dim SerfilFile As String = ""
        Dim Path As String = ""

        On Error GoTo Err

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open BFile"
            .Multiselect = False
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With
        BFile = OFD1.FileName
        Path = System.IO.Path.GetDirectoryName(OFD1.FileName) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", Path)

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open GFile"
            .Multiselect = False
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With
        GFile = OFD1.FileName

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open Serfil"
            .Multiselect = False
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With
        SerfilFile = OFD1.FileName
        ' All three files must be chosen; the BFile's folder seeds the GFile and serfil dialogs.
        ReconcileBGSFiles(BFile, GFile, SerfilFile)
        Exit Sub
Err:
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Result)
        SaveErrorInfo(Err.Description, Result, Me.Name, "mnuRecBGSFiles.Click")
    End Sub

    ''' <summary>The work of Reconcile B/G/Ser Files on the chosen BFile, GFile and Serfil.</summary>
    Friend Sub ReconcileBGSFiles(ByVal BFile As String, ByVal GFile As String, ByVal SerfilFile As String)
        Dim Barray() As String, Garray() As String, Serfil() As String, SerfilPIDList() As String
        Dim Result As String = ""
        Dim FileFormat As String = ""
        Dim S As String = ""
        Dim BVal As Integer = 0

        On Error GoTo Err

        Dim J As Int32, K As Int32

        ' BVal becomes the largest number in the BFile *25* records and the GFile C records, so
        ' SerfilPIDList can be indexed by any of them.
        FTA(BFile, Barray, FileFormat, Result, False)

        For J = LBound(Barray) To UBound(Barray)
            If Mid(Barray(J), 7, 4) = "*25*" Then
                K = Val(Mid$(Barray(J), 11, 4))
                If K > BVal Then BVal = K
            End If
        Next J

        FTA(GFile, Garray, FileFormat, Result, False)

        For J = LBound(Garray) To UBound(Garray)
            If Strings.Left(Garray(J), 1) = "C" Then
                If Val(Mid$(Garray(J), 2, 4)) > BVal Then
                    BVal = Val(Mid$(Garray(J), 2, 4))
                End If
                If Val(Mid$(Garray(J), 6, 4)) > BVal Then
                    BVal = Val(Mid$(Garray(J), 6, 4))
                End If
            End If
        Next J

        ' Serfil lines are read in the layout CreateSerfil writes, with the code in columns 1-4
        ' and its number in columns 8-11.
        FTA(SerfilFile, Serfil, FileFormat, Result, False)

        ' SerfilPIDList(n) holds the serfil code for number n. A serfil number above BVal grows
        ' the list, and a repeated number keeps the last line's code.
        ReDim SerfilPIDList(BVal)
        For J = LBound(Serfil) To UBound(Serfil)
            K = Val(Mid$(Serfil(J), 8, 4))
            If K > BVal Then
                BVal = K
                ReDim Preserve SerfilPIDList(K)
            End If
            SerfilPIDList(K) = Strings.Left(Serfil(J), 4)
        Next J
        For J = LBound(Barray) To UBound(Barray)
            If Mid(Barray(J), 7, 4) = "*25*" Then
                K = Val(Mid$(Barray(J), 11, 4))
                ' A number missing from the serfil indexes an unset slot, so any non-empty code in
                ' the record is reported as a mismatch.
                If Mid(Barray(J), 21, 4) <> SerfilPIDList(K) Then
                    ' The report gives the record's number from columns 11-14 and its position J +
                    ' 1 in the line array.
                    S &= "Bfile/Serfil mismatch - BFile SSN: " & Mid$(Barray(J), 11, 4) & "  Bfile record number: " & (J + 1).ToString & vbCrLf
                End If
            End If
        Next J
        For J = LBound(Garray) To UBound(Garray)
            If Strings.Left(Garray(J), 1) = "C" Then
                ' Both pairs of a C record are checked and reported separately, so one record can
                ' appear twice.
                K = Val(Mid$(Garray(J), 2, 4))
                If Mid$(Garray(J), 65, 4) <> SerfilPIDList(K) Then
                    S &= "GFile/Serfil mismatch - GFile SSN: " & Mid$(Garray(J), 2, 4) & "  Gfile record number: " & (J + 1).ToString & vbCrLf
                End If
                K = Val(Mid$(Garray(J), 6, 4))
                If Mid$(Garray(J), 75, 4) <> SerfilPIDList(K) Then
                    S &= "GFile/Serfil mismatch - GFile SSN: " & Mid$(Garray(J), 6, 4) & "  Gfile record number: " & (J + 1).ToString & vbCrLf
                End If
            End If
        Next J
        ' An empty report means every checked pair agreed with the serfil.
        If S = "" Then
            MsgBox("No mismatches found.")
        Else
            ViewFile(S, False, , "Mismatches Found")
        End If

        Exit Sub
Err:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Result)
        SaveErrorInfo(Err.Description, Result, Me.Name, "mnuRenumGFileUsingBFile.Click")
    End Sub
    Private Sub mnulistNAD27Positions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnulistNAD27Positions.Click
        Dim Result As String = ""

        On Error GoTo Err

        ' With no DesFile loaded, the menu does nothing.
        If DesFile = "" Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim ReturnText As String = "", NADText(0) As String
        Dim FNum As Int16 = FreeFile()
        Dim NText As Int16
        ' Desc records are read by record number from DesFile opened in random mode, with
        ' Len(Desc) as the record length.
        FileOpen(FNum, DesFile, OpenMode.Random, , OpenShare.Shared, Len(Desc))
        ' SSNs whose RecordNumber is 0 are skipped. Lines fill NADText from index 1 in ascending
        ' SSN order, leaving index 0 for the header.
        For SSN = LowSSN To HighSSN
            If RecordNumber(SSN) > 0 Then
                NText += 1
                ReDim Preserve NADText(NText)
                FileGet(FNum, Desc, RecordNumber(SSN))
                ' Fmt3 with these widths lines the fields up under the header below. Hemi1
                ' prefixes both latitudes and Hemi2 both longitudes.
                NADText(NText) = Desc.SSNum & " " & Fmt3(Desc.Pid, 6) & " " _
                    & Fmt3(Desc.Designation, 35) & " "
                NADText(NText) &= Desc.Hemi1 & Fmt3(Desc.Lat27, 12) & " " _
                    & Desc.Hemi2 & Fmt3(Desc.Lon27, 13) & "    " _
                    & Desc.Hemi1 & Fmt3(Desc.Latitude, 12) & " " _
                    & Desc.Hemi2 & Fmt3(Desc.Longitude, 13) & "    " _
                    & Fmt3(Desc.EHt, 8)
            End If
        Next
        FileClose(FNum)
        ' Unless mnuBySSN is checked, the lines are passed to SortStringList; otherwise the
        ' ascending SSN order of the loop remains.
        If mnuBySSN.Checked = False And NText > 0 Then
            SortStringList(NADText, 13)
        End If
        ' The header is placed in slot 0 only after any sort, and Join puts it on the first line.
        NADText(0) = "SSN  PID    DESIGNATION                         " _
            & "NAD 27 LAT    NAD 27 LON        NAD 83 LAT    NAD 83 LON        ELLIP HT"
        ReturnText = Join(NADText, vbCrLf)
        Cursor = Cursors.Default
        ViewFile(ReturnText, False, , "NAD 27/83 Positions")
        Exit Sub
Err:
        ' Errors here are shown in a message box only, without SaveErrorInfo.
        FileClose()
        Cursor = Cursors.Default
        MsgBox(Result & vbCrLf & Err.Description, , "List NAD 27/83 Positions")

    End Sub
    Private Sub mnuCreateSerfilFromBFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateSerfilFromBFile.Click
        Dim Barray() As String, Garray() As String
        Dim BSSN As String = "", BFile As String = "", StnNames As String = "", Result As String = "", Path As String = ""
        Dim I As Int32 = 0
        ReDim Barray(0)
        ReDim Garray(0)

        On Error GoTo Err

        With OFD1
            .Filter = "All Files (*.*)|*.*"
            .Title = "Open BFile"
            .Multiselect = False
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With
        BFile = OFD1.FileName
        ' The BFile lines are read before its folder is saved, and CreateSerfil writes into that
        ' same folder.
        FTA(OFD1.FileName, Barray, StnNames, Result, False)
        Path = System.IO.Path.GetDirectoryName(OFD1.FileName) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", Path)

        CreateSerfil(Barray, Path, Result)
        Exit Sub
Err:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Result)
        SaveErrorInfo(Err.Description, Result, Me.Name, "mnuCreateSerfilFromBFile.Click")
    End Sub

    ''' <summary>The work of Create > Serfil From BFile on the BFile's lines Barray: writes "serfil"
    ''' in the folder Path; ATF's message comes back in Result.</summary>
    Friend Sub CreateSerfil(ByVal Barray() As String, ByVal Path As String, ByRef Result As String)
        Dim Serfil() As String, StnName() As String, SerfilPids() As String
        Dim BVal As Integer = 0, K As Int32 = 0, J As Int32 = 0

        ' BVal becomes the largest number in any *25* or *80* record.
        For J = LBound(Barray) To UBound(Barray)
            If Mid(Barray(J), 7, 4) = "*25*" Or Mid(Barray(J), 7, 4) = "*80*" Then
                K = Val(Mid$(Barray(J), 11, 4))
                If K > BVal Then BVal = K
            End If
        Next J

        ' These arrays are sized from both *25* and *80* numbers, so every record indexes
        ' within StnName and SerfilPids.
        ReDim SerfilPids(BVal)
        ReDim StnName(BVal)
        For J = LBound(Barray) To UBound(Barray)
            ' *25* records give the code from columns 21-24 and *80* records the 30-character name
            ' from column 15, each stored under the record's number.
            If Mid(Barray(J), 7, 4) = "*25*" Then
                K = Val(Mid$(Barray(J), 11, 4))
                SerfilPids(K) = Mid$(Barray(J), 21, 4)
            ElseIf Mid(Barray(J), 7, 4) = "*80*" Then
                K = Val(Mid$(Barray(J), 11, 4))
                StnName(K) = Mid$(Barray(J), 15, 30)
            End If
        Next J

        K = 0
        ' Index 0 is never written. Numbers without a *25* code are left out even if they have a
        ' name, and lines come out in ascending number order.
        For J = 1 To BVal
            If SerfilPids(J) <> "" Then
                ReDim Preserve Serfil(K)
                ' Example: code ABCD for number 12, named "STN A", gives "ABCD   0012
                ' STN A", putting the number in columns 8-11 where ReconcileBGSFiles reads it. A
                ' number with no *80* name ends after the spaces.
                Serfil(K) = SerfilPids(J) & Space(3) & Fmt(J, "0000") & Space(12) _
                    & Trim(StnName(J))
                K += 1
            End If
        Next J
        ' The output name is fixed as serfil in the BFile's folder, written in the DOS format.
        ATF(Path & "serfil", Serfil, "DOS", Result, 0)
    End Sub

End Class
