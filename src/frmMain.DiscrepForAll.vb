' Checks every mark in the open description file against the database and writes a discrepancy
' report beside it. The click handler first reads all PIDs from the file and fetches matching
' database rows for them. It then updates each record's photo flag from the photo list. Next it
' walks the marks listed in the description form's SSN box and compares each file field with the
' matching database field. It writes the adjusted records back, reindexes the file, saves and
' shows the report, and restores the file's original modification time.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Runtime.InteropServices
Imports System.IO

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Public Sub mnuDiscrepForAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDiscrepForAll.Click
		Dim tstr As String
		Dim AutoMark As Boolean
		Dim CompData() As String
		Dim UserName As String
		Dim vpt As New Integer
		Dim x As Date
        Dim pid As String
		Dim dataitem As String
        Dim FoundOne As Boolean
        Dim Pidlist() As String
        Dim VMNum() As String
        Dim PhotoList() As String
        Dim j, i, k, recnum As Short
        Dim y2 As Date
        Dim ssn As Object
        Dim b As String

        Dim esid As Short
        Dim loadok As String
        Dim OutFil As Short
        Dim CompDas As String
        Dim RecLen As Integer
        Dim TotRec As Integer
        Dim cnum As Short
        Dim DiscList As String
        Dim Vals() As String
        Dim x2 As Date
        Dim Discrepancyfile As String

        DiscList = ""
        UserName = GetUserName()

        ReDim VMNum(0)
        ReDim Pidlist(0)
        ReDim CompData(0)
        ReDim PhotoList(0)
        ReDim Vals(0)

        ' Any runtime error jumps to FileError, which closes all open files and shows whatever
        ' message is in loadok.
        On Error GoTo FileError
        y2 = File.GetLastWriteTime(DesFile)
        ' A file name containing "-ma.des" switches on AutoMark, which changes how several fields
        ' below are suppressed or marked with "!".
        If InStr(DesFile, "-ma.des") > 0 Then
            AutoMark = True
        Else
            AutoMark = False
        End If
        Discrepancyfile = GetPathFNameWOExt(DesFile) & ".dis"
        vpt = Len(Desc)
        RecLen = vpt
        ' With Option Strict Off the byte count divided by the record length is rounded into an
        ' Integer; for example, 10240 bytes with 256-byte records gives 40 records.
        TotRec = FileLen(DesFile) / RecLen
        esid = FreeFile()

        PB.Maximum = TotRec
        PB.Value = 0
        PB.Visible = True

        frmDescription.LoadSSNBox()
        Me.Refresh()

        GetAllPids(DesFile, PhotoList, VMNum, CompDas, loadok, False)
        ' With no PIDs in the file, the database fetch is skipped and CompData stays a single
        ' empty element. Every mark then gets the no-data warning, while the photo flags are still
        ' updated.
        If loadok = "No Pids in file." Then
            DiscList = DiscList & Space(10) & "Discrepancies for " & vbCrLf & vbCrLf
            DiscList = DiscList & loadok
            GoTo skipallwork
        End If
        If loadok <> "" Then GoTo FileError

        ToolStripStatusLabel1.Text = "Retrieving data from NGSIDB..."
        GetIDBDataForAllJson(VMNum, CompData, gblTimeOut, loadok, True)
        If loadok <> "" Then GoTo FileError
        ToolStripStatusLabel1.Text = "Comparing data..."
