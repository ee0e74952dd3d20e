' Turns a list of fixed-column route points into turn-by-turn travel directions to a survey mark,
' and handles menu items that insert stock sentences or switch the wording between MARK and
' STATION. TurnByTurn walks the input lines in order, carrying the previous point's code,
' description and heading forward. Each leg's opening phrase therefore depends on the point it
' leaves, and its closing phrase on the point it reaches. Legs are measured with GeoInv2 and
' worded by AddDistMIKM or AddDistKMMI according to gblUnits. The mark's own position comes from
' frmPosition, and blnUseMark decides which noun the text uses; the two toggle handlers keep it in
' step and save it as one setting.
Partial Friend Class frmDescText
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Appends directions to strTextOut rather than replacing it. A position line has a latitude in
	''' columns 1-10 such as 39-45-12.3, a longitude in columns 12-22 such as 077-12-34.5, a
	''' one-letter point code in column 24 and a description from column 26. Every other line is
	''' copied through unchanged. Any error jumps to ErrHandler, which leaves the text built so far
	''' in strTextOut.
	''' </summary>
	Private Sub TurnByTurn(ByRef strTextIn As String, ByRef strTextOut As String)

		Dim fs As Short
		Dim Rng As Double
		Dim atext As String = ""
		Dim aAzimuth As Double
		Dim aBackAzimuth As Double
		Dim aLastAzimuth As Double
		' Both arrays are indexed from 1 by NumLines, so element 0 is never filled.
		Dim Latitude(), Longitude() As Double
		Dim TempDir As String = ""
		Dim NumLines As Short
		Dim strCurrLat As String = ""
		Dim strCurrLong As String = ""
		Dim strCompDir As String = ""
		Dim TempLat As String = ""
		Dim TempLong As String = ""
		Dim TotDist As Double
		Dim TurnText() As String
		Dim TAText As String = ""
		Dim strCLat As String = ""
		Dim strCLong As String = ""
		Dim intInd As Short
		Dim ePos As String = ""
		Dim i As Short
		Dim LastPos As String = ""
		
		On Error GoTo ErrHandler

		' Keeps the view box's text as it stood before these directions are built.
		strLastDTxt = txtViewFile.Text
		
		' The mark's position is used only when an M point is reached, as the far end of a final
		' bearing.
		TempLat = Trim(frmPosition.txtLatitude.Text)
		
		' A latitude typed as DDMMSS.ss has its point at position 7; "394512.34" becomes
		' "39-45-12.3 ". Any other form is kept as typed.
		i = InStr(1, TempLat, ".")
		If i = 7 Then
			TempLat = Microsoft.VisualBasic.Left(TempLat, 2) & "-" & Mid(TempLat, 3, 2) & "-" & Mid(TempLat, 5, 4) & " "
		Else
			TempLat = Trim(frmPosition.txtLatitude.Text)
		End If
			
		TempLong = Trim(frmPosition.txtLongitude.Text)
		
		' A longitude typed as DDDMMSS.ss has its point at position 8, so "0771234.56" becomes
		' "077-12-34.5". Any other form is kept as typed.
		i = InStr(1, TempLong, ".")
		If i = 8 Then
			TempLong = Microsoft.VisualBasic.Left(TempLong, 3) & "-" & Mid(TempLong, 4, 2) & "-" & Mid(TempLong, 6, 4)
		End If

        ' Lines typed into the box end in LF alone on Mono (CR LF on Windows); both split here.
        TurnText = Split(Replace(strTextIn, vbCrLf, vbLf), vbLf)

        For intInd = LBound(TurnText) To UBound(TurnText)
            ' A point in both column 9 and column 21 marks a position line, so ordinary prose with
            ' a stray period is not parsed.
            If Mid(TurnText(intInd), 9, 1) = "." And Mid(TurnText(intInd), 21, 1) = "." Then
                'Make sure the first part of the lat/long is valid
                If Microsoft.VisualBasic.Left(TurnText(intInd), 3) = Space(3) Then
                    ' Blank degree and minute fields (columns 1-3, 4-6, 11-15 and 16-18) are
                    ' copied from the line above, so a line starting "      12.3" inherits
                    ' "39-45-". The filled text is written back into TurnText, which lets the
                    ' following line inherit from it in turn.
                    Mid(TurnText(intInd), 1, 3) = Microsoft.VisualBasic.Left(TurnText(intInd - 1), 3)
                End If
                If Mid(TurnText(intInd), 4, 3) = Space(3) Then
                    Mid(TurnText(intInd), 4, 3) = Mid(TurnText(intInd - 1), 4, 3)
                End If
                If Mid(TurnText(intInd), 11, 5) = Space(5) Then
                    Mid(TurnText(intInd), 11, 5) = Mid(TurnText(intInd - 1), 11, 5)
                End If
                If Mid(TurnText(intInd), 16, 3) = Space(3) Then
                    Mid(TurnText(intInd), 16, 3) = Mid(TurnText(intInd - 1), 16, 3)
                End If
                ' A line that looked like a position but has no dash in column 3 after filling is
                ' dropped: it is neither parsed nor copied to the output.
                If Mid(TurnText(intInd), 3, 1) = "-" Then
                    'Line is formatted correctly
                    'Fill array with Lat/Long of positions
                    ePos = ePos & TurnText(intInd) & vbCrLf

                    TempDir = Microsoft.VisualBasic.Left(TurnText(intInd), 10)
                    LastPos = Mid(TurnText(intInd), 12, 11)
                    ' strCurrLat takes over the previous point's code, and strCurrLong holds the
                    ' current one. The first Select uses the former to open a leg and the second
                    ' uses the latter to close it.
                    strCurrLat = strCurrLong
                    strCurrLong = Mid(TurnText(intInd), 24, 1)
                    ' The previous description names the road for the leg just ended. Text from "
                    ' IN " onward is cut, but the trailing space is kept, so "MAIN ST IN TOWN"
                    ' gives "MAIN ST ".
                    If InStr(4, strCLong, " IN ") > 0 Then
                        strCLat = Microsoft.VisualBasic.Left(strCLong, InStr(4, strCLong, " IN "))
                    Else
                        strCLat = strCLong
                    End If
                    strCLong = Trim(Mid(TurnText(intInd), 26))
                    NumLines = NumLines + 1
                    ReDim Preserve Latitude(NumLines)
                    Latitude(NumLines) = DMSToRad(TempDir)
                    ReDim Preserve Longitude(NumLines)
                    Longitude(NumLines) = DMSToRad(LastPos)
                    ' The first point has no leg behind it, so it only states where the route
                    ' starts.
                    If NumLines = 1 Then
                        Select Case strCurrLong
                            Case "A"
                                ' With the description "CITY AND ROUTE 9", this writes "TO REACH
                                ' FROM THE CITY AIRPORT, " and keeps ROUTE 9 as the road. Without
                                ' " AND ", nothing is written.
                                If InStr(1, TurnText(intInd), " AND ") > 0 Then
                                    TAText = Microsoft.VisualBasic.Left(strCLong, InStr(1, strCLong, " AND ") - 1)
                                    strTextOut = strTextOut & "TO REACH FROM THE " & TAText & " AIRPORT, "
                                    strCLong = Mid(TurnText(intInd), InStrRev(TurnText(intInd), " AND ") + 5)
                                End If
                            Case "B"
                                strTextOut = strTextOut & "TO REACH FROM THE " & strCLong & " BRIDGE, "
                            Case "C", "J"
                                strTextOut = strTextOut & "TO REACH FROM THE JUNCTION OF " & strCLong & ", "
                            Case "H"
                                strTextOut = strTextOut & "TO REACH FROM THE COURTHOUSE IN " & strCLong & ", "
                            Case "P" 'POST OFFICE
                                strTextOut = strTextOut & "TO REACH FROM THE POST OFFICE IN " & strCLong & ", "
                            Case "I"
                                strTextOut = strTextOut & "TO REACH FROM THE INTERSECTION OF " & strCLong & ", "
                        End Select

                        ' Clearing the code makes the next leg open with the plain "GO ... ON"
                        ' case.
                        strCurrLong = ""
                        'Save new location
                        If InStr(1, TurnText(intInd), " AND ") > 0 Then
                            strCLong = Mid(TurnText(intInd), InStrRev(TurnText(intInd), " AND ") + 5)
                        End If
                    Else
                        ' Longitudes are negated before GeoInv2. TotDist is reset only when a
                        ' closing phrase writes it out, so distance over points that close nothing
                        ' (B or unlisted codes) carries into the next distance written.
                        GeoInv2(Latitude(NumLines - 1), (-Longitude(NumLines - 1)), Latitude(NumLines), (-Longitude(NumLines)), aAzimuth, aBackAzimuth, Rng, atext)
                        TotDist = TotDist + Rng

                        strCompDir = CompassDir(aAzimuth)
                        strCompDir = ExpCompDir(strCompDir)

                        ' The opening phrase is chosen by the previous point's code. B writes
                        ' nothing, so a bridge joins two legs into one sentence with one summed
                        ' distance. S completes the "SIDE ROAD ON THE " left open by the last leg
                        ' with the turn side, then repeats it as an instruction. TurnDir compares
                        ' the heading of the leg before with this leg's heading.
                        Select Case strCurrLat
                            Case " ", ""
                                If Trim(strCLat) <> "" Then
                                    strTextOut = strTextOut & "GO " & strCompDir & " ON " & strCLat & " FOR "
                                Else
                                    strTextOut = strTextOut & "GO " & strCompDir & " FOR "
                                End If
                            Case "B"
                            Case "F", "Y"
                                If TurnDir(aLastAzimuth, aAzimuth) = "STRAIGHT" Then
                                    strTextOut = strTextOut & "CONTINUE STRAIGHT AND GO " & strCompDir & " ON " & strCLat & " FOR "
                                Else
                                    strTextOut = strTextOut & "BEAR " & TurnDir(aLastAzimuth, aAzimuth) & " AND GO " & strCompDir & " ON " & strCLat & " FOR "
                                End If
                            Case "A", "C", "G", "I", "J", "R", "T", "X"
                                If TurnDir(aLastAzimuth, aAzimuth) = "STRAIGHT" Then
                                    ' A description that already begins with CONTINUE is used as
                                    ' the whole instruction.
                                    If Microsoft.VisualBasic.Left(strCLat, 8) <> "CONTINUE" Then
                                        strTextOut = strTextOut & "CONTINUE STRAIGHT AHEAD ON " & strCLat & " FOR "
                                    Else
                                        strTextOut = strTextOut & strCLat & " FOR "
                                    End If
                                Else
                                    strTextOut = strTextOut & "TURN " & TurnDir(aLastAzimuth, aAzimuth) & " AND GO " & strCompDir & " ON " & strCLat & " FOR "
                                End If
                            Case "P"
                                strTextOut = strTextOut & "GO " & strCompDir & " ON " & strCLat & ", CONTINUING FOR "
                            Case "S"
                                strTextOut = strTextOut & TurnDir(aLastAzimuth, aAzimuth) & ".  TURN " & TurnDir(aLastAzimuth, aAzimuth) & " AND GO " & strCompDir & " ON " & strCLat & " FOR "
                        End Select

                        ' The closing phrase is chosen by the current point's code. Each case
                        ' appends the summed distance and the landmark reached, then starts a new
                        ' total.
                        Select Case strCurrLong
                            Case "B"
                            Case "F", "Y"
                                ' METERS puts kilometres first; any other value puts miles first.
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A FORK.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A FORK.  "
                                End If
                                TotDist = 0
                            Case "G"
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A GATE.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A GATE.  "
                                End If
                                TotDist = 0
                            Case "I"
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO AN INTERSECTION.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO AN INTERSECTION.  "
                                End If
                                TotDist = 0
                            Case "M"
                                ' The mark is added as one more point past the last line, used
                                ' only for the final bearing. The Rng of that short leg is not
                                ' added, so the distance stated ends at this point.
                                ReDim Preserve Latitude(NumLines + 1)
                                ReDim Preserve Longitude(NumLines + 1)

                                Latitude(NumLines + 1) = DMSToRad(TempLat)
                                Longitude(NumLines + 1) = DMSToRad(TempLong)

                                ' Keeps the heading of the leg just walked so that TurnDir
                                ' compares it with the bearing to the mark.
                                aLastAzimuth = aAzimuth
                                GeoInv2(Latitude(NumLines), (-Longitude(NumLines)), Latitude(NumLines + 1), (-Longitude(NumLines + 1)), aAzimuth, aBackAzimuth, Rng, atext)

                                If gblUnits = "METERS" Then
                                    If TurnDir(aLastAzimuth, aAzimuth) = "STRAIGHT" Then
                                        strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO THE MARK STRAIGHT AHEAD"
                                        If strCLong <> "" Then
                                            strTextOut = strTextOut & " AT " & strCLong
                                        End If
                                        strTextOut = strTextOut & "." & vbCrLf & vbCrLf
                                    Else
                                        strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO THE MARK ON THE " & TurnDir(aLastAzimuth, aAzimuth)
                                        If strCLong <> "" Then
                                            strTextOut = strTextOut & " AT " & strCLong
                                        End If
                                        strTextOut = strTextOut & "." & vbCrLf & vbCrLf
                                    End If
                                Else
                                    If TurnDir(aLastAzimuth, aAzimuth) = "STRAIGHT" Then
                                        strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO THE MARK STRAIGHT AHEAD"
                                        If strCLong <> "" Then
                                            strTextOut = strTextOut & " AT " & strCLong
                                        End If
                                        strTextOut = strTextOut & "." & vbCrLf & vbCrLf
                                    Else
                                        strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO THE MARK ON THE " & TurnDir(aLastAzimuth, aAzimuth)
                                        If strCLong <> "" Then
                                            strTextOut = strTextOut & " AT " & strCLong
                                        End If
                                        strTextOut = strTextOut & "." & vbCrLf & vbCrLf
                                    End If
                                End If
                                ' The replacement runs over the whole of strTextOut, including
                                ' earlier lines copied through unchanged.
                                If Not blnUseMark Then
                                    strTextOut = Replace(strTextOut, " MARK ", " STATION ")
                                    strTextOut = Replace(strTextOut, " MARK. ", " STATION. ")
                                End If
                                TotDist = 0
                            Case "P" 'BEGIN RAMP
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A RAMP.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A RAMP.  "
                                End If
                                TotDist = 0
                            Case "R"
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A REVERSE 'Y' FORK.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A REVERSE 'Y' FORK.  "
                                End If
                                TotDist = 0
                            Case "S" 'SIDE ROAD
                                If gblUnits = "METERS" Then
                                    ' The sentence is left open here; the next leg's S opening
                                    ' finishes it with the side.
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A SIDE ROAD ON THE "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A SIDE ROAD ON THE "
                                End If
                                TotDist = 0
                            Case "T" 'T INTERSECTION
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A T-INTERSECTION.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A T-INTERSECTION.  "
                                End If
                                TotDist = 0
                            Case "X", "C" 'CROSSROADS
                                If gblUnits = "METERS" Then
                                    strTextOut = AddDistKMMI(TotDist, strTextOut) & " TO A CROSSROADS.  "
                                Else
                                    strTextOut = AddDistMIKM(TotDist, strTextOut) & " TO A CROSSROADS.  "
                                End If
                                TotDist = 0
                        End Select
                        ' Carries the heading into the next point's turn decision. After an M
                        ' point it is the bearing to the mark.
                        aLastAzimuth = aAzimuth
                    End If
                End If
            Else
                ' Lines that are not positions keep their place in the output and end with CR LF.
                strTextOut = strTextOut & TurnText(intInd) & vbCrLf
            End If
        Next intInd

		' Locations.txt is overwritten only when at least one position line was accepted.
		If Trim(ePos) <> "" Then
			fs = FreeFile
			FileOpen(fs, gblAppDataFolder & "Locations.txt", OpenMode.Output)
			PrintLine(fs, ePos)
			FileClose(fs)
		End If
		Exit Sub

ErrHandler: 
		' FileClose with no arguments closes every file opened with FileOpen, including one left
		' open by a failed write.
		FileClose()
		MsgBox(Err.Description)
	End Sub
	
	''' <summary>
	''' Treats TotDist as metres: 1609 gives "1.00 MI (1.61 KM)". The format "##0.00" keeps a
	''' leading zero and two decimals.
	''' </summary>
	Public Function AddDistMIKM(ByVal TotDist As Double, ByVal strText As String) As String
		Return strText & ((TotDist * 0.0006214).ToString("##0.00") & " MI (" & (TotDist / 1000).ToString("##0.00") & " KM)")
	End Function
	
	''' <summary>
	''' Same as AddDistMIKM with kilometres first. TurnByTurn uses it when gblUnits is METERS.
	''' </summary>
	Public Function AddDistKMMI(ByVal TotDist As Double, ByVal strText As String) As String
		Return strText & ((TotDist / 1000).ToString("##0.00") & " KM (" & (TotDist * 0.0006214).ToString("##0.00") & " MI)")
	End Function
	
	''' <summary>
	''' Inserts the sentence with MARK or STATION, following blnUseMark.
	''' </summary>
	Public Sub mnuUnableToLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnableToLoc.Click
		Dim strText As String
		
		If blnUseMark Then
			strText = "INSUFFICIENT REFERENCE OBJECTS EXIST TO LOCATE THE MARK."
			Call InsertTextString(strText)
		Else
			strText = "INSUFFICIENT REFERENCE OBJECTS EXIST TO LOCATE THE STATION."
			Call InsertTextString(strText)
		End If
		
	End Sub
	
	Public Sub mnuUnderWater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnderWater.Click
		
		Dim strText As String
		
		' Chooses the noun the same way as mnuUnableToLoc_Click.
		If blnUseMark Then
			strText = "NOTE-THE MARK IS UNDER WATER AT HIGH TIDE."
			Call InsertTextString(strText)
		Else
			strText = "NOTE-THE STATION IS UNDER WATER AT HIGH TIDE."
			Call InsertTextString(strText)
		End If
		
	End Sub
	
	Public Sub mnuUseMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUseMark.Click
		
		' The two menu items act as a pair, and clicking either one flips both.
		If mnuUseMark.Checked Then
			mnuUseMark.Checked = False
			mnuUseStation.Checked = True
		Else
			mnuUseMark.Checked = True
			mnuUseStation.Checked = False
		End If
		
		' The choice is saved under the application title, section "Setting", key "UseMark", as
		' "True" or "False".
		SaveSetting(My.Application.Info.Title, "Setting", "UseMark", CStr(mnuUseMark.Checked))
		
		blnUseMark = mnuUseMark.Checked
		
	End Sub
	
	Public Sub mnuUseStation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUseStation.Click
		
		If mnuUseStation.Checked Then
			mnuUseStation.Checked = False
			mnuUseMark.Checked = True
		Else
			mnuUseStation.Checked = True
			mnuUseMark.Checked = False
		End If
		
		' This also saves mnuUseMark.Checked, so one key records the choice whichever item was
		' clicked.
		SaveSetting(My.Application.Info.Title, "Setting", "UseMark", CStr(mnuUseMark.Checked))
		
		blnUseMark = mnuUseMark.Checked
		
	End Sub
End Class
