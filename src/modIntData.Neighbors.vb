' Fetches survey-mark data from the web service at BaseUrl and turns the JSON or HTML replies into
' pipe-delimited strings. It covers marks near one position, marks near many positions, a photo
' check, a county mark list, and positions with heights for a list of PIDs. The many-position and
' PID routines send items in batches of up to 100. They show progress on frmMain's status bar and
' progress bar, and they pause and retry on connection failures. Every request goes through
' GetIntData, and a non-empty ErrMsg afterwards counts as failure. GetMkListByCO depends on
' RemoveHtmlCodes to clean its table.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports Newtonsoft.Json
Imports System.Management

Partial Module modIntData
	
	''''''''''''''''''''''''''''''''''''''''''''''''
	'Purpose: Get neighbor info around given latitude
	'         and longitude.
	' Inputs: strLat, strLon - latitude and longitude
	'         about which to search.
	' Output: arrNbrs() - neighbor information.
	''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub GetNeighborJSON(ByVal strLat As String, ByVal strLon As String, ByRef arrNbrs() As String,
                               ByVal intTimeOut As Integer, ByRef ErrMsg As String, Optional ByVal blnIncPosition As Boolean = False,
                               Optional ByVal blnPidListFormat As Boolean = False, Optional ByVal blnGetUID As Boolean = False,
                               Optional ByVal blnSortByDist As Boolean = False)

        ' Declared as Object so the For Each below iterates the deserialized List late-bound,
        ' which Option Strict Off allows.
        Dim arrData As Object
        Dim x3 As Short
        Dim x1, x2Rad, Az, Dist, az2 As Double
        Dim strOut As String = ""

        Dim dblThisLat As Double
        Dim dblThisLng As Double

        ' The search point is converted to radians once and serves as the origin of every
        ' neighbor's inverse computation.
        dblThisLat = modCalcs.DMSToRad(strLat)
        dblThisLng = modCalcs.DMSToRad(strLon)

        Dim strIDBData As String = ""

        Dim strURL As String = BaseUrl & "/neighbors41/get_neighbors41?Lat=" & strLat & "&Lon=" & strLon & "&output=json"

        GetIntData(strURL, strIDBData, intTimeOut, 3, ErrMsg)

        ' On failure arrNbrs is left exactly as the caller passed it.
        If ErrMsg <> "" Then Exit Sub

        arrData = JsonConvert.DeserializeObject(Of List(Of clsNeighbor41))(strIDBData)

        x3 = 0

        ' x3 counts rows, and arrNbrs grows one slot per neighbor. An empty reply never enters the
        ' loop, so arrNbrs is not resized or cleared.
        For Each structNbrs As clsNeighbor41 In arrData

            ReDim Preserve arrNbrs(x3)

            ' The PID-list layout uses fixed literal filler fields and skips the distance and
            ' azimuth computation entirely.
            If blnPidListFormat = True Then
                arrNbrs(x3) = "|....|" & structNbrs.PID & "|" & Fmt3(structNbrs.Date_Set, 4) & "|" & Fmt3(structNbrs.Set_By, 6) & "|5..|...........|" _
                    & Fmt3(structNbrs.Latitude, 13) & "|" & Fmt3(structNbrs.Longitude, 14) & "|....|" & structNbrs.Condition & _
                    "|" & Fmt3(structNbrs.Designation, 50) & "|" & Fmt3(structNbrs.Mark_Code, 2) & "|" & Fmt5(structNbrs.Setting, 2) & "|" & Fmt3(structNbrs.Stamping, 50) & _
                    "|" & Space(10) & "|" & structNbrs.VM_NO

            Else
                ' The first character of each stored coordinate is skipped before conversion to
                ' radians.
                x1 = modCalcs.DMSToRad(Mid(structNbrs.Latitude, 2))
                x2Rad = modCalcs.DMSToRad(Mid(structNbrs.Longitude, 2))

                ' Both longitudes are negated before GeoInv2. Az is the azimuth from the search
                ' point to the neighbor, and Dist is the distance used below. GeoInv2 may also set
                ' ErrMsg.
                modGeoComps.GeoInv2(dblThisLat, -dblThisLng, x1, -x2Rad, Az, az2, Dist, ErrMsg)

                modCalcs.RadToDMS(Az, strOut, 3, 0, False, True)

                ' A neighbor less than 1 unit away sits on the search point, so its azimuth is
                ' meaningless and a zero azimuth is written instead.
                If Dist < 1 Then strOut = "000-00-00"

                ' The UID layout carries no distance or azimuth and inserts the UID right after
                ' VM_NO.
                If blnGetUID Then
                    arrNbrs(x3) = Fmt3(structNbrs.PID,
                                        6) & "|" & Fmt3(structNbrs.VM_NO,
                                        6) & "|" & structNbrs.UID & "|" & Fmt3(structNbrs.Designation,
                                        30) & "|" & Fmt3(structNbrs.Set_By,
                                        6) & "|" & Fmt3(structNbrs.Date_Set,
                                        8) & "|" & Fmt3(structNbrs.Mark_Code,
                                        2) & "|" & Fmt3(structNbrs.Setting,
                                        2) & "|" & Fmt3(structNbrs.Condition,
                                        1) & "|" & Fmt3(structNbrs.Rec_By,
                                        6) & "|" & Fmt3(structNbrs.Rec_Date,
                                        8) & "|" & Fmt3(structNbrs.State,
                                        2) & "|" & Fmt3(structNbrs.County,
                                        3) & "|" & Fmt3(structNbrs.Stamping,
                                        30)
                Else
                    ' Dist is divided by 1000 and written with three decimals, so a Dist of 1500
                    ' appears as 1.500. It is followed by the azimuth text and the descriptive
                    ' fields.
                    arrNbrs(x3) = Fmt3(structNbrs.PID, 6) & "|" & modCalcs.Fmt(Dist / 1000, "0.000") & "|" & Fmt3(strOut, 9) & "|" & Fmt3(structNbrs.Designation, 30) & "|" & Fmt3(structNbrs.Set_By, 6) & "|" & Fmt3(structNbrs.Date_Set, 8) & "|" _
                        & Fmt3(structNbrs.Mark_Code, 2) & "|" & Fmt3(structNbrs.Setting, 2) & "|" & Fmt3(structNbrs.Condition, 1) & "|" & Fmt3(structNbrs.Rec_By, 6) & "|" & Fmt3(structNbrs.Rec_Date, 8) & "|" & Fmt3(structNbrs.State, 2) & "|" _
                        & Fmt3(structNbrs.County, 3) & "|" & Fmt3(structNbrs.Stamping, 30)
                End If

                ' Latitude and longitude are appended only in the two computed layouts, never in
                ' the PID-list layout.
                If blnIncPosition Then
                    arrNbrs(x3) &= "|" & Fmt3(structNbrs.Latitude, 13) & "|" & Fmt3(structNbrs.Longitude, 14)
                End If
            End If

            x3 += 1

        Next

        ' Only the computed layouts are sorted. The two layouts place their fields differently, so
        ' each gets its own argument.
        If blnSortByDist = True And blnPidListFormat = False Then
            If blnGetUID Then
                modCalcs.SortStringList(arrNbrs, 24)
            Else
                modCalcs.SortStringList(arrNbrs, 8)
            End If
        End If

    End Sub

	''''''''''''''''''''''''''''''''''''''''''''''''''
	' Get neighbor info for given latitudes and
	' longitudes.
	' Inputs: arrLat(), arrLon() - latitude and longitude.
	' Output: arrNbrs() - neighbor information.
	''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub OldGetNeighborsForAll(ByRef arrLat() As String, ByRef arrLon() As String, ByRef arrNbrs() As String, ByRef ErrMsg As String, Optional ByVal blnChangePB As Boolean = True)

        'Get list of neighbors from IDB for given lat/lons

        Dim arrTmp() As String
        ' x3 is the arrLat offset of the current batch, and x4 is the retry delay in seconds.
        Dim x, x2, x3 As Integer
        Dim x4, intLast As Integer
        Dim strData, strThisLat, strThisLon, strIDBData, strURL As String

        strData = ""
        strThisLat = ""
        strThisLon = ""
        strURL = ""
        strIDBData = ""


        ' Each pass gathers up to 100 positions. The loop ends when the last index of arrLat is
        ' reached.
        For x = 1 To 1000
            strThisLat = ""
            strThisLon = ""
            strURL = BaseUrl & "/neighbors41/multi_neighbors?Lat="
            For x2 = 0 To 99
                ' Blank latitudes are not sent, so reply blocks are matched back to positions
                ' later through the "<p>" markers.
                If Trim(arrLat(x2 + x3)) <> "" Then
                    strThisLat = strThisLat & arrLat(x2 + x3) & ","
                    strThisLon = strThisLon & arrLon(x2 + x3) & ","
                End If

                ' intLast keeps the last x2 visited so the end test after the request can tell
                ' whether UBound was reached.
                intLast = x2
                If intLast + x3 = UBound(arrLat) Then
                    Exit For
                End If
            Next

            ' A batch with no non-blank positions ends the whole call with this error, even after
            ' earlier batches succeeded.
            If strThisLat = "" Then
                ErrMsg = "No position(s) found for pid(s)"
                Exit Sub
            End If

            ' Drops the trailing comma left by the gathering loop.
            strThisLat = Left(strThisLat, Len(strThisLat) - 1)
            strThisLon = Left(strThisLon, Len(strThisLon) - 1)
            strURL = strURL & strThisLat & "&Lon=" & strThisLon
            GetIntData(strURL, strIDBData, gblTimeOut, 3, ErrMsg)

            If ErrMsg = "" Then
                strData = strData & strIDBData
            ElseIf InStr(1, ErrMsg, "null") > 0 Or InStr(ErrMsg, "Unable to connect") > 0 Then
                Do
                    x4 += 10
                    frmMain.sbStatusBar.Items(0).Text = "Unable to connect.  Retrying in " & x4.ToString & " secs."
                    Dim x5 As Date
                    x5 = Now.AddSeconds(x4)
                    ' Spins until the deadline passes.
                    Do While Now < x5
                    Loop
                    GetIntData(strURL, strIDBData, gblTimeOut, 0, ErrMsg)
                    If ErrMsg = "" Then
                        strData = strData & strIDBData
                        x4 = 0
                        Exit Do
                    End If
                    If x4 = 40 Then
                        Exit For
                    End If
                Loop
            Else
                ' Any other error makes every position in the batch be requested on its own, so
                ' the position that fails can be named in ErrMsg.
                For x2 = 0 To 99
                    If x2 + x3 > UBound(arrLat) Then
                        Exit For
                    End If
                    strURL = BaseUrl & "/neighbors41/multi_neighbors?Lat=" & arrLat(x2 + x3) & "&Lon=" & arrLon(x2 + x3)
                    GetIntData(strURL, strIDBData, gblTimeOut, 3, ErrMsg)
                    If ErrMsg <> "" Then
                        ErrMsg = ErrMsg & vbCrLf & "Lat: " & arrLat(x2 + x3) & " Lon: " & arrLon(x2 + x3)
                        Exit Sub
                    Else
                        strData = strData & strIDBData
                    End If
                Next
            End If

            If ErrMsg <> "" Then Exit Sub

            If intLast + x3 = UBound(arrLat) Then
                Exit For
            End If
            ' The progress value is set only while it stays below the bar's Maximum.
            If blnChangePB Then
                If intLast + x3 < frmMain.PB.Maximum Then
                    frmMain.PB.Value = intLast + x3
                End If
            End If
            frmMain.sbStatusBar.Items(0).Text = Str(x3 + 100) & " downloaded so far..."
            frmMain.Refresh()
            x3 = x3 + 100
        Next

        ' Leaves x2 at the index just before the first non-blank latitude. For example, arrLat(0)
        ' = "" and arrLat(1) set give x2 = 0, and the first "<p>" moves it to 1.
        x2 = -1
        Do While arrLat(x2 + 1) = ""
            x2 = x2 + 1
        Loop

        ' In the HTML reply, each "<p>" line opens the block for the next position and each
        ' "<tr><td>" line is a table row.
        arrTmp = Split(strData, vbLf)

        For x = LBound(arrTmp) To UBound(arrTmp)
            If Left(arrTmp(x), 3) = "<p>" Then
                x2 = x2 + 1
            ElseIf Left(arrTmp(x), 8) = "<tr><td>" Then
                ' A row such as "<tr><td>A</td><td>B</td></tr>" becomes "|A|B|".
                arrTmp(x) = Replace(arrTmp(x), "<tr><td>", "|")
                arrTmp(x) = Replace(arrTmp(x), "</td><td>", "|")
                arrTmp(x) = Replace(arrTmp(x), "</td></tr>", "|")
                ' arrNbrs must already be sized by the caller. Rows past its upper bound are
                ' dropped, and kept rows are appended with CRLF.
                If x2 <= UBound(arrNbrs) Then
                    arrNbrs(x2) &= arrTmp(x) & vbCrLf
                End If
            End If
        Next


    End Sub
	
	''''''''''''''''''''''''''''''''''''''''''''''''
	' Get neighbor info for given latitudes and
	' longitudes.
	' Inputs: arrLat(), arrLon() - latitude and longitude.
	' Output: arrNbrs() - neighbor information.
	''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub GetNeighborsForAllJSON(ByRef arrLat() As String, ByRef arrLon() As String, ByRef arrNbrs() As String, ByRef ErrMsg As String, Optional ByVal blnChangePB As Boolean = True)
		
		' Sent holds, for the current batch, the arrLat index of each coordinate actually sent.
		' Reply element N is stored at arrNbrs(Sent(N)).
		Dim arrData As Object, arrStruct As clsNeighbor41, Sent As New List(Of Integer)
		Dim strData, strThisLat, strThisLon, strStruct, strURL, strIDBData As String
		' x3 is the batch offset and x4 the retry delay. x6 and x7 index the reply entries and
		' each entry's results.
		Dim x, x2, x3, x4, x6, x7 As Integer
		
		' Results are stored at the index of the position they were sent for (Sent); blank positions
		' are not sent. This assumes the reply holds one entry per sent coordinate, in order.
		ReDim arrNbrs(UBound(arrLat))

		' Up to 100 batches of 100 positions each.
		For x = 1 To 100

			strThisLat = "" : Sent.Clear()
			strThisLon = ""

			strURL = BaseUrl & "/neighbors41/multi_neighbors?Lat="

			For x2 = 0 To 99

				If Trim(arrLat(x2 + x3)) <> "" Then
					strThisLat = strThisLat & arrLat(x2 + x3) & "," : Sent.Add(x2 + x3)
					strThisLon = strThisLon & arrLon(x2 + x3) & ","
				End If

				' Leaves x2 at the last index handled, which the end test below relies on. After a
				' full batch, x2 is 100.
				If x2 + x3 = UBound(arrLat) Then Exit For

			Next

			If strThisLat = "" Then
				ErrMsg = "No position(s) found for pid(s)"
				Exit Sub
			End If

			strThisLat = Left(strThisLat, Len(strThisLat) - 1)
			strThisLon = Left(strThisLon, Len(strThisLon) - 1)

            ' Positions go out as comma-separated lists in the same order as Sent.
            strURL = strURL & strThisLat & "&Lon=" & strThisLon & "&output=json"

			GetIntData(strURL, strIDBData, gblTimeOut, 3, ErrMsg)

