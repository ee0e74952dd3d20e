Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions
Partial Module modIntData

	
	''' <summary>
	''' Finds the parent of a child mark by its designation. Four passes run in priority order, and
	''' the first hit ends the sub: "BASE 3", then "BASE 2", then "BASE RESET", then plain "BASE".
	''' If nothing matches, strParentPid is left unchanged and ErrMsg is set.
	''' </summary>
	Public Sub GetParent(ByRef strChildPid As String, ByRef strParentPid As String, ByRef strParentDesig As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		' CHANGES
		' Changed text string comparisons to case insensitive
		
		
		Dim strSearch As String
		Dim strRMDesig As String
		Dim strMyState As String
		Dim strMyCounty As String
		Dim strCrossOutDesig As String
		Dim arrChildDesc() As String
		Dim arrParentDesc() As String
		Dim intCount As Short
		
		
		strSearch = ""
		strRMDesig = ""
		strMyState = ""
		strMyCounty = ""
		ReDim arrChildDesc(0)
		ReDim arrParentDesc(0)
		
		ErrMsg = ""
		
		'Get child rm disk number and other attributes
		GetIDBData(strChildPid, arrChildDesc, intTimeOut, ErrMsg)
		If ErrMsg <> "" Then
			Exit Sub
		End If
		strSearch = Trim(arrChildDesc(2))
		' Fields 31 and 32, minus their first character, become the search position for the
		' neighbor query, as in GetChildren.
		strMyState = Mid(arrChildDesc(31), 2)
		strMyCounty = Mid(arrChildDesc(32), 2)
		'the designation back link should always be an existing designation
		
		If InStr(2, strSearch, " RM") > 0 Then
			strSearch = Left(strSearch, InStr(2, strSearch, " RM") - 1)
		ElseIf InStr(2, strSearch, " AZ") > 0 Then 
			strSearch = Left(strSearch, InStr(2, strSearch, " AZ") - 1)
		ElseIf InStr(2, strSearch, " RESET") > 0 Then 
			strSearch = Left(strSearch, InStr(2, strSearch, " RESET") - 1)
		End If
		
		
		'Look to the see if a level closure has been noted for the same site or a parent has been noted on other child elevation marks's disks.
		GetNeighborJSON(strMyState, strMyCounty, arrParentDesc, intTimeOut, ErrMsg, False, False, False, False)
		If ErrMsg <> "" Then
			Exit Sub
		End If
		
		'look for a parent first
		For intCount = LBound(arrParentDesc) To UBound(arrParentDesc)
			
			
			'Find the parents record
			If Left(arrParentDesc(intCount), 6) <> strChildPid Then
				
				' The designation sits in columns 24 to 53 of the neighbor record, and the PID is
				' in its first 6 characters.
				If Trim(Mid(arrParentDesc(intCount), 24, 30)) = strSearch & " 3" Then
					
					'Get the parent's PID record
					strParentPid = Left(arrParentDesc(intCount), 6)
					'Get the parent designation record
					If InStr(arrParentDesc(intCount), "|") > 0 Then
						' strParentDesig is only set when the record is pipe-delimited. Otherwise
						' it keeps whatever the caller passed in.
						arrChildDesc = Split(arrParentDesc(intCount), "|")
						strParentDesig = Trim(arrChildDesc(3))
					End If
					Exit Sub
					
					
				End If
			End If
			
		Next intCount
		
		'Look at the L closures
		
		'look for a parent's designation closure
		For intCount = LBound(arrParentDesc) To UBound(arrParentDesc)
			
			
			'Find the parents record
			If Left(arrParentDesc(intCount), 6) <> strChildPid Then
				
				If Trim(Mid(arrParentDesc(intCount), 24, 30)) = strSearch & " 2" Then
					
					'Get the parent's PID record
					strParentPid = Left(arrParentDesc(intCount), 6)
					'Get the parent designation record
					If InStr(arrParentDesc(intCount), "|") > 0 Then
						arrChildDesc = Split(arrParentDesc(intCount), "|")
						strParentDesig = Trim(arrChildDesc(3))
					End If
					Exit Sub
					
					
				End If
			End If
			
		Next intCount
		
		'Look at the RESET closures
		
		'look for a parent's designation closure
		For intCount = LBound(arrParentDesc) To UBound(arrParentDesc)
			
			If Left(arrParentDesc(intCount), 6) <> strChildPid Then
				
				If Trim(Mid(arrParentDesc(intCount), 24, 30)) = strSearch & " RESET" Then
					
					'Get the parent's PID record
					strParentPid = Left(arrParentDesc(intCount), 6)
					'Get the parent designation record
					If InStr(arrParentDesc(intCount), "|") > 0 Then
						arrChildDesc = Split(arrParentDesc(intCount), "|")
						strParentDesig = Trim(arrChildDesc(3))
					End If
					Exit Sub
					
					
				End If
			End If
			
		Next intCount
		
		'Look at the rest of the closures
		
		'look for a parent's designation closure
		For intCount = LBound(arrParentDesc) To UBound(arrParentDesc)
			
			'Find the parents record
			If Left(arrParentDesc(intCount), 6) <> strChildPid Then
				
				If Trim(Mid(arrParentDesc(intCount), 24, 30)) = strSearch Then
					
					'Get the parent's PID record
					strParentPid = Left(arrParentDesc(intCount), 6)
					'Get the parent designation record
					If InStr(arrParentDesc(intCount), "|") > 0 Then
						arrChildDesc = Split(arrParentDesc(intCount), "|")
						strParentDesig = Trim(arrChildDesc(3))
					End If
					Exit Sub
					
					
				End If
			End If
			
		Next intCount
		
		ErrMsg = "Parent not found!"
		Exit Sub
		
	End Sub
	
	
	
	''' <summary>
	''' Matches a probe position to a nearby mark. strPID stays "" unless a match triggers Exit For,
	''' because every non-matching record resets it.
	''' </summary>
	Public Sub GetPidFromLatLon(ByRef strLat As String, ByRef strLon As String, ByRef strDesig As String, ByRef strStamping As String, ByRef strPID As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim intCount As Short
		Dim dblUtm As Double
		Dim dbMarkPID As Double
		Dim dblDist As Double
		Dim arrDesc() As String
		Dim arrData() As String
		Dim dblProbeLat As Double
		Dim dblProbeLng As Double
		Dim dblMarkLat As Double
		Dim dblMarkLng As Double
		Dim strProbeLat As String
		Dim strProbeLng As String
		Dim strMarkPID As String
		Dim strMarkDesig As String
		Dim strMarkStamping As String
		Dim strSpec As String
		
		strMarkDesig = ""
		strProbeLat = ""
		strProbeLng = ""
		strMarkPID = ""
		ReDim arrDesc(0)
		
		strPID = ""
		ErrMsg = ""
		'convert dms to rad
		dblProbeLat = DMSToRad(strLat)
		dblProbeLng = DMSToRad(strLon)
		
		
		'its unlikely that this point would be more than 300 meters from the original point
		'Get the mark lat and long
		GetNeighborJSON(strLat, strLon, arrDesc, intTimeOut, ErrMsg, True, False, False, False)
		
		If ErrMsg <> "" Then
			Exit Sub
		End If
		
		'Look for matching point in the PID db
		For intCount = LBound(arrDesc) To UBound(arrDesc)
			
			'Look for a "U" point
			arrData = Split("|" & arrDesc(intCount), "|")
			
			' Only records with exactly 17 pipe fields are considered.
			If UBound(arrData) = 16 Then
				
				strMarkPID = Left(arrData(1), 6)
				strMarkDesig = Trim(arrData(4))
				strMarkStamping = Trim(arrData(14))
				strProbeLat = Trim(arrData(15))
				' The first character of each coordinate field is dropped before DMS conversion.
				strProbeLat = Mid(strProbeLat, 2)
				strProbeLng = Trim(arrData(16))
				strProbeLng = Mid(strProbeLng, 2)
				
				'convert to rad
				dblMarkLat = DMSToRad(strProbeLat)
				
				' Both longitudes are negated before the inverse, as in GetNeighborJSON.
				dblMarkLng = DMSToRad(strProbeLng)
				'find inverse of distance from approx probe point to the actual point of the underground mark
				GeoInv2(dblProbeLat, -dblProbeLng, dblMarkLat, -dblMarkLng, dblUtm, dbMarkPID, dblDist, ErrMsg)
				
				'Got a match?
				If strStamping = strMarkStamping And dblDist < 70 Then
					'This is the same mark out in the field!
					'What kind of "U" point is it?  They are different criteria unless a stamping has been been noted.
					If strStamping = "" And strMarkStamping = "" Then
						
						' With no stamping on either side, the designation must also match
						' exactly. A shared stamping within the distance is enough on its own.
						If strDesig = strMarkDesig Then
							'A probe point at a regular underground mark
							strPID = strMarkPID
							Exit For
						Else
							strPID = ""
						End If
					Else
						'A probe point at a reference mark
						strPID = strMarkPID
						Exit For
					End If
				Else
					strPID = ""
				End If
				
			End If
		Next intCount
		
		
		
	End Sub
	
	
	Public Sub GetLevelLines(ByRef strPID As String, ByRef strLines As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim arrLines() As String
		Dim arrTemp() As String
		Dim intCount As Short
		Dim strBuf As String
		Dim strUrl As String
		
		strLines = ""
		
		If strPID = "" Then
			Exit Sub
		End If
		
		' The row layout is assumed to be one table row per text line.
		strUrl = BaseUrl & "/retrieveMarkData/bmties?pid=" & strPID
		
		GetIntData(strUrl, strBuf, intTimeOut, 3, ErrMsg)
		
		If ErrMsg <> "" Then
			Exit Sub
		End If
		
		' The page is uppercased, so strPID must be upper case or no row will match.
		strBuf = UCase(strBuf)
		If InStr(strBuf, vbCrLf) > 0 Then
			arrLines = Split(strBuf, vbCrLf)
		Else
			arrLines = Split(strBuf, vbLf)
		End If
		
		For intCount = LBound(arrLines) To UBound(arrLines)
			
			' Column 9 is the first character after the 8-character "<TR><TD>" prefix.
			If Mid(arrLines(intCount), 9, 6) = strPID Then
				arrTemp = Split(arrLines(intCount), "</TD><TD>")
				' The third table cell holds the line name, so a matching row needs at least three
				' cells.
				strLines = strLines & RemoveHtmlCodes(arrTemp(2)) & ", "
			End If
		Next intCount
		' Drops the trailing separator. An empty result stays "".
		If Right(strLines, 2) = ", " Then
			strLines = Left(strLines, Len(strLines) - 2)
		End If
		
	End Sub
	
	
	Public Sub GetHORZProjects(ByRef strPID As String, ByRef strProjects As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim arrLines() As String
		Dim arrTemp() As String
		Dim intCount As Short
		Dim strBuf As String
		Dim strUrl As String
		
		strProjects = ""
		
		If strPID = "" Then
			Exit Sub
		End If
		
		strUrl = BaseUrl & "/retrieveMarkData/mark_sources?pid=" & strPID & "&title=DIR+DIST"
		
		GetIntData(strUrl, strBuf, intTimeOut, 3, ErrMsg)
		
		If ErrMsg <> "" Then
			Exit Sub
		End If
		
		strBuf = UCase(strBuf)
		If InStr(strBuf, vbCrLf) > 0 Then
			arrLines = Split(strBuf, vbCrLf)
		Else
			arrLines = Split(strBuf, vbLf)
		End If
		
		For intCount = LBound(arrLines) To UBound(arrLines)
			
			If Left(arrLines(intCount), 15) = "<TR><TD>DIR_OBS" Or Left(arrLines(intCount), 16) = "<TR><TD>DIST_OBS" Then
				arrTemp = Split(arrLines(intCount), "</TD><TD>")
				' The project name is the first 10 characters of the third cell. A name already
				' present followed by ", " is not added again.
				If InStr(1, strProjects, Trim(Left(arrTemp(2), 10)) & ", ") = 0 Then
					strProjects = strProjects & Trim(Left(arrTemp(2), 10)) & ", "
				End If
			End If
		Next intCount
		If Right(strProjects, 2) = ", " Then
			strProjects = Left(strProjects, Len(strProjects) - 2)
		End If
		
	End Sub
	
	
	Public Sub GetAllProjects(ByRef strPID As String, ByRef strProjects As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim arrLines() As String
		Dim arrTemp() As String
		Dim intCount As Short
		Dim strBuf As String
		Dim strUrl As String
		
		strProjects = ""
		
		If strPID = "" Then
			Exit Sub
		End If
		
		strUrl = BaseUrl & "/retrieveMarkData/mark_sources?pid=" & strPID & "&title=LEVEL+DIR+DIST+GPS"
		
		GetIntData(strUrl, strBuf, intTimeOut, 3, ErrMsg)
		
		If ErrMsg <> "" Then
			Exit Sub
		End If
		
		strBuf = UCase(strBuf)
		If InStr(strBuf, vbCrLf) > 0 Then
			arrLines = Split(strBuf, vbCrLf)
		Else
			arrLines = Split(strBuf, vbLf)
		End If
		
		For intCount = LBound(arrLines) To UBound(arrLines)
			
			If Left(arrLines(intCount), 15) = "<TR><TD>DIR_OBS" Or Left(arrLines(intCount), 16) = "<TR><TD>DIST_OBS" Or Left(arrLines(intCount), 15) = "<TR><TD>GPS_OBS" Or Left(arrLines(intCount), 17) = "<TR><TD>LEVEL_OBS" Then
				arrTemp = Split(arrLines(intCount), "</TD><TD>")
				If InStr(1, strProjects, Trim(Left(arrTemp(2), 10)) & ", ") = 0 Then
					strProjects = strProjects & Trim(Left(arrTemp(2), 10)) & ", "
				End If
			End If
		Next intCount
		If Right(strProjects, 2) = ", " Then
			strProjects = Left(strProjects, Len(strProjects) - 2)
		End If
		
	End Sub
	
	''' <summary>
	''' Children are neighbors whose designation (field 3) has the same first word as the parent's
	''' designation, excluding the parent itself. An empty PID exits without an error, and any other
	''' invalid PID sets "Invalid PID!".
	''' </summary>
	Public Sub GetChildren(ByVal strParentPid As String, ByRef arrChild() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim intCounter As Short
		Dim strFirstWord As String
		Dim intEndChildPtr As Short
		Dim arrNeighborDesc(0) As String
		Dim arrParentDesc(0) As String
		
        If isValidPID(strParentPid) Then
			
			'First look for the parent's designation, coordinates, and county and state code
			GetIDBData(strParentPid, arrParentDesc, intTimeOut, ErrMsg)
			
			If ErrMsg <> "" Then
				Exit Sub
			End If
			
			Dim strParentSearch As String
			
			strParentSearch = Trim(arrParentDesc(2))
			
			Dim strLat As String
			Dim strLng As String
			strLat = Mid(arrParentDesc(31), 2)
			strLng = Mid(arrParentDesc(32), 2)
			
			'Get the neighbor info from nearby marks in the PID db
			GetNeighborJSON(strLat, strLng, arrNeighborDesc, intTimeOut, ErrMsg, False, False, True, False)
			
			If ErrMsg <> "" Then
				Exit Sub
			End If
			
			'look for a parent for the child
			For intCounter = LBound(arrNeighborDesc) To UBound(arrNeighborDesc)
				
				'Test for parent record
				If InStr(arrNeighborDesc(intCounter), "|") > 0 Then
					
					Dim arrNeighborPtr() As String
					arrNeighborPtr = Split(arrNeighborDesc(intCounter), "|")
					
					If FirstWord(arrNeighborPtr(3)) = FirstWord(strParentSearch) And arrNeighborPtr(1) <> strParentPid Then
						
						'Add the child record to the child array
						ReDim Preserve arrChild(intEndChildPtr)
						' Output field order is 0, 3, 4, 5, 6, 7, 9, 10, 8.
						arrChild(intEndChildPtr) = arrNeighborPtr(0) & " " & arrNeighborPtr(3) & " " & arrNeighborPtr(4) & " " & arrNeighborPtr(5) & " " & arrNeighborPtr(6) & " " & arrNeighborPtr(7) & " " & arrNeighborPtr(9) & " " & arrNeighborPtr(10) & " " & arrNeighborPtr(8)
						intEndChildPtr = intEndChildPtr + 1
						
					End If
				End If
			Next intCounter
		Else
			If Trim(strParentPid) = "" Then
				Exit Sub
			Else
				ErrMsg = "Invalid PID!"
				Exit Sub
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' The four arrays are parallel by index, and arrChildren must be at least as long as
	''' arrParentPids. Results are appended as "PID DESIG" entries joined by "|".
	''' </summary>
	Public Sub GetChildrenForAll(ByRef arrParentPids() As String, ByRef arrDiscreps() As String, ByRef arrNeighbors() As String, ByRef arrChildren() As String)
		
		Dim intLoop As Integer
		
		Dim arrDesc() As String
		Dim arrData() As String
		Dim strDesig As String
		Dim intCnt As Integer
		Dim intCount As Short
		Dim strPid As String
		
		
		
		For intLoop = LBound(arrParentPids) To UBound(arrParentPids)
			
			strPid = arrParentPids(intLoop)
			
			arrDesc = Split(arrDiscreps(intLoop), "|")
			strDesig = arrDesc(2)
			
			' Neighbor blocks are split on CRLF only.
			arrData = Split(arrNeighbors(intLoop), vbCrLf)
			
			For intCnt = LBound(arrData) To UBound(arrData)
				If InStr(arrData(intCnt), "|") > 0 Then
					
					arrDesc = Split(arrData(intCnt), "|")
					' Here the neighbor designation is field 4, while the parent designation is
					' field 2 of its discrepancy record.
					If FirstWord(arrDesc(4)) = FirstWord(strDesig) And arrDesc(1) <> strPid Then
						arrChildren(intLoop) = arrChildren(intLoop) & arrDesc(1) & " " & Trim(arrDesc(4)) & "|"
					End If
					
				End If
			Next intCnt
			
			If Right(arrChildren(intLoop), 1) = "|" Then
				arrChildren(intLoop) = Left(arrChildren(intLoop), Len(arrChildren(intLoop)) - 1)
			End If
			
		Next intLoop
		
	End Sub
	
	''' <summary>
	''' Sends coordinates in batches of ten, starting at index 1, so index 0 is never sent. With 100
	''' passes, at most 1000 points are handled. For example, 25 points need three requests of 10,
	''' 10 and 5.
	''' </summary>
	Public Sub GetIntStCo(ByRef arrLatLon27() As String, ByRef arrCtySt() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim strBuf As String
		Dim strUrl As String
		Dim strTemp As String
		Dim intCount As Short
		Dim intLoop As Short
		Dim arrTemp() As String
		Dim intOffSet As Short
		
		strBuf = ""
		strTemp = ""
		strUrl = ""
		intOffSet = 0
		
		frmMain.PB.Maximum = UBound(arrLatLon27)
		
		For intLoop = 1 To 100
			
			strUrl = BaseUrl & "/get_counties/getcounties?"
			
			strTemp = ""
			
			For intCount = 1 To 10
				' "##" formats the keys as 1 to 10 with no leading zero.
				strTemp = strTemp & intCount.ToString("##") & "=" & arrLatLon27(intCount + intOffSet) & "&"
				If intCount + intOffSet = UBound(arrLatLon27) Then
					Exit For
				End If
			Next intCount
			
			' Removes the final "&".
			strUrl = strUrl & Left(strTemp, Len(strTemp) - 1)
			
			GetIntData(strUrl, strBuf, intTimeOut, 3, ErrMsg)
			
			If ErrMsg <> "" Then
				Exit Sub
			End If
			
			arrTemp = Split(strBuf, "<p>")
			
			For intCount = 1 To 10
				
				If intCount + intOffSet > UBound(arrCtySt) Then
					Exit For
				End If
				' Reply element n (after splitting on "<p>") holds the result for the nth
				' coordinate in the batch, in characters 30 to 57.
				arrCtySt(intCount + intOffSet) = Mid(arrTemp(intCount), 30, 28)
			Next intCount
			
			If intOffSet + 10 >= UBound(arrLatLon27) Then
				
				Exit Sub
			Else
				intOffSet = intOffSet + 10
				' The progress value is only set while it stays below Maximum.
				If intCount + intOffSet < frmMain.PB.Maximum Then
					frmMain.PB.Value = intCount + intOffSet
				End If
			End If
			
			If intOffSet + 1 > UBound(arrCtySt) Then
				Exit Sub
			End If
			
		Next intLoop
		
	End Sub
	
	Public Sub GetGPSProjects(ByRef strPID As String, ByRef strProjects As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		Dim arrLines() As String
		Dim arrTemp() As String
		Dim intCount As Short
		Dim strBuf As String
		Dim strUrl As String
		
		strProjects = ""
		
		If strPID = "" Then
			Exit Sub
		End If
		
		strUrl = BaseUrl & "/retrieveMarkData/mark_sources?pid=" & strPID & "&title=GPS"
		
		GetIntData(strUrl, strBuf, intTimeOut, 3, ErrMsg)
		
		If ErrMsg <> "" Then
			Exit Sub
		End If
		
		strBuf = UCase(strBuf)
		If InStr(strBuf, vbCrLf) > 0 Then
			arrLines = Split(strBuf, vbCrLf)
		Else
			arrLines = Split(strBuf, vbLf)
		End If
		
		For intCount = LBound(arrLines) To UBound(arrLines)
			
			If Left(arrLines(intCount), 15) = "<TR><TD>GPS_OBS" Then
				arrTemp = Split(arrLines(intCount), "</TD><TD>")
				If InStr(1, strProjects, Trim(Left(arrTemp(2), 10)) & ", ") = 0 Then
					strProjects = strProjects & Trim(Left(arrTemp(2), 10)) & ", "
				End If
			End If
		Next intCount
		If Right(strProjects, 2) = ", " Then
			strProjects = Left(strProjects, Len(strProjects) - 2)
		End If
		
	End Sub
	
	
	
End Module
