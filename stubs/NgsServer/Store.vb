Option Strict Off
Option Explicit On
Imports System.IO

''' <summary>One mark of data/marks.txt: its KEY=value fields (the JSON keys of the discreps
''' service plus datasheet items such as QUAD, ELLIP_HT, GEOID_HT, PROJECTS, PUBLISHED, PARENT,
''' CORS_ID); a missing key reads "".</summary>
Public Class Mark
    Public ReadOnly F As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Default Public ReadOnly Property Item(ByVal key As String) As String
        Get
            Dim v As String = Nothing
            Return If(F.TryGetValue(key, v), v, "")
        End Get
    End Property

    Public ReadOnly Property Pid As String
        Get
            Return Me("PID")
        End Get
    End Property

    ''' <summary>False for marks kept in the database but without a published datasheet.</summary>
    Public ReadOnly Property Published As Boolean
        Get
            Return Me("PUBLISHED") <> "N"
        End Get
    End Property

    ''' <summary>NAD 83 latitude in degrees (north positive); NaN without a position.</summary>
    Public ReadOnly Property Lat As Double
        Get
            Return Geo.ParseDms(Me("NAD_83_LAT"))
        End Get
    End Property

    ''' <summary>NAD 83 longitude in degrees, west positive; NaN without a position.</summary>
    Public ReadOnly Property LonW As Double
        Get
            Return Geo.ParseDms(Me("NAD_83_LON"))
        End Get
    End Property

    Public ReadOnly Property HasPosition As Boolean
        Get
            Return Not Double.IsNaN(Lat) And Not Double.IsNaN(LonW)
        End Get
    End Property

    ''' <summary>The 3-digit FIPS code of the mark's county (from counties.txt).</summary>
    Public ReadOnly Property Fips As String
        Get
            For Each c As String() In Store.Counties
                If c(0) = Me("STATE") And c(2) = Me("COUNTY_NAME") Then Return c(1)
            Next
            Return ""
        End Get
    End Property

    ''' <summary>The mark's recovery reports, oldest first.</summary>
    Public Function Reports() As List(Of String())
        Return Store.Recoveries.FindAll(Function(r) r(0) = Pid)
    End Function

    ''' <summary>A field, or when blank the value its reports give: SETTING_DATE/SETTING_AGENCY
    ''' from the monumented (S) report, RECOVERY_DATE/RECOVERY_AGENCY/CONDITION from the last one.</summary>
    Public Function Field(ByVal key As String) As String
        If Me(key) <> "" Then Return Me(key)
        Dim rs As List(Of String()) = Reports()
        If rs.Count = 0 Then Return ""
        Dim first As String() = rs.Find(Function(r) r(2) = "S")
        Dim last As String() = rs(rs.Count - 1)
        Select Case key
            Case "SETTING_DATE" : Return If(first Is Nothing, "", first(1))
            Case "SETTING_AGENCY" : Return If(first Is Nothing, "", first(3))
            Case "RECOVERY_DATE" : Return If(last Is first, "", last(1))
            Case "RECOVERY_AGENCY" : Return If(last Is first, "", last(3))
            Case "CONDITION" : Return last(2)
        End Select
        Return ""
    End Function
End Class

''' <summary>The stand-in's data, read once from the data folder.
''' marks.txt: blocks of KEY=value lines, one block per mark, blank line between;
''' the other files: "|"-separated rows, "#" lines are comments:
''' heights.txt PID|HEIGHT|SOURCE|DATUM|DATE|TECH|ORDER|CLASS|GRAVITY (gals) - rows of one PID adjacent;
''' recoveries.txt PID|YYYYMMDD|COND|AGENCY|COP|TEXT - oldest first;
''' photos.txt PID|YYYYMMDD|FILE NAME; counties.txt ST|FIPS|NAME; cors.txt ID|PID;
''' states.txt ST|NAME|SPC ZONE CODES (blank-separated); towns.txt ST|CODE|LATITUDE|LONGITUDE|NAME;
''' agencies.txt GROUP LETTER|SYMBOL|NAME. Files the program downloads whole (updates) lie in updates/.</summary>
Public Module Store
    Public Marks As New List(Of Mark)
    Public Heights As New List(Of String())
    Public Recoveries As New List(Of String())
    Public Photos As New List(Of String())
    Public Counties As New List(Of String())
    Public Cors As New List(Of String())
    Public States As New List(Of String())
    Public Towns As New List(Of String())
    Public Agencies As New List(Of String())

    Public DataDir As String = ""

    Public Sub Load(ByVal dir As String)
        DataDir = dir
        Marks.Clear()
        Dim m As Mark = Nothing
        For Each ln As String In File.ReadAllLines(Path.Combine(dir, "marks.txt"))
            If ln.StartsWith("#") Then Continue For
            Dim e As Integer = ln.IndexOf("="c)
            If e < 0 Then
                m = Nothing
                Continue For
            End If
            If m Is Nothing Then
                m = New Mark
                Marks.Add(m)
            End If
            m.F(ln.Substring(0, e).Trim) = ln.Substring(e + 1).TrimStart
        Next
        Heights = Table(dir, "heights.txt")
        Recoveries = Table(dir, "recoveries.txt")
        Photos = Table(dir, "photos.txt")
        Counties = Table(dir, "counties.txt")
        Cors = Table(dir, "cors.txt")
        States = Table(dir, "states.txt")
        Towns = Table(dir, "towns.txt")
        Agencies = Table(dir, "agencies.txt")
    End Sub

    Private Function Table(ByVal dir As String, ByVal name As String) As List(Of String())
        Dim lst As New List(Of String())
        For Each ln As String In File.ReadAllLines(Path.Combine(dir, name))
            If ln.Trim = "" Or ln.StartsWith("#") Then Continue For
            lst.Add(ln.Split("|"c).Select(Function(s) s.Trim).ToArray)
        Next
        Return lst
    End Function

    ''' <summary>The mark with this PID, or Nothing.</summary>
    Public Function Find(ByVal pid As String) As Mark
        Return Marks.Find(Function(x) x.Pid = pid)
    End Function

    ''' <summary>The height rows of a PID, in file order.</summary>
    Public Function HeightRows(ByVal pid As String) As List(Of String())
        Return Heights.FindAll(Function(r) r(0) = pid)
    End Function
End Module
