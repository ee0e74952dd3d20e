Option Strict Off
Option Explicit On
Imports System.IO.File
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private Sub mnuRepCharTxFile_Click(sender As Object, e As EventArgs) Handles mnuRepCharTxFile.Click
		On Error GoTo ErrHand
		
		With OFD1
			'open des file
			.Filter = "Text Files (*.txt;*.dat;*.rpt)|*.txt;*.dat;*.rpt|" & "Unified Description Files (*.ha;*.lst)|*.ha;*.lst|All Files (*.*)|*.*"
			.Title = "Open Text File"
			.FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName")
			.InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory")
			.DefaultExt = "txt"
			If .ShowDialog() <> DialogResult.OK Then Exit Sub
		End With
		
		ReplaceCharsInTextFile(OFD1.FileName)
		
		MsgBox("Done.", MsgBoxStyle.OkOnly, "Replace Characters")
		
		Exit Sub
ErrHand: 
		' With no argument, FileClose closes every open file, including the one this routine
		' opened.
		FileClose()
		Me.Refresh()
		Cursor.Current = Cursors.Default
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Export Selected Marks")
		SaveErrorInfo(Err.Description, , Name, sender.name)
	End Sub
	
	''' <summary>The work of Replace Characters in Text File after its file dialog: replaces, byte by byte
	''' in place, the accented and special characters of FileName with plain ones.</summary>
	Friend Sub ReplaceCharsInTextFile(ByVal FileName As String)
		Dim strTempLine As String = ""
		Dim iFNo As Integer
		Dim lngPos As Long
		
		' Get next free file handle number.
		iFNo = FreeFile()
		
		FileOpen(iFNo, FileName, OpenMode.Binary)
		' Every byte is read and written back in place, including ones that match no case, so the
		' whole file is rewritten byte by byte.
		Do While Not EOF(iFNo)
            ' This is the position before the read, so the FilePut below overwrites the same byte.
            ' The write then leaves the position past it for the next pass.
            lngPos = Seek(iFNo)
            ' Resetting to one space each pass makes FileGet read exactly one byte, because it
            ' reads as many bytes as the string is long. Every replacement is also one character,
            ' so the file length never changes.
            strTempLine = " "
            FileGet(iFNo, strTempLine)
            Select Case Asc(strTempLine)
                ' Byte 150 is written back unchanged.
                Case 150
                Case 130
                    strTempLine = ","
                Case 189
                    strTempLine = "M"
                Case 192, 193, 194, 224
                    strTempLine = "A"
                Case 191
                    strTempLine = "-"
                Case 200, 201, 202, 203
                    strTempLine = "E"
                Case 204, 206, 207
                    strTempLine = "I"
                Case 212
                    strTempLine = "O"
                Case 138
                    strTempLine = "S"
                Case 219
                    strTempLine = "U"
                Case 199
                    strTempLine = "C"
                Case 239
                    strTempLine = " "
                Case 148
                    strTempLine = " "
            End Select
            FilePut(iFNo, strTempLine, lngPos)
		Loop 
		FileClose(iFNo)
	End Sub
	
	' v5.3.01
    Private Sub NRPidsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuListNRPids.Click
        ' Not Recovered PIDs: PIDs that are marked "N" in the DRCode and "Condition" field of Recovery Info record.
        Dim aryNRPid() As String
        Dim ii As Integer ' Desc list counter
        Dim NN As Integer ' number of marks in des file
        Dim jj As Short
        Dim strNRPids As String = ""
        Dim NR As Integer

        On Error GoTo ErrHand

        'check for blank des file
        If Not Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        NR = Len(Desc)
        ' The record count is the file length divided by the record length. Record 1 is never
        ' read, so a file holding at most one record gives nothing to list.
        NN = FileLen(DesFile) / NR

        If NN <= 1 Then
            Exit Sub
        End If

        ' File by number
        jj = FreeFile()

        ' Random mode with record length NR lets FileGet fetch a whole Desc record by its number.
        FileOpen(jj, DesFile, OpenMode.Random, , , NR)

        strNRPids = "Not Recovered PIDs" & vbCrLf & vbCrLf

        For ii = 2 To NN
            'v2.3.0
            ' Get data
            FileGet(jj, Desc, ii)

            ReDim Preserve aryNRPid(ii - 2)

            ' A mark is listed if either field is "N".
            If Desc.DRCode = "N" Or Desc.Condition = "N" Then
                strNRPids = strNRPids & Desc.Pid & vbCrLf
            End If
        Next ii

        FileClose(jj)

        ViewFile(strNRPids, False, 0, "Non-recovered PIDs")

        Exit Sub
