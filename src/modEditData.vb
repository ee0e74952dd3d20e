Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions
''' <summary>
''' Descriptive-text formatting (NGS conventions), text and code validation, date conversion
''' and photo-name helpers.
''' </summary>
Public Module modEditData

    ''' <summary>The 16 compass points clockwise from north, 22.5 degrees apart.</summary>
    Private ReadOnly Compass() As String = {"N", "NNE", "NE", "ENE", "E", "ESE", "SE", "SSE", "S", "SSW", "SW", "WSW", "W", "WNW", "NW", "NNW"}
    Private ReadOnly CompassWords() As String = {"NORTH", "NORTH-NORTHEAST", "NORTHEAST", "EAST-NORTHEAST", "EAST", "EAST-SOUTHEAST", "SOUTHEAST", "SOUTH-SOUTHEAST",
        "SOUTH", "SOUTH-SOUTHWEST", "SOUTHWEST", "WEST-SOUTHWEST", "WEST", "WEST-NORTHWEST", "NORTHWEST", "NORTH-NORTHWEST"}
    ''' <summary>Unit words written after a number, and their NGS abbreviations.</summary>
    Private ReadOnly UnitWords As New Dictionary(Of String, String) From {
        {"FEET", "FT"}, {"FOOT", "FT"}, {"METERS", "M"}, {"METER", "M"}, {"METRES", "M"}, {"METRE", "M"},
        {"INCHES", "IN"}, {"INCH", "IN"}, {"CENTIMETERS", "CM"}, {"CENTIMETER", "CM"},
        {"MILES", "MI"}, {"MILE", "MI"}, {"KILOMETERS", "KM"}, {"KILOMETER", "KM"}}
    Private ReadOnly Units() As String = {"FT", "M", "IN", "CM", "MI", "KM"}
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>Word corrections: SupportFilePath\Abbreviations.txt (word in cols 1-20, replacement
    ''' from col 21, as frmSpellIt writes it) overlaid with this session's arrLearn1/arrLearn2.</summary>
    Private Function LearnTable() As Dictionary(Of String, String)
        Dim t As New Dictionary(Of String, String)
        Dim f As String = SupportFilePath & "Abbreviations.txt"
        If File.Exists(f) Then
            For Each ln As String In File.ReadAllLines(f)
                Dim k As String = UCase(Trim(Strings.Left(ln, 20))), v As String = UCase(Trim(Mid(ln, 21)))
                If k <> "" And v <> "" Then t(k) = v
            Next
        End If
        If arrLearn1 IsNot Nothing And arrLearn2 IsNot Nothing Then
            For i As Integer = 0 To Math.Min(UBound(arrLearn1), UBound(arrLearn2))
                If Trim(arrLearn1(i)) <> "" Then t(UCase(Trim(arrLearn1(i)))) = UCase(Trim(arrLearn2(i)))
            Next
        End If
        Return t
    End Function

    ''' <summary>True for a plain number (a leading "(" is ignored).</summary>
    Private Function IsNum(ByVal s As String) As Boolean
        s = Trim(If(s, "")).TrimStart("("c)
        Return Regex.IsMatch(s, "^\d+(\.\d+)?$|^\.\d+$")
    End Function

    ''' <summary>One word upper-cased and corrected: learn table first, then a unit word after a
    ''' number (12 FEET -> FT), then a direction word after number + unit (12 FT NORTH -> N).
    ''' Leading "(" and trailing . , ; : ) are kept.</summary>
    Private Function FixWord(ByVal word As String, ByVal prev2 As String, ByVal prev1 As String, ByVal tbl As Dictionary(Of String, String)) As String
        Dim m As Match = Regex.Match(UCase(If(word, "")), "^(\(*)(.*?)([.,;:)]*)$")
        Dim core As String = m.Groups(2).Value
        Dim p1 As String = UCase(Trim(If(prev1, "")))
        If tbl.ContainsKey(core) Then
            core = tbl(core)
        ElseIf IsNum(p1) And UnitWords.ContainsKey(core) Then
            core = UnitWords(core)
        ElseIf IsNum(prev2) And Array.IndexOf(Units, p1) >= 0 And Array.IndexOf(CompassWords, core) >= 0 Then
            core = Compass(Array.IndexOf(CompassWords, core))
        End If
        Return m.Groups(1).Value & core & m.Groups(3).Value
    End Function

    ''' <summary>The word as it should be typed: upper case, corrected from the Abbreviations.txt /
    ''' learn table, unit words after a number abbreviated (FEET -> FT) and direction words after
    ''' number + unit abbreviated (NORTH -> N). prev2/prev1 are the two words before it.</summary>
    Public Function AutoFormat(ByVal strWord As String, ByVal strPrev2 As String, ByVal strPrev1 As String) As String
        Return FixWord(strWord, strPrev2, strPrev1, LearnTable())
    End Function

    ''' <summary>Adds the other-system equivalent to each "number unit" that has none: feet, inches
    ''' and miles become "3.7 M (12 FT)", "8 CM (3 IN)", "3.2 KM (2 MI)"; metres, centimetres and
    ''' kilometres get "(39.4 FT)", "(2.0 IN)", "(1.2 MI)" after them.</summary>
    Private Function AddUnitEquivalents(ByVal s As String) As String
        Return Regex.Replace(s, "(?<![\d.,(/-])(\d{1,3}(?:,\d{3})+(?:\.\d+)?|\d+(?:\.\d+)?) (FT|M|IN|CM|MI|KM)\b(?!\.?\d)(?! ?\()(?!\))(?!(?<=IN) (THE|A|AN|FRONT)\b)",
            Function(m As Match)
                Dim n As String = m.Groups(1).Value, v As Double = Val(Replace(n, ",", ""))
                Select Case m.Groups(2).Value
                    Case "FT" : Return (v * 0.3048).ToString("0.0", Inv) & " M (" & n & " FT)"
                    Case "IN" : Return (v * 2.54).ToString("0", Inv) & " CM (" & n & " IN)"
                    Case "MI" : Return (v * 1.609344).ToString("0.0", Inv) & " KM (" & n & " MI)"
                    Case "M" : Return n & " M (" & (v / 0.3048).ToString("0.0", Inv) & " FT)"
                    Case "CM" : Return n & " CM (" & (v / 2.54).ToString("0.0", Inv) & " IN)"
                    Case Else : Return n & " KM (" & (v / 1.609344).ToString("0.0", Inv) & " MI)"
                End Select
            End Function)
    End Function

    ''' <summary>
    ''' Formats descriptive text to the NGS conventions: one upper-case stream (line breaks and tabs
    ''' become blanks, runs of blanks one blank), every word through AutoFormat's rules, metric
    ''' first with the English equivalent in parentheses ("3.7 M (12 FT)"), leading zero on
    ''' decimals (".5" -> "0.5"), no blank before , . ; : ) or after (, one blank after a comma,
''' two blanks after a sentence-ending period (also when none followed it, "ROAD.THE"; not
    ''' after an initial such as "U.S."), and a
    ''' final period. ErrMsg is "" on success; text longer than the 4900-character field is an
    ''' error (the text still comes back). strPid only labels messages; strOpt is not used.
    ''' </summary>
    Public Sub FormatText(ByVal strPid As String, ByVal strText As String, ByRef strOut As String, ByRef ErrMsg As String, Optional ByVal strOpt As String = "")
        ErrMsg = ""
        Try
            Dim s As String = UCase(RemNull(strText))
            s = Trim(Regex.Replace(s, "\s+", " "))
            Dim tbl As Dictionary(Of String, String) = LearnTable()
            Dim w() As String = Split(s, " ")
            For i As Integer = 0 To UBound(w)
                w(i) = FixWord(w(i), If(i > 1, w(Math.Max(i - 2, 0)), ""), If(i > 0, w(Math.Max(i - 1, 0)), ""), tbl)
            Next
            s = AddUnitEquivalents(Join(w, " "))
            s = Regex.Replace(s, "(^|[ (])\.(\d)", "${1}0.$2")
            s = Regex.Replace(s, " +([,;:)]|\.(?!\d))", "$1")
            s = Regex.Replace(s, "\( +", "(")
            s = Regex.Replace(s, ",(?=[^\s\d])|(?<!\d),(?=\d)", ", ")
            s = Regex.Replace(s, "(?<=[A-Z0-9)])\.(?=[A-Z]{2})", ". ")
            s = Regex.Replace(s, "(?<![ .(][A-Z])\. +(?=\S)", ".  ")
            s = Trim(s)
            If s <> "" And Not s.EndsWith(".") Then s &= "."
            strOut = s
            If Len(s) > 4900 Then ErrMsg = "Descriptive text " & If(Trim(strPid) <> "", "for " & Trim(strPid) & " ", "") & "exceeds 4900 characters (" & Len(s) & ")."
        Catch ex As Exception
            strOut = strText
            ErrMsg = "FormatText " & Trim(If(strPid, "")) & ": " & ex.Message
        End Try
    End Sub

    ''' <summary>Word-wraps the text into lines of at most 70 characters (prefix and suffix, added
    ''' to every line, included), breaking at blanks; a word longer than a line is cut. Existing
    ''' line breaks are kept (a blank line stays a blank line). Lines are 0-based.</summary>
    Public Sub FormatTextTo70Char(ByVal strText As String, ByRef arrLines() As String, ByVal strPrefix As String, ByVal strSuffix As String)
        Dim out As New List(Of String)
        Dim wid As Integer = Math.Max(70 - Len(strPrefix) - Len(strSuffix), 1)
        For Each para As String In Split(Replace(RemNull(strText), vbCr, ""), vbLf)
            para = Trim(para)
            Do
                Dim cut As Integer = Len(para)
                If cut > wid Then
                    cut = InStrRev(Strings.Left(para, wid + 1), " ")
                    If cut <= 1 Then cut = wid
                End If
                out.Add(strPrefix & RTrim(Strings.Left(para, cut)) & strSuffix)
                para = LTrim(Mid(para, cut + 1))
            Loop While para <> ""
        Next
        arrLines = out.ToArray
    End Sub

    ''' <summary>Rewrites feet and inch marks after numbers: 12'6" -> 12.5 FT, 12' -> 12 FT,
    ''' 6" -> 6 IN (a blank is added when a letter or digit follows).</summary>
    Public Sub ApostropheToFt(ByRef strText As String)
        Dim s As String = RemNull(strText)
        s = Regex.Replace(s, "(\d+(?:\.\d+)?) ?' ?(\d+(?:\.\d+)?) ?""", Function(m As Match) (Val(m.Groups(1).Value) + Val(m.Groups(2).Value) / 12).ToString("0.0", Inv) & " FT")
        s = Regex.Replace(s, "(\d+(?:\.\d+)?) ?'(?=(\w)?)", Function(m As Match) m.Groups(1).Value & " FT" & If(m.Groups(2).Success, " ", ""))
        s = Regex.Replace(s, "(\d+(?:\.\d+)?) ?""(?=(\w)?)", Function(m As Match) m.Groups(1).Value & " IN" & If(m.Groups(2).Success, " ", ""))
        strText = s
    End Sub

    ''' <summary>Description text out of copied datasheet lines: from lines with a "*40*" record
    ''' marker the text after it, from " PID'text" lines (PID in cols 2-7, "'" in col 8) the text
    ''' from col 9, dropping "DESCRIBED BY ..." and "RECOVERY NOTE BY ..." headings; the pieces are
    ''' joined with blanks. Text with no such line comes back trimmed.</summary>
    Public Function CleanText(ByVal strClip As String) As String
        Dim parts As New List(Of String)
        For Each ln As String In Split(Replace(RemNull(strClip), vbCr, ""), vbLf)
            Dim t As String = Nothing
            If InStr(ln, "*40*") > 0 Then
                t = Mid(ln, InStr(ln, "*40*") + 4)
            ElseIf isValidPID(Mid(ln, 2, 6)) And Mid(ln, 8, 1) = "'" Then
                t = Mid(ln, 9)
            End If
            If t IsNot Nothing Then
                t = Trim(t)
                If t <> "" And Not UCase(t) Like "DESCRIBED BY *" And Not UCase(t) Like "RECOVERY NOTE BY *" Then parts.Add(t)
            End If
        Next
        If parts.Count = 0 Then Return Trim(RemNull(strClip))
        Return Join(parts.ToArray, " ")
    End Function

    ''' <summary>Reverses the tie directions and turns them from magnetic to true: every compass
    ''' point (N, NNE ... or NORTH, NORTHEAST ...) written after a distance unit and before "OF"
    ''' ("12 FT N OF", "3.7 M (12 FT) NORTHEAST OF") becomes the point nearest to
    ''' bearing + 180 + dblMagDec (east declination positive), in the same style.</summary>
    Public Sub FlipDirection(ByRef strText As String, ByVal dblMagDec As Double)
        Dim alt As New List(Of String)(CompassWords)
        alt.AddRange(Compass)
        alt.Sort(Function(a As String, b As String) Len(b).CompareTo(Len(a)))
        strText = Regex.Replace(RemNull(strText), "(?<=\b(FT|M|IN|CM|MI|KM)\)? +)(" & Join(alt.ToArray, "|") & ")(?= +OF\b)",
            Function(m As Match)
                Dim i As Integer = Array.IndexOf(Compass, m.Value)
                Dim tbl() As String = If(i >= 0, Compass, CompassWords)
                If i < 0 Then i = Array.IndexOf(CompassWords, m.Value)
                Dim ang As Double = ((i * 22.5 + 180 + dblMagDec) Mod 360 + 360) Mod 360
                Return tbl(CInt(Math.Round(ang / 22.5)) Mod 16)
            End Function)
    End Sub

    ''' <summary>Deletes the stock condition sentence of web recoveries ("[THE] [MARK|STATION|DISK]
    ''' [WAS] RECOVERED|FOUND IN GOOD CONDITION[.]", any case) and trims the text.</summary>
    Public Sub RemoveStockPhrases(ByRef strText As String)
        strText = Trim(Regex.Replace(RemNull(strText), "\b(THE )?((MARK|STATION|DISK) )?(WAS )?(RECOVERED|FOUND) IN GOOD CONDITION\b\.? *", "", RegexOptions.IgnoreCase))
    End Sub

    ''' <summary>True when the text holds a character other than a digit (e.g. PID characters
    ''' 3-6 "12A4"); False for all digits or "".</summary>
    Public Function IsAlpha(ByVal s As String) As Boolean
        For Each c As Char In If(s, "")
            If Not Char.IsDigit(c) Then Return True
        Next
        Return False
    End Function

    ''' <summary>A tidal bench mark designation: it holds the word TIDAL or starts with a 7-digit
    ''' NOS station number ("8443970 A", "844 3970 B").</summary>
    Public Function IsTidalDesig(ByVal strDesig As String) As Boolean
        Dim d As String = UCase(Trim(RemNull(strDesig)))
        Return Regex.IsMatch(d, "\bTIDAL\b|^\d{3} ?\d{4}\b")
    End Function

    ''' <summary>Packed position text: hemisphere + ddmmss.s[s] or dddmmss.s[s].</summary>
    Private Function PackDMS(ByVal hemi As String, ByVal deg As Double, ByVal nDec As Integer, ByVal isLon As Boolean) As String
        Dim s As String = ""
        RadToDMS(DegToRad(deg), s, 4, CShort(nDec), False, isLon)
        Return hemi & s
    End Function

    ''' <summary>
    ''' Finds a hand-held position in recovery text. Forms read: "N 38 12.345 W 077 12.345"
    ''' (degrees and decimal minutes, ° ' " marks allowed), "N 38 12 34.5 W 077 12 34.5",
    ''' "38 12 34.5 N 077 12 34.5 W", packed "N381234.5 W0771234.5" and decimal degrees with at
    ''' least 4 decimals ("38.12345 -77.12345"; a longitude without E is west). strLat/strLon come
    ''' back as hemisphere + packed DMS ("N381220.7", "W0771220.7") with 1 decimal of seconds, 2
    ''' when the text is that precise (seconds with 2+ decimals, minutes with 4+, degrees with 6+).
    ''' blnFound tells whether one was found; ErrMsg is "" unless an error occurred.
    ''' </summary>
    Public Sub GetLatLonFromText(ByVal strText As String, ByRef strLat As String, ByRef strLon As String, ByRef blnFound As Boolean, ByRef ErrMsg As String)
        Const DM As String = "(\d{1,2}(?:\.\d+)?)"
        strLat = "" : strLon = "" : blnFound = False : ErrMsg = ""
        Try
            Dim s As String = UCase(RemNull(strText))
            s = Regex.Replace(s, "[°º'""′″]", " ")
            s = Regex.Replace(s, "\s+", " ")
            Dim pats() As String = {
                "\b(?<hl>[NS]) ?(?<ld>\d{1,2})[ -]+(?<lm>" & DM & ")(?:[ -]+(?<ls>" & DM & "))?[ ,/]+(?<hn>[EW]) ?(?<nd>\d{1,3})[ -]+(?<nm>" & DM & ")(?:[ -]+(?<ns>" & DM & "))?(?!\.?\d)",
                "\b(?<ld>\d{1,2})[ -]+(?<lm>" & DM & ")(?:[ -]+(?<ls>" & DM & "))? ?(?<hl>[NS])[ ,/]+(?<nd>\d{1,3})[ -]+(?<nm>" & DM & ")(?:[ -]+(?<ns>" & DM & "))? ?(?<hn>[EW])\b",
                "\b(?<hl>[NS])(?<lp>\d{6}(?:\.\d+)?)[ ,/]+(?<hn>[EW])(?<np>\d{6,7}(?:\.\d+)?)\b",
                "(?<![\d.])(?<hl>[NS])? ?(?<ld>-?\d{1,2}\.\d{4,})[ ,/]+(?<hn>[EW])? ?(?<nd>-?\d{1,3}\.\d{4,})(?![\d.])"}
            For Each p As String In pats
                For Each m As Match In Regex.Matches(s, p)
                    Dim g As GroupCollection = m.Groups
                    Dim la, lo As Double, nDec As Integer = 1
                    If g("lp").Success Then
                        la = RadToDeg(DMSToRad(g("lp").Value)) : lo = RadToDeg(DMSToRad(g("np").Value))
                        If Val(Mid(g("lp").Value, 3, 2)) >= 60 Or Val(Mid(g("lp").Value, 5)) >= 60 Then Continue For
                        nDec = Math.Max(1, Math.Min(2, NumDec(g("lp").Value, True)))
                    ElseIf g("lm").Success Then
                        If Val(g("lm").Value) >= 60 Or Val(g("nm").Value) >= 60 Or Val(g("ls").Value) >= 60 Or Val(g("ns").Value) >= 60 Then Continue For
                        la = Val(g("ld").Value) + Val(g("lm").Value) / 60 + Val(g("ls").Value) / 3600
                        lo = Val(g("nd").Value) + Val(g("nm").Value) / 60 + Val(g("ns").Value) / 3600
                        If If(g("ls").Success, NumDec(g("ls").Value, True) >= 2, NumDec(g("lm").Value, True) >= 4) Then nDec = 2
                    Else
                        la = Val(g("ld").Value) : lo = Val(g("nd").Value)
                        If NumDec(g("ld").Value, True) >= 6 Then nDec = 2
                    End If
                    Dim hl As String = If(g("hl").Success, g("hl").Value, If(la < 0, "S", "N"))
                    Dim hn As String = If(g("hn").Success, g("hn").Value, "W")
                    la = Math.Abs(la) : lo = Math.Abs(lo)
                    If la <= 90 And lo <= 180 Then
                        strLat = PackDMS(hl, la, nDec, False)
                        strLon = PackDMS(hn, lo, nDec, True)
                        blnFound = True
                        Exit Sub
                    End If
                Next
            Next
        Catch ex As Exception
            strLat = "" : strLon = "" : blnFound = False
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Each element replaced by its trimmed piece Mid(element, intStart, intLen), e.g.
    ''' the 2-letter state code of a Country.dat block split on "RB*" (";MD;MARYLAND..." with 2, 2
    ''' gives "MD").</summary>
    Public Sub TrimArray(ByRef arr() As String, ByVal intStart As Integer, ByVal intLen As Integer)
        If arr Is Nothing Then Exit Sub
        For i As Integer = 0 To UBound(arr)
            arr(i) = Trim(Mid(If(arr(i), ""), intStart, intLen))
        Next
    End Sub

    ''' <summary>Title case: "JOHN Q. PUBLIC" -> "John Q. Public" (trimmed, nulls removed).</summary>
    Public Function Tcase(ByVal s As String) As String
        Return StrConv(LCase(Trim(RemNull(s))), VbStrConv.ProperCase)
    End Function

    ''' <summary>Upper-case initials of the first three words that start with a letter:
    ''' "John Q Public" -> "JQP", "Jane Doe" -> "JD".</summary>
    Public Function GetFirstLetters(ByVal strName As String) As String
        Dim r As String = ""
        For Each w As String In Split(Trim(RemNull(strName)), " ")
            If w <> "" AndAlso Char.IsLetter(w(0)) Then r &= UCase(w(0))
            If Len(r) = 3 Then Exit For
        Next
        Return r
    End Function

    ''' <summary>How many times strChar (one or more characters) occurs in s.</summary>
    Public Function CharacterCount(ByVal s As String, ByVal strChar As String) As Integer
        If s = "" Or strChar = "" Then Return 0
        Return (Len(s) - Len(Replace(s, strChar, ""))) \ Len(strChar)
    End Function

    ''' <summary>The first blank-delimited word of the trimmed text ("" for blank text).</summary>
    Public Function FirstWord(ByVal s As String) As String
        Dim t As String = Trim(RemNull(s))
        Dim p As Integer = InStr(t, " ")
        Return If(p > 0, Strings.Left(t, p - 1), t)
    End Function

    ''' <summary>The valid PIDs in the text (split at anything not a letter or digit), upper case,
    ''' in order, one per line (CRLF).</summary>
    Public Function PidsOnly(ByVal strText As String) As String
        Dim lst As New List(Of String)
        For Each t As String In Regex.Split(UCase(RemNull(strText)), "[^A-Z0-9]+")
            If isValidPID(t) Then lst.Add(t)
        Next
        Return Join(lst.ToArray, vbCrLf)
    End Function

    ''' <summary>A duration in seconds as hh:mm:ss (hours may pass 24): 86370 -> "23:59:30".</summary>
    Public Function SecToHMS(ByVal lngSec As Long) As String
        lngSec = Math.Abs(lngSec)
        Return (lngSec \ 3600).ToString("00") & ":" & ((lngSec Mod 3600) \ 60).ToString("00") & ":" & (lngSec Mod 60).ToString("00")
    End Function

    ''' <summary>A vertical-mark number: 1 to 6 digits, not zero ("32").</summary>
    Public Function isValidVMNum(ByVal s As String) As Boolean
        s = Trim(RemNull(s))
        Return Regex.IsMatch(s, "^\d{1,6}$") AndAlso Val(s) > 0
    End Function

    ''' <summary>True when every character is printable ASCII (codes 32-126).</summary>
    Public Function isValidCharacter(ByVal s As String) As Boolean
        s = If(s, "")
        Return DelBadCharInString(s, "") = s
    End Function

    ''' <summary>A yyyyMMdd, yyyyMM or yyyy date (missing month/day = 1) or any other text IsDate
    ''' accepts, as a Date; Date.MinValue (1/1/0001) when it is none of these. Never throws.</summary>
    Public Function CnvDt2(ByVal s As String) As Date
        s = Trim(RemNull(s))
        Try
            If isValidDate(s) Then Return New Date(CInt(Strings.Left(s, 4)), If(Len(s) >= 6, CInt(Mid(s, 5, 2)), 1), If(Len(s) = 8, CInt(Mid(s, 7, 2)), 1))
            If IsDate(s) Then Return CDate(s)
        Catch
        End Try
        Return Date.MinValue
    End Function

    ''' <summary>Same as CnvDt2 ("18600101" -> 1 Jan 1860).</summary>
    Public Function CnvDt(ByVal s As String) As Date
        Return CnvDt2(s)
    End Function

    ''' <summary>Reads a military date dMMMyyyy / ddMMMyyyy ("05MAR2014", any case, years
    ''' 1800-2100) into d; False when the text is not one.</summary>
    Private Function ReadMilDate(ByVal s As String, ByRef d As Date) As Boolean
        Dim m As Match = Regex.Match(UCase(Trim(RemNull(s))), "^(\d{1,2})([A-Z]{3})(\d{4})$")
        If Not m.Success Then Return False
        Dim mon As Integer = InStr("JANFEBMARAPRMAYJUNJULAUGSEPOCTNOVDEC", m.Groups(2).Value)
        If mon = 0 OrElse (mon - 1) Mod 3 <> 0 Then Return False
        mon = (mon + 2) \ 3
        Dim y As Integer = CInt(m.Groups(3).Value), dd As Integer = CInt(m.Groups(1).Value)
        If y < 1800 Or y > 2100 OrElse dd < 1 OrElse dd > Date.DaysInMonth(y, mon) Then Return False
        d = New Date(y, mon, dd)
        Return True
    End Function

    ''' <summary>True for a military date such as "05MAR2014" or "5mar2014".</summary>
    Public Function IsMilDate(ByVal s As String) As Boolean
        Dim d As Date
        Return ReadMilDate(s, d)
    End Function

    ''' <summary>A military date ("05MAR2014") as a Date; Date.MinValue when it is not one.</summary>
    Public Function CnvMilDtToDate(ByVal s As String) As Date
        Dim d As Date = Date.MinValue
        If Not ReadMilDate(s, d) Then Return Date.MinValue
        Return d
    End Function

    ''' <summary>
    ''' Lists the marks of DesFile whose descriptive text holds strWord as a whole word (any case).
    ''' arrFound is 1-based: element 0 is "", and each entry is SSN, blank, designation padded to
    ''' 30, blank, PID ("0007 BM 12" + ...), so the designation starts at column 6. UBound 0 means
    ''' none found.
    ''' </summary>
    Public Sub FindAWord(ByVal strWord As String, ByRef arrFound() As String)
        Dim lst As New List(Of String) From {""}
        Dim r As DescRecord = Nothing
        Dim pat As String = "(?<![A-Z0-9])" & Regex.Escape(UCase(Trim(strWord))) & "(?![A-Z0-9])"
        Dim fn As Integer = FreeFile()
        FileOpen(fn, DesFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(r))
        Try
            For i As Integer = 2 To CInt(LOF(fn) \ Len(r))
                FileGet(fn, r, i)
                If Trim(RemNull(r.SSNum)) <> "" AndAlso Regex.IsMatch(UCase(RemNull(r.DescriptiveText)), pat) Then
                    lst.Add(RemNull(r.SSNum) & " " & Fmt3(Trim(RemNull(r.Designation)), 30) & " " & Trim(RemNull(r.Pid)))
                End If
            Next
        Finally
            FileClose(fn)
        End Try
        arrFound = lst.ToArray
    End Sub

    ''' <summary>A photo direction: one of the 16 compass points N, NNE ... NNW (any case).</summary>
    Public Function isValidDir(ByVal s As String) As Boolean
        Return Array.IndexOf(Compass, UCase(Trim(If(s, "")))) >= 0
    End Function

    ''' <summary>
    ''' A photo named PID-DESIG-&lt;n&gt;[dir]-yyyyMMdd.jpg (path allowed, extension any case):
    ''' exactly four dash segments, a valid PID, a designation, a photo number optionally followed
    ''' by a compass direction ("1", "3SE") and a valid 8-digit date (read by ParsePhotoName).
    ''' </summary>
    Public Function IsValidPhotoName(ByVal strName As String) As Boolean
        Dim n As String = Path.GetFileName(If(strName, ""))
        If LCase(Path.GetExtension(n)) <> ".jpg" Then Return False
        If UBound(Split(Path.GetFileNameWithoutExtension(n), "-")) <> 3 Then Return False
        Dim pid As String = "", desig As String = "", dir As String = "", dt As String = ""
        ParsePhotoName(n, pid, desig, dir, dt)
        Dim m As Match = Regex.Match(dir, "^(\d+)(.*)$")
        Return isValidPID(pid) AndAlso Trim(desig) <> "" AndAlso Len(dt) = 8 AndAlso m.Success AndAlso
            (m.Groups(2).Value = "" OrElse isValidDir(m.Groups(2).Value))
    End Function

    ''' <summary>The PID (upper case) that starts a photo name "PID-..." (path allowed), or "".</summary>
    Public Function FindPid(ByVal strFileName As String) As String
        Dim n As String = Path.GetFileName(If(strFileName, ""))
        Dim pid As String = "", desig As String = "", dir As String = "", dt As String = ""
        ParsePhotoName(n, pid, desig, dir, dt)
        Return UCase(pid)
    End Function

    ''' <summary>The distinct PIDs (upper case, sorted, 0-based) that start the names of the .jpg
    ''' files in strDir. ErrMsg is "" on success, a message when none has a PID or on error.</summary>
    Public Sub GetPIDsFromPhotoNames(ByVal strDir As String, ByRef arrPids() As String, ByRef ErrMsg As String)
        Dim lst As New List(Of String)
        ErrMsg = ""
        Try
            For Each f As String In Directory.GetFiles(strDir, "*.jpg")
                Dim p As String = FindPid(f)
                If p <> "" AndAlso Not lst.Contains(p) Then lst.Add(p)
            Next
            lst.Sort(StringComparer.Ordinal)
            If lst.Count = 0 Then ErrMsg = "No photos named with a PID in " & strDir
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
        arrPids = If(lst.Count = 0, New String(0) {""}, lst.ToArray)
    End Sub

End Module
