' Two menu handlers rewrite the description records of the random-access file DesFile in place,
' and a third opens the inventory form. Both rewriting passes size the file by the length of the
' shared Desc record, skip record 1, and read and write each later record through Desc by record
' number. The formatting pass normalises codes and fields, then passes the descriptive text
' through FormatText, stopping at the first record it rejects. The position pass first gathers the
' PIDs and downloads position lines, then matches each record to a pipe-delimited line by PID. It
' overwrites coordinates only when the incoming horizontal source ranks high enough against the
' record's own.
Option Strict Off
Option Explicit On
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Records saved before a FormatText rejection keep their changes, while the rejected record
	''' and every later one stay unwritten.
	''' </summary>
	Public Sub mnuFormatAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatAll.Click
		Dim YesNo As Short
		Dim FmtText As String = ""
		Dim NewText As String = ""
        Dim TestText As String = ""
        Dim DescL As Integer
		Dim I As Integer
		Dim FN As Short
		Dim AA As Integer
		
		On Error GoTo ErrorRoutine
		' The pass overwrites each record in place, so the user must confirm before anything is
		' opened.
		YesNo = MsgBox("Warning!" & vbNewLine & "All descriptions will be formatted!" & vbNewLine & "Continue?", MsgBoxStyle.YesNo, "Format Descriptions")
		If YesNo = MsgBoxResult.No Then
			Exit Sub
		End If
		
		'   create progress bar
		DescL = Len(Desc)
		' The quotient of file length over record length is rounded to a whole number on
		' assignment, so a 10,000-byte file with 500-byte records gives 20 records.
		AA = FileLen(DesFile) / DescL
        FN = FreeFile()

        ' Random mode with record length DescL lets FileGet and FilePut address whole Desc records
        ' by number.
        FileOpen(FN, DesFile, OpenMode.Random, , , DescL)

        PB.Visible = True
        PB.Maximum = AA
        sbStatusBar.Items(0).Text = "Formatting text..."

        ' Processing starts at record 2, so record 1 is never read or rewritten here.
        For I = 2 To AA
            ClearDescVariable()
            FileGet(FN, Desc, I)

            '   load Desc V4 format variables with V1 correspondents
            If Desc.DRCode = "D" Then
                With Desc
                    .RecCode = " "
                    .RcvrAgcySymbol = ""
                    .RcvrCOP = Space(3)
                    .RcvrDate = Space(8)
                    .Condition = "S"
                    .Pid = Space(6)
                End With

            ElseIf Desc.DRCode = "N" Then
                Desc.SurfCat = ""
                Desc.LogoAgcyCode = " "
            Else
                ' When DRCode is neither "D" nor "N", RecCode picks the fields to blank: "F"
                ' clears Pid, "M" the three Mon fields, "T" nothing, blank or "N" the same fields
                ' as DRCode "N", and "X" or "Y" only SurfCat.
                Select Case Desc.RecCode

                    Case "F"
                        Desc.Pid = ""

                    Case "M"
                        With Desc
                            .MonAgcySymbol = ""
                            .MonDate = ""
                            .MonCOP = ""
                        End With

                    Case "T"
                        '       no action.

                    Case " ", "", "N"
                        Desc.SurfCat = ""
                        Desc.LogoAgcyCode = " "

                    Case "X", "Y"
                        Desc.SurfCat = ""
                End Select
            End If

            '   clean up some fields

            'convert * to nulls
            If Trim(RemNull(Desc.OHt)) = "*" Then Desc.OHt = ""
            If Trim(RemNull(Desc.VObsDt)) = "*" Then Desc.VObsDt = ""
            If Trim(RemNull(Desc.VOrder)) = "*" Then Desc.VOrder = ""
            If Trim(RemNull(Desc.VSource)) = "*" Then Desc.VSource = ""
            If Trim(RemNull(Desc.VTech)) = "*" Then Desc.VTech = ""
            If Trim(RemNull(Desc.VClass)) = "*" Then Desc.VClass = ""
            If Trim(RemNull(Desc.ModGrav)) = "*" Then Desc.ModGrav = ""
            ' With HSource "S", coordinates are cut at the decimal point, so "384512.345" becomes
            ' "384512"; a value with no point, or one starting with it, is left as is.
            If Desc.HSource = "S" Then
                If InStr(1, Desc.Latitude, ".") > 1 Then Desc.Latitude = Microsoft.VisualBasic.Left(Desc.Latitude, InStr(1, Desc.Latitude, ".") - 1)
                If InStr(1, Desc.Longitude, ".") > 1 Then Desc.Longitude = Microsoft.VisualBasic.Left(Desc.Longitude, InStr(1, Desc.Longitude, ".") - 1)
            End If

            'clean rcvr agcy code
            If Trim(Desc.RcvrAgcySymbol) = "NONE" Then Desc.RcvrAgcySymbol = ""
            ' Each test reads the value left by the previous line, and none of the replacement
            ' values match a later test, so at most one remap applies.
            If Trim(Desc.RcvrAgcySymbol) = "USPS" Then Desc.RcvrAgcySymbol = "USPSQD"
            If Trim(Desc.RcvrAgcySymbol) = "KDOT" Then Desc.RcvrAgcySymbol = "KSDT"

            'CleanDesignation
            Desc.Designation = Trim(UCase(Desc.Designation))
            ' Designation was uppercased just above, so an alias is blanked only when it equals
            ' the uppercased designation.
            If Trim(RemNull(Desc.Designation)) = Trim(RemNull(Desc.Alias_Renamed)) Then Desc.Alias_Renamed = ""
            Desc.Alias_Renamed = Trim(Desc.Alias_Renamed)

            '   remove stamping, satellite and logo agcy code from replacement
            If (Desc.SurfCat = "L") And (Val(Desc.SurfMkr) > 0) Then
                ' Only a surface category "L" with a numeric SurfMkr above zero loses its
                ' stamping, satellite and logo agency code.
                Desc.Satellite = ""
                Desc.LogoAgcyCode = ""
                Desc.Stamping = ""
            End If

            '   look for surface set phrases to remove
            Select Case (Desc.SurfSet)
                ' Matching is on the string, so "7" and "07" both match, but " 7" with a leading
                ' space does not.
                Case "7", "07", "9", "09", "49", "59", "66", "80"
                    Desc.SurfSetPhrase = ""

                ' The range "31" To "41" compares strings, not numbers, so "35" matches and so
                ' does "4", which sorts between "31" and "41".
                Case "21", "31" To "41"
                    Desc.RFP = ""
                    Desc.RFPHeight = ""
                    Desc.RFPUnits = ""

                Case Else
            End Select

            ' Val of an empty or non-numeric height is 0, so such heights are blanked along with
            ' their units.
            If (Desc.RFP = "F") Then
                If Val(Desc.RFPHeight) = 0 Then
                    Desc.RFPHeight = ""
                    Desc.RFPUnits = ""
                End If
            End If


            '   look for historical description text from rehabs
            '   remove hist description text and change to replacement
            If Val(Desc.SurfSet) > 40 Then
                ' This check runs after the stamping cleanup, so a record turned into SurfCat "R"
                ' here keeps its stamping and logo fields.
                If InStr(Desc.HistoricalText, "NOTE--ACCESS TO THE DATUM POINT") > 0 Or InStr(Desc.HistoricalText, "LOGO CAP") > 0 Then
                    Desc.SurfCat = "R"
                    Desc.SurfMkr = "F"
                End If
            End If

            '   look for lost marks
            If Trim(RemNull(Desc.SurfMkr)) = "W" Then
                ' SurfMkr "W" forces SurfSet to "00", which then matches none of the later SurfSet
                ' tests.
                Desc.LogoAgcyCode = ""
                Desc.SurfSet = "00"
            End If

            '   look for destroyed marks
            If Desc.Condition = "X" Then
                ' The guard on "REPORT BY" keeps a rerun from appending the sentence a second
                ' time; DRCode "D" records have Condition set to "S" above and so never reach
                ' this.
                Desc.SurfCat = ""
                If InStr(Desc.DescriptiveText, "REPORT BY") = 0 Then
                    Desc.DescriptiveText = Trim(RemNull(Desc.DescriptiveText)) & "  REPORT BY " & UCase(Trim(Desc.SubmitName)) & "."
                End If
            End If

            ' Designation is already uppercased, so any casing of "tidal" matches.
            If InStr(Desc.Designation, "TIDAL") > 0 Then Desc.Application = "T"

            ' Single-digit 7 and 9 are padded to two digits, and their phrase is cleared even when
            ' the earlier Select did not match them.
            If Trim(RemNull(Desc.SurfSet)) = "7" Then Desc.SurfSet = "07"
            If Trim(RemNull(Desc.SurfSet)) = "9" Then Desc.SurfSet = "09"
            If Desc.SurfSet = "07" Then Desc.SurfSetPhrase = ""
            If Desc.SurfSet = "09" Then Desc.SurfSetPhrase = ""

            Desc.SurfSetPhrase = Replace(Desc.SurfSetPhrase, "SET INTO ", "")
            Desc.SurfSetPhrase = Replace(Desc.SurfSetPhrase, "SET IN ", "")

            '   fix country code
            If Trim(RemNull(Desc.Country)) = "" Then Desc.Country = "US"

            '   remove "N" and "P" from application
            Desc.Application = Replace(Desc.Application, "P", " ")
            Desc.Application = Replace(Desc.Application, "N", " ")

            'fix latitude and longitude
            Desc.Latitude = FixLat(Desc.Latitude)
            Desc.Longitude = FixLon(Desc.Longitude)

            'convert descriptive text to uppercase
            Desc.DescriptiveText = UCase(Desc.DescriptiveText)
            ' FormatText receives the trimmed text, returns the result in NewText and a message in
            ' FmtText, and an empty FmtText means the text was accepted.
            TestText = Trim(Desc.DescriptiveText)

            'reformat if it needs it
            Call FormatText("", TestText, NewText, FmtText, "")
            ' Only accepted records are marked with FmtFlag "Y" and written back; a message ends
            ' the loop, and the file is closed before the message is shown.
            If FmtText = "" Then
                Desc.DescriptiveText = NewText
                Desc.FmtFlag = "Y"
                FilePut(FN, Desc, I)
            Else
                Exit For
            End If

            PB.Value = I

        Next I
		FileClose((FN))

        PB.Visible = False
        sbStatusBar.Items(0).Text = "Formatting complete."

        If FmtText <> "" Then
            MsgBox(FmtText, MsgBoxStyle.Critical)
        End If
        Exit Sub

