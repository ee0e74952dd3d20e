Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Whole-file changes to the open .des file: renumbering the marks' SSNs (each record keeps its
''' place and data and gets its new SSN, then the index is rebuilt), converting descriptions to
''' recoveries and deleting VM numbers.
''' </summary>
Public Module modConvert

    ''' <summary>What a renumbering needs of one mark record.</summary>
    Private Structure MarkRow
        Dim Rec As Integer
        Dim SSN As Integer
        Dim Pid As String
        Dim Desig As String
        Dim Cond As String
        Dim DR As String
    End Structure

    ''' <summary>The mark records of DesFile (record 1 and blanked records left out), in file order.</summary>
    Private Function ReadRows() As List(Of MarkRow)
        Dim recs As New List(Of Integer)
        Return ReadMarks(recs).Select(Function(r, k) New MarkRow With {.Rec = recs(k), .SSN = CInt(Val(RemNull(r.SSNum))), .Pid = Trim(RemNull(r.Pid)),
            .Desig = UCase(Trim(RemNull(r.Designation))), .Cond = RemNull(r.Condition), .DR = RemNull(r.DRCode)}).ToList
    End Function

    ''' <summary>
    ''' Gives each mark row the SSN in NewSSN (keyed by record number; a record not in it keeps its
    ''' SSN), rewriting the records in place, writes the report ReportFile (record, designation, old
    ''' and new SSN) and reindexes DesFile. Nothing is changed when the resulting SSNs would not be
    ''' unique or not within 1-9999.
    ''' </summary>
    Private Sub ApplySSNs(ByVal Rows As List(Of MarkRow), ByVal NewSSN As Dictionary(Of Integer, Integer), ByVal Title As String, ByVal ReportFile As String, ByRef ErrMsg As String)
        Dim fn As Integer = 0, ff As Integer = 0
        Dim used As New HashSet(Of Integer)
        ErrMsg = ""
        For Each m As MarkRow In Rows
            Dim n As Integer = If(NewSSN.ContainsKey(m.Rec), NewSSN(m.Rec), m.SSN)
            If n < 1 Or n > 9999 Then ErrMsg = "SSN " & n & " for " & m.Desig & " is out of range. Nothing renumbered." : Exit Sub
            If Not used.Add(n) Then ErrMsg = "SSN " & n.ToString("0000") & " would be used twice. Nothing renumbered." : Exit Sub
        Next
        Try
            fn = FreeFile()
            FileOpen(fn, DesFile, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
            ff = FreeFile()
            FileOpen(ff, ReportFile, OpenMode.Output)
            PrintLine(ff, Space(7) & Title & "   " & Path.GetFileName(DesFile) & "   " & Format(Now, "yyyy-MM-dd HH:mm"))
            PrintLine(ff, "RECORD", TAB(12), "DESIGNATION", TAB(53), "OLD SSN", TAB(65), "NEW SSN")
            PrintLine(ff, StrDup(80, "-"))
            Dim nChanged As Integer = 0
            For Each m As MarkRow In Rows
                If NewSSN.ContainsKey(m.Rec) AndAlso NewSSN(m.Rec) <> m.SSN Then
                    ClearDescVariable()
                    FileGet(fn, Desc, m.Rec)
                    Desc.SSNum = NewSSN(m.Rec).ToString("0000")
                    FilePut(fn, Desc, m.Rec)
                    PrintLine(ff, m.Rec.ToString(), TAB(12), Strings.Left(m.Desig, 40), TAB(53), m.SSN.ToString("0000"), TAB(65), Desc.SSNum)
                    nChanged += 1
                End If
            Next
            PrintLine(ff, "")
            PrintLine(ff, nChanged & " of " & Rows.Count & " marks renumbered.")
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
            If ff > 0 Then FileClose(ff)
        End Try
        If ErrMsg = "" Then ReIndex(DesFile, ErrMsg)
    End Sub

    ''' <summary>After a merge that disregards SSNs: numbers all marks 1, 2, 3... in file order.</summary>
    Public Sub RenumberdesSSNs(ByVal ReportFile As String, ByRef ErrMsg As String)
        Try
            Dim rows As List(Of MarkRow) = ReadRows()
            Dim map As New Dictionary(Of Integer, Integer)
            For k As Integer = 0 To rows.Count - 1
                map(rows(k).Rec) = k + 1
            Next
            ApplySSNs(rows, map, "Renumbered SSNs (merged file)", ReportFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Adds Offset to every mark's SSN (the caller checks the range).</summary>
    Public Sub RenumberSSNByOffset(ByVal Offset As Short, ByRef ErrMsg As String, ByRef ReportFile As String)
        Try
            Dim rows As List(Of MarkRow) = ReadRows()
            Dim map As New Dictionary(Of Integer, Integer)
            For Each m As MarkRow In rows
                map(m.Rec) = m.SSN + Offset
            Next
            ApplySSNs(rows, map, "Renumbered SSNs by " & Offset, ReportFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Moves the marks not recovered (condition N or X, or DR code N) that are below 9000
    ''' to the free SSNs from 9001 on.</summary>
    Public Sub RenumTo9000(ByRef ErrMsg As String, ByRef ReportFile As String)
        Try
            Dim rows As List(Of MarkRow) = ReadRows()
            Dim used As New HashSet(Of Integer)(rows.Select(Function(m) m.SSN))
            Dim map As New Dictionary(Of Integer, Integer)
            Dim n As Integer = 9000
            For Each m As MarkRow In rows
                If m.SSN < 9000 And (m.Cond = "N" Or m.Cond = "X" Or m.DR = "N") Then
                    Do
                        n += 1
                    Loop While used.Contains(n)
                    map(m.Rec) = n
                End If
            Next
            ApplySSNs(rows, map, "Not recovered marks renumbered to the 9000 series", ReportFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Numbers the marks 1, 2, 3... in PID order; marks without a PID follow in SSN order.</summary>
    Public Sub RenumberByPid(ByVal ReportFile As String, ByRef ErrMsg As String)
        Try
            Dim rows As List(Of MarkRow) = ReadRows()
            Dim sorted As List(Of MarkRow) = rows.OrderBy(Function(m) If(m.Pid = "", "~", m.Pid), StringComparer.Ordinal).ThenBy(Function(m) m.SSN).ToList
            Dim map As New Dictionary(Of Integer, Integer)
            For k As Integer = 0 To sorted.Count - 1
                map(sorted(k).Rec) = k + 1
            Next
            ApplySSNs(rows, map, "Renumbered SSNs by PID", ReportFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Gives each mark whose designation is in Wanted (designation, SSN) that SSN. Marks not in it
    ''' keep theirs unless it is taken, then they get the next free SSN above all others; they are
    ''' listed at the end of the report.
    ''' </summary>
    Private Sub RenumberByDesig(ByVal Wanted As Dictionary(Of String, Integer), ByVal Source As String, ByVal ReportFile As String, ByRef ErrMsg As String)
        Dim rows As List(Of MarkRow) = ReadRows()
        Dim map As New Dictionary(Of Integer, Integer)
        Dim missing As New List(Of MarkRow)
        For Each m As MarkRow In rows
            Dim key As String = Strings.Left(m.Desig, 30).Trim
            If Wanted.ContainsKey(m.Desig) Then
                map(m.Rec) = Wanted(m.Desig)
            ElseIf Wanted.ContainsKey(key) Then
                map(m.Rec) = Wanted(key)
            Else
                missing.Add(m)
            End If
        Next
        Dim taken As New HashSet(Of Integer)(map.Values)
        Dim top As Integer = Math.Max(If(taken.Count > 0, taken.Max, 0), If(rows.Count > 0, rows.Max(Function(m) m.SSN), 0))
        For Each m As MarkRow In missing
            If taken.Contains(m.SSN) Then top += 1 : map(m.Rec) = top
            taken.Add(If(map.ContainsKey(m.Rec), map(m.Rec), m.SSN))
        Next
        ApplySSNs(rows, map, "Renumbered SSNs using " & Source, ReportFile, ErrMsg)
        If ErrMsg = "" And missing.Count > 0 Then
            File.AppendAllText(ReportFile, vbCrLf & "Not in " & Source & ":" & vbCrLf &
                String.Join(vbCrLf, missing.Select(Function(m) m.SSN.ToString("0000") & "  " & m.Desig)) & vbCrLf)
        End If
    End Sub

    ''' <summary>Renumbers the marks to the SSNs of a serfil (lines: station id in columns 1-4, SSN in
    ''' 8-11, designation from 13), matching on the designation.</summary>
    Public Sub RenumberSSNbySerfil(ByRef Serfil() As String, ByVal ReportFile As String, ByRef ErrMsg As String)
        Try
            Dim wanted As New Dictionary(Of String, Integer)
            For Each s As String In Serfil
                If IsNumeric(Mid(s, 8, 4)) And Trim(Mid(s, 13)) <> "" Then wanted(UCase(Trim(Mid(s, 13)))) = CInt(Mid(s, 8, 4))
            Next
            If wanted.Count = 0 Then ErrMsg = "No stations found in serfil!" : Exit Sub
            RenumberByDesig(wanted, "serfil", ReportFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Renumbers the marks to the SSNs of the *80* records of a Bluebook B-file (SSN in
    ''' columns 11-14, designation 15-44), matching on the designation.</summary>
    Public Sub RenumberSSNbyBFile(ByRef BFile() As String, ByVal ReportFile As String, ByRef ErrMsg As String)
        Try
            Dim wanted As New Dictionary(Of String, Integer)
            For Each s As String In BFile
                If Mid(s, 7, 4) = "*80*" And IsNumeric(Mid(s, 11, 4)) Then wanted(UCase(Trim(Mid(s, 15, 30)))) = CInt(Mid(s, 11, 4))
            Next
            If wanted.Count = 0 Then ErrMsg = "No *80* records found in B-file!" : Exit Sub
            RenumberByDesig(wanted, "B-file", ReportFile, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Sorts Values ascending and fills Keys with the original index of each value.</summary>
    Public Sub SortNumbers(ByRef Values() As Double, ByRef Keys() As Short)
        ReDim Keys(UBound(Values))
        For i As Integer = 0 To UBound(Keys)
            Keys(i) = CShort(i)
        Next
        Array.Sort(Values, Keys)
    End Sub

    ''' <summary>
    ''' Turns every description into a recovery: DR code D (or blank) becomes R with recovery code
    ''' M, and the descriptive text of every mark is appended to its historical text (last 4900
    ''' characters) and cleared.
    ''' </summary>
    Public Sub ConvToRecvr(ByVal FileName As String, ByRef ErrMsg As String)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            fn = FreeFile()
            FileOpen(fn, FileName, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
            For i As Integer = 2 To CInt(LOF(fn) \ Len(Desc))
                ClearDescVariable()
                FileGet(fn, Desc, i)
                If Trim(RemNull(Desc.SSNum)) <> "" Then
                    If Trim(RemNull(Desc.DRCode)) = "" Or Desc.DRCode = "D" Then
                        Desc.DRCode = "R"
                        Desc.RecCode = "M"
                    End If
                    Dim t As String = Trim(RemNull(Desc.DescriptiveText))
                    If t <> "" Then
                        Dim h As String = Trim(RemNull(Desc.HistoricalText))
                        Desc.HistoricalText = Strings.Right(If(h = "", t, h & vbCrLf & vbCrLf & t), 4900)
                        Desc.DescriptiveText = ""
                    End If
                    FilePut(fn, Desc, i)
                End If
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Blanks the four VM numbers of every mark in DesFile; False when that failed.</summary>
    Public Function DeleteVMNum() As Boolean
        Dim fn As Integer = 0
        Try
            fn = FreeFile()
            FileOpen(fn, DesFile, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
            For i As Integer = 2 To CInt(LOF(fn) \ Len(Desc))
                ClearDescVariable()
                FileGet(fn, Desc, i)
                Desc.VMNum = "" : Desc.VMNum2 = "" : Desc.VMNum3 = "" : Desc.VMNum4 = ""
                FilePut(fn, Desc, i)
            Next
            Return True
        Catch ex As Exception
            Return False
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Function

End Module
