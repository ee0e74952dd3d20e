Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Bluebook files: GEODDESC/unified description files (.ha/.lst, the layout written by File >
''' Export > GEODDESC), HZTLOBS B-files (*80* position and *86* height records, the layout of
''' bfile.86), OPUS B-files and VERTOBS .hgz files (*30* records).
''' </summary>
Public Module modBluebook

    ''' <summary>The record code ("10" of "*10*") of a Bluebook line; a line without the 6-character
    ''' sequence number is shifted so its fields sit in the same columns.</summary>
    Private Function BbkCode(ByRef Line As String) As String
        ' A record written without the 6-character sequence number, such as "*10*0001…", gets six
        ' leading blanks so its code lands at columns 8-9 as in "000010*10*0001…"; Line is ByRef,
        ' so the caller's copy is shifted too and its later column reads line up for both layouts.
        If Mid(Line, 1, 1) = "*" And Mid(Line, 4, 1) = "*" Then Line = Space(6) & Line
        If Mid(Line, 7, 1) = "*" And Mid(Line, 10, 1) = "*" Then Return Mid(Line, 8, 2)
        Return ""
    End Function

    ''' <summary>Writes a mark to the open .des; one without an SSN gets the next one above MaxSSN.</summary>
    Private Sub PutMark(ByVal fn As Integer, ByRef d As DescRecord, ByVal Map As Dictionary(Of Integer, Integer), ByRef MaxSSN As Integer)
        ' A blank, zero or non-numeric SSN takes the next free number: with MaxSSN 57 the mark
        ' becomes "0058".
        If Val(RemNull(d.SSNum)) <= 0 Then d.SSNum = (MaxSSN + 1).ToString("0000")
        ' Normalizes the SSN text, so "12" is written as "0012" and the text agrees with its
        ' numeric key.
        d.SSNum = CInt(Val(d.SSNum)).ToString("0000")
        ' Keeps MaxSSN at the highest SSN written: a mark with SSN 0100 raises it from 58 to 100,
        ' and the next unnumbered mark gets 0101.
        MaxSSN = Math.Max(MaxSSN, CInt(Val(d.SSNum)))
        PutDesc(fn, d, Map)
    End Sub

    ''' <summary>Imports the GEODDESC/unified description file BbkFile into DesFile: each *10*
    ''' record starts a mark (*13*, *15*, *20*, *26*, *28*, *29*, *30* fill it in; marks get
    ''' gblCountry; an existing SSN is overwritten). When DesFile is new or empty the project
    ''' records (title line, *00*, *01*-*09*) become its header.</summary>
    Public Sub ImportBlueBook(ByRef ErrMsg As String)
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer
        Dim d As DescRecord = Nothing, inMark As Boolean, p As Integer, wasEmpty As Boolean
        ' Fixed-column buffer for the header text; it ends up, right-trimmed, as the text of the
        ' SSN 0000 record.
        Dim dt As String = Space(1242)
        ' Start columns in dt for the 70-character text of records *01* to *09*, indexed by the
        ' record code; entry 0 is not used.
        Dim textPos() As Integer = {0, 140, 211, 281, 351, 421, 492, 562, 632, 701}
        ErrMsg = ""
        Try
            Dim lines() As String = File.ReadAllLines(BbkFile)
            ' A file without any *10* record is refused before DesFile is opened, so DesFile is
            ' left untouched.
            If Not lines.Any(Function(x) BbkCode(x) = "10") Then ErrMsg = BbkFile & " holds no description (*10*) records." : Exit Sub
            fn = OpenDesMap(DesFile, map, mx)
            ' A zero length means DesFile is new or empty; only then is the header record written
            ' after the marks.
            wasEmpty = (LOF(fn) = 0)
            For Each l As String In lines
                Dim code As String = BbkCode(l)
                ' The code is taken from the shifted line before padding; the 80 blanks make every
                ' fixed-width read full length, so a Mid statement into dt overwrites all of its
                ' columns even when the source line is short.
                l = l & Space(80)
                Select Case code
                    ' Lines with no "*xx*" frame are skipped.
                    Case ""
                    Case "00"
                        ' Fields of *00* go to header columns 35, 38-44 and 46-49.
                        Mid(dt, 35, 1) = Mid(l, 11, 1) : Mid(dt, 38, 7) = Mid(l, 12, 7) : Mid(dt, 46, 4) = Mid(l, 19, 4)
                    Case "01", "02", "03", "04", "05", "06", "07", "08", "09"
                        ' For "*03*", CInt("03") = 3 selects column 281.
                        Mid(dt, textPos(CInt(code)), 70) = Mid(l, 11, 70)
                    Case "10"
                        ' Each *10* closes the mark before it, so the records that follow belong
                        ' to the newest *10* until the next one.
                        If inMark Then PutMark(fn, d, map, mx)
                        d = EmptyDescRecord() : inMark = True
                        d.SSNum = Mid(l, 11, 4) : d.DRCode = Mid(l, 15, 1) : d.RecCode = Mid(l, 16, 1)
                        ' Hemispheres and coordinates are set only when latitude columns 18-23
                        ' hold something.
                        If Trim(Mid(l, 18, 6)) <> "" Then
                            d.Hemi1 = Mid(l, 17, 1) : d.Latitude = Trim(Mid(l, 18, 6))
                            d.Hemi2 = Mid(l, 24, 1) : d.Longitude = Trim(Mid(l, 25, 7))
                        End If
                        d.OHt = Trim(Mid(l, 32, 5))
                        d.State = Mid(l, 47, 2) : d.County = Trim(Mid(l, 49, 20))
                        ' A "P" in column 69 marks a satellite mark and moves the application code
                        ' one column right, to 70-72; otherwise it is read from 69-71.
                        If Mid(l, 69, 1) = "P" Then d.Satellite = "Y" : d.Application = Trim(Mid(l, 70, 3)) Else d.Application = Trim(Mid(l, 69, 3))
                        d.Pid = Trim(Mid(l, 73, 6))
                        ' A blank gblCountry leaves the country as EmptyDescRecord gave it.
                        If Trim(gblCountry) <> "" Then d.Country = Trim(gblCountry)
                    Case "13"
                        d.Designation = Trim(Mid(l, 11, 40)) : d.UdgMkr = Trim(Mid(l, 52, 2))
                        d.UdgMag = Trim(Mid(l, 55, 1)) : d.UdgSet = Trim(Mid(l, 57, 2))
                    Case "15" : d.Alias_Renamed = Trim(Mid(l, 11, 40))
                    Case "20"
                        ' The agency symbol starts just after a "/" in column 11 or 12: with the
                        ' slash in column 12, p = 2 and the symbol is read from column 13.
                        p = InStr(Mid(l, 11, 2), "/")
                        If p > 0 Then
                            d.MonAgcySymbol = Trim(Mid(l, 11 + p, 6)) : d.MonDate = Trim(Mid(l, 33, 4)) : d.MonCOP = Trim(Mid(l, 37, 3))
                        End If
                        ' The same rule applied to the recovery fields, with the slash in column
                        ' 42 or 43.
                        p = InStr(Mid(l, 42, 2), "/")
                        If p > 0 Then
                            d.RcvrAgcySymbol = Trim(Mid(l, 42 + p, 6)) : d.RcvrDate = Trim(Mid(l, 64, 8))
                            d.RcvrCOP = Trim(Mid(l, 72, 3)) : d.Condition = Trim(Mid(l, 77, 1))
                        End If
                    Case "26"
                        d.SurfSet = Mid(l, 11, 2) : d.SurfSetPhrase = Trim(Mid(l, 14, 32)) : d.SurfMkr = Trim(Mid(l, 46, 2))
                        d.SurfMag = Trim(Mid(l, 49, 1)) : d.StabOver = Trim(Mid(l, 51, 1)) : d.LogoAgcyCode = Trim(Mid(l, 54, 6))
                    Case "28" : d.Stamping = Trim(Mid(l, 11, 50))
                    Case "29"
                        d.RPUnits = Trim(Mid(l, 11, 2)) : d.RPDepth = Trim(Mid(l, 15, 4)) : d.SleeveDepth = Trim(Mid(l, 19, 4))
                        d.RFP = Trim(Mid(l, 23, 1)) : d.RFPHeight = Trim(Mid(l, 24, 4))
                    ' Each *30* line is joined to the text so far with one blank; the outer Trim
                    ' drops the leading blank the first line would get.
                    Case "30" : d.DescriptiveText = Trim(d.DescriptiveText & " " & Trim(Mid(l, 11)))
                    Case Else
                        ' the title record "*<order>*GEODDESC<agency symbol>", agency name from column 25
                        If Not inMark And Trim(Mid(l, 11)) <> "" Then
                            ' Only before the first *10*: the record code, agency symbol and
                            ' agency name go to header columns 50-51, 53-58 and 59-106, the same
                            ' columns ExportBfl reads back for its title record.
                            Mid(dt, 50, 2) = code : Mid(dt, 53, 6) = Mid(l, 19, 6) : Mid(dt, 59, 48) = Mid(l, 25, 48)
                        End If
                End Select
            Next
            ' The last mark has no following *10* to close it.
            If inMark Then PutMark(fn, d, map, mx)
            If wasEmpty Then
                d = EmptyDescRecord()
                ' The header is stored as the mark with SSN 0000.
                d.SSNum = "0000" : d.DescriptiveText = RTrim(dt)
                PutDesc(fn, d, map)
            End If
            ' fn is set to 0 after closing, so the Finally block does not close it again; ReIndex
            ' then opens DesFile by name.
            FileClose(fn) : fn = 0
            ReIndex(DesFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = "ImportBlueBook " & BbkFile & ": " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>The lines of a Bluebook file whose record code is Code, padded to 80 columns.</summary>
    Private Function BbkLines(ByVal FileName As String, ByVal Code As String) As List(Of String)
        ' Each call reads the whole file again, so a caller that asks for two codes reads it
        ' twice.
        BbkLines = New List(Of String)
        For Each l As String In File.ReadAllLines(FileName)
            If BbkCode(l) = Code Then BbkLines.Add(l & Space(80))
        Next
    End Function

    ''' <summary>Puts the position of a *80* record (latitude digits 45-55 + hemisphere 56,
    ''' longitude 57-68 + 69) into d as ddmmss.sssss / dddmmss.sssss; False when it has none.</summary>
    Private Function SetBPos(ByRef d As DescRecord, ByVal l As String) As Boolean
        ' Latitude digits sit in columns 45-55 and longitude digits in 57-68, with no decimal
        ' point.
        Dim la As String = Trim(Mid(l, 45, 11)), lo As String = Trim(Mid(l, 57, 12))
        If la = "" Or lo = "" Then Return False
        ' A decimal point goes after the whole seconds: "38483712345" becomes "384837.12345" and
        ' "076021512345" becomes "0760215.12345".
        d.Latitude = Left(la, 6) & If(Len(la) > 6, "." & Mid(la, 7), "") : d.Hemi1 = Mid(l, 56, 1)
        d.Longitude = Left(lo, 7) & If(Len(lo) > 7, "." & Mid(lo, 8), "") : d.Hemi2 = Mid(l, 69, 1)
        Return True
    End Function

    ''' <summary>A B-file height field in millimetres (columns From..From+6) as metres text; "" if blank.</summary>
    Private Function BHt(ByVal l As String, ByVal From As Integer) As String
        If Trim(Mid(l, From, 7)) = "" Then Return ""
        ' Millimetres to metres: "  12345" gives "12.345".
        Return Format(Val(Mid(l, From, 7)) / 1000, "0.000")
    End Function

    ''' <summary>Updates DesFile from an HZTLOBS B-file: *80* records matched by SSN or by
    ''' designation (MatchBy) give designations and positions, *86* records orthometric heights
    ''' (with code, order, class). Unmatched *80* marks are added. Counts: designations changed or
    ''' added, positions, heights.</summary>
    Public Sub ImportBFile(ByVal BFile As String, ByVal MatchBy As String, ByRef nDesig As Integer, ByRef nPos As Integer, ByRef nOrtho As Integer, ByRef ErrMsg As String)
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer, rec As Integer
        Dim d As DescRecord = Nothing, byDesig As New Dictionary(Of String, Integer), bRec As New Dictionary(Of Integer, Integer)
        ' Any MatchBy other than "SSN", in any case, matches marks by upper-cased designation.
        Dim bySSN As Boolean = (UCase(MatchBy) = "SSN")
        ErrMsg = "" : nDesig = 0 : nPos = 0 : nOrtho = 0
        Try
            If BbkLines(BFile, "80").Count + BbkLines(BFile, "86").Count = 0 Then ErrMsg = BFile & " holds no *80* or *86* records." : Exit Sub
            fn = OpenDesMap(DesFile, map, mx)
            If LOF(fn) = 0 Then
                ' Gives an empty DesFile its blank SSN 0000 header record before any mark is
                ' added.
                d = EmptyDescRecord() : d.SSNum = "0000" : PutDesc(fn, d, map)
            End If
            For Each kv As KeyValuePair(Of Integer, Integer) In map
                FileGet(fn, d, kv.Value)
                ' Index from upper-cased designation to record number; when two marks share a
                ' designation, the one met last wins.
                byDesig(UCase(Trim(RemNull(d.Designation)))) = kv.Value
            Next
            For Each l As String In BbkLines(BFile, "80")
                ' The SSN is read from columns 11-14 and the designation from columns 15-44.
                Dim bs As Integer = CInt(Val(Mid(l, 11, 4))), desig As String = Trim(Mid(l, 15, 30))
                rec = 0
                ' TryGetValue sets rec to 0 when nothing matches, which the next test reads as
                ' "add a new mark".
                If bySSN Then map.TryGetValue(bs, rec) Else byDesig.TryGetValue(UCase(desig), rec)
                If rec > 0 Then
                    FileGet(fn, d, rec)
                    ' A mark found by SSN is renamed only when the B-file designation is non-blank
                    ' and differs; a mark found by designation already has that name.
                    If bySSN And desig <> "" And UCase(Trim(RemNull(d.Designation))) <> UCase(desig) Then d.Designation = desig : nDesig += 1
                Else
                    d = EmptyDescRecord()
                    ' If another mark already uses the B-file SSN, the SSN is left blank so that
                    ' PutMark numbers it: with SSN 12 taken and MaxSSN 40, the new mark becomes
                    ' 0041.
                    If Not map.ContainsKey(bs) Then d.SSNum = bs.ToString("0000")
                    d.Designation = desig : nDesig += 1
                End If
                If SetBPos(d, l) Then nPos += 1
                PutMark(fn, d, map, mx)
                ' The record number is looked up by the mark's final SSN, which can differ from
                ' the B-file one.
                rec = map(CInt(Val(d.SSNum)))
                ' bRec lets the *86* records find a renumbered mark by its B-file SSN, and byDesig
                ' lets a later *80* with the same designation reach the same record.
                bRec(bs) = rec : byDesig(UCase(desig)) = rec
            Next
            For Each l As String In BbkLines(BFile, "86")
                Dim bs As Integer = CInt(Val(Mid(l, 11, 4)))
                ' A *86* is applied through its *80* first; matching by SSN falls back to any mark
                ' with that SSN, while matching by designation needs a *80* for the same B-file
                ' SSN. A blank height skips the record.
                If (bRec.TryGetValue(bs, rec) OrElse (bySSN AndAlso map.TryGetValue(bs, rec))) AndAlso BHt(l, 17) <> "" Then
                    FileGet(fn, d, rec)
                    d.OHt = BHt(l, 17)
                    ' Height code, order and class (columns 24, 25, 26) are all three replaced
                    ' when any of them is non-blank.
                    If Trim(Mid(l, 24, 3)) <> "" Then d.OHC = Mid(l, 24, 1) : d.VOrder = Mid(l, 25, 1) : d.VClass = Mid(l, 26, 1)
                    FilePut(fn, d, rec)
                    nOrtho += 1
                End If
            Next
            FileClose(fn) : fn = 0
            ReIndex(DesFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = "ImportBFile " & BFile & ": " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Updates the marks of DesFile whose position is not adjusted (HSource not "A") from
    ''' an OPUS B-file matched by SSN: *80* positions, *86* orthometric (unless VSource "A"), geoid
    ''' (with model) and ellipsoid heights. Returns the four counts.</summary>
    Public Sub UpdatePosByOpusBfile(ByVal BFile As String, ByRef nPos As Integer, ByRef nOrtho As Integer, ByRef nGeoid As Integer, ByRef nEllip As Integer, ByRef ErrMsg As String)
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer, rec As Integer
        Dim d As DescRecord = Nothing
        ErrMsg = "" : nPos = 0 : nOrtho = 0 : nGeoid = 0 : nEllip = 0
        Try
            fn = OpenDesMap(DesFile, map, mx)
            For Each l As String In BbkLines(BFile, "80")
                If map.TryGetValue(CInt(Val(Mid(l, 11, 4))), rec) Then
                    FileGet(fn, d, rec)
                    ' Adjusted positions (HSource "A") are kept, and a *80* without coordinates
                    ' changes nothing.
                    If RemNull(d.HSource) <> "A" AndAlso SetBPos(d, l) Then FilePut(fn, d, rec) : nPos += 1
                End If
            Next
            For Each l As String In BbkLines(BFile, "86")
                If map.TryGetValue(CInt(Val(Mid(l, 11, 4))), rec) Then
                    FileGet(fn, d, rec)
                    ' A mark with an adjusted position takes none of the *86* heights, geoid and
                    ' ellipsoid included.
                    If RemNull(d.HSource) = "A" Then Continue For
                    If BHt(l, 17) <> "" And RemNull(d.VSource) <> "A" Then d.OHt = BHt(l, 17) : nOrtho += 1
                    If BHt(l, 36) <> "" Then
                        d.GHt = BHt(l, 36) : nGeoid += 1
                        ' The geoid model letter sits in column 43, just after the 7-column geoid
                        ' height.
                        If Trim(Mid(l, 43, 1)) <> "" Then d.GModel = Mid(l, 43, 1)
                    End If
                    If BHt(l, 46) <> "" Then d.EHt = BHt(l, 46) : nEllip += 1
                    FilePut(fn, d, rec)
                End If
            Next
        Catch ex As Exception
            ErrMsg = "UpdatePosByOpusBfile " & BFile & ": " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Writes (or with Append adds to) a Bluebook file with an HZTLOBS title record and,
    ''' for each listed SSN of DesFile, its *80* position and *86* height records (bfile.86 layout).</summary>
    Public Sub ExportBfl(ByVal OutFile As String, ByVal StaList() As String, ByVal Append As Boolean, ByRef ErrMsg As String)
        Dim fn As Integer = 0, fo As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer, rec As Integer
        Dim d As DescRecord = Nothing, seq As Integer = 10
        ErrMsg = ""
        Try
            fn = OpenDesMap(DesFile, map, mx)
            ' Record 1 is read as the header; the title record takes its code, agency symbol and
            ' name from the columns ImportBlueBook filled.
            FileGet(fn, d, 1)
            Dim dt As String = Fmt3(RemNull(d.DescriptiveText), 140)
            Dim code As String = Mid(dt, 50, 2)
            fo = FreeFile()
            FileOpen(fo, OutFile, If(Append, OpenMode.Append, OpenMode.Output))
            ' Print without a line end, so the PrintLine below continues the same line, with the
            ' agency name at column 25 and today's date as yyyyMMdd at column 73.
            Print(fo, seq.ToString("000000") & "*" & code & "*HZTLOBS " & Trim(Mid(dt, 53, 6)))
            PrintLine(fo, TAB(25), Trim(Mid(dt, 59, 48)), TAB(73), Date.Today.ToString("yyyyMMdd"))
            For Each s As String In StaList
                ' Listed SSNs that are not in DesFile are skipped.
                If Not map.TryGetValue(CInt(Val(s)), rec) Then Continue For
                FileGet(fn, d, rec)
                ' The sequence numbers step by 10: title 000010, then *80* 000020, *86* 000030,
                ' next *80* 000040.
                seq += 10
                Print(fo, seq.ToString("000000") & "*80*" & Fmt3(RemNull(d.SSNum), 4) & Fmt3(RemNull(d.Designation), 30))
                ' The decimal point is dropped, the reverse of SetBPos: "384837.12345" is written
                ' as "38483712345" from column 45.
                Print(fo, TAB(45), Replace(Trim(RemNull(d.Latitude)), ".", ""), TAB(56), RemNull(d.Hemi1))
                Print(fo, TAB(57), Replace(Trim(RemNull(d.Longitude)), ".", ""), TAB(69), RemNull(d.Hemi2))
                PrintLine(fo, TAB(77), RemNull(d.State))
                seq += 10
                Print(fo, seq.ToString("000000") & "*86*" & Fmt3(RemNull(d.SSNum), 4))
                ' Metres to millimetres, right-justified in 7 columns (the width BHt reads):
                ' "12.345" becomes "  12345" in columns 17-23, with code, order and class from
                ' column 24.
                If Trim(RemNull(d.OHt)) <> "" Then Print(fo, TAB(17), Fmt(Val(d.OHt) * 1000, "######0"), TAB(24), RemNull(d.OHC & d.VOrder & d.VClass))
                If Trim(RemNull(d.GHt)) <> "" Then Print(fo, TAB(36), Fmt(Val(d.GHt) * 1000, "######0") & RemNull(d.GModel))
                If Trim(RemNull(d.EHt)) <> "" Then Print(fo, TAB(46), Fmt(Val(d.EHt) * 1000, "######0"))
                ' Ends the *86* line, which is written even when the mark has no heights.
                PrintLine(fo, "")
            Next
            seq += 10
            ' The closing record repeats the record code of the title line.
            PrintLine(fo, seq.ToString("000000") & "*" & code & "*")
        Catch ex As Exception
            ErrMsg = "ExportBfl " & OutFile & ": " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
            If fo > 0 Then FileClose(fo)
        End Try
    End Sub

    ''' <summary>Creates a .des (replacing any) from the *30* records of a VERTOBS .hgz file (SSN
    ''' 11-14, designation 15-39, elevation 52-61, PID 62-67), one mark per SSN, filled from the NGS
    ''' IDB for marks with a PID. A failed download is returned in ErrMsg; the file is still written.
    ''' The new file becomes DesFile, which the caller's RemNullInDesFile then cleans.</summary>
    Public Sub CreateDesFromHgz(ByVal SrcFile As String, ByVal DesFileName As String, ByVal TimeOut As Integer, ByRef ErrMsg As String)
        Dim fn As Integer = 0, map As Dictionary(Of Integer, Integer) = Nothing, mx As Integer
        Dim marks As New Dictionary(Of Integer, String), pids As New List(Of String)
        Dim idb() As String = Nothing, e2 As String = "", d As DescRecord
        ErrMsg = ""
        Try
            For Each l As String In BbkLines(SrcFile, "30")
                Dim s As Integer = CInt(Val(Mid(l, 11, 4)))
                ' Only the first *30* of each SSN is kept, and lines with a zero or blank SSN are
                ' skipped.
                If s > 0 And Not marks.ContainsKey(s) Then
                    marks(s) = l
                    If isValidPID(Mid(l, 62, 6)) Then pids.Add(UCase(Mid(l, 62, 6)))
                End If
            Next
            If pids.Count > 0 Then
                Dim arr() As String = pids.ToArray
                ' One request fetches the rows for all PIDs; a failure leaves its text in ErrMsg,
                ' and the file is still built.
                GetIDBDataForAllJson(arr, idb, TimeOut, ErrMsg, False)
            End If
            ' Any old file is removed so that the new one starts empty, and DesFile is pointed at
            ' it before it is opened.
            If File.Exists(DesFileName) Then File.Delete(DesFileName)
            DesFile = DesFileName
            fn = OpenDesMap(DesFileName, map, mx)
            d = EmptyDescRecord() : d.SSNum = "0000" : PutDesc(fn, d, map)
            For Each kv As KeyValuePair(Of Integer, String) In marks
                Dim pid As String = UCase(Trim(Mid(kv.Value, 62, 6)))
                d = EmptyDescRecord()
                If idb IsNot Nothing And pid <> "" Then
                    For Each r As String In idb
                        ' The InStr test is a quick filter; the row is taken only when its fifth
                        ' "|" field is exactly the PID.
                        If InStr(r, "|" & pid & "|") > 0 AndAlso Split(r, "|")(4) = pid Then
                            ' LoadDescFromIDB fills the shared Desc, so the caller's Desc is saved
                            ' here and put back after the record is copied out.
                            Dim keep As DescRecord = Desc
                            ClearDescVariable()
                            LoadDescFromIDB(r, "", "", True, False, True, False, e2)
                            d = Desc : Desc = keep
                            Exit For
                        End If
                    Next
                End If
                ' The .hgz SSN always replaces whatever the IDB row gave, and the PID is kept only
                ' when it is valid.
                d.SSNum = kv.Key.ToString("0000") : d.Pid = If(isValidPID(pid), pid, "")
                ' The .hgz designation (columns 15-39) and elevation (columns 52-61) fill only
                ' what the IDB row left blank, and they are all a mark without a row gets.
                If Trim(RemNull(d.Designation)) = "" Then d.Designation = Trim(Mid(kv.Value, 15, 25))
                If Trim(RemNull(d.OHt)) = "" Then d.OHt = Trim(Mid(kv.Value, 52, 10))
                PutMark(fn, d, map, mx)
            Next
        Catch ex As Exception
            ErrMsg = "CreateDesFromHgz " & SrcFile & ": " & ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

End Module