ParseReply:
			' Also reached by GoTo after a retry succeeds, so both replies are parsed the same
			' way.
			If ErrMsg = "" Then
                arrData = JsonConvert.DeserializeObject(Of clsMultineighbor())(strIDBData)

                ' Example: arrLat = {"", "A", "B"} gives Sent = {1, 2}. Reply entry 0 fills
                ' arrNbrs(1), entry 1 fills arrNbrs(2), and arrNbrs(0) keeps the value ReDim gave
                ' it.
                For x6 = LBound(arrData) To UBound(arrData)
                    For x7 = LBound(arrData(x6).results) To UBound(arrData(x6).results)
                        arrStruct = arrData(x6).results(x7)
                        ' Each neighbor becomes one CRLF-terminated line that starts with "|" and
                        ' holds sixteen fields, ending with latitude and longitude.
                        strStruct &= "|" & arrStruct.PID & "|" & arrStruct.VM_NO & "|" & arrStruct.UID & "|" & arrStruct.Designation & "|" & arrStruct.Set_By & "|" & arrStruct.Date_Set & "|" & arrStruct.Mark_Code & "|" & arrStruct.Setting & "|" & arrStruct.Condition & "|" & arrStruct.Rec_By & "|" & arrStruct.Rec_Date & "|" & arrStruct.State & "|" & arrStruct.County & "|" & arrStruct.Stamping & "|" & arrStruct.Latitude & "|" & arrStruct.Longitude & vbCrLf
                    Next
                    arrNbrs(Sent(x6)) = strStruct
                    ' Resets the buffer so the next position's block starts empty.
                    strStruct = ""
                Next
			ElseIf InStr(1, ErrMsg, "null") > 0 Or InStr(ErrMsg, "Unable to connect") > 0 Then
				' Uses the same 10, 20, 30 and 40 second retry schedule as the HTML version. x4
				' returns to 0 only after a success.
				Do
					x4 = x4 + 10
                    frmMain.sbStatusBar.Items(0).Text = "Unable to connect.  Retrying in " & x4.ToString & " secs."
					Dim x5 As Date
					x5 = Now.AddSeconds(x4)
					Do While Now < x5
					Loop
					GetIntData(strURL, strIDBData, gblTimeOut, 0, ErrMsg)
					If ErrMsg = "" Then
						strData = strData & strIDBData
						x4 = 0
						' The retry's reply is read as the first one's would have been.
						GoTo ParseReply
					End If
					If x4 = 40 Then
						Exit For
					End If
				Loop
			End If

			If ErrMsg <> "" Then Exit Sub
			
			' Ends once the gathering loop has reached the last index of arrLat. When UBound is
			' 250, batches start at 0, 100 and 200, and the third stops at x2 = 50.
			If x2 + x3 >= UBound(arrLat) AndAlso (x2 < 100 OrElse Trim(arrLat(x2 + x3)) = "") Then Exit For
			
			If blnChangePB = True Then
                ' The progress bar shows the batch offset, and only while it is below Maximum.
                If x3 < frmMain.PB.Maximum Then
                    frmMain.PB.Value = x3
                End If
			End If
			
            frmMain.sbStatusBar.Items(0).Text = Str(x3 + 100) & " downloaded so far..."
            frmMain.Refresh()
			x3 = x3 + 100

		Next 
		
        ' Clears the status text once every batch is done.
        frmMain.sbStatusBar.Items(0).Text = ""
		
	End Sub
	
	''''''''''''''''''''''''''''''''''''''''''''''''
	'Make sure photos exists in photo database.
	''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function IsPhotoInIDB(ByRef strPID As String, ByRef strPhotoName As String, ByVal intTimeOut As Integer) As Boolean
		
		Dim ErrMsg, strIDBPage As String
		Dim strData As String = ""
		
		ErrMsg = ""
		
		strIDBPage = BaseUrl & "/cgi-bin/get_image.prl?PROCESSING=list&PID=" & strPID
		
		' The request's ErrMsg is not returned to the caller. strData starts empty, so unless the
		' request fills it the result is False.
		GetIntData(strIDBPage, strData, intTimeOut, 3, ErrMsg)
		
		' This is a plain substring match anywhere in the returned page, so a name contained in a
		' longer name also matches. Otherwise the function returns the default False.
		If InStr(1, strData, strPhotoName) > 0 Then
			Return True
		End If
		
	End Function
	
	''''''''''''''''''''''''''''''''''''''''''''''''
	' Get mark data for given state and county.
	' Stripped from map to compare marks.
	'  Inputs: strState, strCoFips
	'  Output: arrMkList - mark data    
	''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub GetMkListByCO(ByRef strState As String, ByRef strCoFips As String, ByRef arrMkList() As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String, Optional ByVal blnPidsOnly As Boolean = False)
		
		Dim arrData() As String
		Dim arrSortedList() As String
		Dim x, intIndex As Short
		Dim strData As String = ""
		
		' Starting at -1 puts the first kept row at index 0.
		intIndex = - 1
		
		GetIntData(BaseUrl & "/retrieveMarkData/marks_by_county?state=" & strState & "&county=" & strCoFips, strData, intTimeOut, 3, ErrMsg)
		
		' An empty reply without an error is still reported as a failure.
		If strData = "" And ErrMsg = "" Then
            ErrMsg = "No data returned from NGSIDB"
        End If

		If ErrMsg <> "" Then
            Exit Sub
        End If
		
		' Upper-casing first makes the tag replacements case-insensitive, and it also upper-cases
		' every returned value.
		strData = UCase(strData)
		
		' Rows become "~" separators and cells start with "|", so "<TR><TD>A<TD>B" turns into
		' "~|A|B".
		strData = Replace(strData, "<TR>", "~")
		strData = Replace(strData, "<TD>", "|")
		
		strData = RemoveHtmlCodes(strData)
		
		arrSortedList = Split(strData, "~")
		
		' The rows are sorted before filtering, so the kept rows come out in sorted order.
		modCalcs.SortStringList(arrSortedList, 9)
		
		For x = LBound(arrSortedList) To UBound(arrSortedList)
			
			arrData = Split(arrSortedList(x), "|")
			
			' Only rows that split into exactly nine parts are kept: a leading empty part plus
			' eight cells. Headers and short rows drop out.
			If UBound(arrData) = 8 Then
				
				intIndex = intIndex + 1
				
				ReDim Preserve arrMkList(intIndex)
				
				' A blank field 3 makes fields 3 and 4 both a single space, so the two are padded
				' together.
				If Trim(arrData(3)) = "" Then
					arrData(3) = " "
					arrData(4) = " "
				End If

                If blnPidsOnly Then
                    arrMkList(intIndex) = arrData(1)
                Else
                    ' arrMkList is resized only when a row is kept, so with no matching rows it
                    ' keeps whatever the caller passed.
                    arrMkList(intIndex) = "|" & arrData(1) & "|" & Fmt3(arrData(2), 30) & "|" & Fmt3(arrData(3), 13) & "|" & Fmt3(arrData(4), 14) & "|" & Fmt3(arrData(5), 2) & "|" & Fmt3(arrData(6), 2) & "|" & Fmt3(arrData(7), 30) & "|" & arrData(8) & "|"
                End If
				
			End If
			
		Next
		
	End Sub
	
	''''''''''''''''''''''''''''''''''''''''''
	' Remove html codes from incoming string.
	''''''''''''''''''''''''''''''''''''''''''
	Public Function RemoveHtmlCodes(ByVal strInput As String) As String
		
		Dim intPos, intPos2 As Integer
		Dim strData As String = ""
		
		''''''''''''First remove extra returns
		If InStr(strInput, vbCrLf) > 0 Then
            strData = Replace(strInput, vbCrLf, "")
        Else
            strData = Replace(strInput, vbLf, "")
        End If

        ''''''''''''Remove non-standard and other html tags
        strData = UCase(strData)
        strData = Trim(strData)

        ' Only these exact attribute forms are removed. Any other attribute or tag survives.
        strData = Replace(strData, "<TD ALIGN=""RIGHT"">", "")
        strData = Replace(strData, "<TD ALIGN=""LEFT"">", "")
        strData = Replace(strData, "<TD COLSPAN=""2"">", "")
        strData = Replace(strData, "<B>", "")
        strData = Replace(strData, "</B>", "")


        strData = Replace(strData, "<BODY>", "")
        strData = Replace(strData, "<HEAD>", "")
        strData = Replace(strData, "<HTML>", "")
        strData = Replace(strData, "<PRE>", "")
        strData = Replace(strData, "<TABLE>", "")
        strData = Replace(strData, "<TBODY>", "")
        strData = Replace(strData, "<TD>", "")
        strData = Replace(strData, "<TH>", "")
        strData = Replace(strData, "<TITLE>", "")
        strData = Replace(strData, "<TR>", "")
        strData = Replace(strData, "</BODY>", "")
        strData = Replace(strData, "</HEAD>", "")
        strData = Replace(strData, "</HTML>", "")
        strData = Replace(strData, "</PRE>", "")
        strData = Replace(strData, "</TABLE>", "")
        strData = Replace(strData, "</TBODY>", "")
        strData = Replace(strData, "</TD>", "")
        strData = Replace(strData, "</TH>", "")
        strData = Replace(strData, "</THML>", "")
        strData = Replace(strData, "</TITLE>", "")
        strData = Replace(strData, "</TR>", "")
        strData = Replace(strData, "</TD>", "")
        strData = Replace(strData, "/TD>", "")
        strData = Replace(strData, "&NBSP;", "")


        ' When a form start and "DEBUG" both occur and "</FORM>" follows the form start,
        ' everything from the form start onward is cut, including text after "</FORM>".
        If InStr(strData, "<FORM ID=") > 0 And InStr(strData, "DEBUG") > 0 Then
            intPos = InStr(strData, "<FORM ID=")
            intPos2 = InStr(intPos, strData, "</FORM>")
            If intPos2 > intPos Then
                strData = Left(strData, intPos - 1)
            End If
        End If


        Return strData
		
	End Function
	
	''' <summary>
	''' Strips each "&lt;a href" opening tag up to its "&gt;" and removes "&lt;/a&gt;", keeping the
	''' link text. Matching is case-sensitive. For example, "x &lt;a href=u&gt;y&lt;/a&gt; z"
	''' becomes "x y z".
	''' </summary>
	Public Function RemoveHyperlink(ByRef strInput As String) As String
		
		Dim x1, x2 As Integer
		Dim strData As String
		
		strData = strInput
		
		Do While InStr(strData, "<a href") > 0
			x1 = InStr(1, strData, "<a href")
			x2 = InStr(x1, strData, ">")
			' A tag cut off before its ">" runs to the end of the text.
			If x2 = 0 Then x2 = Len(strData)
			strData = Left(strData, x1 - 1) & Mid(strData, x2 + 1)
			' The closing tags are removed only inside the loop, so text with no "<a href" keeps
			' any "</a>" it has.
			strData = Replace(strData, "</a>", "")
		Loop 
		
		Return strData
		
	End Function
	
	''''''''''''''''''''''''''''''''''''''''''''''''
	'Get positions, ellipsoid heights, and accuracies for PIDs.
	''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub GetPosEllipHts(ByRef arrPids() As String, ByRef strPosData As String, ByVal intTimeOut As Integer, ByRef ErrMsg As String)
		
		' x3 is the arrPids offset of the current batch of up to 100 PIDs.
		Dim x, x2 As Short
		Dim x3 As Short
		Dim strPIDs, strData, strURL As String
		
		strPIDs = ""
		strData = ""
		strURL = ""
		
		ErrMsg = ""
		
		' A UBound of 0 or less returns at once, so an array holding a single PID sends no
		' request.
		If UBound(arrPids) <= 0 Then Exit Sub
		
		frmMain.sbStatusBar.Items(0).Text = "Getting pos, hts, acc"
		
		' Up to 50 batches. PIDs in a batch are joined with "+", and blank entries are skipped.
		For x = 1 To 50
			
			strURL = BaseUrl & "/cgi-bin/ds_pid_bb_list.prl?PIDS="
			
			strPIDs = ""
			
			For x2 = 0 To 99
				
				If Trim(arrPids(x2 + x3)) <> "" Then
					strPIDs = strPIDs & arrPids(x2 + x3) & "+"
				End If
				
				If x2 + x3 = UBound(arrPids) Then Exit For
				
			Next 
			
			strURL = strURL & Left(strPIDs, Len(strPIDs) - 1)
			
			GetIntData(strURL, strData, intTimeOut, 3, ErrMsg)
			
			' Replies are appended to whatever strPosData already holds.
			If ErrMsg = "" Then
				strPosData = strPosData & strData
			Else
				' The first failure stops further batches. Results gathered so far stay in
				' strPosData, and ErrMsg stays set.
				Exit For
			End If
			
			' After a full batch x2 is 100, so this exits only when the last batch stopped at
			' UBound.
			If x2 < 100 AndAlso x2 + x3 >= UBound(arrPids) Then Exit For
			
			If x2 + x3 < frmMain.PB.Maximum Then
				frmMain.PB.Value = x2 + x3
			End If
			frmMain.Refresh()
			x3 = x3 + 100
			
			' Waits two seconds between batches before sending the next request.
			Dim dblEnd As Date = Now.AddSeconds(2)
			Do While Now < dblEnd
			Loop
			
		Next
		
		' If the collected text contains no CR at all, each LF is widened to CRLF.
		If InStr(1, strPosData, vbCr) = 0 Then
			strPosData = Replace(strPosData, vbLf, vbCrLf)
		End If
		
		' Hides the progress bar and clears the status text when done, whether or not an error
		' occurred.
		frmMain.PB.Visible = False
		frmMain.sbStatusBar.Items(0).Text = ""
		frmMain.Refresh()
		
	End Sub
	
End Module