skipallwork:

        GetIntPhotoListForAll(VMNum, Vals, 30, loadok, False, False)
        For j = LBound(Vals) To UBound(Vals)
            ' Each photo entry is cut to its first six characters before joining, so the search
            ' below matches on that prefix.
            Vals(j) = Strings.Left(Vals(j), 6)
        Next j

        tstr = Join(Vals, " ")

        'getting internal data for checking photo flag
        FileOpen(esid, DesFile, OpenMode.Random, , , RecLen)

        ' The loop reuses TotRec as its counter; the upper bound is evaluated once before the loop
        ' starts, so it still runs from record 2 to the last record, and record 1 is never changed
        ' here.
        For TotRec = 2 To TotRec
            FileGet(esid, Desc, TotRec)
            If isValidPID(Desc.Pid) Then
                ' A substring search in the space-joined list sets Photo to "Y" when the PID
                ' appears anywhere in it, and to "N" otherwise.
                If InStr(tstr, Desc.Pid) > 0 Then
                    Desc.Photo = "Y"
                Else : Desc.Photo = "N"
                End If
                FilePut(esid, Desc, TotRec)
            End If
        Next TotRec
        FileClose(esid)

        PB.Value = 0

        FileOpen(esid, DesFile, OpenMode.Random, , , RecLen)

        For Each ssn In frmDescription.cboSSN.Items
            ' The record number is the Val of the item's first four characters; for example, "0012
            ' ..." gives 12.
            recnum = Val(Strings.Left(ssn.ToString, 4))
            ClearDescVariable()
            FileGet(esid, Desc, RecordNumber(recnum))
            If Desc.RFPUnits = "IN" And Trim(RemNull(Desc.RFPHeight)) <> "" Then
                Desc.RFPHeight = Fmt((Val(Desc.RFPHeight) * 2.54), "###")
                Desc.RFPUnits = "CM"
            ElseIf Desc.RFPUnits = "FT" And Trim(RemNull(Desc.RFPHeight)) <> "" Then
                Desc.RFPHeight = Fmt((Val(Desc.RFPHeight) * 30.48), "###")
                Desc.RFPUnits = "CM"
            End If
            If isValidPID(Desc.Pid) Then
                ' The flag is reset for each mark, so only the checks below can set it to "Y".
                Desc.Discrepancy = "N"
                cnum += 1
                pid = Trim(Desc.Pid)
                DiscList = DiscList & Space(10) & "Discrepancies for " & Desc.SSNum & "  " & Desc.Pid & " " & Desc.UID & "  " & Trim(Desc.Designation) & vbCrLf
                ' Each report block starts with a header and then columns 15, 32 and 32 characters
                ' wide for the item, file value and database value.
                DiscList = DiscList & Fmt3("Data Item", 15) & "  " & Fmt3("File", 32) & "  " & Fmt3("Database", 32) & vbCrLf

                FoundOne = False

                For j = LBound(CompData) To UBound(CompData)
                    If InStr(CompData(j), "|") > 0 Then
                        Pidlist = Split(CompData(j), "|")
                        ' Field 4 of a database row is the PID. After Exit For, Pidlist keeps the
                        ' matching row's fields for the comparison below.
                        If Pidlist(4) = pid Then
                            FoundOne = True
                            Exit For
                        End If
                    End If
                Next j

                If FoundOne Then
                    ' Field 0 is never compared; each index j selects which file field is compared
                    ' with database field j.
                    For j = 1 To UBound(Pidlist)
                        dataitem = ""
                        b = Trim(RemNull(Pidlist(j)))
                        Select Case j
                            ' A blank UID in the file is filled from the database and set equal to
                            ' it, so no difference is reported.
                            Case 1 : dataitem = "UID" : tstr = Trim(RemNull(Desc.UID)) : If tstr = "" Then Desc.UID = b : tstr = b
                            Case 2 : dataitem = "DESIGNATION" : tstr = Trim(RemNull(Desc.Designation))
                            Case 3 : dataitem = "VM NUM" : tstr = Trim(RemNull(Desc.VMNum)) : If Trim(RemNull(Desc.VMNum2)) <> "" Then tstr = tstr & " " & Desc.VMNum2
                                If Trim(RemNull(Desc.VMNum3)) <> "" Then tstr = tstr & " " & Desc.VMNum3
                                If Trim(RemNull(Desc.VMNum4)) <> "" Then tstr = tstr & " " & Desc.VMNum4
                                ' When the file has no VM numbers, the database value is blanked,
                                ' so its absence is not reported.
                                If tstr = "" Then b = ""
                            Case 4 : dataitem = "PID" : tstr = Trim(RemNull(Desc.Pid))
                            Case 5 : dataitem = "ALIAS" : tstr = Trim(RemNull(Desc.Alias_Renamed)) : If tstr = "" Then b = ""
                            Case 6 : dataitem = "COUNTRY" : tstr = Trim(RemNull(Desc.Country))
                            Case 7 : dataitem = "STATE" : tstr = Trim(RemNull(Desc.State))
                            Case 8 : dataitem = "COUNTY NAME" : tstr = Trim(RemNull(Desc.County))
                            Case 9 : dataitem = "SET AGENCY" : tstr = "" : b = ""
                            Case 10 : dataitem = "SET DATE" : tstr = "" : b = ""
                            Case 11 : dataitem = "REC DATE" : tstr = Trim(RemNull(Desc.RcvrDate))
                                x = CnvDt2(tstr)
                                x2 = CnvDt2(Pidlist(11))
                                ' If the file's recovery date is later than the database date,
                                ' both sides are blanked and no line is written.
                                If x > x2 Then tstr = "" : b = ""
                            Case 12 : dataitem = "REC AGENCY" : tstr = Trim(RemNull(Desc.RcvrAgcySymbol))
                            Case 13 : dataitem = "CONDITION" : tstr = Trim(RemNull(Desc.Condition))
                                ' A database condition of "X" marks this description as not to be
                                ' loaded.
                                If b = "X" Then Desc.LoadThisDesc = "N"
                            Case 14 : dataitem = "SATELLITE" : tstr = Trim(RemNull(Desc.Satellite))
                            Case 15 : dataitem = "MARKER TYPE" : tstr = Trim(RemNull(Desc.SurfMkr))
                                ' The discrepancy flag is set only when the file has a value and
                                ' the database has none. The later blanking for condition "N"
                                ' affects only the report line and not this flag.
                                If tstr <> b And b = "" Then Desc.Discrepancy = "Y"
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""
                            Case 16 : dataitem = "MAG CODE" : tstr = Trim(RemNull(Desc.SurfMag))
                                If tstr <> b And b = "" Then Desc.Discrepancy = "Y"
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""
                            Case 17 : dataitem = "STABILITY" : tstr = Trim(RemNull(Desc.StabOver))
                                If tstr <> b And b = "" Then Desc.Discrepancy = "Y"
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""
                            Case 18 : dataitem = "SETTING CLASS" : tstr = Desc.SurfSet
                                ' A numeric comparison treats values such as "05" and "5" as equal
                                ' by copying the file text into b.
                                If Val(tstr) = Val(b) Then
                                    b = tstr
                                Else
                                    If Val(tstr) > 0 Then
                                        If b = "" Then Desc.Discrepancy = "Y"
                                    End If
                                End If
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""
                            Case 19 : dataitem = "SPEC SET PHRASE" : tstr = Trim(RemNull(Desc.SurfSetPhrase))
                                If AutoMark = True Then
                                    Select Case Val(Desc.SurfSet)
                                        ' For these setting codes in an AutoMark file, a database
                                        ' phrase turns the file phrase into "!". tstr was read
                                        ' before that change, so this row still compares the old
                                        ' text.
                                        Case 7, 9, 15, 16, 17, 21, 46 To 50, -4, 66, 80
                                            If b <> "" Then Desc.SurfSetPhrase = "!"
                                    End Select
                                End If
                                If Desc.Condition = "N" Then tstr = "" : b = ""
                            Case 20 : dataitem = "LOGO" : tstr = Trim(RemNull(Desc.LogoAgcyCode))
                                If AutoMark = True Then
                                    ' In an AutoMark file, category "L" marks with a database logo
                                    ' get "!" in the saved record. In other files, condition "N"
                                    ' suppresses the row.
                                    If Desc.SurfCat = "L" And b <> "" Then
                                        Desc.LogoAgcyCode = "!"
                                    End If
                                Else
                                    If Desc.Condition = "N" Then tstr = "" : b = ""
                                End If
                            Case 21 : dataitem = "STAMPING" : tstr = Trim(RemNull(Desc.Stamping))
                                If AutoMark = True Then
                                    If Desc.SurfCat = "L" And b <> "" Then
                                        Desc.Stamping = "!"
                                    End If
                                Else
                                    If Desc.Condition = "N" Then tstr = "" : b = ""
                                End If
                            Case 22 : dataitem = "UDG MARK TYPE" : tstr = Trim(RemNull(Desc.UdgMkr))
                                ' Unlike the surface items, the underground marker flags a
                                ' discrepancy whenever the file has a value that differs from the
                                ' database.
                                If tstr <> "" And tstr <> b Then Desc.Discrepancy = "Y"
                                If tstr = "" Then b = ""
                            Case 23 : dataitem = "UDG MAG CODE" : tstr = Trim(RemNull(Desc.UdgMag))
                                If tstr = "" Then b = ""
                            Case 24 : dataitem = "UDG STABILITY" : tstr = Trim(RemNull(Desc.UdgStab))
                                If tstr = "" Then b = ""
                            Case 25 : dataitem = "UDG SET CODE" : tstr = Trim(RemNull(Desc.UdgSet))
                                If Val(tstr) = Val(b) Then b = tstr
                                If tstr = "" Then b = ""
                            Case 26 : dataitem = "UDG SET DATE" : tstr = Trim(RemNull(Desc.UdgSetDate))
                                If tstr = "" Then b = ""
                            Case 27 : dataitem = "ROD/PIPE DEPTH"
                                If Trim(RemNull(Desc.RPDepth)) <> "" And Desc.RPUnits = "FT" Then
                                    ' A depth given in feet is divided by the factor and shown to
                                    ' one decimal place; for example, 10 FT becomes "3.0".
                                    tstr = (Val(Desc.RPDepth) / 3.28083333333333).ToString("##0.0")
                                Else : tstr = Trim(RemNull(Desc.RPDepth))
                                End If
                                If Trim(tstr) <> b And b = "" Then Desc.Discrepancy = "Y"
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""
                                If tstr = "" Then b = ""
                            Case 28 : dataitem = "SLEEVE DEPTH"
                                If Trim(Desc.SleeveDepth) <> "" And Desc.SlDepthUnits = "FT" Then
                                    tstr = (Val(Desc.SleeveDepth) / 3.28083333333333).ToString("##0.0")
                                Else : tstr = Trim(RemNull(Desc.SleeveDepth))
                                End If
                                ' The sleeve depth sets the flag for any difference, including a
                                ' blank file value against a database value, which rod depth does
                                ' not do.
                                If Trim(tstr) <> Trim(b) Then Desc.Discrepancy = "Y"
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""
                                If tstr = "" Then b = ""
                            Case 29 : dataitem = "NAD 27 LAT" : tstr = "" : b = ""
                            Case 30 : dataitem = "NAD 27 LON" : tstr = "" : b = ""
                            Case 31 : dataitem = "NAD 83 LAT"
                                If Desc.HDat = "83" Then
                                    tstr = Trim(Desc.Hemi1 & Desc.Latitude)
                                    ' A latitude ending in "." is cut to seven characters before
                                    ' comparison.
                                    If Strings.Right(tstr, 1) = "." Then tstr = Strings.Left(tstr, 7)
                                    ' When the file value has two decimals and the database value
                                    ' has more, the database value is cut to two; for example,
                                    ' "N38.123456" becomes "N38.12".
                                    If NumDec(tstr, True) = 2 And NumDec(b, True) > 2 Then b = Strings.Left(b, InStr(b, ".") + 2)
                                Else : Pidlist(31) = "" : b = ""
                                End If
                                If Trim(RemNull(Desc.Latitude)) = "" Then tstr = "" : b = ""
                            Case 32 : dataitem = "NAD 83 LON"
                                If Desc.HDat = "83" Then
                                    tstr = Trim(Desc.Hemi2 & Desc.Longitude)
                                    If Strings.Right(tstr, 1) = "." Then tstr = Strings.Left(tstr, 8)
                                    If NumDec(tstr, True) = 2 And NumDec(b, True) > 2 Then b = Strings.Left(b, InStr(b, ".") + 2)
                                Else : Pidlist(32) = "" : b = ""
                                End If
                                If Trim(RemNull(Desc.Longitude)) = "" Then tstr = "" : b = ""
                            Case 33 : dataitem = "HORIZ SOURCE"
                                tstr = Trim(Desc.HSource)
                                ' Overwriting tstr with b makes both sides equal, so this item
                                ' never produces a report line.
                                tstr = b
                            Case 34 : dataitem = "HORZ ORDER"
                                tstr = Desc.HOrder
                                tstr = b
                            Case 35 : dataitem = "HORZ TECH"
                                tstr = Trim(RemNull(Desc.HTech))
                                If tstr = "" Then b = ""
                                tstr = b
                            Case 36 : dataitem = "FPR_CODE" : tstr = Trim(RemNull(Desc.RFP))
                            Case 37 : dataitem = "FPR_DIST" : tstr = Trim(RemNull(Desc.RFPHeight))
                                If Desc.RFPUnits = "IN" Then
                                    ' Inches are multiplied by 2.54 and formatted by Fmt2 with 0
                                    ' as its second argument; for example, 10 IN gives 25.4 before
                                    ' formatting.
                                    tstr = Fmt2((Val(tstr) * 2.54), 0)
                                End If
                                If Desc.Condition = "N" And AutoMark = False Then tstr = "" : b = ""

                        End Select

                        ' REC AGENCY and HORZ ORDER are never reported, and neither is any row
                        ' whose file value is "!".
                        If dataitem <> "REC AGENCY" And dataitem <> "HORZ ORDER" Then
                            If Trim(tstr) <> "!" Then
                                If Trim(tstr) <> Trim(b) Then
                                    DiscList = DiscList & Fmt3(dataitem, 15) & "  " & Fmt3(tstr, 32) & "  " & Fmt3(b, 32) & vbCrLf
                                End If
                            End If
                        End If
                        ' Both values are cleared so a case that sets neither cannot carry over
                        ' the previous item's text.
                        tstr = ""
                        b = ""
                    Next j
                    ' Only marks with a matching database row are written back. That write saves
                    ' the UID fill, the unit conversions, the "!" markers and both flags.
                    Desc.DiscrepRun = "Y"
                    FilePut(esid, Desc, RecordNumber(recnum))
                Else
                    ' Without a matching row the record is not rewritten, so the in-memory unit
                    ' conversion is lost.
                    DiscList += "*** Warning! - No data returned for this PID! ***" & vbCrLf
                End If 'If FoundOne 
                DiscList += New String("="c, 80) & vbCrLf
                k += 1
                ' k counts only marks with valid PIDs, so the bar may stop short of the maximum
                ' set from the record count.
                PB.Value = k
            End If 'If isValidPID(Desc.Pid) 
        Next  'For Each ssn In frmDescription.cboSSN.Items

        FileClose(esid, OutFil, i)
        ToolStripStatusLabel1.Text = ""

        DiscList = RemNull(DiscList)

        ' The description file is reindexed after all record writes are finished and its handle is
        ' closed.
        ReIndex(DesFile, loadok)

        ' The report goes to a ".dis" file with the same path and base name as the description
        ' file, and any earlier report is overwritten.
        FileOpen(esid, Discrepancyfile, OpenMode.Output, , , -1)
        Print(esid, DiscList)
        FileClose(esid)

        ' Restoring the captured time hides the photo and discrepancy rewrites from anything that
        ' checks the file's modification date.
        System.IO.File.SetLastWriteTime(DesFile, y2)

        PB.Visible = False

        ViewFile(Discrepancyfile, True, 0, "Discrepancies For All Marks", "N", False, False, False, "txt")
        Exit Sub

' On error the handler closes every open file, hides the progress bar, shows loadok as the message
' and logs the error description with the form and sender names.
FileError:
        FileClose()
        PB.Visible = False
        ViewFile(loadok, False, 0, "Error Message", "P", False, False, False, "txt")
        SaveErrorInfo(Err.Description, loadok, Me.Name, sender.name)

    End Sub

End Class 'Form 
