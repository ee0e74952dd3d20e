' Menu handlers behind the form's Find and related commands report problems in survey data and
' write or show the results. Each handler reads a folder or the open description file, calls a
' worker routine or helper, and shows the output file or a message. Several handlers share the
' form-wide Desc record buffer, the DesFile path and the PB progress bar. Handlers that use On
' Error GoTo ErrHandler also jump there when a helper returns a non-empty ErrMsg. The handler then
' closes every open file and shows both the runtime error text and ErrMsg.
Option Strict Off
Option Explicit On
Imports Newtonsoft
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
	' This procedure is for rodsfile script only
	'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
	Private Sub mnuFindRodMarkProblems_Click(sender As System.Object, e As System.EventArgs) Handles mnuFindRodMarkProblems.Click
		Dim Answer As String
		Dim File1 As Integer
		Dim Length, TotalElevFt As Single
		Dim X, Y, i As Integer
		Dim DestFileName As String
		Dim S() As String
		Dim ErrFile As Integer
		Dim strErrFile As String
		Dim strTemp As String
		Dim strRestartFile As String
		Dim strPid As String
		Dim strOut As String
		Dim strDesc As String
		Dim strLastDir As String
		Dim ErrMsg As String
		Dim ArraySize As Integer
		Dim Dirs() As String
		Dim strAnsArray() As String
		ErrMsg = ""

		strLastDir = "c:\"

		Answer = ""
		strTemp = ""
		strRestartFile = ""
		strPid = ""
		strOut = ""
		strDesc = ""

		ReDim S(-1)
		ReDim Dirs(0)

		On Error GoTo ErrHandler
		strLastDir = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:\")

		GetFileList(strLastDir, "", S, ArraySize, True, ErrMsg)
		If ErrMsg <> "" Then GoTo ErrHandler
		PB.Visible = True
		PB.Maximum = UBound(S)

		' FindRodMarkProblems opens its -rp files by relative name, so they are created in this
		' folder.
		My.Computer.FileSystem.CurrentDirectory = strLastDir

		If ErrMsg <> "" Then GoTo ErrHandler
		If UBound(S) = -1 Then
			ErrMsg = "No files found"
			GoTo ErrHandler
		End If

		' DestFileName and strErrFile come back filled in, so the two ViewFile calls below open
		' the files this call just wrote.
		FindRodMarkProblems(S, DestFileName, strErrFile, ErrMsg)
		If ErrMsg <> "" Then GoTo ErrHandler

		ViewFile(DestFileName, True, 0, ("Rod pipe info"), "N", False, False, False, "txt")
		ViewFile(strErrFile, True, 0, ("Attribute file"), "N", False, False, False, "txt")
		Exit Sub
