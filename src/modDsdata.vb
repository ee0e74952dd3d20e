Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text.RegularExpressions
''' <summary>
''' NGS datasheet (DSDATA) text: reading one mark's datasheet into Desc, indexing and listing the
''' datasheets in a set of lines or a local .dat file, and writing Desc as a preliminary datasheet.
''' Every datasheet line is " PPPPPP?..." : column 1 blank, columns 2-7 the PID, column 8 the line
''' type (" " heading, "*" current value, "_" mark attribute, "+" its continuation, "'" text,
''' "|" box score, "." ";" ":" "!" notes and coordinates) and the data from column 9.
''' </summary>
Public Module modDsdata

    ''' <summary>Line k of Lines that starts PID's datasheet, searched from the 1-based line
    ''' StartLine (0 or 1 = the first line) and then from the top; -1 when it has none.</summary>
    Private Function FindSheet(ByRef Lines() As String, ByVal PID As String, ByVal StartLine As Integer) As Integer
        If Lines Is Nothing Then Return -1
        For Each i0 As Integer In {Math.Max(StartLine - 1, 0), 0}
            For i As Integer = i0 To UBound(Lines)
                If Strings.Left(Lines(i), 7) = " " & PID Then Return i
            Next
        Next
        Return -1
    End Function

    ''' <summary>The lines of the datasheet that starts at line i0, without carriage returns; it ends
    ''' at the first line that carries another PID.</summary>
    Private Function SheetLines(ByRef Lines() As String, ByVal i0 As Integer) As List(Of String)
        Dim lst As New List(Of String)
        Dim key As String = Strings.Left(Lines(i0), 7)
        For i As Integer = i0 To UBound(Lines)
            Dim s As String = Replace(Lines(i), vbCr, "")
            If Strings.Left(s, 7) = key Then
                lst.Add(s)
            ElseIf Strings.Left(s, 1) = " " And isValidPID(Mid(s, 2, 6)) Then
                Exit For
            End If
        Next
        Return lst
    End Function

    ''' <summary>Packed DDMMSS.sss (DDDMMSS.sss when nDeg = 3) from the three parts of "DD MM SS.sss".</summary>
    Private Function PackDMS(ByVal d As String, ByVal m As String, ByVal s As String, ByVal nDeg As Integer) As String
        Dim p As Integer = InStr(s, ".")
        Dim secInt As String = If(p > 0, Strings.Left(s, p - 1), s)
        Return d.PadLeft(nDeg, "0"c) & m.PadLeft(2, "0"c) & secInt.PadLeft(2, "0"c) & If(p > 0, Mid(s, p), "")
    End Function

    ''' <summary>"DD MM SS.sss(N) DDD MM SS.sss(W)" into packed Desc text and hemisphere letters;
    ''' returns the words that follow (e.g. "ADJUSTED"), or Nothing when the text is no position.</summary>
    Private Function ParsePos(ByVal v As String, ByRef Lat As String, ByRef Hemi1 As String, ByRef Lon As String, ByRef Hemi2 As String) As String
        Dim m As Match = Regex.Match(v, "(\d+) +(\d+) +([\d.]+)\(([NS])\) +(\d+) +(\d+) +([\d.]+)\(([EW])\)(.*)")
        If Not m.Success Then Return Nothing
        Lat = PackDMS(m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value, 2)
        Hemi1 = m.Groups(4).Value
        Lon = PackDMS(m.Groups(5).Value, m.Groups(6).Value, m.Groups(7).Value, 3)
        Hemi2 = m.Groups(8).Value
        Return Trim(m.Groups(9).Value)
    End Function

    ''' <summary>Packed DDMMSS.sss text (DDDMMSS.sss when IsLon) as the datasheet's "DD MM SS.sss".</summary>
    Private Function SpacedDMS(ByVal s As String, ByVal IsLon As Boolean) As String
        s = Trim(RemNull(s))
        Dim p As Integer = InStr(s, ".")
        If p = 0 Then p = Len(s) + 1
        If p < 6 Then Return s
        Return Strings.Right(Strings.Left(s, p - 5).PadLeft(3, "0"c), If(IsLon, 3, 2)) & " " & Mid(s, p - 4, 2) & " " & Mid(s, p - 2)
    End Function

    ''' <summary>The first blank-delimited word of the text ("" when none).</summary>
    Private Function FirstTok(ByVal s As String) As String
        Dim t() As String = Split(Trim(s), " ")
        Return t(0)
    End Function

    ''' <summary>An order word (FIRST..FOURTH) as its code "1".."4"; other text keeps its first letter.</summary>
    Private Function OrderCode(ByVal w As String) As String
        Dim i As Integer = Array.IndexOf({"FIRST", "SECOND", "THIRD", "FOURTH"}, w)
        Return If(i >= 0, CStr(i + 1), Strings.Left(w, 1))
    End Function

    ''' <summary>An order code "1".."4" as its datasheet word.</summary>
    Private Function OrderWord(ByVal c As String) As String
        c = Trim(RemNull(c))
        If c >= "1" And c <= "4" And Len(c) = 1 Then Return {"FIRST", "SECOND", "THIRD", "FOURTH"}(CInt(c) - 1)
        Return c
    End Function

    ''' <summary>A HISTORY condition word as the one-letter condition code.</summary>
    Private Function CondCode(ByVal w As String) As String
        Select Case w
            Case "MARK NOT FOUND", "NOT FOUND" : Return "N"
            Case "DESTROYED" : Return "X"
            Case "MONUMENTED" : Return "S"
            Case Else : Return Strings.Left(w, 1)
        End Select
    End Function

    ''' <summary>A one-letter condition code as its HISTORY word.</summary>
    Private Function CondWord(ByVal c As String) As String
        Select Case Trim(RemNull(c))
            Case "G" : Return "GOOD"
            Case "P" : Return "POOR"
            Case "N" : Return "MARK NOT FOUND"
            Case "X" : Return "DESTROYED"
            Case "S" : Return "MONUMENTED"
            Case Else : Return Trim(RemNull(c))
        End Select
    End Function

    ''' <summary>
    ''' Loads the datasheet of PID from the datasheet lines into the global Desc. The sheet is looked
    ''' for from the 1-based line StartLine (as GetPIDIndex gives it; 0 or 1 = from the top) and then
    ''' from the top. Only the parts asked for are written; the other Desc fields are kept:
    ''' Position (NAD 83 position, source/order/technique, ellipsoid and geoid heights, epoch,
    ''' Laplace, network accuracies, NAD 27), Elevation (orthometric height, datum, source, vertical
    ''' order/class, dynamic height, modelled gravity), Heading (PID, designation, state, county,
    ''' country, quad, CORS id, mark attributes, setting and recovery history) and Text (the
    ''' description and recovery notes, block by block, into HistoricalText).
    ''' ErrMsg is "Data not found!" when the lines hold no datasheet for PID.
    ''' </summary>
    Public Sub GetDsht(ByVal PID As String, ByRef Lines() As String, ByVal StartLine As Integer, ByVal Position As Boolean, ByVal Elevation As Boolean, ByVal Heading As Boolean, ByVal Text As Boolean, ByRef ErrMsg As String)
        Dim lab, v, w, txt As String
        Dim hist As New List(Of String)
        ErrMsg = ""
        Try
            PID = UCase(Trim(PID))
            Dim i0 As Integer = FindSheet(Lines, PID, StartLine)
            If i0 < 0 Then ErrMsg = "Data not found!" : Exit Sub
            txt = ""
            If Heading Then Desc.Pid = PID
            For Each s As String In SheetLines(Lines, i0)
                Dim tag As String = Mid(s, 8, 1)
                Dim body As String = Mid(s, 9)
                Dim p As Integer = InStr(body, If(tag = "_", ":", "-"))
                lab = If(p > 0, Trim(Strings.Left(body, p - 1)), Trim(body))
                v = If(p > 0, Trim(Mid(body, p + 1)), "")
                Select Case tag
                    Case "*"
                        If Position And lab Like "NAD 83*POSITION" Then
                            w = ParsePos(v, Desc.Latitude, Desc.Hemi1, Desc.Longitude, Desc.Hemi2)
                            If w IsNot Nothing Then
                                Desc.HDat = "83"
                                w = FirstTok(w)
                                Select Case w
                                    Case "HD_HELD1" : Desc.HSource = "O" : Desc.HOrder = "4" : Desc.HTech = "X"
                                    Case "HD_HELD2" : Desc.HSource = "O" : Desc.HOrder = "4" : Desc.HTech = "W"
                                    Case "SCALED" : Desc.HSource = "S" : Desc.HOrder = "4" : Desc.HTech = "M"
                                    Case Else : Desc.HSource = Strings.Left(w, 1)
                                End Select
                            End If
                        ElseIf Position And lab Like "NAD 83*ELLIP HT" Then
                            Desc.EHt = FirstTok(v)
                            Desc.ESource = Strings.Left(Trim(Mid(v, InStrRev(v, " "))), 1)
                        ElseIf Position And lab Like "NAD 83*EPOCH" Then
                            Desc.Epoch = FirstTok(v)
                        ElseIf Elevation And lab Like "*ORTHO HEIGHT" Then
                            Desc.OHt = FirstTok(v)
                            Desc.VDatum = Mid(lab, 6, 2)
                            Desc.VSource = Strings.Left(Trim(Mid(v, InStrRev(v, ")") + 1)), 1)
                        End If
                    Case "_"
                        If Heading Then
                            Dim code As String = Trim(Split(v, "=")(0))
                            Select Case lab
                                Case "MARKER" : Desc.SurfMkr = code
                                Case "SETTING" : Desc.SurfSet = Val(code).ToString("00")
                                Case "SP_SET" : Desc.SurfSetPhrase = v
                                Case "STAMPING" : Desc.Stamping = v
                                Case "MARK LOGO" : Desc.LogoAgcyCode = v
                                Case "MAGNETIC" : Desc.SurfMag = code
                                Case "STABILITY" : Desc.StabOver = code
                                Case "SATELLITE" : Desc.Satellite = "Y"
                                Case "ROD/PIPE-DEPTH", "SLEEVE-DEPTH"
                                    Dim u As String = If(InStr(v, "feet") > 0 Or InStr(v, "FEET") > 0, "FT", "MT")
                                    If lab = "ROD/PIPE-DEPTH" Then
                                        Desc.RPDepth = FirstTok(v) : Desc.RPUnits = u
                                    Else
                                        Desc.SleeveDepth = FirstTok(v) : Desc.SlDepthUnits = u
                                    End If
                                Case "PROJECTION"
                                    Dim t() As String = Split(v, " ")
                                    Desc.RFP = Strings.Left(v, 1)
                                    If UBound(t) >= 2 Then
                                        Desc.RFPHeight = t(1)
                                        Desc.RFPUnits = If(Strings.Left(t(2), 1) = "C", "CM", If(Strings.Left(t(2), 1) = "I", "IN", "FT"))
                                    End If
                            End Select
                        End If
                    Case "'"
                        If Text Then txt = txt & RTrim(body) & " "
                    Case " "
                        If Text And (lab = "STATION DESCRIPTION" Or lab Like "STATION RECOVERY*") Then
                            If Trim(txt) <> "" Then hist.Add(Trim(txt))
                            hist.Add(lab)
                            txt = ""
                        ElseIf Trim(body) Like "NETWORK *" Then
                            Dim t() As String = Split(Regex.Replace(Trim(body), " +", " "), " ")
                            If Position And UBound(t) >= 6 Then
                                Desc.NRAHorz = t(1) : Desc.NRAEllip = t(2) : Desc.NRANorth = t(3)
                                Desc.NRAEast = t(4) : Desc.NRAh = t(5) : Desc.CorrNE = t(6)
                            End If
                        ElseIf Heading Then
                            Select Case lab
                                Case "DESIGNATION" : Desc.Designation = v
                                Case "PID" : If isValidPID(v) Then Desc.Pid = v
                                Case "STATE/COUNTY"
                                    Desc.State = Strings.Left(v, 2)
                                    Desc.County = Trim(Mid(v, 4))
                                Case "COUNTRY" : Desc.Country = v
                                Case "USGS QUAD" : Desc.Quad = v
                                Case "CORS_ID" : Desc.CORSID = v
                                Case "HISTORY"
                                    Dim t() As String = Split(Regex.Replace(v, " +", " "), " ")
                                    If UBound(t) >= 2 And IsNumeric(t(0)) Then
                                        Dim cond As String = CondCode(String.Join(" ", t, 1, UBound(t) - 1))
                                        If cond = "S" Then
                                            Desc.MonDate = t(0) : Desc.MonAgcySymbol = t(UBound(t))
                                        Else
                                            Desc.RcvrDate = t(0) : Desc.RcvrAgcySymbol = t(UBound(t))
                                        End If
                                        Desc.Condition = cond
                                        Desc.DRCode = If(cond = "N", "N", "R")
                                    End If
                            End Select
                        End If
                        If Position Then
                            Select Case lab
                                Case "GEOID HEIGHT" : Desc.GHt = FirstTok(v)
                                Case "LAPLACE CORR" : Desc.Laplace = FirstTok(v)
                                Case "HORZ ORDER" : Desc.HOrder = OrderCode(FirstTok(v))
                                Case "NAD 27" : ParsePos(v, Desc.Lat27, "", Desc.Lon27, "")
                            End Select
                        End If
                        If Elevation Then
                            Select Case lab
                                Case "VERT ORDER"
                                    Desc.VOrder = OrderCode(FirstTok(v))
                                    Dim c As String = Trim(Mid(v, InStr(v, "CLASS") + 5))
                                    If InStr(v, "CLASS") > 0 Then Desc.VClass = If(c = "0", "0", CStr(Len(c)))
                                Case "DYNAMIC HEIGHT" : Desc.DynHt = FirstTok(v)
                                Case "MODELED GRAVITY" : Desc.ModGrav = Replace(FirstTok(v), ",", "")
                            End Select
                        End If
                End Select
            Next
            If Text Then
                If Trim(txt) <> "" Then hist.Add(Trim(txt))
                Desc.HistoricalText = Strings.Right(Join(hist.ToArray, vbCrLf), 4900)
            End If
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Indexes datasheet lines: PIDs(k) is the k-th PID whose datasheet the lines hold and Index(k)
    ''' the 1-based line where that datasheet starts (the GetDsht start line); Count = k. Both lists
    ''' are 1-based (element 0 empty / 0).
    ''' </summary>
    Public Sub GetPIDIndex(ByRef Lines() As String, ByRef Index() As Integer, ByRef PIDs() As String, ByRef Count As Short)
        Dim ix As New List(Of Integer) From {0}
        Dim ps As New List(Of String) From {""}
        If Lines IsNot Nothing Then
            For i As Integer = 0 To UBound(Lines)
                Dim p As String = Mid(Lines(i), 2, 6)
                If Strings.Left(Lines(i), 1) = " " AndAlso isValidPID(p) AndAlso Not ps.Contains(p) Then
                    ix.Add(i + 1)
                    ps.Add(p)
                End If
            Next
        End If
        Index = ix.ToArray
        PIDs = ps.ToArray
        Count = CShort(ps.Count - 1)
    End Sub

    ''' <summary>
    ''' Lists the marks whose datasheets a local .dat file holds, one "PID DESIGNATION" line each
    ''' (the PID in columns 1-6, the designation from column 8), 1-based (element 0 empty). Lines is
    ''' Nothing when the file holds none.
    ''' </summary>
    Public Sub GetMarkListing(ByVal DatFile As String, ByRef Lines() As String)
        Dim arr() As String = Nothing, typ As String = "", msg As String = ""
        Dim lst As New List(Of String) From {""}
        Lines = Nothing
        FTA(DatFile, arr, typ, msg, False)
        If msg <> "" Or arr Is Nothing Then Exit Sub
        For Each s As String In arr
            If Mid(s, 8, 14) = "  DESIGNATION " And isValidPID(Mid(s, 2, 6)) Then
                lst.Add(Mid(s, 2, 6) & " " & Trim(Mid(s, InStr(8, s, "-") + 1)))
            End If
        Next
        If lst.Count > 1 Then Lines = lst.ToArray
    End Sub

    ''' <summary>
    ''' The datasheet of PID from the local datasheet file DatFile, as CRLF-joined lines in Text.
    ''' ErrMsg tells when the file cannot be read or holds no datasheet for PID. blnUnused is False
    ''' at every call and has no effect.
    ''' </summary>
    Public Sub GetDsData(ByVal DatFile As String, ByVal PID As String, ByRef Text As String, ByRef ErrMsg As String, ByVal blnUnused As Boolean)
        Dim arr() As String = Nothing, typ As String = ""
        Text = ""
        FTA(DatFile, arr, typ, ErrMsg, False)
        If ErrMsg <> "" Then Exit Sub
        Dim i0 As Integer = FindSheet(arr, UCase(Trim(PID)), 0)
        If i0 < 0 Then
            ErrMsg = "No datasheet for " & PID & " in " & DatFile
        Else
            Text = Join(SheetLines(arr, i0).ToArray, vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' Writes the mark index of a datasheet file: one line per datasheet with the PID (columns 1-6),
    ''' the 1-based line where it starts (columns 8-15) and the designation (from column 17). An empty
    ''' NdxFile becomes the .dat name with the extension .ndx.
    ''' </summary>
    Public Sub CreateMarkIndex(ByVal DatFile As String, ByRef NdxFile As String, ByRef ErrMsg As String)
        Dim arr() As String = Nothing, typ As String = ""
        Dim Index() As Integer = Nothing, PIDs() As String = Nothing, n As Short
        FTA(DatFile, arr, typ, ErrMsg, False)
        If ErrMsg <> "" Then Exit Sub
        If Trim(RemNull(NdxFile)) = "" Then NdxFile = Path.ChangeExtension(DatFile, ".ndx")
        GetPIDIndex(arr, Index, PIDs, n)
        Dim outl As New List(Of String)
        For k As Integer = 1 To n
            Dim desig As String = ""
            For Each s As String In SheetLines(arr, Index(k) - 1)
                If Mid(s, 8, 14) = "  DESIGNATION " Then desig = Trim(Mid(s, InStr(8, s, "-") + 1)) : Exit For
            Next
            outl.Add(PIDs(k) & " " & Index(k).ToString.PadLeft(8) & " " & desig)
        Next
        Try
            File.WriteAllLines(NdxFile, outl)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Blanks every line of PID's datasheet in the datasheet file, with the "1" page line
    ''' before it (CompressDsdataFile then drops the blank lines). ErrMsg tells when the PID is not in the file.</summary>
    Public Sub DeletePid(ByVal DatFile As String, ByVal PID As String, ByRef ErrMsg As String)
        Dim arr() As String = Nothing, typ As String = ""
        FTA(DatFile, arr, typ, ErrMsg, False)
        If ErrMsg <> "" Then Exit Sub
        PID = UCase(Trim(PID))
        Dim n As Integer = 0
        For i As Integer = 0 To UBound(arr)
            If Strings.Left(arr(i), 7) = " " & PID Then
                If n = 0 And i > 0 AndAlso Strings.Left(arr(i - 1), 1) = "1" Then arr(i - 1) = ""
                arr(i) = "" : n += 1
            End If
        Next
        If n = 0 Then ErrMsg = PID & " not found in " & DatFile : Exit Sub
        ATF(DatFile, arr, "DOS", ErrMsg, 0)
    End Sub

    ''' <summary>Rewrites the datasheet file without its blank lines.</summary>
    Public Sub CompressDsdataFile(ByVal DatFile As String, ByRef ErrMsg As String)
        Dim arr() As String = Nothing, typ As String = ""
        FTA(DatFile, arr, typ, ErrMsg, False)
        If ErrMsg <> "" Then Exit Sub
        Dim keep() As String = Array.FindAll(arr, Function(s) Trim(s) <> "")
        ATF(DatFile, keep, "DOS", ErrMsg, 0)
    End Sub

    ''' <summary>
    ''' Writes one Desc record per entry of IDs ("PID SSNN": the PID and the SSN to give it) to
    ''' DesFile, each loaded by LoadDescFromIDB from that PID's IDB record in Pos (matched on the PID
    ''' field, as the download order is not guaranteed), its vertical-data line in Ele and its
    ''' reports in Text ("PID|date|cond|agency|COP|text"). The caller reindexes afterwards.
    ''' </summary>
    Public Sub CreateDescFromArrayData(ByVal DesFile As String, ByRef IDs() As String, ByRef Pos() As String, ByRef Ele() As String, ByRef Text() As String, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            For Each id As String In IDs
                If Trim(id) = "" Then Continue For
                Dim pid As String = Strings.Left(id, 6)
                Dim nSSN As Short = CShort(Val(Mid(id, 8)))
                Dim idb As String = "", vd As String = "", ht As String = ""
                If Pos IsNot Nothing Then
                    For Each r As String In Pos
                        Dim f() As String = Split(r, "|")
                        If UBound(f) >= 4 AndAlso f(4) = pid Then idb = r : Exit For
                    Next
                End If
                If Ele IsNot Nothing Then
                    For Each r As String In Ele
                        If Strings.Left(r, 6) = pid Then vd = r : Exit For
                    Next
                End If
                If Text IsNot Nothing Then
                    For Each r As String In Text
                        Dim f() As String = Split(r, "|")
                        If Strings.Left(r, 6) = pid And UBound(f) >= 5 Then
                            ht = ht & "------ Report Date: " & f(1) & "  Cond: " & f(2) & "  Agency: " & f(3) & "  COP: " & f(4) & " ------" & vbNewLine & vbNewLine
                            If f(5) <> "" Then ht = ht & f(5) & vbNewLine & vbNewLine & vbNewLine
                        End If
                    Next
                End If
                If idb = "" Then Continue For
                ClearDescVariable()
                LoadDescFromIDB(idb, vd, ht, True, vd <> "", True, ht <> "", ErrMsg)
                If ErrMsg <> "" Then Exit Sub
                WriteRecord(DesFile, nSSN, True, ErrMsg)
                If ErrMsg <> "" Then Exit Sub
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Writes the head of a datasheet HTML page (the caller writes the body and closes the
    ''' html element).</summary>
    Public Sub DataSheetHdr(ByVal FileNum As Short, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            PrintLine(FileNum, "<html>")
            PrintLine(FileNum, "<head>")
            PrintLine(FileNum, "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">")
            PrintLine(FileNum, "<title>Datasheets - " & Path.GetFileName(DesFile) & "</title>")
            PrintLine(FileNum, "</head>")
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Text cut at blanks into lines of at most n characters (CRLF starts a new line).</summary>
    Private Function Wrap(ByVal s As String, ByVal n As Integer) As List(Of String)
        Dim lst As New List(Of String)
        For Each para As String In Split(Replace(RemNull(s), vbCr, ""), vbLf)
            Dim ln As String = ""
            For Each wd As String In Split(Trim(para), " ")
                If wd = "" Then Continue For
                If ln <> "" And Len(ln) + 1 + Len(wd) > n Then lst.Add(ln) : ln = ""
                ln = If(ln = "", wd, ln & " " & wd)
            Next
            If ln <> "" Then lst.Add(ln)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Writes the current Desc to the open output file FileNum as a preliminary NGS datasheet (the
    ''' lines GetDsht reads back). Every line carries PidKey in columns 2-7: the PID, Space(6) for a
    ''' new mark, or a key such as "--0012" (then the PID line shows Desc.Pid). SrcHandle (the open
    ''' .des file, or 0) is not needed: Desc already holds the record.
    ''' </summary>
    Public Sub ExportDsdata(ByVal PidKey As String, ByVal SrcHandle As Short, ByVal FileNum As Short, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            Dim P As String = " " & Fmt3(RemNull(PidKey), 6)
            Dim pid As String = If(isValidPID(PidKey), PidKey, Trim(RemNull(Desc.Pid)))
            Dim f As Func(Of String, String) = Function(x) Trim(RemNull(x))
            Dim bar As String = P & "  " & New String("_"c, 70)
            PrintLine(FileNum, "1        PRELIMINARY DATASHEET  SSN " & f(Desc.SSNum) & "   Created = " & UCase(Format(Now, "MMMM d, yyyy")))
            PrintLine(FileNum, P & " " & New String("*"c, 71))
            PrintLine(FileNum, P & "  DESIGNATION -  " & f(Desc.Designation))
            PrintLine(FileNum, P & "  PID         -  " & pid)
            PrintLine(FileNum, P & "  STATE/COUNTY-  " & f(Desc.State) & "/" & f(Desc.County))
            PrintLine(FileNum, P & "  COUNTRY     -  " & f(Desc.Country))
            PrintLine(FileNum, P & "  USGS QUAD   -  " & f(Desc.Quad))
            If f(Desc.CORSID) <> "" Then PrintLine(FileNum, P & "  CORS_ID     -  " & f(Desc.CORSID))
            PrintLine(FileNum, P)
            PrintLine(FileNum, P & Space(25) & "*CURRENT SURVEY CONTROL")
            PrintLine(FileNum, bar)
            If f(Desc.Latitude) <> "" And f(Desc.Longitude) <> "" Then
                Dim src As String
                Select Case f(Desc.HSource)
                    Case "A" : src = "ADJUSTED"
                    Case "S" : src = "SCALED"
                    Case "O" : src = If(f(Desc.HTech) = "X", "HD_HELD1", "HD_HELD2")
                    Case Else : src = f(Desc.HSource)
                End Select
                PrintLine(FileNum, P & "* NAD 83" & Space(6) & " POSITION- " & SpacedDMS(Desc.Latitude, False) & "(" & f(Desc.Hemi1) & ") " & SpacedDMS(Desc.Longitude, True) & "(" & f(Desc.Hemi2) & ")   " & src)
            End If
            If f(Desc.EHt) <> "" Then PrintLine(FileNum, P & "* NAD 83" & Space(6) & " ELLIP HT-  " & Fmt5(f(Desc.EHt), 8) & " (meters)" & Space(22) & If(f(Desc.ESource) = "A", "ADJUSTED", f(Desc.ESource)))
            If f(Desc.Epoch) <> "" Then PrintLine(FileNum, P & "* NAD 83" & Space(6) & " EPOCH   -  " & f(Desc.Epoch))
            If f(Desc.OHt) <> "" Then
                Dim dat As String = If(f(Desc.VDatum) = "29", "NGVD 29", "NAVD 88")
                Dim vs As String = If(f(Desc.VSource) = "A", "ADJUSTED", If(f(Desc.VSource) = "P", "POSTED", f(Desc.VSource)))
                PrintLine(FileNum, P & "* " & dat & " ORTHO HEIGHT -  " & Fmt5(f(Desc.OHt), 8) & " (meters) " & Fmt5((Val(Desc.OHt) / 0.3048006).ToString("0.0"), 8) & "  (feet) " & vs)
            End If
            PrintLine(FileNum, bar)
            If f(Desc.GHt) <> "" Then PrintLine(FileNum, P & "  GEOID HEIGHT    -  " & Fmt5(f(Desc.GHt), 10) & " (meters)")
            If f(Desc.DynHt) <> "" Then PrintLine(FileNum, P & "  DYNAMIC HEIGHT  -  " & Fmt5(f(Desc.DynHt), 10) & " (meters)")
            If f(Desc.ModGrav) <> "" Then PrintLine(FileNum, P & "  MODELED GRAVITY -  " & f(Desc.ModGrav) & " (mgal)")
            PrintLine(FileNum, P)
            If f(Desc.HOrder) <> "" Then PrintLine(FileNum, P & "  HORZ ORDER      -  " & OrderWord(Desc.HOrder))
            If f(Desc.VOrder) <> "" Then PrintLine(FileNum, P & "  VERT ORDER      -  " & Fmt3(OrderWord(Desc.VOrder), 10) & If(f(Desc.VClass) = "", "", "CLASS " & If(f(Desc.VClass) = "0", "0", New String("I"c, CInt(Val(Desc.VClass))))))
            PrintLine(FileNum, P)
            If f(Desc.SurfMkr) <> "" Then PrintLine(FileNum, P & "_MARKER: " & f(Desc.SurfMkr))
            If f(Desc.SurfSet) <> "" Then PrintLine(FileNum, P & "_SETTING: " & CInt(Val(Desc.SurfSet)))
            If f(Desc.SurfSetPhrase) <> "" Then PrintLine(FileNum, P & "_SP_SET: " & f(Desc.SurfSetPhrase))
            If f(Desc.Stamping) <> "" Then PrintLine(FileNum, P & "_STAMPING: " & f(Desc.Stamping))
            If f(Desc.LogoAgcyCode) <> "" Then PrintLine(FileNum, P & "_MARK LOGO: " & f(Desc.LogoAgcyCode))
            If f(Desc.RFP) <> "" Then PrintLine(FileNum, P & "_PROJECTION: " & If(f(Desc.RFP) = "F", "FLUSH", If(f(Desc.RFP) = "P", "PROJECTING ", "RECESSED ") & f(Desc.RFPHeight) & " " & If(f(Desc.RFPUnits) = "CM", "CENTIMETERS", If(f(Desc.RFPUnits) = "IN", "INCHES", "FEET"))))
            If f(Desc.SurfMag) <> "" Then PrintLine(FileNum, P & "_MAGNETIC: " & f(Desc.SurfMag))
            If f(Desc.StabOver) <> "" Then PrintLine(FileNum, P & "_STABILITY: " & f(Desc.StabOver))
            If f(Desc.Satellite) = "Y" Then PrintLine(FileNum, P & "_SATELLITE: THE SITE LOCATION WAS REPORTED AS SUITABLE FOR")
            If f(Desc.RPDepth) <> "" Then PrintLine(FileNum, P & "_ROD/PIPE-DEPTH: " & f(Desc.RPDepth) & If(f(Desc.RPUnits) = "FT", " feet", " meters"))
            If f(Desc.SleeveDepth) <> "" Then PrintLine(FileNum, P & "_SLEEVE-DEPTH  : " & f(Desc.SleeveDepth) & If(f(Desc.SlDepthUnits) = "FT", " feet", " meters"))
            PrintLine(FileNum, P)
            PrintLine(FileNum, P & "  HISTORY     - Date     Condition        Report By")
            If f(Desc.MonDate) <> "" Then PrintLine(FileNum, P & "  HISTORY     - " & Fmt3(f(Desc.MonDate), 8) & " " & Fmt3("MONUMENTED", 16) & " " & f(Desc.MonAgcySymbol))
            If f(Desc.RcvrDate) <> "" Then PrintLine(FileNum, P & "  HISTORY     - " & Fmt3(f(Desc.RcvrDate), 8) & " " & Fmt3(CondWord(Desc.Condition), 16) & " " & f(Desc.RcvrAgcySymbol))
            PrintLine(FileNum, P)
            'earlier text (as GetDsht stores it: block titles on lines of their own), then the current text
            Dim blocks As New List(Of String)(Split(Replace(f(Desc.HistoricalText), vbCr, ""), vbLf))
            blocks.Add(If(f(Desc.DRCode) = "D", "STATION DESCRIPTION", "STATION RECOVERY (" & Strings.Left(f(Desc.RcvrDate), 4) & ")"))
            blocks.Add(f(Desc.DescriptiveText))
            For k As Integer = 0 To blocks.Count - 1
                Dim b As String = Trim(blocks(k))
                If b = "STATION DESCRIPTION" Or b Like "STATION RECOVERY*" Then
                    If k + 1 < blocks.Count AndAlso Trim(blocks(k + 1)) <> "" Then
                        PrintLine(FileNum, P & Space(26) & b)
                        PrintLine(FileNum, P)
                    End If
                ElseIf b <> "" Then
                    For Each ln As String In Wrap(b, 70)
                        PrintLine(FileNum, P & "'" & ln)
                    Next
                    PrintLine(FileNum, P)
                End If
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

End Module