ErrorRoutine: 
		' FileClose with no arguments closes every file opened by FileOpen, including FN.
		FileClose()
        PB.Visible = False
        sbStatusBar.Items(0).Text = ""
        MsgBox(Err.Description & vbNewLine & FmtText, MsgBoxStyle.Exclamation)
        ' sender.name is resolved late-bound, which Option Strict Off allows.
        SaveErrorInfo(Err.Description, FmtText, Me.Name, sender.name)
	End Sub

    ''' <summary>
    ''' Loads the SSN box on the description form before the inventory form is shown.
    ''' </summary>
    Public Sub mnuGeoInv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGeoInv.Click
        frmDescription.LoadSSNBox()
        frmGeoInv.Show()
    End Sub

    ''' <summary>
    ''' J counts only the records whose coordinates were replaced; a record that only received NAD27
    ''' values is written but not counted.
    ''' </summary>
    Public Sub mnuGetPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetPos.Click
        Dim I As Integer
        Dim J As Short
        Dim ErrCode As String = ""
        Dim TempFN As Short
        Dim StartNum As Short
        Dim SavedDescriptionRec As String = ""
        Dim PosLine(0) As String
        Dim IDBDescRec(0) As String
        Dim TempPID(0) As String
        Dim Temp(0) As String
        Dim DescL As Integer
        Dim AA As Integer
        Dim YesNo As MsgBoxResult

        On Error GoTo ErrorRoutine

        'Get Pid Array
        PB.Maximum = AA
        PB.Value = 0
        PB.Visible = True
        Call frmDescription.LoadSSNBox()

        ToolStripStatusLabel1.Text = "Retrieving data from NGSIDB..."
        Refresh()

        ' A non-empty ErrCode jumps to ErrorRoutine, where it is logged through SaveErrorInfo.
        Call GetAllPids(DesFile, TempPID, IDBDescRec, SavedDescriptionRec, ErrCode, False)
        If ErrCode <> "" Then GoTo ErrorRoutine

        'check to see if web is up
        Do While IsWebConnected(BaseUrl) = False
            YesNo = MsgBox("Unable to connect to NGS!", MsgBoxStyle.AbortRetryIgnore, "Get Positions")
            If YesNo = MsgBoxResult.Abort Then
                PB.Visible = False
                Exit Sub
            End If
            If YesNo = MsgBoxResult.Ignore Then Exit Do
        Loop

        Call GetIDBDataForAllJson(IDBDescRec, PosLine, gblTimeOut, ErrCode, False)
        If ErrCode <> "" Then GoTo ErrorRoutine

        DescL = Len(Desc)
        AA = FileLen(DesFile) / DescL

        'insert latitude data
        PB.Maximum = AA
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Inserting data..."

        TempFN = FreeFile()
        FileOpen(TempFN, DesFile, OpenMode.Random, , , DescL)
        For I = 2 To AA
            ClearDescVariable()
            FileGet(TempFN, Desc, I)

            'set horizontal source from the number of decimals in the latitude
            Select Case NumDec(Desc.Latitude, True)
                Case 0
                    Desc.HSource = "S"
                Case 1
                    With Desc
                        .HSource = "O"
                        .HTech = "W"
                    End With
                Case 2
                    With Desc
                        .HSource = "O"
                        .HTech = "X"
                    End With
            End Select

            ' A record without a PID is neither matched nor written.
            If Trim(RemNull(Desc.Pid)) = "" Then GoTo Noupdate
            ErrCode = "PID not found"
            ' The InStr from position 10 is only a quick filter; the exact test on field 4 keeps a
            ' PID appearing elsewhere in a line from matching. ErrCode stays "PID not found"
            ' unless a match is made.
            For StartNum = LBound(PosLine) To UBound(PosLine)
                'find data in position array that corresponds to pid - Temp contains position info
                If InStr(10, PosLine(StartNum), Desc.Pid) > 0 Then
                    Temp = Split(PosLine(StartNum), "|")
                    If Temp(4) = Desc.Pid Then
                        ErrCode = ""
                        Exit For
                    End If
                End If
            Next StartNum

            'update latitude data
            If ErrCode = "" Then
                'load latitude and longitude with Temp data if not null
                If UBound(Temp) > 34 Then
                    Dim LatHemi As String = Microsoft.VisualBasic.Left(Temp(31), 1)
                    Dim Lat As String = Mid(Temp(31), 2)
                    Dim LonHemi As String = Microsoft.VisualBasic.Left(Temp(32), 1)
                    Dim Lon As String = Mid(Temp(32), 2)
                    Dim HSource As String = Temp(33)
                    Dim HOrder As String = Temp(34)
                    Dim HTech As String = Temp(35)

                    ' NAD27 values are filled only when empty and are written at once, whatever
                    ' the rules below decide.
                    If Trim(RemNull(Desc.Lat27)) = "" Then
                        Desc.Lat27 = Mid(Temp(29), 2)
                        Desc.Lon27 = Mid(Temp(30), 2)
                        FilePut(TempFN, Desc, I)
                    End If

                    ' Incoming "A" always overwrites. Incoming "O"/"W" overwrites only a blank or
                    ' "S" source. "O"/"X" overwrites unless the record is "A" or already has
                    ' technique "X". "S" fills only a blank source.
                    If HSource = "A" Then
                        With Desc
                            .Hemi1 = LatHemi
                            .Latitude = Lat
                            .Hemi2 = LonHemi
                            .Longitude = Lon
                            .HSource = HSource
                            .HOrder = HOrder
                            .HTech = HTech
                            .HDat = "83"
                        End With
                        FilePut(TempFN, Desc, I)
                        J += 1
                        GoTo Noupdate
                    End If

                    If HSource = "O" Then
                        If HTech = "W" Then
                            ' For example, a latitude with one decimal was inferred as "O"/"W", so
                            ' an incoming "O"/"W" is not applied, while an incoming "O"/"X" passes
                            ' the check at 351.
                            If Trim(Desc.HSource) = "" Or Desc.HSource = "S" Then
                                With Desc
                                    .Hemi1 = LatHemi
                                    .Latitude = Lat
                                    .Hemi2 = LonHemi
                                    .Longitude = Lon
                                    .HSource = HSource
                                    .HOrder = HOrder
                                    .HTech = HTech
                                    .HDat = "83"
                                End With
                                FilePut(TempFN, Desc, I)
                                J += 1
                            End If
                        ElseIf HTech = "X" Then
                            If Desc.HSource <> "A" And Desc.HTech <> "X" Then
                                With Desc
                                    .Hemi1 = LatHemi
                                    .Latitude = Lat
                                    .Hemi2 = LonHemi
                                    .Longitude = Lon
                                    .HSource = HSource
                                    .HOrder = HOrder
                                    .HTech = HTech
                                    .HDat = "83"
                                End With
                                FilePut(TempFN, Desc, I)
                                J += 1
                            End If
                        End If
                        ' An "O" line whose technique is neither "W" nor "X" also ends here
                        ' without writing.
                        GoTo Noupdate
                    End If

                    If HSource = "S" Then
                        If Trim(Desc.HSource) = "" Then
                            With Desc
                                .Hemi1 = LatHemi
                                .Latitude = Lat
                                .Hemi2 = LonHemi
                                .Longitude = Lon
                                .HSource = HSource
                                .HOrder = HOrder
                                .HTech = HTech
                                .HDat = "83"
                            End With
                            FilePut(TempFN, Desc, I)
                            J += 1
                        End If
                    End If
                End If
            End If
Noupdate:
            PB.Value = I
        Next I
        FileClose(TempFN)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(J.ToString() & " Positions updated!")
        Exit Sub

ErrorRoutine:
        ' FileClose with no arguments closes every open FileOpen file, including TempFN.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbNewLine & "Error getting positions! ", MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrCode, Me.Name, sender.name)
    End Sub

End Class
