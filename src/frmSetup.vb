Option Strict Off
Option Explicit On
''' <summary>
''' "Change Program Defaults": shows the keys of Windesc.ini and Defaults.txt in a grid and writes
''' them back in the KEY=VALUE form that CheckLoadFiles reads.
''' </summary>
Friend Class frmSetup
	Inherits System.Windows.Forms.Form

	' Keys of Windesc.ini (program folder), then of Defaults.txt (support folder), without "=".
	Private ReadOnly IniKeys() As String = {"BASE FTP", "BASE URL", "SUPPORT FILE PATH", "HELP FILE"}
	Private ReadOnly DefKeys() As String = {"HORIZONTAL DATUM", "VERTICAL DATUM", "ELLIPSOID A", "ELLIPSOID E2", "SPC ZONE1", "SPC ZONE2", "SPC ZONE3", "SPC ZONE4", "SPC ZONE5", "COUNTRY", "STATE", "GROUP", "AGENCY", "COP", "UNITS", "HEMI1", "HEMI2", "NEWMARKCAT", "NEWMARKTYPE", "NEWMARKMAGCODE", "NEWMARKSETCODE", "NEWMARKSTABILITY"}

	''' <summary>
	''' Fills the grid with the values now in use, then with the text of Windesc.ini and
	''' Defaults.txt where those files exist (keeping their case and the help file name).
	''' </summary>
	Public Sub SetupDefaults(ByRef strError As String)
		Dim Cur() As String = {BaseFtp, BaseUrl, SupportFilePath, "", gblHorzDatum, gblVertDatum, IIf(dbla = 0, "", CStr(dbla)), IIf(e2 = 0, "", CStr(e2)), gblZone1, gblZone2, gblZone3, gblZone4, gblZone5, gblCountry, gblState, gblGroup, gblAgency, gblCOP, gblUnits, gblHemi1, gblHemi2, gblMkCat, gblMkType, gblMkMagCode, gblMkSetCode, gblMkStab}
		Dim Keys() As String = IniKeys.Concat(DefKeys).ToArray()
		Dim i As Integer

		On Error GoTo SubErr
		dgvDefaults.Rows.Clear()
		For i = 0 To UBound(Keys)
			dgvDefaults.Rows.Add(Keys(i), Cur(i))
		Next i
		ReadKeyFile(My.Application.Info.DirectoryPath & "\Windesc.ini", strError)
		If strError = "" Then ReadKeyFile(SupportFilePath & "Defaults.txt", strError)
		Exit Sub
SubErr:
		strError = Err.Description
	End Sub

	''' <summary>
	''' Puts each KEY=VALUE line of an existing file into the grid row of that key. The unspaced
	''' datum keys count as the spaced ones.
	''' </summary>
	Private Sub ReadKeyFile(ByVal strFile As String, ByRef strError As String)
		Dim arrLines() As String = {""}
		Dim strType As String = ""
		Dim strKey As String
		Dim intPos As Integer
		Dim Row As System.Windows.Forms.DataGridViewRow

		If Not System.IO.File.Exists(strFile) OrElse FileLen(strFile) = 0 Then Exit Sub
		FTA(strFile, arrLines, strType, strError, False)
		If strError <> "" Then Exit Sub
		For Each strLine As String In arrLines
			intPos = InStr(1, strLine, "=")
			If intPos > 0 Then
				strKey = Replace(Replace(UCase(Strings.Left(strLine, intPos - 1)), "HORIZONTALDATUM", "HORIZONTAL DATUM"), "VERTICALDATUM", "VERTICAL DATUM")
				For Each Row In dgvDefaults.Rows
					If Row.Cells(0).Value = strKey Then Row.Cells(1).Value = Mid(strLine, intPos + 1)
				Next Row
			End If
		Next strLine
	End Sub

	''' <summary>
	''' Writes Windesc.ini to the program folder and Defaults.txt to the folder CheckLoadFiles will
	''' take as the support path (the given one if zones.txt is there, else the program folder).
	''' </summary>
	Public Sub CreateIniFile(ByRef strError As String)
		Dim strIni As String = ""
		Dim strDef As String = ""
		Dim strPath As String = My.Application.Info.DirectoryPath & "\"
		Dim strValue As String
		Dim Row As System.Windows.Forms.DataGridViewRow

		On Error GoTo SubErr
		For Each Row In dgvDefaults.Rows
			strValue = Trim(CStr(Row.Cells(1).Value & ""))
			If Row.Cells(0).Value = "SUPPORT FILE PATH" And strValue <> "" Then
				If Strings.Right(strValue, 1) <> "\" And Strings.Right(strValue, 1) <> "/" Then strValue = strValue & "\"
				If System.IO.File.Exists(UCase(strValue) & "zones.txt") Then strPath = UCase(strValue)
			End If
			If Array.IndexOf(IniKeys, Row.Cells(0).Value) >= 0 Then
				strIni = strIni & Row.Cells(0).Value & "=" & strValue & vbCrLf
			Else
				strDef = strDef & Row.Cells(0).Value & "=" & strValue & vbCrLf
			End If
		Next Row
		System.IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\Windesc.ini", strIni)
		System.IO.File.WriteAllText(strPath & "Defaults.txt", strDef)
		Exit Sub
SubErr:
		strError = Err.Description
	End Sub

	''' <summary>
	''' Keeps the edited values; the caller writes them.
	''' </summary>
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Me.Hide()
	End Sub

	''' <summary>
	''' Drops the edits by reloading the current values, so the caller rewrites them unchanged.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Dim strError As String = ""
		SetupDefaults(strError)
		Me.Hide()
	End Sub
End Class
