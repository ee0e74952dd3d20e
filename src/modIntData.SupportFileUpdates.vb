Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Newtonsoft.Json
Imports System.IO
Partial Module modIntData

    '*******************************************************************************************************
    '*
    '*
    '*******************************************************************************************************

    Public Sub UpdateContribDatFile(ByRef strResult As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        '************************************************************************************************************************
        '* This sub makes a request of the NGS IDB
        '* to provide PID strings.  List returned are always "current"
        '* and match those that are in the database.
        '*
        '* Creates a file support\Contrib.dat in the local directory
        '* This file is a list of PIDs and agency id numbers with descriptions.
        '* 3JUL2020
        '************************************************************************************************************************
        Dim arrData() As String, intCounter As Short, intFile As Short, strData As String = ""
        Dim intTempCount As Short, strFileName As String = ""
        strResult = ""
        ErrMsg = ""
        ' Status updates go to frmMain controls, so these routines must run on the UI thread.
        frmMain.sbStatusBar.Items(0).Text = "Contacting NGS IDB..."
        GetIntData(BaseUrl & "/cgi-bin/get_contrib.prl", strData, intTimeOut, 3, ErrMsg)
        If ErrMsg <> "" Then Exit Sub
        strFileName = SupportFilePath & "Contrib.dat"
        arrData = Split(strData, vbLf)
        ' A reply of 4100 lines or fewer is treated as a failed request. The check comes before
        ' the delete below, so a bad download leaves the current Contrib.dat in place.
        If UBound(arrData) < 4100 Then
            ErrMsg = "Problem getting data from the NGS IDB." & vbCrLf &
                     "Please try again later."
            Exit Sub
        End If
        If File.Exists(strFileName) Then
            frmMain.sbStatusBar.Items(0).Text = "Moving old to recycle bin"
            ' The old file goes to the Recycle Bin rather than being removed outright.
            My.Computer.FileSystem.DeleteFile(strFileName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        End If
        '* Open the CONTRIB.dat file and re-write it based on the what is in the Web file
        frmMain.sbStatusBar.Items(0).Text = "Creating file"
        intFile = FreeFile()
        FileOpen(intFile, strFileName, OpenMode.Output)
        For intCounter = LBound(arrData) To UBound(arrData)
            strData = arrData(intCounter)
            '* Remove any occurance of a NGS abbreviation that is in parenthesis because the PID format will change there.
            If InStr(1, strData, "(") > 0 Then strData = RTrim(Left(strData, InStr(8, strData, "(") - 1))
            If Left(strData, 1) = "<" Then
                '* Filter out any HTML formmatted text or other unusable lines.
            Else
                arrData(intCounter) = strData
                PrintLine(intFile, strData)
                ' The count includes every line not starting with '<', blank ones too, such as the
                ' empty piece after a final line feed.
                intTempCount = intTempCount + 1
            End If
        Next
        '* Close the file
        FileClose(intFile)
        frmMain.sbStatusBar.Items(0).Text = ""
        strResult = "Update complete!" & vbCrLf & Str(intTempCount) & " Agencies found."
    End Sub

    Public Sub UpdateCountryDatFile(ByRef strResult As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        '************************************************************************************************************************
        '* Creates a file Country.dat in the support folder
        '* This file matches country name to abbreviation
        '* as given in the sta_identifier_11 URL.
        '*
        '* 1JUL2020
        '************************************************************************************************************************
        Dim arrData() As String, strData As String = ""
        Dim intCounter As Short, intFile As Short
        strResult = ""
        ErrMsg = ""
        frmMain.sbStatusBar.Items(0).Text = "Getting Country data..."
        GetIntData(BaseUrl & "/cgi-bin/get_country.prl", strData, intTimeOut, 3, ErrMsg)
        frmMain.sbStatusBar.Items(0).Text = ""
        If ErrMsg <> "" Then Exit Sub
        ' The reply is uppercased before anything else, so Country.dat is written in capitals. The
        ' '<' test still works on the markup.
        strData = UCase(strData)
        ' A reply that is empty once RemoveHtmlCodes has run and line feeds are removed counts as
        ' no data.
        If Replace(RemoveHtmlCodes(strData), vbLf, "") = "" Then
            ErrMsg = "No data returned!"
            Exit Sub
        End If
        arrData = Split(strData, vbLf)
        ' More than 3600 lines are required. As in UpdateContribDatFile, this runs before the old
        ' file is deleted.
        If UBound(arrData) < 3600 Then
            ErrMsg = "Problem getting data from the NGS IDB." & vbCrLf &
                         "Please try again later."
            Exit Sub
        End If
        If File.Exists(SupportFilePath & "Country.dat") Then My.Computer.FileSystem.DeleteFile(SupportFilePath & "Country.dat", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        arrData = Split(strData, vbLf)
        intFile = FreeFile()
        FileOpen(intFile, SupportFilePath & "Country.dat", OpenMode.Output)
        For intCounter = LBound(arrData) To UBound(arrData)
            If Left(arrData(intCounter), 1) <> "<" Then PrintLine(intFile, arrData(intCounter))
        Next
        FileClose(intFile)
        strResult = "Update of country.dat file complete!"
    End Sub

    Public Sub UpdateInstDat(ByVal blnOptical As Boolean, ByRef strResult As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        '************************************************************************************************************************
        '* This sub makes a request of the NGS IDB
        '* to confirm current satellite observation equipment codes.
        '* Satellite equipment is profided in the HTML.  This sub strips the HTML
        '* and related codes and writes clean data to the file.
        '* If not a VB string it returns IDBSATEQUIPLIST.
        '*
        '* Creates a file support\inst.dat in the local directory
        '* This file is used to enter observation equipment in the HPGN datasheet and the
        '* Scribe report for the "obsevation" in the Observation Info section.
        '* 22FEB2013
        '************************************************************************************************************************
        Dim arrData() As String, strData As String = "", strWebAddress As String
        Dim intFile As Integer, intLine As Integer, arrTemp() As String
        Dim arrEquipName() As String, arrEquipType() As String, arrVendor() As String, intSubLine As Integer
        Dim intTempCount As Integer
        strResult = ""
        ErrMsg = ""
        If blnOptical = True Then
            ' The optical list includes every code of the other list. All requested codes start
            ' with 2 or 8, which is what the row filter below matches.
            strWebAddress = BaseUrl & "/get_rilist/rilist?ecode=211+216+217+219+231+232+233+234+235+236+237+238+239+240+241+242+243+244+245+246+253+800+843+845+853"
        Else
            strWebAddress = BaseUrl & "/get_rilist/rilist?ecode=238+242+243+244+245+246+800+843+845+853"
        End If
        frmMain.sbStatusBar.Items(0).Text = "Getting instrument data..."
        GetIntData(strWebAddress, strData, intTimeOut, 3, ErrMsg)
        frmMain.sbStatusBar.Items(0).Text = ""
        If ErrMsg <> "" Then Exit Sub
        ' CRLF is tried first so no carriage returns remain on the lines. A reply with no line
        ' break at all counts as no data.
        If InStr(strData, vbCrLf) > 0 Then
            arrData = Split(strData, vbCrLf)
        ElseIf InStr(strData, vbLf) > 0 Then
            arrData = Split(strData, vbLf)
        Else 'no data
            ErrMsg = "No data returned!"
            Exit Sub
        End If
        ' At least 101 lines are required before the old inst.dat is deleted.
        If UBound(arrData) < 100 Then
            ErrMsg = "Problem getting instrument data from NGS." & vbCrLf &
                         "Please try again later."
            Exit Sub
        End If
        If File.Exists(SupportFilePath & "inst.dat") Then My.Computer.FileSystem.DeleteFile(SupportFilePath & "inst.dat", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)

        intFile = FreeFile()
        FileOpen(intFile, SupportFilePath & "inst.dat", OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        For intLine = 6 To UBound(arrData)
            If Left(arrData(intLine), 9) = "<tr><td>2" Or Left(arrData(intLine), 9) = "<tr><td>8" Then
                arrData(intLine) = Replace(arrData(intLine), "</td>", "")
                arrData(intLine) = Replace(arrData(intLine), "</tr>", "")
                ' With </td> and </tr> gone, element 0 holds '<tr>' and element n is the nth cell.
                ' A row needs at least 17 cells, or the indexes below throw.
                arrTemp = Split(arrData(intLine), "<td>")
                If InStr(arrData(intLine), "<br>") = 0 Then
                    intTempCount = intTempCount + 1
                    ' Record numbers step by ten, so the third record starts '000030*20*'. These
                    ' Print calls build one fixed-width line that PrintLine ends. Each field must
                    ' end before the next TAB column, since a TAB to a column already passed
                    ' continues on a new line.
                    Print(intFile, Format(intTempCount * 10, "000000") & "*" & "20*" & arrTemp(1))
                    Print(intFile, Trim(arrTemp(2)), TAB(22), Trim(arrTemp(3)))
                    Print(intFile, TAB(38), Trim(arrTemp(4)))
                    Print(intFile, TAB(50), Trim(arrTemp(15)))
                    Print(intFile, TAB(70), Replace(arrTemp(16), "/", ""))
                    PrintLine(intFile, Fmt(arrTemp(17), "000"))
                Else 'there is a multiple item/model/type in this block
                    ' Cells 15 to 17 hold one entry per <br>, and each entry becomes its own
                    ' record repeating cells 1 to 4. Cells 16 and 17 need at least as many parts
                    ' as cell 15.
                    arrEquipName = Split(arrTemp(15), "<br>")
                    arrEquipType = Split(arrTemp(16), "<br>")
                    arrVendor = Split(arrTemp(17), "<br>")
                    For intSubLine = LBound(arrEquipName) To UBound(arrEquipName)
                        intTempCount = intTempCount + 1
                        Print(intFile, Format(intTempCount * 10, "000000") & "*" & "20*" & arrTemp(1))
                        Print(intFile, Trim(arrTemp(2)), TAB(22), Trim(arrTemp(3)))
                        Print(intFile, TAB(38), Trim(arrTemp(4)))
                        Print(intFile, TAB(50), Trim(arrEquipName(intSubLine)))
                        Print(intFile, TAB(70), Replace(arrEquipType(intSubLine), "/", ""))
                        PrintLine(intFile, Fmt(arrVendor(intSubLine), "000"))
                    Next
                End If
            End If
        Next
        FileClose(intFile)
        strResult = "Update of inst.dat file complete!"
    End Sub

    Public Sub UpdateRodsDat(ByVal blnOptical As Boolean, ByRef strResult As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        '************************************************************************************************************************
        '* This sub makes a request of the NGS IDB
        '* to confirm the current satellite ant rod heights calibration codes.
        '* ant rod heights calibration is profided in the HTML.  This sub strips the HTML
        '* and related codes and writes clean data to the file.
        '* If not a VB string it returns IDBRODHTSLIST.
        '*
        '* Creates a file support\rods.dat in the local directory
        '* This file is used to enter the calibration codes in the HPGN datasheet.
        '* That info is used in the intelligent comments by Scribe.
        '* 15JUL2020
        '************************************************************************************************************************
        Dim arrData() As String, strData As String = "", strWebAddress As String
        Dim intFile As Integer, intLine As Integer, arrTemp() As String
        Dim Calibdate As Date, intTempCount As Integer
        Dim N As Double, intSlash As Short, strDelta As String = ""
        strResult = ""
        ErrMsg = ""
        If blnOptical = True Then
            ' Every requested code starts with 3, which is what the row filter below matches.
            strWebAddress = BaseUrl & "/get_rilist/rilist?ecode=300+311+312+313+314+315+316+317+318+319+320+321+322+323+324+325+340+341+395+396+397+398+399"
        Else
            strWebAddress = BaseUrl & "/get_rilist/rilist?ecode=300+395+396+397+398+399"
        End If
        frmMain.sbStatusBar.Items(0).Text = "Getting rod data..."
        GetIntData(strWebAddress, strData, intTimeOut, 3, ErrMsg)
        frmMain.sbStatusBar.Items(0).Text = ""
        If ErrMsg <> "" Then Exit Sub
        If InStr(strData, vbCrLf) > 0 Then
            arrData = Split(strData, vbCrLf)
        ElseIf InStr(strData, vbLf) > 0 Then
            arrData = Split(strData, vbLf)
        Else 'no data
            ErrMsg = "No data returned!"
            Exit Sub
        End If
        ' At least 501 lines are required before the old rods.dat is deleted.
        If UBound(arrData) < 500 Then
            ErrMsg = "Problem getting rod data from NGS." & vbCrLf &
                         "Please try again later."
            Exit Sub
        End If
        If File.Exists(SupportFilePath & "rods.dat") Then My.Computer.FileSystem.DeleteFile(SupportFilePath & "rods.dat", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        intFile = FreeFile()
        FileOpen(intFile, SupportFilePath & "rods.dat", OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        For intLine = LBound(arrData) To UBound(arrData)
            If Left(arrData(intLine), 9) = "<tr><td>3" Then
                arrData(intLine) = Replace(arrData(intLine), "</td>", "")
                arrTemp = Split(arrData(intLine), "<td>")
                ' Rows with no date in cell 7 are skipped and take no record number.
                If Trim(arrTemp(7)) <> "" Then
                    ' CDate reads the first ten characters before the trimming below, so Calibdate
                    ' holds the first date of a multi-date cell while columns from cell 7 use the
                    ' last. Text that is not a date makes CDate throw.
                    Calibdate = CDate(Left(arrTemp(7), 10))

                    ' Record numbers run 000010, 000020 and so on, the same scheme as inst.dat.
                    intTempCount = intTempCount + 10
                    If InStr(arrTemp(7), "<br>") > 0 Then 'there is a multiple start date 
                        '* Okay this is easy becaues each dates is split out with a carriage return.
                        '* the same number of items needs to be copied out for each related cell.
                        '* So just save the last one in each cell and use that for the datasheet comment for a intelligent comment on export.
                        intSlash = InStrRev(arrTemp(7), "<br>") : arrTemp(7) = Mid(arrTemp(7), intSlash + 4)
                        intSlash = InStrRev(arrTemp(8), "<br>") : arrTemp(8) = Mid(arrTemp(8), intSlash + 4)
                        intSlash = InStrRev(arrTemp(9), "<br>") : arrTemp(9) = Mid(arrTemp(9), intSlash + 4)
                        intSlash = InStrRev(arrTemp(10), "<br>") : arrTemp(10) = Mid(arrTemp(10), intSlash + 4)
                        intSlash = InStrRev(arrTemp(11), "<br>") : arrTemp(11) = Mid(arrTemp(11), intSlash + 4)
                        intSlash = InStrRev(arrTemp(12), "<br>") : arrTemp(12) = Mid(arrTemp(12), intSlash + 4)
                        intSlash = InStrRev(arrTemp(13), "<br>") : arrTemp(13) = Mid(arrTemp(13), intSlash + 4)
                    End If

                    Print(intFile, Format(intTempCount, "000000") & "*" & "22*" & arrTemp(1))
                    Print(intFile, Trim(arrTemp(2)), TAB(22), Trim(arrTemp(9)))
                    ' Takes characters 3-4 and 6-7 of a YYYY-MM-DD value in cell 7, and the next
                    ' line adds characters 9-10, giving yymmdd.
                    Print(intFile, TAB(28), Mid(arrTemp(7), 3, 2) & Mid(arrTemp(7), 6, 2))
                    Print(intFile, Mid(arrTemp(7), 9, 2) & Mid(arrTemp(13), 5, 1))
                    Print(intFile, Left(arrTemp(13), 4))

                    'Compute the delta from the two coordintate sources. 
                    strDelta = Trim(Left(arrTemp(12), 8))
                    ' Val returns 0 for text that is not a number. Magnitudes of 1 or more are
                    ' written as .0000.
                    If Math.Abs(Val(strDelta)) < 1.0 Then
                        Print(intFile, TAB(39), Fmt(strDelta, ".0000"))
                    Else
                        Print(intFile, TAB(39), ".0000")
                    End If
                    Print(intFile, TAB(45), Right(arrTemp(12), 1))

                    'Coordinate pair in NAD 83
                    If Trim(arrTemp(11)) <> "" Then
                        N = Val(Left(arrTemp(11), 8))
                        ' The sign goes at column 46 and only the magnitude follows, so -0.01234
                        ' is written as '-' then '.0123'. Magnitudes of 1 or more become '.0000',
                        ' and an empty cell 11 leaves these columns blank.
                        If N < 0 Then Print(intFile, TAB(46), "-") Else Print(intFile, TAB(46), "+")
                        If Math.Abs(N) < 1.0 Then
                            Print(intFile, Format(Math.Abs(N), ".0000"))
                        Else
                            Print(intFile, ".0000")
                        End If
                    End If
                    'Coordinate pair in NAD 27
                    If Trim(arrTemp(10)) <> "" Then
                        N = Val(Left(arrTemp(10), 8))
                        If N < 0 Then Print(intFile, TAB(53), "-") Else Print(intFile, TAB(53), "+")
                        If Math.Abs(N) < 1.0 Then
                            Print(intFile, Format(Math.Abs(N), ".0000"))
                        Else
                            Print(intFile, ".0000")
                        End If
                    End If

                    Print(intFile, TAB(59), arrTemp(8), TAB(70), arrTemp(5), TAB(72), arrTemp(6), TAB(73), arrTemp(3))
                    PrintLine(intFile, TAB(89), arrTemp(4), TAB(102), Format(Calibdate, "yyMMdd"))
                End If
            End If
        Next
        FileClose(intFile)
        strResult = "Update of rods.dat file complete!"
    End Sub

    Public Sub NCAT2783ForOne(ByVal str27LatHDMS As String, ByVal str27LonHDMS As String, ByRef str83LatHDMS As String, ByRef str83LonHDMS As String, ByRef ErrMsg As String)
        '************************************************************************************************************************
        '* Copied from modDataAccess for use in modIntData.
        '* this module needs to go away. 24AUG2020
        '************************************************************************************************************************
        Dim strInfo As String, strWebAddress As String, JSONNCAT As clsNCAT
        strInfo = ""
        strWebAddress = BaseUrl & "/api/ncat/llh?"
        ErrMsg = ""
        ' The coordinates are appended as given, without URL encoding, so they must already be in
        ' a form the query string accepts.
        strWebAddress = strWebAddress & "lat=" & str27LatHDMS & "&lon=" & str27LonHDMS
        strWebAddress = strWebAddress & "&inDatum=NAD27&outDatum=NAD83(2011)"
        GetIntData(strWebAddress, strInfo, gblTimeOut, 3, ErrMsg)
        ' On failure or an empty reply, the two ByRef outputs are left as the caller passed them.
        If ErrMsg <> "" Or strInfo = "" Then Exit Sub
        ' A reply that is not valid JSON makes DeserializeObject throw.
        JSONNCAT = JsonConvert.DeserializeObject(Of clsNCAT)(strInfo)
        str83LatHDMS = JSONNCAT.destLatDms
        str83LonHDMS = JSONNCAT.destLonDms
    End Sub

    Public Sub GetIntDsdata1(ByRef arrPidList() As String, ByRef DShtData As String, ByRef strDBVersion As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
        '* breaks pid array into max chunk sizes.
        '* Calls the datasheet Subroutine
        '* Does not break out lists by last visit etc.
        Dim arrPids() As String
        Dim x As Short, intLine As Integer, intStartNum As Integer, N As Integer
        Dim strPidString As String = "", intLineStart As Integer, strTempData As String = "", strWebAddress As String = ""
        DShtData = ""

        ' Maximum is set to the last index, not to the count.
        frmMain.PB.Maximum = UBound(arrPidList)
        frmMain.PB.Value = 0
        frmMain.sbStatusBar.Items(0).Text = " Retrieving datasheets for " & UBound(arrPidList) + 1 & " pids..."

        ' At most 100 requests of up to 100 PIDs each are made, so entries past index 9999 are
        ' never sent.
        For intLineStart = 1 To 100
            strWebAddress = BaseUrl & "/cgi-bin/ds_pids.prl?"
            strPidString = ""
            N = 0
            ' N counts only non-empty entries, so the PID1, PID2 and following parameters stay
            ' consecutive when the list has blanks.
            For intLine = 0 To 99
                If arrPidList(intLine + x) <> "" Then
                    N = N + 1
                    strPidString = strPidString & "PID" & N.ToString & "=" & arrPidList(intLine + x) & "&"
                End If
                If intLine + x = UBound(arrPidList) Then
                    ' Only the final batch loses its trailing ampersand. Full batches are sent
                    ' with a query ending in '&'.
                    strPidString = Left(strPidString, Len(strPidString) - 1)
                    Exit For
                End If
            Next
            strWebAddress = strWebAddress & strPidString

            GetIntData(strWebAddress, strTempData, intTimeOut, 1, ErrMsg)
            If InStr(1, strTempData, "The Operation Has Timed Out", CompareMethod.Text) = 1 Then
                ErrMsg = "The Operation Has Timed Out"
                Exit Sub
            End If
            ' A reply with line feeds only is converted to CRLF here because the cleanup below
            ' splits on vbCrLf.
            If InStr(strTempData, vbCr) = 0 And InStr(strTempData, vbLf) > 0 Then
                strTempData = Replace(strTempData, vbLf, vbCrLf)
            End If
            ' Text before the first 'PROGRAM = ' is dropped from each batch. A batch without it
            ' ends the whole download, and DShtData keeps the earlier batches without the cleanup
            ' below.
            intStartNum = InStr(strTempData, "PROGRAM = ")
            If intStartNum > 0 Then
                strTempData = Mid(strTempData, intStartNum)
            Else
                ErrMsg = "No datasheet data returned!" & vbCrLf & "Try again later."
                Exit Sub
            End If
            If ErrMsg = "" Then
                DShtData = DShtData & strTempData
            Else
                Exit For
            End If
            ' When the inner loop runs to completion, intLine is left at 100, so intLine + x is
            ' the first index of the next batch.
            If intLine < 100 AndAlso intLine + x = UBound(arrPidList) Then Exit For
            x = x + 100
            If intLine + x < frmMain.PB.Maximum Then
                frmMain.PB.Value = intLine + x
            End If
            frmMain.sbStatusBar.Items(0).Text = Str(x) & " downloaded so far..."
        Next
        '* clean up the returned string.
        arrPids = Split(DShtData, vbCrLf)
        For intLine = LBound(arrPids) To UBound(arrPids)
            Select Case Left(arrPids(intLine), 8)
                Case "<html><h", " *** ret", " Elapsed", "Starting", "</pre></"
                    ' Filtered lines become empty strings rather than being removed, so the joined
                    ' text keeps a blank line in their place.
                    arrPids(intLine) = ""
                Case "PROGRAM "
                    ' Skips the ten characters of 'VERSION = ', so '... VERSION = 1.2' gives
                    ' '1.2'. When several such lines are present, the last one sets strDBVersion.
                    strDBVersion = Mid(arrPids(intLine), InStr(arrPids(intLine), "VERSION") + 10)
                    arrPids(intLine) = ""
                Case Else

            End Select
        Next
        DShtData = Join(arrPids, vbCrLf)
        DShtData = RemoveHyperlink(DShtData)
        ' A result that is only whitespace becomes an empty string. Anything else keeps its
        ' padding.
        If Trim(DShtData) = "" Then DShtData = Trim(DShtData)
    End Sub

End Module
