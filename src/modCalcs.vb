Option Strict Off
Option Explicit On
''' <summary>
''' Small text, number and angle helpers shared by every form and module.
''' </summary>
Public Module modCalcs

    ''' <summary>The text without Chr(0) characters; "" for Nothing.</summary>
    Public Function RemNull(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace(Chr(0), "")
    End Function

    ''' <summary>Right-justified to n characters.</summary>
    Public Function Fmt5(ByVal s As String, ByVal n As Integer) As String
        If s Is Nothing Then s = ""
        Return Strings.Right(Space(n) & Trim(s), n)
    End Function

    ''' <summary>A number (or numeric text) formatted with mask, right-justified to the mask's width.</summary>
    Public Function Fmt(ByVal v As Object, ByVal mask As String) As String
        Return Format(Val(If(v, "")), mask).PadLeft(mask.Length)
    End Function

    ''' <summary>As Fmt, but blank text gives blanks.</summary>
    Public Function Fmt4(ByVal v As Object, ByVal mask As String) As String
        If Trim(RemNull(CStr(If(v, "")))) = "" Then Return Space(mask.Length)
        Return Fmt(v, mask)
    End Function

    ''' <summary>Rounded to nDec decimals, keeping the integer digits (and their leading zeros).</summary>
    Public Function Fmt2(ByVal v As Object, ByVal nDec As Integer) As String
        Dim s As String = Trim(CStr(If(v, "")))
        Dim p As Integer = InStr(s, ".")
        Dim intLen As Integer = If(p > 0, p - 1, Len(s))
        If Strings.Left(s, 1) = "-" Then intLen -= 1
        Dim d As Decimal = Math.Round(CDec(Val(s)), nDec, MidpointRounding.AwayFromZero)
        Return d.ToString(New String("0"c, Math.Max(intLen, 1)) & If(nDec > 0, "." & New String("0"c, nDec), ""))
    End Function

    ''' <summary>The number of digits after the decimal point (0 when there is none).</summary>
    Public Function NumDec(ByVal s As String, ByVal b As Boolean) As Integer
        s = Trim(RemNull(s))
        Dim p As Integer = InStr(s, ".")
        Return If(p = 0, 0, Len(s) - p)
    End Function

    ''' <summary>An NGS PID: two letters and four digits.</summary>
    Public Function isValidPID(ByVal s As String) As Boolean
        s = RemNull(s)
        Return s Like "[A-Za-z][A-Za-z]####"
    End Function

    ''' <summary>A date written yyyy, yyyyMM or yyyyMMdd.</summary>
    Public Function isValidDate(ByVal s As String) As Boolean
        s = Trim(RemNull(s))
        If Not (s Like "####" Or s Like "######" Or s Like "########") Then Return False
        Dim y As Integer = CInt(Strings.Left(s, 4)), m As Integer = 1, d As Integer = 1
        If Len(s) >= 6 Then m = CInt(Mid(s, 5, 2))
        If y < 1800 Or y > 2100 Or m < 1 Or m > 12 Then Return False
        If Len(s) = 8 Then d = CInt(Mid(s, 7, 2))
        Return d >= 1 And d <= Date.DaysInMonth(y, m)
    End Function

    ''' <summary>Sorts the list in place, ascending, on the text from column col on.</summary>
    Public Sub SortStringList(ByRef arr() As String, Optional ByVal col As Integer = 1)
        If arr Is Nothing Then Exit Sub
        If col < 1 Then col = 1
        Array.Sort(arr, Function(a As String, b As String) String.CompareOrdinal(Mid(If(a, ""), col), Mid(If(b, ""), col)))
    End Sub

    ''' <summary>Removes blank and repeated entries (and sorts them when asked). With KeepFirst a
    ''' blank element 0 is kept for a 1-based list.</summary>
    Public Function RemDupsAndBlanksInArray(ByRef arr() As String, Optional ByVal blnSort As Boolean = False, Optional ByVal KeepFirst As Boolean = False) As Boolean
        Dim lst As New List(Of String)
        If arr IsNot Nothing Then
            For Each s As String In arr
                If Trim(RemNull(s)) <> "" AndAlso Not lst.Contains(s) Then lst.Add(s)
            Next
        End If
        If blnSort Then lst.Sort(StringComparer.Ordinal)
        If KeepFirst Or lst.Count = 0 Then lst.Insert(0, "")
        arr = lst.ToArray
        Return True
    End Function

    ''' <summary>Each line trimmed, with runs of blanks squeezed to one.</summary>
    Public Function RemSpaces(ByVal s As String) As String
        Dim lines() As String = Split(RemNull(s), vbCrLf)
        For i As Integer = 0 To UBound(lines)
            lines(i) = Text.RegularExpressions.Regex.Replace(Trim(lines(i)), " {2,}", " ")
        Next
        Return Join(lines, vbCrLf)
    End Function

    ''' <summary>Radians from degrees.</summary>
    Public Function DegToRad(ByVal d As Double) As Double
        Return d * Math.PI / 180.0
    End Function

    ''' <summary>Degrees from radians.</summary>
    Public Function RadToDeg(ByVal r As Double) As Double
        Return r * 180.0 / Math.PI
    End Function

    ''' <summary>Radians from packed dddmmss.sss text, or "ddd mm ss.sss" / "ddd-mm-ss.sss"
    ''' separated by blanks or dashes; a leading "-" is south/east. A leading hemisphere letter
    ''' (N384837.12, W0760215.12, as the web services write positions) is passed over.</summary>
    Public Function DMSToRad(ByVal s As String) As Double
        Dim d, m, sec As Double
        s = Trim(RemNull(s))
        If s Like "[NSEWnsew]#*" Then s = Mid(s, 2)
        Dim sign As Double = 1
        If Strings.Left(s, 1) = "-" Then sign = -1 : s = Trim(Mid(s, 2))
        Dim parts() As String = Split(Text.RegularExpressions.Regex.Replace(s, "[ -]+", " "), " ")
        If UBound(parts) >= 1 Then
            d = Val(parts(0)) : m = Val(parts(1))
            If UBound(parts) >= 2 Then sec = Val(parts(2))
        Else
            Dim p As Integer = InStr(s, ".")
            If p = 0 Then p = Len(s) + 1
            sec = Val(Mid(s, Math.Max(p - 2, 1)))
            If p > 3 Then m = Val(Mid(s, Math.Max(p - 4, 1), Math.Min(2, p - 3)))
            If p > 5 Then d = Val(Strings.Left(s, p - 5))
        End If
        Return sign * DegToRad(d + m / 60.0 + sec / 3600.0)
    End Function

    ''' <summary>Radians as text with nDec decimals of seconds. Fmt 4 = packed ddmmss.s,
    ''' 3 = "dd-mm-ss.s", 5 = a label dd°mm'ss". Degrees get 3 digits when IsLon
    ''' (longitudes, some azimuths); blnSign puts "-" before a negative angle.</summary>
    Public Sub RadToDMS(ByVal rad As Double, ByRef strOut As String, ByVal intFmt As Short, ByVal nDec As Short, ByVal blnSign As Boolean, ByVal IsLon As Boolean)
        Dim deg As Double = Math.Abs(RadToDeg(rad))
        Dim secs As Double = Math.Round(deg * 3600.0, nDec, MidpointRounding.AwayFromZero)
        Dim d As Integer = CInt(Math.Floor(secs / 3600.0))
        Dim m As Integer = CInt(Math.Floor((secs - d * 3600.0) / 60.0))
        Dim sec As Double = secs - d * 3600.0 - m * 60.0
        Dim secFmt As String = "00" & If(nDec > 0, "." & New String("0"c, nDec), "")
        Dim sg As String = If(blnSign And rad < 0, "-", "")
        Dim degFmt As String = If(IsLon, "000", "00")
        Select Case intFmt
            Case 4
                strOut = sg & d.ToString(degFmt) & m.ToString("00") & sec.ToString(secFmt)
            Case 5
                strOut = sg & d.ToString & ChrW(176) & m.ToString("00") & "'" & sec.ToString(secFmt) & Chr(34)
            Case Else
                strOut = sg & d.ToString(degFmt) & "-" & m.ToString("00") & "-" & sec.ToString(secFmt)
        End Select
    End Sub

End Module
