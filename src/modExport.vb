Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Exports of the open .des file (index listing, index .csv, GPS points of interest, Street Atlas
''' points), hand-held position conversions, printing a text file and the problem-character report.
''' </summary>
Public Module modExport

    ''' <summary>The mark records of DesFile (record 1, the header, and blanked records left out);
    ''' Recs, when given, gets their record numbers.</summary>
    Friend Function ReadMarks(Optional ByVal Recs As List(Of Integer) = Nothing) As List(Of DescRecord)
        Dim lst As New List(Of DescRecord)
        Dim r As DescRecord = Nothing
        Dim fn As Integer = FreeFile()
        FileOpen(fn, DesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(Desc))
        Try
            For i As Integer = 2 To CInt(LOF(fn) \ Len(Desc))
                FileGet(fn, r, i)
                If Trim(RemNull(r.SSNum)) <> "" Then
                    lst.Add(r)
                    If Recs IsNot Nothing Then Recs.Add(i)
                End If
            Next
        Finally
            FileClose(fn)
        End Try
        Return lst
    End Function

    ''' <summary>Signed decimal degrees (south and west negative) of packed DMS text; "" when blank.</summary>
    Private Function DecDeg(ByVal dms As String, ByVal hemi As String) As String
        If Trim(RemNull(dms)) = "" Then Return ""
        Dim d As Double = RadToDeg(DMSToRad(Trim(RemNull(dms))))
        If hemi = "S" Or hemi = "W" Then d = -d
        Return d.ToString("0.0000000")
    End Function

    ''' <summary>A CSV field in double quotes.</summary>
    Private Function Q(ByVal s As String) As String
        Return Chr(34) & Replace(Trim(RemNull(s)), Chr(34), Chr(34) & Chr(34)) & Chr(34)
    End Function

    ''' <summary>
    ''' Writes CSVFile: one line per mark in SSN order with SSN, PID, designation, the quad (with
    ''' UseInxQuad) or latitude and longitude, the signed decimal degrees (with WithDecDeg), ortho
    ''' height, orders, codes and photo flag. ErrMsg is "" on success.
    ''' </summary>
    Public Sub ExportCSV(ByRef ErrMsg As String, ByVal UseInxQuad As Boolean, ByVal WithDecDeg As Boolean)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            Dim marks As List(Of DescRecord) = ReadMarks()
            marks.Sort(Function(a, b) String.CompareOrdinal(a.SSNum, b.SSNum))
            fn = FreeFile()
            FileOpen(fn, CSVFile, OpenMode.Output)
            PrintLine(fn, "SSN,PID,DESIGNATION," & If(UseInxQuad, "QUAD,", "LATITUDE,LONGITUDE,") & If(WithDecDeg, "LAT_DEG,LON_DEG,", "") & "ORTHO_HT,H_ORDER,V_ORDER,DR_CODE,REC_CODE,CONDITION,PHOTO")
            For Each m As DescRecord In marks
                Dim s As String = m.SSNum & "," & Trim(RemNull(m.Pid)) & "," & Q(m.Designation) & ","
                If UseInxQuad Then
                    s &= Q(m.Quad) & ","
                Else
                    s &= Trim(RemNull(m.Hemi1 & m.Latitude)) & "," & Trim(RemNull(m.Hemi2 & m.Longitude)) & ","
                End If
                If WithDecDeg Then s &= DecDeg(m.Latitude, m.Hemi1) & "," & DecDeg(m.Longitude, If(Trim(RemNull(m.Hemi2)) = "", "W", m.Hemi2)) & ","
                s &= Trim(RemNull(m.OHt)) & "," & Trim(RemNull(m.HOrder)) & "," & Trim(RemNull(m.VOrder)) & "," & Trim(RemNull(m.DRCode)) & "," & Trim(RemNull(m.RecCode)) & "," & Trim(RemNull(m.Condition)) & "," & Trim(RemNull(m.Photo))
                PrintLine(fn, s)
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>
    ''' Writes POIFile, a GPS points-of-interest .csv (longitude, latitude, name, comment; signed
    ''' decimal degrees): one line per mark that has a position, named by its designation, with the
    ''' SSN and PID as the comment.
    ''' </summary>
    Public Sub ExportPOI(ByRef ErrMsg As String)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            Dim marks As List(Of DescRecord) = ReadMarks()
            fn = FreeFile()
            FileOpen(fn, POIFile, OpenMode.Output)
            For Each m As DescRecord In marks
                If Trim(RemNull(m.Latitude)) <> "" And Trim(RemNull(m.Longitude)) <> "" Then
                    PrintLine(fn, DecDeg(m.Longitude, If(Trim(RemNull(m.Hemi2)) = "", "W", m.Hemi2)) & "," & DecDeg(m.Latitude, m.Hemi1) & "," & Q(m.Designation) & "," & Q("SSN " & m.SSNum & " " & RemNull(m.Pid)))
                End If
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>
    ''' Writes InxFile, the index listing of the marks: SSN, PID, designation, the quad (UseQuad) or
    ''' the position, and the DR, recovery, condition and photo codes; in SSN order (BySSN) or by
    ''' designation.
    ''' </summary>
    Public Sub ExportInx(ByRef ErrMsg As String, ByVal UseQuad As Boolean, ByVal BySSN As Boolean)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            Dim marks As List(Of DescRecord) = ReadMarks()
            If BySSN Then
                marks.Sort(Function(a, b) String.CompareOrdinal(a.SSNum, b.SSNum))
            Else
                marks.Sort(Function(a, b) String.CompareOrdinal(Trim(RemNull(a.Designation)), Trim(RemNull(b.Designation))))
            End If
            fn = FreeFile()
            FileOpen(fn, InxFile, OpenMode.Output)
            PrintLine(fn, "INDEX OF " & UCase(Path.GetFileName(DesFile)) & "   " & Format(Now, "yyyy-MM-dd HH:mm"))
            PrintLine(fn, "")
            PrintLine(fn, "SSN  PID    " & Fmt3("DESIGNATION", 41) & If(UseQuad, Fmt3("QUAD", 36), Fmt3("LATITUDE", 15) & Fmt3("LONGITUDE", 16)) & "D R C P")
            PrintLine(fn, New String("-"c, If(UseQuad, 96, 91)))
            For Each m As DescRecord In marks
                Dim s As String = Fmt3(m.SSNum, 4) & " " & Fmt3(RemNull(m.Pid), 6) & " " & Fmt3(Trim(RemNull(m.Designation)), 40) & " "
                If UseQuad Then
                    s &= Fmt3(Trim(RemNull(m.Quad)), 35) & " "
                Else
                    s &= Fmt3(Trim(RemNull(m.Hemi1 & m.Latitude)), 14) & " " & Fmt3(Trim(RemNull(m.Hemi2 & m.Longitude)), 15) & " "
                End If
                PrintLine(fn, s & Fmt3(RemNull(m.DRCode), 1) & " " & Fmt3(RemNull(m.RecCode), 1) & " " & Fmt3(RemNull(m.Condition), 1) & " " & Fmt3(RemNull(m.Photo), 1))
            Next
            PrintLine(fn, "")
            PrintLine(fn, marks.Count & " marks.")
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one Street Atlas import line for a mark to the open file FileNum: signed decimal
    ''' latitude and longitude, the designation as name and the PID, orders, condition and marker as
    ''' its note. Marks without a position are skipped. blnUnused is True at the only call and has no
    ''' effect.
    ''' </summary>
    Public Sub SAPlacePoint(ByVal FileNum As Short, ByVal Pid As String, ByVal Desig As String, ByVal HOrder As String, ByVal VOrder As String, ByVal Lat As String, ByVal Lon As String, ByVal Hemi1 As String, ByVal Hemi2 As String, ByVal Cond As String, ByVal SurfMkr As String, ByVal blnUnused As Boolean)
        If Trim(RemNull(Lat)) = "" Or Trim(RemNull(Lon)) = "" Then Exit Sub
        Dim note As String = Trim(RemNull(Pid)) & " H" & Trim(RemNull(HOrder)) & " V" & Trim(RemNull(VOrder)) & " COND " & Trim(RemNull(Cond)) & " " & Trim(RemNull(SurfMkr))
        PrintLine(FileNum, DecDeg(Lat, Hemi1) & "," & DecDeg(Lon, If(Trim(RemNull(Hemi2)) = "", "W", Hemi2)) & "," & Q(Desig) & "," & Q(note))
    End Sub

    ''' <summary>Menu "Garmin to HH": converts a Garmin .gpx waypoint file to a hand-held (-hh.txt) file.</summary>
    Public Sub ConvertGarminHH()
        ConvertGPXToHH("HH")
    End Sub

    ''' <summary>
    ''' Converts a hand-held position file (lines "PID|designation|Nlat|Wlon|HH1 or HH2|agency") to
    ''' the D-file DestFile. Each line is checked (PID, position, HH code, agency) and its PID looked
    ''' up in the NGS database; the problems found are listed in ContentErrors ("" = none) and the
    ''' faulty lines left out. The good lines become recovery records (hand-held position, source
    ''' "O", order 4) of a temporary .des that ExportDscFile writes out. ErrMsg is "" on success.
    ''' </summary>
    Public Sub ConvertHHToDsc(ByVal SrcFile As String, ByVal DestFile As String, ByRef ContentErrors As String, ByVal TimeOut As Integer, ByRef ErrMsg As String)
        Dim arr() As String = Nothing, typ As String = ""
        Dim good As New List(Of String()), errs As New List(Of String)
        Dim TmpDes As String = gblAppDataFolder & "HHtemp.des"
        ContentErrors = ""
        ErrMsg = ""
        Try
            FTA(SrcFile, arr, typ, ErrMsg, False)
            If ErrMsg <> "" Then Exit Sub
            For i As Integer = 0 To UBound(arr)
                If Trim(arr(i)) = "" Then Continue For
                Dim f() As String = Split(UCase(Trim(arr(i))), "|")
                Dim why As String = ""
                If UBound(f) < 5 Then
                    why = "not 6 fields"
                ElseIf Not isValidPID(f(0)) Then
                    why = "invalid PID"
                ElseIf Not (Strings.Left(f(2), 1) Like "[NS]" And IsValidDMS(Mid(f(2), 2), 90)) Then
                    why = "invalid latitude"
                ElseIf Not (Strings.Left(f(3), 1) Like "[EW]" And IsValidDMS(Mid(f(3), 2), 360)) Then
                    why = "invalid longitude"
                ElseIf f(4) <> "HH1" And f(4) <> "HH2" Then
                    why = "code is not HH1 or HH2"
                ElseIf Trim(f(5)) = "" Or Len(Trim(f(5))) > 6 Then
                    why = "invalid agency"
                End If
                If why = "" Then good.Add(f) Else errs.Add("Line " & (i + 1) & ": " & why & ": " & arr(i))
            Next
            If good.Count = 0 Then
                ContentErrors = Join(errs.ToArray, vbCrLf)
                ErrMsg = "No valid hand held positions found!"
                Exit Sub
            End If

            'published mark data for the PIDs
            Dim pids(good.Count - 1) As String, idb() As String = Nothing, msg As String = ""
            For k As Integer = 0 To good.Count - 1
                pids(k) = good(k)(0)
            Next
            GetIDBDataForAllJson(pids, idb, TimeOut, msg)
            If msg <> "" Then errs.Add("PIDs not checked against the NGS database: " & msg) : idb = Nothing

            If File.Exists(TmpDes) Then File.Delete(TmpDes)
            ClearDescVariable()
            WriteRecord(TmpDes, 0, True, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            Dim marks As New List(Of String) From {""}
            Dim nSSN As Short = 0
            For Each f As String() In good
                Dim rec As String = ""
                If idb IsNot Nothing Then
                    For Each r As String In idb
                        Dim g() As String = Split(r, "|")
                        If UBound(g) >= 4 AndAlso g(4) = f(0) Then rec = r : Exit For
                    Next
                    If rec = "" Then errs.Add(f(0) & ": not found in the NGS database")
                End If
                ClearDescVariable()
                If rec <> "" Then
                    LoadDescFromIDB(rec, "", "", False, False, True, False, msg)
                    If msg <> "" Then errs.Add(f(0) & ": " & msg) : msg = ""
                    If Trim(RemNull(Desc.Designation)) <> Trim(f(1)) Then errs.Add(f(0) & ": designation " & Trim(f(1)) & " differs from the published " & Trim(RemNull(Desc.Designation)))
                Else
                    Desc.Designation = Trim(f(1))
                End If
                Desc.Pid = f(0)
                Desc.Hemi1 = Strings.Left(f(2), 1) : Desc.Latitude = Mid(f(2), 2)
                Desc.Hemi2 = Strings.Left(f(3), 1) : Desc.Longitude = Mid(f(3), 2)
                Desc.HDat = "83" : Desc.HSource = "O" : Desc.HOrder = "4"
                Desc.HTech = If(f(4) = "HH1", "X", "W")
                Desc.DRCode = "R" : Desc.RecCode = "M"
                Desc.RcvrAgcySymbol = Trim(f(5))
                nSSN += 1S
                WriteRecord(TmpDes, nSSN, True, ErrMsg)
                If ErrMsg <> "" Then Exit Sub
                marks.Add(nSSN.ToString("0000") & " " & Trim(RemNull(Desc.Designation)))
            Next
            ReIndex(TmpDes, ErrMsg)
            If ErrMsg <> "" Then Exit Sub
            ExportDscFile(TmpDes, marks.ToArray, DestFile)
            If File.Exists(DesFile) Then ReIndex(DesFile, ErrMsg)
            File.Delete(TmpDes)
            ContentErrors = Join(errs.ToArray, vbCrLf)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Prints a text file through frmMain.PrintDoc (print dialog, then the printer).</summary>
    Public Sub PrintFile(ByVal FileName As String)
        Dim arr() As String = Nothing, typ As String = "", msg As String = ""
        FTA(FileName, arr, typ, msg, False)
        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.Exclamation, "Print")
        Else
            frmMain.PrintDoc(arr)
        End If
    End Sub

    ''' <summary>
    ''' Writes ReportFile listing every problem character of InFile (control characters other than
    ''' TAB, CR and LF, DEL, and characters above 127) with its position, line and code, as
    ''' modFU.AnalyzeFile does for all characters; the progress bar counts thousands of bytes.
    ''' </summary>
    Public Sub FindProbChar(ByVal InFile As String, ByVal ReportFile As String)
        Dim b() As Byte = File.ReadAllBytes(InFile)
        Dim outl As New List(Of String)
        Dim nLine As Integer = 1
        outl.Add("Problem characters in " & InFile)
        outl.Add("")
        outl.Add(Fmt3("Position", 12) & Fmt3("Line", 10) & Fmt3("Code", 8) & "Character")
        For z As Integer = 1 To b.Length
            Dim c As Integer = b(z - 1)
            If z Mod 1000 = 0 AndAlso z \ 1000 <= frmMain.PB.Maximum Then frmMain.PB.Value = z \ 1000
            If c = 10 Then nLine += 1
            If (c < 32 And c <> 9 And c <> 10 And c <> 13) Or c >= 127 Then
                Dim what As String = If(c = 0, "Null", If(c < 32, "Control character", If(c = 127, "Delete", "Extended ASCII character")))
                outl.Add(Fmt3(CStr(z), 12) & Fmt3(CStr(nLine), 10) & Fmt3(CStr(c), 8) & what)
            End If
        Next
        outl.Add("")
        outl.Add(CStr(outl.Count - 4) & " problem characters in " & b.Length.ToString("###,###,##0") & " characters checked.")
        File.WriteAllLines(ReportFile, outl)
    End Sub

End Module
