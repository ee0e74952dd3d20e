Option Strict Off
Option Explicit On
Imports System.IO
Imports Newtonsoft.Json.Linq
''' <summary>
''' D-file (.dsc), .des and SDF file input/output.
''' A D-file is a run of records, each one type character and a body, each followed by CR LF
''' (readers skip any byte that is not a record type). Project: "D" (192 chars), "A" (281),
''' "B" (771) = header text columns 1-139 + 1191-1242, 140-419 and 421-1190. Per mark: "@" (585:
''' SSN in columns 2-5, PID 6-11, designation 13-62, rod/sleeve depths and units 282-293), "G"
''' underground mark (17), "H" reset (58), "J" flags and submitter (84), "L" horizontal position
''' (46), "M" orthometric height (32), "V" tidal VM number (8, one per number), then "T"
''' descriptive text and "K" historical text: 4-digit length + text. Field lists: the *_SPEC below.
''' </summary>
Public Module modFileIO

    Private Const AT_SPEC As String = "SSNum 4,Pid 6,DRCode 1,Designation 50,Alias_Renamed 50,RecCode 1,Condition 1,Country 2,State 2,County 25," &
        "MonAgcySymbol 6,MonDate 8,MonCOP 3,RcvrAgcySymbol 6,RcvrDate 8,RcvrCOP 3,SurfCat 1,SurfMkr 2,SurfMag 1,StabOver 1,SurfSet 2," &
        "SurfSetPhrase 32,LogoAgcyCode 6,Stamping 50,Satellite 1,CORSID 4,Pack 4,RPDepth 4,RPUnits 2,SleeveDepth 4,SlDepthUnits 2,RFP 1," &
        "RFPHeight 4,RFPUnits 2,Application 5,Quad 35,UID 8,SpecCS 5,SPCSZone1 5,SPCSZone2 5,SPCSZone3 5,SPCSZone4 5,SPCSZone5 5,Trans 1," &
        "SetCond 1,SatRptDt 8,RecFileName 22,EHt 8,EDatum 2,EOrder 1,EClass 1,ESource 1,ETech 1,EAdjDt 8,EEpoch 4,GHt 10,GModel 1," &
        "GSource 1,ModGrav 8,GravSigma 8,DynHt 8,OrthoEpoch 9,VObsDt 8,Lat27 12,Lon27 13,Epoch 9,Laplace 6,NRANorth 6,NRAEast 6,NRAh 6," &
        "NRAHorz 6,NRAEllip 6,NRADist 6,CorrNE 6,CorrSn 6"
    Private Const G_SPEC As String = "UdgMkr 2,UdgMag 1,UdgStab 1,UdgSet 2,UdgSetDate 8,UdgCat 1"
    Private Const H_SPEC As String = "RstPid 6,RstDesig 50"
    Private Const J_SPEC As String = "LoadThisDesc 1,Photo 1,DiscrepRun 1,Discrepancy 1,NeighborRun 1,SpellCheck 1,FmtFlag 1,OrigBMDest 1," &
        "Restart 1,Hardware 1,Software 1,SubmitName 30,SubmitEmail 40"
    Private Const L_SPEC As String = "Hemi1 1,Latitude 12,Hemi2 1,Longitude 13,HDat 2,HOrder 1,HClass 1,HSource 1,HTech 1,HAdjDate 8,HObsChk 1"
    Private Const M_SPEC As String = "OHt 10,OHC 1,VDatum 2,VOrder 1,VClass 1,VSource 1,VTech 1,VAdjDt 8,VObsChk 1"
    Private ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)

    ''' <summary>The fixed record length (type character included) of a D-file record type; 0 = variable or not a type.</summary>
    Private Function DRecLen(ByVal c As String) As Integer
        Select Case c
            Case "D" : Return 192
            Case "A" : Return 281
            Case "B" : Return 771
            Case "@" : Return 585
            Case "G" : Return 17
            Case "H" : Return 58
            Case "J" : Return 84
            Case "L" : Return 46
            Case "M" : Return 32
            Case "V" : Return 8
        End Select
        Return 0
    End Function

    ''' <summary>The named fields of d, each padded or cut to its width, joined ("Name width,..." spec).</summary>
    Private Function PackFields(ByVal d As DescRecord, ByVal spec As String) As String
        Dim s As String = ""
        For Each f As String In Split(spec, ",")
            Dim p() As String = Split(f, " ")
            s &= Fmt3(RemNull(GetType(DescRecord).GetField(p(0)).GetValue(d)), CInt(p(1)))
        Next
        Return s
    End Function

    ''' <summary>Fills the named fields of d from the fixed columns of body.</summary>
    Private Sub UnpackFields(ByRef d As DescRecord, ByVal spec As String, ByVal body As String)
        Dim o As ValueType = d, pos As Integer = 1
        For Each f As String In Split(spec, ",")
            Dim p() As String = Split(f, " ")
            GetType(DescRecord).GetField(p(0)).SetValue(o, Fmt3(Mid(body, pos), CInt(p(1))))
            pos += CInt(p(1))
        Next
        d = CType(o, DescRecord)
    End Sub

    ''' <summary>A cleared record (as ClearDescVariable leaves Desc); Desc itself is kept.</summary>
    Friend Function EmptyDescRecord() As DescRecord
        Dim keep As DescRecord = Desc
        ClearDescVariable()
        EmptyDescRecord = Desc
        Desc = keep
    End Function

    ''' <summary>Opens a .des file (Random, Len(Desc)) and maps each SSN to its record number;
    ''' MaxSSN = the highest SSN in it. Returns the file number.</summary>
    Friend Function OpenDesMap(ByVal FileName As String, ByRef Map As Dictionary(Of Integer, Integer), ByRef MaxSSN As Integer) As Integer
        Dim r As DescRecord = Nothing
        Dim fn As Integer = FreeFile()
        FileOpen(fn, FileName, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
        Map = New Dictionary(Of Integer, Integer) : MaxSSN = 0
        For i As Integer = 2 To CInt(LOF(fn) \ Len(Desc))
            FileGet(fn, r, i)
            Dim s As Integer = CInt(Val(RemNull(r.SSNum)))
            If s > 0 Then Map(s) = i : MaxSSN = Math.Max(MaxSSN, s)
        Next
        Return fn
    End Function

    ''' <summary>Writes d to the open .des: SSN 0 as record 1, else over the record of its SSN or
    ''' appended; the map is kept up to date.</summary>
    Friend Sub PutDesc(ByVal fn As Integer, ByVal d As DescRecord, ByVal Map As Dictionary(Of Integer, Integer))
        Dim s As Integer = CInt(Val(RemNull(d.SSNum)))
        Dim i As Integer = 1
        If s > 0 Then
            If Not Map.TryGetValue(s, i) Then i = Math.Max(CInt(LOF(fn) \ Len(Desc)), 1) + 1 : Map(s) = i
        End If
        FilePut(fn, d, i)
    End Sub

    ''' <summary>Parses D-file text: Hdr gets the project header (SSN 0000), Marks one record per "@".</summary>
    Private Sub ParseDText(ByVal s As String, ByRef Hdr As DescRecord, ByVal Marks As List(Of DescRecord))
        Dim p As Integer = 1, n As Integer, body As String, c As String
        Dim cur As DescRecord = Nothing, inMark As Boolean = False
        Dim dt As String = Space(1242)
        Hdr = EmptyDescRecord()
        Do While p <= Len(s)
            c = Mid(s, p, 1)
            n = DRecLen(c)
            If n > 0 Then
                body = Fmt3(Mid(s, p + 1, n - 1), n - 1) : p += n
            ElseIf c = "T" Or c = "K" Then
                n = CInt(Val(Mid(s, p + 1, 4)))
                body = Mid(s, p + 5, n) : p += 5 + n
            Else
                p += 1 : Continue Do
            End If
            Select Case c
                Case "D" : Mid(dt, 1, 139) = body : Mid(dt, 1191, 52) = Mid(body, 140)
                Case "A" : Mid(dt, 140, 280) = body
                Case "B" : Mid(dt, 421, 770) = body
                Case "@"
                    If inMark Then Marks.Add(cur)
                    cur = EmptyDescRecord() : inMark = True
                    UnpackFields(cur, AT_SPEC, body)
                Case "G" : UnpackFields(cur, G_SPEC, body)
                Case "H" : UnpackFields(cur, H_SPEC, body)
                Case "J" : UnpackFields(cur, J_SPEC, body)
                Case "L" : UnpackFields(cur, L_SPEC, body)
                Case "M" : UnpackFields(cur, M_SPEC, body)
                Case "V"
                    If Trim(cur.VMNum) = "" Then
                        cur.VMNum = Left(body, 6)
                    ElseIf Trim(cur.VMNum2) = "" Then
                        cur.VMNum2 = Left(body, 6)
                    ElseIf Trim(cur.VMNum3) = "" Then
                        cur.VMNum3 = Left(body, 6)
                    Else
                        cur.VMNum4 = Left(body, 6)
                    End If
                Case "T" : cur.DescriptiveText = body
                Case "K" : cur.HistoricalText = body
            End Select
        Loop
        If inMark Then Marks.Add(cur)
        Hdr.DescriptiveText = RTrim(dt)
        Hdr.SSNum = "0000"
    End Sub

    ''' <summary>The D-file records of one mark (or, with IsHeader, the project records), CR LF after each.</summary>
    Private Function DRecords(ByVal d As DescRecord, ByVal IsHeader As Boolean) As String
        If IsHeader Then
            Dim dt As String = Fmt3(RemNull(d.DescriptiveText), 1242)
            Return "D" & Left(dt, 139) & Mid(dt, 1191, 52) & vbCrLf & "A" & Mid(dt, 140, 280) & vbCrLf & "B" & Mid(dt, 421, 770) & vbCrLf
        End If
        Dim s As String = "@" & Fmt3(PackFields(d, AT_SPEC), 584) & vbCrLf
        If Trim(RemNull(d.UdgMkr)) <> "" Then s &= "G" & Fmt3(PackFields(d, G_SPEC), 16) & vbCrLf
        If Trim(RemNull(d.RstPid & d.RstDesig)) <> "" Then s &= "H" & Fmt3(PackFields(d, H_SPEC), 57) & vbCrLf
        s &= "J" & Fmt3(PackFields(d, J_SPEC), 83) & vbCrLf
        If Trim(RemNull(d.Latitude)) <> "" Then s &= "L" & Fmt3(PackFields(d, L_SPEC), 45) & vbCrLf
        If Trim(RemNull(d.OHt)) <> "" Then s &= "M" & Fmt3(PackFields(d, M_SPEC), 31) & vbCrLf
        For Each vm As String In New String() {d.VMNum, d.VMNum2, d.VMNum3, d.VMNum4}
            If Trim(RemNull(vm)) <> "" Then s &= "V" & Fmt3(RemNull(vm), 7) & vbCrLf
        Next
        Dim t As String = RTrim(RemNull(d.DescriptiveText))
        s &= "T" & Len(t).ToString("0000") & t & vbCrLf
        t = RTrim(RemNull(d.HistoricalText))
        If t <> "" Then s &= "K" & Len(t).ToString("0000") & t & vbCrLf
        Return s
    End Function

    ''' <summary>Imports a D-file into a .des (created if missing): every mark is written over the
    ''' record with its SSN or appended. WriteHeader (or an empty .des) also writes the project
    ''' header as record 1. The caller reindexes.</summary>
    Public Sub ImportDFile(ByVal DscFile As String, ByVal DesFileName As String, ByVal WriteHeader As Boolean, ByRef ErrMsg As String)
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer
        Dim hdr As DescRecord = Nothing, marks As New List(Of DescRecord)
        ErrMsg = ""
        Try
            Dim s As String = Latin1.GetString(File.ReadAllBytes(DscFile))
            If Left(s, 1) <> "D" Then ErrMsg = DscFile & " is not a D-file." : Exit Sub
            ParseDText(s, hdr, marks)
            fn = OpenDesMap(DesFileName, map, mx)
            If WriteHeader Or LOF(fn) = 0 Then PutDesc(fn, hdr, map)
            For Each d As DescRecord In marks
                If Val(d.SSNum) <= 0 Then d.SSNum = (mx + 1).ToString("0000")
                mx = Math.Max(mx, CInt(Val(d.SSNum)))
                PutDesc(fn, d, map)
            Next
        Catch ex As Exception
            ErrMsg = "ImportDFile: " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>The PIDs of a D-file's marks in file order (0-based, blanks left out; {""} when
    ''' none) and the number of marks.</summary>
    Public Sub GetPIDsFromDFile(ByVal DscFile As String, ByRef Pids() As String, ByRef Count As Short, ByRef ErrMsg As String)
        Dim hdr As DescRecord = Nothing, marks As New List(Of DescRecord), lst As New List(Of String)
        ErrMsg = ""
        Pids = New String(0) {""}
        Count = 0
        Try
            ParseDText(Latin1.GetString(File.ReadAllBytes(DscFile)), hdr, marks)
            For Each d As DescRecord In marks
                If Trim(d.Pid) <> "" Then lst.Add(Trim(d.Pid))
            Next
            Count = CShort(marks.Count)
            If lst.Count > 0 Then Pids = lst.ToArray
        Catch ex As Exception
            ErrMsg = "GetPIDsFromDFile: " & ex.Message
        End Try
    End Sub

    ''' <summary>Checks every description of the D-file open (Binary) as InFileNum against the
    ''' description rules and, for marks with a PID, against the IDB lines ("|UID|DESIG|VM|PID|...",
    ''' may be empty). Problems go to ErrFileNum (nothing is written when there are none); sets
    ''' NumErrs/NumWarn and Count (descriptions checked). NoThreePar skips the three-paragraph check.</summary>
    Public Sub GetDRecords(ByVal InFileNum As Short, ByVal ErrFileNum As Short, ByRef Count As Short, ByVal FileName As String, ByVal IDBData() As String, ByVal NoThreePar As Boolean)
        Dim hdr As DescRecord = Nothing, marks As New List(Of DescRecord)
        Dim idb As New Dictionary(Of String, String()), seenPid As New Dictionary(Of String, String), seenDesig As New Dictionary(Of String, String)
        NumErrs = 0 : NumWarn = 0 : Count = 0
        Try
            Dim b(CInt(LOF(InFileNum)) - 1) As Byte
            If b.Length > 0 Then FileGet(InFileNum, b, 1)
            ParseDText(Latin1.GetString(b), hdr, marks)
            Count = CShort(marks.Count)
            If IDBData IsNot Nothing Then
                For Each l As String In IDBData
                    Dim f() As String = Split(l & "", "|")
                    If UBound(f) >= 11 AndAlso Trim(f(4)) <> "" Then idb(UCase(Trim(f(4)))) = f
                Next
            End If
            For Each d As DescRecord In marks
                Dim msgs As New List(Of String)
                Dim ssn As String = Trim(d.SSNum), pid As String = UCase(Trim(d.Pid)), desig As String = UCase(Trim(d.Designation))
                Dim dr As String = Trim(d.DRCode), rd As String = Trim(d.RcvrDate)
                Dim txt As String = Trim(RemNull(d.DescriptiveText))
                If Not ssn Like "####" OrElse Val(ssn) = 0 Then msgs.Add("E Invalid SSN.")
                If desig = "" Then msgs.Add("E No designation.")
                If InStr("DRN", dr) = 0 Or dr = "" Then msgs.Add("E Invalid D/R/N code [" & dr & "].")
                If pid <> "" And Not isValidPID(pid) Then msgs.Add("E Invalid PID [" & pid & "].")
                If dr = "R" And pid = "" Then msgs.Add("E Recovery without a PID.")
                If dr = "D" And pid <> "" Then msgs.Add("W New description (D) for a mark that has a PID.")
                If pid <> "" Then
                    If seenPid.ContainsKey(pid) Then msgs.Add("E PID also used by SSN " & seenPid(pid) & ".") Else seenPid(pid) = ssn
                End If
                If desig <> "" Then
                    If seenDesig.ContainsKey(desig) Then msgs.Add("W Designation also used by SSN " & seenDesig(desig) & ".") Else seenDesig(desig) = ssn
                End If
                If Trim(d.State) = "" Then msgs.Add("E No state.")
                If Trim(d.County) = "" Then msgs.Add("E No county.")
                If dr = "D" And Trim(d.Latitude) = "" Then msgs.Add("E New mark without a position.")
                If dr = "D" Or dr = "R" Then
                    If Trim(d.Condition) = "" Then msgs.Add("E No condition code.")
                    If Trim(d.RcvrAgcySymbol) = "" Then msgs.Add("E No recovery agency.")
                    If Not isValidDate(rd) Then
                        msgs.Add("E Invalid recovery date [" & rd & "].")
                    ElseIf rd > Date.Today.ToString("yyyyMMdd") Then
                        msgs.Add("E Recovery date is in the future.")
                    ElseIf dtFirstObs > Date.MinValue AndAlso rd < dtFirstObs.AddYears(-1).ToString("yyyyMMdd") Then
                        msgs.Add("W Recovery date is more than a year before the first observation.")
                    End If
                    If txt = "" Then msgs.Add("E No descriptive text.")
                End If
                If Trim(d.MonDate) <> "" And Not isValidDate(Trim(d.MonDate)) Then msgs.Add("E Invalid setting date [" & Trim(d.MonDate) & "].")
                If dr = "D" And Not NoThreePar And txt <> "" Then
                    Dim np As Integer = 0
                    For Each para As String In Split(Replace(txt, vbCr, ""), vbLf)
                        If Trim(para) <> "" Then np += 1
                    Next
                    If np < 3 Then msgs.Add("E New description has " & np & " paragraph(s), 3 expected.")
                End If
                If pid <> "" And idb.Count > 0 Then
                    If Not idb.ContainsKey(pid) Then
                        msgs.Add("W PID not found in the NGS IDB data.")
                    Else
                        Dim f() As String = idb(pid)
                        If UCase(Trim(f(2))) <> desig Then msgs.Add("E Designation differs from the IDB [" & Trim(f(2)) & "].")
                        If UCase(Trim(f(7))) <> UCase(Trim(d.State)) Then msgs.Add("E State differs from the IDB [" & Trim(f(7)) & "].")
                        If UCase(Trim(f(8))) <> UCase(Trim(d.County)) Then msgs.Add("W County differs from the IDB [" & Trim(f(8)) & "].")
                        If dr = "R" And Trim(f(11)) <> "" And Trim(f(11)) >= rd Then msgs.Add("W Recovery date is not later than the IDB's last recovery [" & Trim(f(11)) & "].")
                    End If
                End If
                If msgs.Count > 0 Then
                    PrintLine(ErrFileNum, "SSN " & ssn & "  " & pid & "  " & Trim(d.Designation))
                    For Each m As String In msgs
                        If Left(m, 1) = "E" Then NumErrs += 1 Else NumWarn += 1
                        PrintLine(ErrFileNum, "    " & If(Left(m, 1) = "E", "ERROR: ", "WARNING: ") & Mid(m, 3))
                    Next
                End If
            Next
        Catch ex As Exception
            PrintLine(ErrFileNum, "ERROR reading " & FileName & ": " & ex.Message)
            NumErrs += 1
        End Try
    End Sub

    ''' <summary>Writes the marks listed (1-based "0007 DESIGNATION", in the given order) of a .des
    ''' file, after its project header, as a D-file.</summary>
    Public Sub ExportDscFile(ByVal DesFileName As String, ByVal Marks() As String, ByVal OutFile As String)
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer
        Dim d As DescRecord = Nothing, rec As Integer
        Dim sb As New Text.StringBuilder
        Try
            fn = OpenDesMap(DesFileName, map, mx)
            If LOF(fn) >= Len(Desc) Then FileGet(fn, d, 1) Else d = EmptyDescRecord()
            sb.Append(DRecords(d, True))
            For i As Integer = 1 To UBound(Marks)
                If map.TryGetValue(CInt(Val(Left(Marks(i) & "", 4))), rec) Then
                    FileGet(fn, d, rec)
                    sb.Append(DRecords(d, False))
                End If
            Next
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
        File.WriteAllText(OutFile, sb.ToString, Latin1)
    End Sub

    ''' <summary>Checks the .des file: a length that is not a whole number of records, or a record
    ''' with a bad SSN, gives an ErrMsg containing "corrupted". Sets gblProjTitle (header text
    ''' columns 140-209), gblState (header or first mark), LastSSN and blnRestart from the header,
    ''' and reindexes.</summary>
    Public Sub ReadFile(ByVal DesFileName As String, ByRef ErrMsg As String)
        Dim fn As Integer = 0, r As DescRecord = Nothing, n As Integer
        ErrMsg = ""
        Try
            If FileLen(DesFileName) = 0 Or FileLen(DesFileName) Mod Len(Desc) <> 0 Then
                ErrMsg = Path.GetFileName(DesFileName) & " is corrupted: its length (" & FileLen(DesFileName) &
                    ") is not a whole number of " & Len(Desc) & "-character records."
                Exit Sub
            End If
            fn = FreeFile()
            FileOpen(fn, DesFileName, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(Desc))
            n = CInt(LOF(fn) \ Len(Desc))
            FileGet(fn, r, 1)
            gblProjTitle = Trim(RemNull(Mid(r.DescriptiveText & "", 140, 70)))
            gblState = Trim(RemNull(r.State))
            LastSSN = CShort(Val(RemNull(r.BoxScore)))
            blnRestart = (RemNull(r.Restart) = "Y")
            For i As Integer = 2 To n
                FileGet(fn, r, i)
                Dim s As String = Trim(RemNull(r.SSNum))
                If s <> "" And Not s Like "####" Then
                    ErrMsg = Path.GetFileName(DesFileName) & " is corrupted: record " & i & " has an invalid SSN."
                    Exit Sub
                End If
                If gblState = "" And s <> "" Then gblState = Trim(RemNull(r.State))
            Next
            FileClose(fn) : fn = 0
            ReIndex(DesFileName, ErrMsg)
        Catch ex As Exception
            ErrMsg = "ReadFile: " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Rewrites DesFile with only its whole, good records: the header (record 1) and each
    ''' mark with a valid, not yet seen SSN. Returns their number and their SSNs, space-separated.</summary>
    Public Sub RepairFile(ByRef RecsSalvaged As Integer, ByRef SSNList As String, ByRef ErrMsg As String)
        Dim fIn As Integer = 0, fOut As Integer = 0, r As DescRecord = Nothing, j As Integer
        Dim tmp As String = DesFile & ".tmp", seen As New List(Of String)
        ErrMsg = "" : RecsSalvaged = 0 : SSNList = ""
        Try
            If File.Exists(tmp) Then File.Delete(tmp)
            Dim n As Integer = CInt(FileLen(DesFile) \ Len(Desc))
            fIn = FreeFile()
            FileOpen(fIn, DesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(Desc))
            fOut = FreeFile()
            FileOpen(fOut, tmp, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
            For i As Integer = 1 To n
                FileGet(fIn, r, i)
                Dim s As String = Trim(RemNull(r.SSNum))
                If i = 1 Or (s Like "####" AndAlso Val(s) > 0 AndAlso Not seen.Contains(s)) Then
                    j += 1
                    FilePut(fOut, r, j)
                    If i > 1 Then seen.Add(s)
                End If
            Next
            FileClose(fIn, fOut) : fIn = 0 : fOut = 0
            File.Copy(tmp, DesFile, True)
            File.Delete(tmp)
            RecsSalvaged = seen.Count
            SSNList = Join(seen.ToArray, " ")
        Catch ex As Exception
            ErrMsg = "RepairFile: " & ex.Message
        Finally
            If fIn > 0 Then FileClose(fIn)
            If fOut > 0 Then FileClose(fOut)
        End Try
    End Sub

    ''' <summary>Reads a variable-length record body (4-digit length, then the text) from a Binary file.</summary>
    Public Sub GetVarString(ByRef Buf As String, ByVal FileNum As Short)
        Dim n As String = ""
        GetFixedString(n, 4, FileNum)
        Buf = ""
        If Val(n) > 0 Then GetFixedString(Buf, CShort(Val(n)), FileNum)
    End Sub

    ''' <summary>Appends the marks of another .des to the .des open (Random) as OutFileNum. Unless
    ''' DisregardSSN, a mark whose SSN is already used gets the next free SSN above the highest.</summary>
    Public Sub MergeFile(ByVal OutFileNum As Short, ByVal InFile As String, ByVal DisregardSSN As Boolean, ByRef ErrMsg As String)
        Dim fIn As Integer = 0, r As DescRecord = Nothing, used As New HashSet(Of Integer), mx As Integer
        Dim n As Integer = CInt(LOF(OutFileNum) \ Len(Desc))
        ErrMsg = ""
        Try
            For i As Integer = 2 To n
                FileGet(OutFileNum, r, i)
                If Val(RemNull(r.SSNum)) > 0 Then used.Add(CInt(Val(RemNull(r.SSNum))))
            Next
            If used.Count > 0 Then mx = used.Max
            fIn = FreeFile()
            FileOpen(fIn, InFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(Desc))
            For i As Integer = 2 To CInt(LOF(fIn) \ Len(Desc))
                FileGet(fIn, r, i)
                Dim s As Integer = CInt(Val(RemNull(r.SSNum)))
                If s = 0 Then Continue For
                If Not DisregardSSN And used.Contains(s) Then
                    s = mx + 1
                    If s > 9999 Then ErrMsg = "No free SSN left for " & Trim(RemNull(r.Designation)) & "." : Exit For
                End If
                r.SSNum = s.ToString("0000")
                used.Add(s) : mx = Math.Max(mx, s)
                n += 1
                FilePut(OutFileNum, r, n)
            Next
        Catch ex As Exception
            ErrMsg = "MergeFile " & InFile & ": " & ex.Message
        Finally
            If fIn > 0 Then FileClose(fIn)
        End Try
    End Sub

    ''' <summary>Imports the marks of an SDF .json file (an array of mark objects, or an object
    ''' holding one) into a .des: keys are Desc field names or IDB JSON names (PID, DESIGNATION,
    ''' NAD_83_LAT...); a mark without SSN gets the next free one. Existing SSNs are overwritten.
    ''' WriteHeader (or an empty .des) also writes a blank header.</summary>
    Public Sub ImportSDFFile(ByVal SDFFile As String, ByVal DesFileName As String, ByVal WriteHeader As Boolean, ByRef ErrMsg As String)
        Dim names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"SSN", "SSNum"}, {"ALIAS", "Alias_Renamed"}, {"VM_NO", "VMNum"}, {"COUNTY_NAME", "County"}, {"SETTING_AGENCY", "MonAgcySymbol"},
            {"SETTING_DATE", "MonDate"}, {"RECOVERY_DATE", "RcvrDate"}, {"RECOVERY_AGENCY", "RcvrAgcySymbol"}, {"SAT_USE", "Satellite"},
            {"MARKER_TYPE", "SurfMkr"}, {"MAGNETIC_CODE", "SurfMag"}, {"STABILITY", "StabOver"}, {"SETTING_CODE", "SurfSet"},
            {"SPEC_SET_PHRASE", "SurfSetPhrase"}, {"LOGO", "LogoAgcyCode"}, {"UDG_MARK_TYPE", "UdgMkr"}, {"UDG_MAG_CODE", "UdgMag"},
            {"UDG_STABILITY", "UdgStab"}, {"UDG_SET_CODE", "UdgSet"}, {"UDG_SET_DATE", "UdgSetDate"}, {"ROD_PIPE_DEPTH", "RPDepth"},
            {"SLEEVE_DEPTH", "SleeveDepth"}, {"NAD_83_LAT", "Latitude"}, {"NAD_83_LON", "Longitude"}, {"LAT", "Latitude"},
            {"LON", "Longitude"}, {"NAD_27_LAT", "Lat27"}, {"NAD_27_LON", "Lon27"}, {"POS_SOURCE", "HSource"}, {"POS_QUALITY", "HOrder"},
            {"POS_TECH", "HTech"}, {"DESCRIPTION", "DescriptiveText"}, {"TEXT", "DescriptiveText"}, {"ELEVATION", "OHt"}}
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer
        ErrMsg = ""
        Try
            Dim tok As JToken = JToken.Parse(File.ReadAllText(SDFFile))
            If tok.Type <> JTokenType.Array Then tok = CType(tok, JContainer).Descendants().FirstOrDefault(Function(t) t.Type = JTokenType.Array)
            If tok Is Nothing Then ErrMsg = "No marks found in " & SDFFile & "." : Exit Sub
            fn = OpenDesMap(DesFileName, map, mx)
            If WriteHeader Or LOF(fn) = 0 Then
                Dim h As DescRecord = EmptyDescRecord()
                h.SSNum = "0000"
                PutDesc(fn, h, map)
            End If
            For Each m As JObject In tok.Children(Of JObject)()
                Dim o As ValueType = EmptyDescRecord()
                For Each p As JProperty In m.Properties
                    Dim fname As String = If(names.ContainsKey(p.Name), names(p.Name), p.Name)
                    Dim f As Reflection.FieldInfo = GetType(DescRecord).GetField(fname, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                    If f Is Nothing OrElse p.Value.Type = JTokenType.Object OrElse p.Value.Type = JTokenType.Array Then Continue For
                    Dim v As String = Trim(p.Value.ToString)
                    If (f.Name = "Latitude" Or f.Name = "Longitude") AndAlso v Like "[NSEWnsew]*" Then
                        GetType(DescRecord).GetField(If(f.Name = "Latitude", "Hemi1", "Hemi2")).SetValue(o, UCase(Left(v, 1)))
                        v = Mid(v, 2)
                    End If
                    f.SetValue(o, v)
                Next
                Dim d As DescRecord = CType(o, DescRecord)
                If Val(d.SSNum) <= 0 Then mx += 1 : d.SSNum = mx.ToString("0000") Else d.SSNum = CInt(Val(d.SSNum)).ToString("0000")
                mx = Math.Max(mx, CInt(Val(d.SSNum)))
                PutDesc(fn, d, map)
            Next
        Catch ex As Exception
            ErrMsg = "ImportSDFFile: " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

End Module