ErrHand:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, , Name, sender.name)
    End Sub

    ' v4.9.3
    Private Sub mnuInsertAproxLocRM_Click(sender As Object, e As EventArgs) Handles mnuInsertAproxLocRM.Click
        ' Insert approximate location from towns.txt into 'R-M' Descriptions without altering descriptive text
        Dim ii As Integer ' Desc list counter
        Dim NN As Integer ' number of marks in des file
        Dim NR As Integer ' number of records length
        Dim jj As Short ' file counter
        Dim Response As Short ' a response to a message query
        Dim strApproxLoc As String = "" ' string to hold approximate location created from zone text file
        Dim NumUpdated As Short ' number of records updated
        Dim NumTowns As Short 'number of nearby towns to control size of approximate location text
        Dim TownsFile As String = "" ' the name of the country specific towns file
        Dim strOldDescTxt As String = "" ' string to hold old Desc text
        Dim strNewDescTxt As String = "" ' string to hold new Desc text with approximate location

        On Error GoTo ErrHand

        'v1.2.1 get number of nearby towns from control file or set default, if missing
        NumTowns = Val(GetSetting(My.Application.Info.Title, "Settings", "NumTowns", "3"))

        Response = MsgBox("Warning!" & vbCrLf & "This will insert approximate location text in all 'R-M' Descriptions!" & vbCrLf & "Towns.txt file must be up-to-date!" & vbCrLf & "Continue?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Insert Approximate Locations")
        If Response = vbNo Then Exit Sub

        ' File by number
        NR = Len(Desc)
        NN = FileLen(DesFile) / NR
        PB.Maximum = NN
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Inserting approx loc..."
        jj = FreeFile()
            
        FileOpen(jj, DesFile, OpenMode.Random, , , NR)
            
        For ii = 2 To NN
            ClearDescVariable()
                
            'v3.2 Get data using loop through Desc list
            FileGet(jj, Desc, ii)
            ' The towns file is chosen per record. Any country other than CA or MX, including a
            ' blank one, uses the US file.
            Select Case Desc.Country
                Case "CA"
                    TownsFile = "CATowns.txt"
                Case "MX"
                    TownsFile = "MXTowns.txt"
                Case Else
                    TownsFile = "USTowns.txt"
            End Select
            If Desc.DRCode = "R" And Desc.RecCode = "M" Then
                strOldDescTxt = Trim(Desc.DescriptiveText)
                ' Descriptions that already start with either phrase are left unchanged.
                If Microsoft.VisualBasic.Left(strOldDescTxt, 19) <> "THE MARK IS LOCATED" And Microsoft.VisualBasic.Left(strOldDescTxt, 22) <> "THE STATION IS LOCATED" Then
                    ' Only records with both coordinates present are updated and counted.
                    If Trim(Desc.Latitude) <> "" And Trim(Desc.Longitude) <> "" Then
                        ' get lat/long in Radians
                        Dim dLat As Double = DMSToRad(Desc.Latitude)
                        Dim dLong As Double = DMSToRad(Desc.Longitude)
                        
                        ' get southern latitude as negative
                        If Desc.Hemi1 = "S" Then
                            dLat = -dLat
                        End If

                        ' Get approximate location
                        frmDescText.ApproxLocation(dLat, dLong, strApproxLoc, NumTowns, Desc.County, Desc.State, TownsFile)

                        ' The "No towns" result is kept out of the text. The record is still
                        ' rewritten and counted.
                        If strApproxLoc = "No towns" Then
                            strApproxLoc = ""
                        End If
                        strNewDescTxt = strApproxLoc & vbCrLf & vbCrLf & strOldDescTxt
                        Desc.DescriptiveText = strNewDescTxt
                        'v2.3.0
                        ' write record with added text
                        FilePut(jj, Desc, ii)
                        NumUpdated += 1
                        ' The bar moves only when a record is updated, so it can stop short of
                        ' Maximum.
                        PB.Value = ii ' set progress bar position
                    End If
                End If
            End If
        Next ii

        ' Close file and exit.
        FileClose(jj)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(NumUpdated.ToString & " Descriptions updated!")

        Exit Sub
ErrHand:

        ' Records already put before an error stay changed in the file.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, , Name, sender.name)
    End Sub

    ' v5.2.01
    Private Sub mnuNGSToolsChgTidal_Click(sender As Object, e As EventArgs) Handles mnuNGSToolsChgTidal.Click
        ' Change Surface marker type in tidal marks in des file
        Dim NumMarks As Integer ' number of marks in des file
        Dim NR As Integer ' record length
        Dim iFNo As Short ' file counter
        Dim nn, mm As Integer ' counters
        Dim Replace As Boolean ' true if surface marker can be changed
        Dim MsgStr As String = "" ' string to hold debug message
        Dim SMOld As String = "" ' string to hold surface marker type
        Dim strResults As String = "SSN  Designation                                        Orig  New" & vbCrLf ' string to show changes

        On Error GoTo ErrHand

        'check for blank des file
        If Desfile = "" Then
            MsgStr = "Open des file!"
            ' Jumping to the handler with no error raised leaves Err.Description empty, so the
            ' message shows only MsgStr.
            GoTo ErrHand
        End If

        NR = Len(Desc)
        NumMarks = FileLen(Desfile) / NR
        iFNo = FreeFile()
        PB.Maximum = NumMarks
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Changing Tidal Mks..."
        FileOpen(iFNo, Desfile, OpenMode.Random, , , NR)

        For nn = 2 To NumMarks
            Replace = False
            ClearDescVariable()
            FileGet(iFNo, Desc, nn)
            ' Both a tidal designation and the NOS agency code are required. Other marks are read
            ' but never written back.
            If IsTidalDesig(Trim(Desc.Designation)) And Trim(Desc.LogoAgcyCode) = "NOS" Then
                ' change DD to DJ and DB to DJ
                If Desc.SurfMkr = "DD" Or Desc.SurfMkr = "DB" Then
                    SMOld = Desc.SurfMkr
                    Desc.SurfMkr = "DJ"
                    'v5.2.0
                    strResults = strResults & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & SMOld & "  " & Desc.SurfMkr & vbCrLf
                    Replace = True
                End If
            End If

            ' Only changed records are written, so unchanged ones keep their bytes in the file.
            If Replace Then
                'v2.3.0
                'put changed record
                FilePut(iFNo, Desc, nn)
                mm = mm + 1
            End If

        Next nn
        ' Close file and exit.
        FileClose(iFNo)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ViewFile(strResults, False, 0, "Change Tidal Disk Type")


        Exit Sub
ErrHand:
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & MsgStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, MsgStr, Name, sender.name)
    End Sub

End Class
