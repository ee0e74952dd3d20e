Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Management
Imports Microsoft.Win32

''' <summary>
''' Look-ups in the support files (Country.dat, Contrib.dat, Horizontal_Datum.dat, Monument.dat,
''' Setting.dat) and a few system facts for the About box.
''' Country.dat lines are ";"-separated, with a record type first:
''' "RA*;US;UNITED STATES" (country), "RB*;MD;US;MARYLAND" (state: code, country, name) and
''' "RC*;MD;031;MONTGOMERY" (county: state, 3-digit FIPS code, name). The code is always the field
''' after the first ";" and the name the field after the last ";".
''' Contrib.dat lines: column 1 agency group, columns 2-7 agency symbol, name from column 9.
''' </summary>
Module modLibCalls

    ''' <summary>Lines of a support file, or an empty array when it cannot be read.</summary>
    Private Function SupportLines(ByVal strName As String) As String()
        Dim arr(0) As String, strType As String = "", ErrMsg As String = ""
        arr(0) = ""
        FTA(SupportFilePath & strName, arr, strType, ErrMsg)
        Return arr
    End Function

    ''' <summary>The ";"-separated fields of the Country.dat lines of one record type ("RA", "RB", "RC").</summary>
    Private Function RegionRecords(ByVal strType As String) As List(Of String())
        Dim lst As New List(Of String())
        For Each strLine As String In SupportLines("Country.dat")
            strLine = UCase(Trim(strLine))
            If Left(strLine, 2) = strType And InStr(strLine, ";") > 0 Then lst.Add(Split(strLine, ";"))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Two-way county look-up in Country.dat for a state: with a county name it returns the 3-digit
    ''' county FIPS code in strCode ("" if unknown); with a blank county it returns the county name
    ''' of strCode in strCounty.
    ''' </summary>
    Public Sub GetStateCo(ByVal strState As String, ByRef strCounty As String, ByRef strCode As String)
        Dim blnByName As Boolean = Trim(strCounty) <> ""
        strState = UCase(Trim(strState))
        For Each f As String() In RegionRecords("RC")
            If UBound(f) >= 3 AndAlso f(1) = strState Then
                If blnByName Then
                    If f(3) = UCase(Trim(strCounty)) Then strCode = f(2) : Exit Sub
                ElseIf f(2) = Trim(strCode) Then
                    strCounty = f(3) : Exit Sub
                End If
            End If
        Next
        If blnByName Then strCode = ""
    End Sub

    ''' <summary>Country code of a state or province code from Country.dat ("" if unknown).</summary>
    Public Sub GetCountry(ByVal strState As String, ByRef strCountry As String)
        strCountry = ""
        For Each f As String() In RegionRecords("RB")
            If UBound(f) >= 3 AndAlso f(1) = UCase(Trim(strState)) Then strCountry = f(2) : Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Two-letter code of a state or province name (as written in place-name files, accents
    ''' ignored); ErrMsg is set and the code left blank when the name is not in Country.dat.
    ''' </summary>
    Public Sub GetState(ByVal strName As String, ByRef strAbbrev As String, ByRef ErrMsg As String)
        Dim strPlain As String = ""
        ErrMsg = ""
        strAbbrev = ""
        For Each c As Char In UCase(Trim(strName)).Normalize(System.Text.NormalizationForm.FormD)
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark Then strPlain &= c
        Next
        For Each f As String() In RegionRecords("RB")
            If f(UBound(f)) = strPlain Then strAbbrev = f(1) : Exit Sub
        Next
        ErrMsg = "State not found: " & strName
    End Sub

    ''' <summary>True when the code is a state or province code in Country.dat.</summary>
    Public Function IsValidState(ByVal strCode As String) As Boolean
        For Each f As String() In RegionRecords("RB")
            If f(1) = UCase(Trim(strCode)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fills cbo from Country.dat: "Country" lists "US UNITED STATES" items, "State" the
    ''' "MD MARYLAND" items of country strParent (all when blank) and "County" the county names of
    ''' state strParent. The list is cleared first; the typed text is left as it is.
    ''' </summary>
    Public Sub LoadComboRegion(ByRef cbo As ComboBox, ByVal strLevel As String, ByVal strParent As String)
        strParent = UCase(Trim(strParent))
        cbo.Items.Clear()
        Select Case strLevel
            Case "Country"
                For Each f As String() In RegionRecords("RA")
                    cbo.Items.Add(f(1) & " " & f(UBound(f)))
                Next
            Case "State"
                For Each f As String() In RegionRecords("RB")
                    If strParent = "" Or f(2) = strParent Then cbo.Items.Add(f(1) & " " & f(UBound(f)))
                Next
            Case "County"
                For Each f As String() In RegionRecords("RC")
                    If f(1) = strParent Then cbo.Items.Add(f(UBound(f)))
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Agency group letter of an agency symbol from Contrib.dat (col 1), "" if unknown;
    ''' strSymbol gets the symbol as listed there.
    ''' </summary>
    Public Sub GetAgcyGrpCode(ByVal strAgency As String, ByRef strGroup As String, ByRef strSymbol As String)
        strGroup = "" : strSymbol = ""
        If Trim(strAgency) = "" Then Exit Sub
        For Each strLine As String In SupportLines("Contrib.dat")
            If Trim(Mid(strLine, 2, 6)) = UCase(Trim(strAgency)) Then
                strGroup = Left(strLine, 1)
                strSymbol = Trim(Mid(strLine, 2, 6))
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Agency name of an agency symbol from Contrib.dat, "" if unknown.</summary>
    Public Function GetAgcyName(ByVal strSymbol As String) As String
        For Each strLine As String In SupportLines("Contrib.dat")
            If Trim(Mid(strLine, 2, 6)) = UCase(Trim(strSymbol)) And Trim(strSymbol) <> "" Then
                Return Trim(Replace(Mid(strLine, 8), ";", " "))
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Agency symbol of a submitter's e-mail (stored with "~" for "@") from its domain, using the
    ''' same domain table as the e-mail/agency check; "" when the domain is not known.
    ''' </summary>
    Public Function GetAgcySymbFromEmail(ByVal strEmail As String) As String
        Dim strDomain As String = LCase(Trim(RemNull(Replace(strEmail, "~", "@"))))
        If InStr(strDomain, "@") = 0 Then Return ""
        strDomain = "." & Mid(strDomain, InStrRev(strDomain, "@") + 1)
        ' Longer domains first, so mdot.maryland.gov wins over maryland.gov.
        Dim arrMap(,) As String = {{"mdot.maryland.gov", "MDSHA"}, {"sha.state.md.us", "MDSHA"}, {"maryland.gov", "MDDNR"},
            {"dot.ca.gov", "CADT"}, {"denvergov.org", "CO0600"}, {"state.co.us", "CODOT"}, {"dot.ga.gov", "GADT"},
            {"illinois.gov", "ILDT"}, {"indot.in.gov", "INDT"}, {"mt.gov", "MDT"}, {"noaa.gov", "NGS"},
            {"nps.gov", "NPS"}, {"pa.gov", "PADT"}, {"state.sd.us", "SDDT"}, {"txdot.gov", "TXDOT"},
            {"usace.army.mil", "USACE"}, {"usgs.gov", "USGS"}}
        For i As Integer = 0 To arrMap.GetUpperBound(0)
            If strDomain.EndsWith("." & arrMap(i, 0)) Then Return arrMap(i, 1)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Surface-mark category from the type code, by the same rule as the type lists: a digit gives
    ''' L (landmark), D gives D (disk), F or I gives R (rod), any other letter O (other), else "".
    ''' </summary>
    Public Sub GetMonCatCode(ByVal strSurfType As String, ByRef strCat As String)
        Dim c As String = Left(Trim(strSurfType), 1)
        Select Case c
            Case "0" To "9" : strCat = "L"
            Case "D" : strCat = "D"
            Case "F", "I" : strCat = "R"
            Case "A" To "Z" : strCat = "O"
            Case Else : strCat = ""
        End Select
    End Sub

    ''' <summary>
    ''' True when horizontal datum strHDatum may be used in strState. Horizontal_Datum.dat lines are
    ''' "code;name;states", the states blank-separated; no state list means any state. An unknown
    ''' datum code is False; an unreadable file is True (nothing to check against).
    ''' </summary>
    Public Function IsValidDatumCombo(ByVal strState As String, ByVal strHDatum As String) As Boolean
        Dim arr() As String = SupportLines("Horizontal_Datum.dat")
        If UBound(arr) = 0 And arr(0) = "" Then Return True
        For Each strLine As String In arr
            Dim f() As String = Split(strLine, ";")
            If Trim(f(0)) = Trim(strHDatum) Then
                If UBound(f) < 2 OrElse Trim(f(2)) = "" Then Return True
                Return InStr(" " & UCase(f(2)) & " ", " " & UCase(Trim(strState)) & " ") > 0
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Writes one report line to file intFileNum for each character of strText that may not appear
    ''' in a designation or alias (allowed: A-Z, 0-9, blank and - . / ( ) ' , &amp; + #). strSSN/strPid
    ''' label the line. With strFix = "Y" the bad characters in strText are replaced by strRepl.
    ''' </summary>
    Public Sub FindBadCharDesigAlias(ByVal strField As String, ByRef strText As String, ByVal strSSN As String,
                                     ByVal intFileNum As Integer, ByVal strPid As String, ByVal strDesig As String,
                                     ByVal strRepl As String, ByVal strFix As String)
        Dim strOut As String = ""
        For i As Integer = 1 To Len(strText)
            Dim c As String = Mid(strText, i, 1)
            If Not (c Like "[A-Z0-9 ]" Or InStr("-./()',&+#", c) > 0) Then
                PrintLine(intFileNum, Fmt3(strSSN, 5) & Fmt3(strPid, 7) & strField & " '" & strText & "': bad character '" & c & "' at " & i.ToString)
                strOut &= strRepl
            Else
                strOut &= c
            End If
        Next
        If strFix = "Y" Then strText = strOut
    End Sub

    ''' <summary>
    ''' Checks the mark-attribute codes of the loaded Desc (surface-mark type in Monument.dat,
    ''' setting in Setting.dat, category D/L/O/R and matching the type, magnetic and stability codes)
    ''' and writes one line per problem to file intFileNum. blnFix fills a blank category from the type.
    ''' </summary>
    Public Sub CheckMarkAttributes(ByVal intFileNum As Short, ByVal blnFix As Boolean)
        Dim strId As String = RemNull(Desc.SSNum) & " " & Fmt3(Desc.Pid, 6) & " " & Fmt3(Trim(Desc.Designation), 30) & " "
        Dim strType As String = Trim(RemNull(Desc.SurfMkr)), strCat As String = ""
        If Desc.Condition = "X" Or Desc.DRCode = "N" Then Exit Sub
        If strType = "" Then
            PrintLine(intFileNum, strId & "Surface mark type missing")
        ElseIf Not CodeInFile("Monument.dat", strType) Then
            PrintLine(intFileNum, strId & "Unknown surface mark type " & strType)
        End If
        If Trim(RemNull(Desc.SurfSet)) <> "" And Not CodeInFile("Setting.dat", Trim(Desc.SurfSet)) Then
            PrintLine(intFileNum, strId & "Unknown setting code " & Trim(Desc.SurfSet))
        End If
        GetMonCatCode(strType, strCat)
        If blnFix And Trim(RemNull(Desc.SurfCat)) = "" Then Desc.SurfCat = strCat
        If Trim(RemNull(Desc.SurfCat)) = "" Or InStr("DLOR", Desc.SurfCat) = 0 Then
            PrintLine(intFileNum, strId & "Invalid surface mark category '" & RemNull(Desc.SurfCat) & "'")
        ElseIf strCat <> "" And Desc.SurfCat <> strCat Then
            PrintLine(intFileNum, strId & "Category " & Desc.SurfCat & " does not match type " & strType)
        End If
        If strCat <> "L" Then
            If InStr("IMNOR", Desc.SurfMag) = 0 Or Trim(Desc.SurfMag) = "" Then PrintLine(intFileNum, strId & "Invalid magnetic code '" & RemNull(Desc.SurfMag) & "'")
            If InStr("ABCD", Desc.StabOver) = 0 Or Trim(Desc.StabOver) = "" Then PrintLine(intFileNum, strId & "Invalid stability code '" & RemNull(Desc.StabOver) & "'")
        End If
    End Sub

    ''' <summary>True when a line of the support file starts with the code (compared trimmed, columns 1-2).</summary>
    Private Function CodeInFile(ByVal strFile As String, ByVal strCode As String) As Boolean
        For Each strLine As String In SupportLines(strFile)
            If Trim(Replace(Left(strLine, 2), ";", "")) = strCode Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A Win32_BIOS property ("Manufacturer", "SerialNumber", "Version") through WMI. Where WMI is
    ''' missing (Mono) the Linux DMI files are read; "Not available" when neither answers.
    ''' </summary>
    Public Function GetBiosProperty(ByVal strName As String) As String
        Try
            For Each mo As ManagementObject In New ManagementObjectSearcher("SELECT " & strName & " FROM Win32_BIOS").Get()
                If mo(strName) IsNot Nothing Then Return mo(strName).ToString
            Next
        Catch ex As Exception
            Dim strDmi As String = "/sys/class/dmi/id/" & If(strName = "Manufacturer", "bios_vendor", If(strName = "SerialNumber", "product_serial", "bios_version"))
            Try
                Return Trim(File.ReadAllText(strDmi)).Replace(vbLf, "")
            Catch
            End Try
        End Try
        Return "Not available"
    End Function

    ''' <summary>
    ''' Installed Internet Explorer version from HKLM\Software\Microsoft\Internet Explorer
    ''' (svcUpdateVersion, else Version), as read by EnsureBrowserEmulationEnabled; "Not installed"
    ''' when there is none.
    ''' </summary>
    Public Function GetBrowserVersion() As String
        Try
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer")
            Dim objValue As Object = If(key.GetValue("svcUpdateVersion"), key.GetValue("Version"))
            If objValue IsNot Nothing Then Return objValue.ToString
        Catch
        End Try
        Return "Not installed"
    End Function

End Module
