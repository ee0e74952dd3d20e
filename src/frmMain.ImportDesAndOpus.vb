Imports VB = Microsoft.VisualBasic
Imports System.Management
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.IO
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Environment
Imports System.ComponentModel

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' When a helper reports through TempHighSSN, Err is not set, so the message shows only the
	''' helper's text.
	''' </summary>
	Public Sub mnuImportFromDes_Click(sender As Object, e As EventArgs) Handles mnuImportFromDes.Click

		Dim AllFiles() As String
		Dim TempHighSSN As String = ""
		Dim i As Short
		Dim ListHeight As Integer
		Dim j As Short
		Dim Thing As Object
		Dim TextLine As Object
		Dim FileName As String = ""

		On Error GoTo Error_Handler

		With OFD1
			.Filter = "WinDesc Files (*.des)|*.des"
			.Title = "Open Description File"
			.InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory")
			.DefaultExt = "des"
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
		End With

		FileName = OFD1.FileName

		AllFiles = ListDesRecords(FileName, TempHighSSN)
		If TempHighSSN <> "" Then GoTo Error_Handler

		' Bring up list of stations from header file.
		frmListings.lstChoices.Items.Clear()
		For i = LBound(AllFiles) To UBound(AllFiles)
			' Trim of Nothing gives "", so this skips slots 0 and 1, which ListDesRecords never
			' fills, wherever the sort put them.
			If Trim(AllFiles(i)) <> "" Then 'Avoids the zeroth blank element
				frmListings.lstChoices.Items.Add(AllFiles(i))
			End If
		Next

		' The height is usually capped. For example, 9 items at 8.25 pt give 10*20*8.25+1000 =
		' 2650, which is cut to the screen height less 40.
		ListHeight = (frmListings.lstChoices.Items.Count + 1) * 20 * frmListings.lstChoices.Font.SizeInPoints + 1000
		If ListHeight > Screen.PrimaryScreen.Bounds.Height - 40 Then ListHeight = Screen.PrimaryScreen.Bounds.Height - 40
		Cursor.Current = Cursors.Default
		With frmListings
			.lstChoices.SelectionMode = SelectionMode.MultiExtended
			.WindowState = FormWindowState.Normal
			.Width = 536
			.Height = ListHeight
			.Top = (Screen.PrimaryScreen.Bounds.Height - .Height) \ 2
			.cmdOkay.Top = .lstChoices.Height + 2
			.Text = "Select stations to retrieve:"
			frmListings.ShowDialog(Me)
			.WindowState = FormWindowState.Normal
			.Height = 82
		End With

		' An empty Tag after the dialog closes ends the import with nothing written.
		If frmListings.Tag = "" Then Exit Sub

		j = ImportDesRecords(FileName, frmListings.lstChoices.SelectedItems, TempHighSSN)
		If TempHighSSN <> "" Then GoTo Error_Handler

		frmDescription.LoadSSNBox()
		MsgBox(j.ToString & " Descriptions added/updated.")
		Exit Sub