ErrHandler: 
		FileClose()

		MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
	End Sub
	''' <summary>Find > Rod Mark Problems on the files S of the current folder: every rod entry in
	''' feet is listed in DestFileName (-rp.rpt), and with a PID from its .restart file, in metres,
	''' in strErrFile (-rp.txt), the form that Import > Mk Attribute File(s) reads.</summary>
	Friend Sub FindRodMarkProblems(ByVal S() As String, ByRef DestFileName As String, ByRef strErrFile As String, ByRef ErrMsg As String)
		Dim Answer As String = ""
		Dim File1 As Integer
		Dim Length, TotalElevFt As Single
		Dim X, Y, i As Integer
		Dim ErrFile As Integer
		Dim strTemp As String = ""
		Dim strRestartFile As String = ""
		Dim strPid As String = ""
		Dim strOut As String = ""
		Dim strDesc As String = ""
		Dim Dirs(0) As String
		Dim strAnsArray() As String

		' Both output names use the first three characters of the first listed file. For example,
		' S(0) = "ABC123.dsc" gives ABC-rp.txt and ABC-rp.rpt. Note that handle ErrFile writes the
		' .rpt report and File1 writes the .txt file.
		strErrFile = VB.Left(S(0), 3) & "-rp.txt"
		DestFileName = VB.Left(S(0), 3) & "-rp.rpt"

		ErrFile = FreeFile()
		FileOpen(ErrFile, DestFileName, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
		File1 = FreeFile()
		FileOpen(File1, strErrFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
		For X = LBound(S) To UBound(S)
			PB.Value = X
			' Earlier -rp outputs and .restart files can be in the list, so they are skipped
			' rather than read as input.
			If S(X) <> DestFileName And S(X) <> strErrFile And VB.Right(S(X), 8) <> ".restart" Then
				' The .restart file is first looked for as the full name plus ".restart", then
				' with ".dsc" replaced. If neither exists, strRestartFile keeps a path that does
				' not exist, so the PID lookup below is skipped.
				strRestartFile = S(X) & ".restart"

				PrintLine(ErrFile, S(X))
				If System.IO.File.Exists(strRestartFile) = False Then
					strRestartFile = Replace(S(X), ".dsc", ".restart")
					If System.IO.File.Exists(strRestartFile) = False Then
						PrintLine(ErrFile, "  No .restart file found for this .dsc file")
					End If
				End If

				FTS(S(X), strOut, ErrMsg)
				If ErrMsg <> "" Then Exit Sub
				' Entry 0 of the split is whatever comes before the first "@", so the loop starts
				' at 1.
				strAnsArray = Split(strOut, "@")
				For Y = 1 To UBound(strAnsArray)

					strDesc = VB.Left(strAnsArray(Y), 4)
					' A 12-character field at column 281 holds a length in characters 1-4 and an
					' elevation in characters 7-10. Each is followed by a two-character unit, and
					' only records that mention FT are reported.
					strTemp = Mid(strAnsArray(Y), 281, 12)
					If InStr(strTemp, "FT") > 0 Then
						'Look for the PID in the ATTRIBUTE file. If it has a depth then use it else find the DSP PID
						If Trim(Mid(strAnsArray(Y), 5, 6)) <> "" Then
							strPid = Trim(Mid(strAnsArray(Y), 5, 6))
						Else
							strPid = Space(6)
						End If

						If System.IO.File.Exists(strRestartFile) Then
							FTA(strRestartFile, Dirs, Answer, ErrMsg, False)

							' The first restart entry whose first four characters match the
							' record's four-character key supplies the PID from characters 7-12.
							' If none matches, the PID read from the record stays in place.
							For i = LBound(Dirs) To UBound(Dirs)
								If VB.Left(Dirs(i), 4) = strDesc Then
									strPid = Mid(Dirs(i), 7, 6)
									Exit For
								End If
							Next

							If isValidPID(strPid) Then
								' A worked case: a field of "12.5FT  40FT" gives Length 12.5 /
								' 3.2808333 = 3.81, written as "3.8", and elevation 40 / 3.2808333
								' = 12.19. A part not marked FT is written unconverted.
								Length = Val(VB.Left(strTemp, 4))
								TotalElevFt = Val(Mid(strTemp, 7, 4))
								If Mid(strTemp, 5, 2) = "FT" Or Mid(strTemp, 11, 2) = "FT" Then
									If Mid(strTemp, 5, 2) = "FT" Then
										Length = Length / 3.2808333333333333
									End If
									If Mid(strTemp, 11, 2) = "FT" Then
										TotalElevFt = TotalElevFt / 3.2808333333333333
									End If

									' Each line of the .txt file is PID|length|elevation, and it
									' is written only when the PID passes isValidPID.
									Print(File1, strPid & "|")
									Print(File1, Format(Length, "#0.0") & "|")
									PrintLine(File1, Trim(Fmt4(CStr(TotalElevFt), "##.#")))
								End If
							End If
						End If
						' Every FT record is listed in the .rpt report, even when no valid PID was
						' found or nothing was written to the .txt file.
						PrintLine(ErrFile, "  " & VB.Left(strAnsArray(Y), 4) & "  " & strPid & "  " & strTemp)
					End If
				Next Y
			End If
		Next X

		' Handles stay open across all input files and are closed only here. An early exit on
		' ErrMsg leaves them for the caller's FileClose().
		FileClose(ErrFile, File1)
		PB.Visible = False
	End Sub

	Private Sub mnuFindDesignationProblems_Click(sender As System.Object, e As System.EventArgs) Handles mnuFindDesignationProblems.Click
		Dim CurrPid(999) As String

		Dim X, i As Integer
		Dim ErrMsg As String = ""
		Dim strLastDir As String = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
		Dim strStartPid As String = ""
		Dim strPidPrefix As String = ""
		Dim strOut(0) As String
		Dim strAnsArray() As String

		On Error GoTo ErrHandler
		If System.IO.Directory.Exists(strLastDir) = False Then strLastDir = "c:\"

		With FBD1
			.Description = "Select Output Directory:"
			.SelectedPath = strLastDir
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If
		End With

		' ProbDesigPids.txt is written and later opened by relative name, so it lands in the
		' chosen folder.
		ChDir(FBD1.SelectedPath)


		strStartPid = InputBox("Enter Starting Pid:", "Find Designation Problems")
		strStartPid = UCase(strStartPid)
		strPidPrefix = VB.Left(strStartPid, 2)
		' The input is upper-cased first, so lower-case PIDs typed by the user still validate.
		If Not isValidPID(strStartPid) Then
			ErrMsg = "Invalid starting Pid!"
			GoTo ErrHandler
		End If

		FindDesignationProblems(strStartPid, ErrMsg)
		If ErrMsg <> "" Then GoTo ErrHandler

		PB.Visible = False
		ViewFile(("ProbDesigPids.txt"), True, 0, ("Designations Containing Extra Spaces"), "N", False, False, False, "txt")

		Exit Sub
ErrHandler: 
		FileClose()
		PB.Visible = False

		MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
	End Sub

	''' <summary>Find > Designation Problems: of the 1000 PIDs from strStartPid on, those whose
	''' designation in the IDB ends in a space are written to ProbDesigPids.txt.</summary>
	Friend Sub FindDesignationProblems(ByVal strStartPid As String, ByRef ErrMsg As String)
		Dim CurrPid(999) As String
		Dim X, i As Integer
		Dim strPidPrefix As String = VB.Left(strStartPid, 2)
		Dim strOut(0) As String
		Dim strAnsArray() As String

		' For example, "AB1234" gives prefix "AB" and X = 1234, so PIDs AB1234 through AB2233 are
		' queried. Start numbers above 9000 produce five-digit PIDs near the end, such as AB10000.
		X = Val(Mid(strStartPid, 3))
		For i = 0 To 999
			CurrPid(i) = strPidPrefix & Format(i + X, "0000")
		Next

		PB.Visible = True
		PB.Maximum = UBound(CurrPid)

		' One batch call fills strOut with one "|"-separated record per PID, in the same order as
		' CurrPid.
		Call GetIDBDataForAllJson(CurrPid, strOut, 120, ErrMsg, False)

		If ErrMsg <> "" Then Exit Sub
		For X = LBound(CurrPid) To UBound(CurrPid)
			strAnsArray = Split(strOut(X), "|")
			' A record needs at least six fields before fields 2 and 4 are read.
			If UBound(strAnsArray) > 4 Then
				' Only records whose field 2 ends in a space keep a value, taken from field 4; the
				' blanks, and PIDs with no or short data, are removed below.
				If VB.Right(strAnsArray(2), 1) = " " Then CurrPid(X) = strAnsArray(4) Else CurrPid(X) = ""
			Else
				CurrPid(X) = ""
			End If
		Next

		' The file is written only when the call returns True.
		If RemDupsAndBlanksInArray(CurrPid, True, False) = True Then
			ATF("ProbDesigPids.txt", CurrPid, "UNIX", ErrMsg, 0)
		End If

	End Sub

	Private Sub mnuFindResetWOObs_Click(sender As System.Object, e As System.EventArgs) Handles mnuFindResetWOObs.Click
		Dim CurrPid() As String
		Dim NumRecs As Integer
		Dim FileNumber As Short
		Dim X, i As Integer
		Dim ErrMsg As String = ""
		Dim DescLen As Integer
		Dim strPids As String = ""
		Dim strHorzPid As String = ""
		Dim strHorzPrj As String = ""
		ReDim CurrPid(0)

		On Error GoTo ErrHandler
		DescLen = Len(Desc)
		' The description file is a random-access file of fixed-size Desc records, so the record
		' count is file length divided by record size.
		NumRecs = FileLen(DesFile) / DescLen

		FileNumber = FreeFile()

		FileOpen(FileNumber, DesFile, OpenMode.Random, , , DescLen)
		' Record 1 is skipped, and scanning starts at record 2.
		For X = 2 To NumRecs
			strHorzPid = ""
			FileGet(FileNumber, Desc, X)
			If Trim(Desc.Pid) <> "" And InStr(Desc.Designation, "RESET") > 0 Then
				If Desc.SurfMkr = "DS" Or Desc.SurfMkr = "DH" Then
					' i starts at 0, so matches fill slots 1 and up and slot 0 stays empty. That
					' is why UBound = 0 below means nothing matched.
					i = i + 1
					ReDim Preserve CurrPid(i)
					CurrPid(i) = Desc.Pid
				End If
			End If
		Next X
		FileClose(FileNumber)

		If UBound(CurrPid) = 0 Then
			MsgBox("No RESETs without obs found.")
			Exit Sub
		End If

		SortStringList(CurrPid, 1)
		' The bar maximum is one more than the top index because each step sets Value to X + 1.
		PB.Maximum = UBound(CurrPid) + 1

		PB.Visible = True
		For X = LBound(CurrPid) To UBound(CurrPid)
			Call GetHORZProjects(CurrPid(X), strHorzPrj, 30, ErrMsg)
			If ErrMsg <> "" Then GoTo ErrHandler
			' A PID with no HORZ projects returned is listed as having no observations.
			If Trim(strHorzPrj) = "" Then
				strPids = strPids & CurrPid(X) & vbCrLf
			End If
			PB.Value = X + 1
		Next X
		PB.Visible = False
		ToolStripStatusLabel1.Text = ""

		' The PID list is passed as text with False, while the other handlers pass a file name
		' with True.
		ViewFile(strPids, False, 0, "Pids Without Obs", "N", False, False, False, "txt")
		Exit Sub
ErrHandler: 
		FileClose()
		PB.Visible = False
		ToolStripStatusLabel1.Text = ""

		MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
	End Sub

	Public Sub ShowPhoto(ByVal e As System.Windows.Forms.LinkClickedEventArgs, ByRef ErrMsg As String)

		Dim frmImage As New frmImage
		Dim sTmpPic, strFName As String
		Dim fScale As Double

		sTmpPic = e.LinkText
		strFName = e.LinkText
		' Only links ending in .jpg, in any case, open an image.
		If LCase(VB.Right(e.LinkText, 4)) <> ".jpg" Then Exit Sub
		Cursor.Current = Cursors.WaitCursor
		' The photo is looked up for the PID of the record currently in the shared Desc buffer.
		' strFName is passed by reference and may be changed, and it is then joined to
		' gblAppDataFolder.
		Call GetIntPhotoFile(Desc.Pid, sTmpPic, gblAppDataFolder, strFName, ErrMsg)
		Cursor.Current = Cursors.Default
		If ErrMsg.Length > 0 Then Exit Sub
		With frmImage
			.Name = "frmImage3"
			.PicFName = gblAppDataFolder & strFName
			.LoadPic()
			fScale = .Picture2.Width / .Picture2.Height

			.blnViewOnly = True
			' Images up to 1024 by 768 are shown at their own size with Measure available. Larger
			' ones are stretched to the box, and Measure is hidden.
			If .Picture2.Image.Height <= 768 And .Picture2.Image.Width <= 1024 Then
				.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
				.mnuMeasure.Visible = True
			Else
				.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
				.mnuMeasure.Visible = False
			End If
			.mnuOptions.Visible = False
			.mnuFile.Visible = False
			.mnuEdit.Visible = False
			.mnuPrint.Visible = False
			.mnuHelp.Visible = False
			.Text = ""
			.ShowDialog()
		End With

	End Sub

	Private Sub mnuMVFilesSubFold_Click(sender As System.Object, e As System.EventArgs) Handles mnuMVFilesSubFold.Click
		Dim ErrMsg As String = ""
		Dim strLastParentDir As String = ""
		Dim strTargetDir As String = ""
		Dim strFileSpec As String = "*.*"
		Dim strFiles() As String
		ReDim strFiles(0)

		strLastParentDir = GetSetting(My.Application.Info.Title, "Settings", "LastParentFolder", "C:\")
		strTargetDir = GetSetting(My.Application.Info.Title, "Settings", "LastDestinationFolder", "C:\")

		If System.IO.Directory.Exists(strLastParentDir) = False Then strLastParentDir = "C:\"
		If System.IO.Directory.Exists(strTargetDir) = False Then strTargetDir = "C:\"

		With FBD1
			.Description = "Select Main Directory:"
			.SelectedPath = strLastParentDir
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If
		End With

		strLastParentDir = FBD1.SelectedPath
		strFileSpec = InputBox("Enter file type:", "Move Files From SubFolders", "*.*")

		With FBD1
			.Description = "Select Target Directory:"
			.SelectedPath = strTargetDir
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If
		End With
		strTargetDir = FBD1.SelectedPath

		' This compares the two paths as plain strings.
		If strTargetDir = strLastParentDir Then
			ErrMsg = "Parent folder and target cannot be the same folder!"
			GoTo ErrHandler
		End If

		My.Computer.FileSystem.CurrentDirectory = strLastParentDir

		DirSearch(strLastParentDir, strFileSpec, strFiles, ErrMsg)
		' An empty first slot means the search found nothing. This overrides any error text
		' DirSearch set.
		If strFiles(0) = "" Then ErrMsg = "No " & strFileSpec & " files found!"

		If ErrMsg <> "" Then GoTo ErrHandler
		' The folders are remembered only after a search that found files without error.
		SaveSetting(My.Application.Info.Title, "Settings", "LastParentFolder", strLastParentDir)
		SaveSetting(My.Application.Info.Title, "Settings", "LastDestinationFolder", strTargetDir)

		If ErrMsg <> "" Then GoTo ErrHandler
		sbStatusBar.Items(0).Text = "Moving Files..."
		Cursor.Current = Cursors.WaitCursor
		PB.Visible = True
		PB.Value = 0
		Me.Refresh()
		MoveFiles(strLastParentDir, strFileSpec, strTargetDir, ErrMsg)

		If ErrMsg <> "" Then GoTo ErrHandler
		PB.Visible = False
		Cursor.Current = Cursors.Default
		MsgBox("Done!")
		Exit Sub
ErrHandler: 
		FileClose()
		PB.Visible = False
		Cursor.Current = Cursors.Default
		ToolStripStatusLabel1.Text = ""

		MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, ErrMsg, Me.Name, "mnuMVFilesSubFold.Click")
	End Sub

	Private Sub mnuExpMksWDiscrep_Click(sender As System.Object, e As System.EventArgs) Handles mnuExpMksWDiscrep.Click
		Dim ErrMsg As String = ""
		Dim P1 As Integer
		Dim P2 As Integer
		Dim VarLen As Long
		Dim NumRecs As Long
		Dim FileOutputName As String = ""
		On Error GoTo ErrHandler

		If My.Computer.FileSystem.FileExists(DesFile) = False Then
			MsgBox("No description file open!", MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		' Both "job-ma.des" and "job.des" become "job-dis-ma.des". The second replace ignores
		' case.
		If InStr(DesFile, "-ma.des") > 0 Then
			FileOutputName = Replace(DesFile, "-ma.des", "-dis-ma.des")
		Else
			FileOutputName = Replace(DesFile, ".des", "-dis-ma.des", , , CompareMethod.Text)
		End If

		' Any earlier output is deleted because writing random-access records would otherwise
		' leave old records past the new end.
		If System.IO.File.Exists(FileOutputName) Then System.IO.File.Delete(FileOutputName)

		VarLen = Len(Desc)
		NumRecs = FileLen(DesFile) / VarLen

		' A file holding only record 1 has no marks to check.
		If NumRecs = 1 Then
			Exit Sub
		End If

		P1 = FreeFile()
		FileOpen(P1, DesFile, OpenMode.Random, OpenAccess.ReadWrite, , VarLen)
		P2 = FreeFile()
		FileOpen(P2, FileOutputName, OpenMode.Random, OpenAccess.ReadWrite, , VarLen)
		' Record 1 is copied unchanged, so the output keeps the same first record.
		FileGet(P1, Desc, 1)
		FilePut(P2, Desc, 1)
		Dim NumRecsWritten As Long = 2
		Dim X As Long
		For X = 2 To NumRecs
			' Desc is cleared before each read so that no value from the previous record carries
			' over.
			ClearDescVariable()
			FileGet(P1, Desc, X)
			If Desc.Discrepancy = "Y" Then
				FilePut(P2, Desc, NumRecsWritten)
				NumRecsWritten = NumRecsWritten + 1
			End If
		Next
		FileClose(P1, P2)
		Cursor.Current = Cursors.Default
		' NumRecsWritten starts at 2, so it is still 2 when no record had Discrepancy = "Y".
		If NumRecsWritten = 2 Then
			MsgBox("No discrepancies found!", , My.Application.Info.Title)
		Else
			MsgBox(FileOutputName & " file created.")
		End If

		Exit Sub

ErrHandler: 
		FileClose()
		Me.Refresh()
		Cursor.Current = Cursors.Default
		MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation, "Export Selected Marks")
		SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)

	End Sub
End Class