Error_Handler:
		' FileClose with no argument closes every open file, including any that a helper left open
		' when it returned early.
		FileClose()
		MsgBox(Err.Description & vbCrLf & TempHighSSN, MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, TempHighSSN, Me.Name, sender.name)
	End Sub

	''' <summary>Import > From Another .des File: the list of FileName's marks, one line each
	''' (SSN, designation, record number, text length), sorted as the menu sets; an error comes back
	''' in TempHighSSN.</summary>
	Friend Function ListDesRecords(ByVal FileName As String, ByRef TempHighSSN As String) As String()
		Dim AllFiles() As String = Nothing
		Dim AllFilesCount As Integer
		Dim FileNum As Short
		Dim DesLength As Integer
		Dim RecordNum As Integer

		' FileLen/DesLength is a Double, and assigning it to an Integer rounds. A file three
		' records long gives 3, so records 2 and 3 are listed.
		DesLength = Len([Desc])
		AllFilesCount = (FileLen(FileName) / DesLength)

		' Record 1 is never listed, so at least two records are needed for a non-empty list.
		If AllFilesCount < 2 Then
			TempHighSSN = "File contains no descriptions!"
			Return AllFiles
		Else
			' Bounds are 0..AllFilesCount so that each line sits at its record number before
			' sorting.
			ReDim AllFiles(AllFilesCount)
		End If

		FileNum = FreeFile()
		FileOpen(FileNum, FileName, OpenMode.Random, , , Len([Desc]))

		For RecordNum = 2 To AllFilesCount
			FileGet(FileNum, Desc2, RecordNum)
			' The record number in the middle depends on SSNum and Designation having fixed
			' widths, because ImportDesRecords reads it back from characters 57–60.
			AllFiles(RecordNum) = Desc2.SSNum & " " & Desc2.Designation & " " & RecordNum.ToString("0000") & " " & Len(Trim(Desc2.DescriptiveText)).ToString
		Next RecordNum

		FileClose(FileNum)

		' sort the ssnums:
		If mnuBySSN.Checked = True Then
			' The column passed selects the sort key, and which one is used follows the By SSN
			' menu check.
			SortStringList(AllFiles, 1)
		Else
			SortStringList(AllFiles, 6)
		End If
		Return AllFiles
	End Function

	''' <summary>Import > From Another .des File: the picked lines' records of FileName are written
	''' to DesFile under their SSNs; returns how many; an error comes back in TempHighSSN.</summary>
	Friend Function ImportDesRecords(ByVal FileName As String, ByVal Picks As IEnumerable, ByRef TempHighSSN As String) As Short
		Dim FileNum As Short = FreeFile()
		Dim RecordNum As Integer
		Dim iEndOfLine As Short
		Dim Okay As Boolean
		Dim j As Short
		Dim Staff As Object

		FileOpen(FileNum, FileName, OpenMode.Random, , , Len([Desc]))
		For Each Staff In Picks
			' Both values come from the line format built in ListDesRecords: characters 57–60 hold
			' the zero-padded record number, and the first four characters hold the SSN under
			' which the record is written.
			RecordNum = Val(Mid(Staff.ToString, 57, 4))
			iEndOfLine = Val(VB.Left(Staff.ToString, 4))
			' The record goes into Desc, which WriteRecord then saves.
			FileGet(FileNum, Desc, RecordNum)
			WriteRecord(DesFile, iEndOfLine, Okay, TempHighSSN)
			' This returns the count written so far and leaves FileNum open for the caller's
			' handler to close.
			If TempHighSSN <> "" Then Return j
			j = j + 1
		Next Staff
		FileClose(FileNum)
		' ReIndex runs once after all picks rather than after each write.
		ReIndex(DesFile, TempHighSSN)
		If TempHighSSN <> "" Then Return j
		Return j
	End Function

	Public Sub mnuImportOPUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportOPUS.Click

		Dim x As String = ""
		Dim TempHighSSN As String = ""

		On Error GoTo Error_Handler

		With OFD1
			.Multiselect = True
			.Filter = "xml files (*.xml)|*.xml"
			.Title = "Select OPUS .xml Description Files to Import:"
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
		End With

		' FileName is the first selected file, so its folder, cut at the last slash or backslash,
		' is remembered.
		x = OFD1.FileName.Substring(0, OFD1.FileName.LastIndexOfAny("\/".ToCharArray))
		SaveSetting(My.Application.Info.Title, "Settings", "LastXMLDirectory", x)

		GetHighestSSN(TempHighSSN)
		If TempHighSSN <> "" Then GoTo Error_Handler

		' The file names passed in are exactly those selected in the dialog.
		ImportOpusFiles(OFD1.FileNames, TempHighSSN)

		' The SSN box is reloaded before the error check, so records written before a failure
		' still show.
		frmDescription.LoadSSNBox()

		If TempHighSSN <> "" Then GoTo Error_Handler
		MsgBox("Import complete.")
		Exit Sub
Error_Handler:
		FileClose()
		MsgBox(Err.Description & vbCrLf & TempHighSSN, MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, TempHighSSN, Me.Name, sender.name)
	End Sub

	''' <summary>The work of Import > OPUS on the chosen .xml files: each NEW or RECOVERY mark block
	''' becomes a record after the highest SSN; an error comes back in TempHighSSN.</summary>
	Friend Sub ImportOpusFiles(ByVal FileNames() As String, ByRef TempHighSSN As String)
		Dim ArraySplitCounter As Integer
		Dim pidtobefound As Short
		Dim AllFiles(0) As String
		Dim ErrLocationVariable As String = ""
		Dim FileName As String = ""
		Dim CurrentOpusDir As String = ""
		Dim TempString As String = ""
		Dim iEndOfLine As Short
		Dim iStart As Integer
		Dim LastError As String = ""
		Dim NoGoodPID As Boolean
		Dim NoGoodFileName As Boolean
		Dim OneLine As String = ""
		Dim ExtraOneLine As String = ""
		Dim ExtraDescCounter As Integer
		Dim AllSSNsFileCount As Short
		Dim SSNsFileNum As Short

		For Each FileName In FileNames
			' FTA fills AllFiles, which is then scanned one line at a time, with tags matched by
			' prefix on the trimmed, upper-cased text.
			Call FTA(FileName, AllFiles, ErrLocationVariable, TempHighSSN, False)
			If TempHighSSN <> "" Then Exit Sub

			For ArraySplitCounter = LBound(AllFiles) To UBound(AllFiles)
				OneLine = Trim(UCase(AllFiles(ArraySplitCounter)))
				If VB.Left(OneLine, 26) = "<MARK_METADATA TYPE=""NEW"">" Then
					ClearDescVariable()
					' HighSSN advances only below 9999. From 9998, each later block gets 9999,
					' because HighSSN stays at 9998.
					pidtobefound = HighSSN + 1
					If pidtobefound < 9999 Then HighSSN = pidtobefound
					Desc.SSNum = pidtobefound.ToString("0000")
					Desc.DRCode = "D"
					Desc.RecCode = ""
				ElseIf VB.Left(OneLine, 31) = "<MARK_METADATA TYPE=""RECOVERY"">" Then
					ClearDescVariable()
					pidtobefound = HighSSN + 1
					If pidtobefound < 9999 Then HighSSN = pidtobefound
					Desc.SSNum = pidtobefound.ToString("0000")
					Desc.DRCode = "R"
					Desc.RecCode = "F"
				ElseIf VB.Left(OneLine, 5) = "<PID>" Then
					Desc.RecCode = "M"
					Desc.Pid = Mid(OneLine, 6, 6)
				ElseIf VB.Left(OneLine, 13) = "<DESIGNATION>" Then
					' For "<DESIGNATION>ABC 1</DESIGNATION>", "</" is at 19, giving 18, and Mid
					' from 14 gives "ABC 1".
					iEndOfLine = InStr(14, OneLine, "</") - 1
					OneLine = VB.Left(OneLine, iEndOfLine)
					Desc.Designation = Mid(OneLine, 14)
				ElseIf VB.Left(OneLine, 10) = "<STAMPING>" Then
					iEndOfLine = InStr(11, OneLine, "</") - 1
					OneLine = VB.Left(OneLine, iEndOfLine)
					Desc.Stamping = Mid(OneLine, 11)
				ElseIf VB.Left(OneLine, 20) = "<MONUMENT_TYPE CODE=" Then
					' Character 21 is the opening quote, so only the single character after it is
					' kept.
					Desc.SurfCat = Mid(OneLine, 22, 1)
				ElseIf VB.Left(OneLine, 20) = "<MONUMENT_DESC CODE=" Then
					iEndOfLine = InStr(22, OneLine, """") - 1
					OneLine = VB.Left(OneLine, iEndOfLine)
					Desc.SurfMkr = Mid(OneLine, 22)
				ElseIf VB.Left(OneLine, 14) = "<SETTING CODE=" Then
					iEndOfLine = InStr(16, OneLine, """") - 1
					OneLine = VB.Left(OneLine, iEndOfLine)
					' Val pads the code to two digits, so "7" becomes "07".
					Desc.SurfSet = Val(Mid(OneLine, 16)).ToString("00")
				ElseIf VB.Left(OneLine, 18) = "<SPECIFIC_SETTING>" And Not Mid(OneLine, 19, 4) = "NULL" Then
					OneLine = Mid(OneLine, 19)
					iEndOfLine = InStr(1, OneLine, "</") - 1
					Desc.SurfSetPhrase = VB.Left(OneLine, iEndOfLine)
				ElseIf VB.Left(OneLine, 16) = "<STABILITY CODE=" Then
					Desc.StabOver = Mid(OneLine, 18, 1)
				ElseIf VB.Left(OneLine, 15) = "<MAGNETIC CODE=" Then
					Desc.SurfMag = Mid(OneLine, 17, 1)
				ElseIf VB.Left(OneLine, 16) = "<MARK_CONDITION>" Then
					Desc.Condition = Mid(OneLine, 17, 1)
				ElseIf VB.Left(OneLine, 13) = "<DESCRIPTION>" Then
					' The text may span lines. Following lines are appended with a blank line
					' between them, taken as FTA returned them without trimming or upper-casing,
					' until one contains "</".
					ExtraOneLine = Mid(OneLine, 14)
					iEndOfLine = InStr(1, OneLine, "</") - 1
					While iEndOfLine = -1
						' Moving the loop counter here makes the For loop resume after the closing
						' line.
						ArraySplitCounter = ArraySplitCounter + 1
						If ArraySplitCounter > UBound(AllFiles) Then Exit While
						OneLine = AllFiles(ArraySplitCounter)
						iEndOfLine = InStr(1, OneLine, "</") - 1
						ExtraOneLine = ExtraOneLine & vbCrLf & vbCrLf & OneLine
					End While
					' The search is repeated on the joined text, where the tag has been removed,
					' to find where the text ends.
					iEndOfLine = InStr(1, ExtraOneLine, "</") - 1
					Desc.DescriptiveText = VB.Left(ExtraOneLine, iEndOfLine)
				ElseIf VB.Left(OneLine, 16) = "</MARK_METADATA>" Then
					' write the record
					WriteRecord(DesFile, pidtobefound, NoGoodPID, TempHighSSN)
					' Fields set since the opening tag are written under pidtobefound, and the
					' first failure stops all remaining files.
					If TempHighSSN <> "" Then Exit Sub
				End If
			Next ArraySplitCounter
		Next
	End Sub

End Class
