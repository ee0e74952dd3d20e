' Menu handlers that build the description text in txtViewFile. Most insert a fixed phrase through
' InsertTextString, and many pick "MARK" or "STATION" wording from the shared blnUseMark flag.
' Others compute a nearby-towns sentence from the latitude and longitude on frmPosition and the
' region fields via ApproxLocation, append route text parsed from a Google Earth myplaces.kml
' file, save the text as template files under SupportFilePath, or rewrite the whole text. Several
' handlers copy the text into strLastDTxt before changing it, and some also enable mnuUndo. The
' town count and the Learn flag are kept with SaveSetting and GetSetting under the application
' title.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmDescText
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' frmRefObj is shown modally and hands back its result through its Tag. FormatText fills
    ''' strText by reference from that Tag, and the result is appended to the end of the text
    ''' instead of being passed to InsertTextString.
    ''' </summary>
    Public Sub mnuInsRefObj_Click(sender As Object, e As EventArgs) Handles mnuInsRefObj.Click
        Dim strText As String = ""
        Dim strLast As String = ""

        frmRefObj.ShowDialog(Me)
        ' An empty Tag or the literal "Canceled" means the dialog produced nothing, so the text is
        ' left unchanged.
        If frmRefObj.Tag = "" Or frmRefObj.Tag = "Canceled" Then Exit Sub
        FormatText("", frmRefObj.Tag, strText, strLast, "")
        txtViewFile.Text = txtViewFile.Text & strText
    End Sub

    Public Sub mnuInsUSGov_Click(sender As Object, e As EventArgs) Handles mnuInsUSGov.Click
        Dim strText As String
        ' The text is saved to strLastDTxt before the insert, but mnuUndo is not enabled here.
        strLastDTxt = txtViewFile.Text
        ' The two trailing line breaks make whatever is typed next start a new paragraph.
        strText = "OWNERSHIP--U.S. GOVERNMENT." & vbCrLf & vbCrLf


        InsertTextString(strText)
    End Sub

    Public Sub mnuIntersection_Click(sender As Object, e As EventArgs) Handles mnuIntersection.Click
        Dim strText As String

        strText = "TO REACH FROM THE INTERSECTION OF "


        InsertTextString(strText)
    End Sub

    Public Sub mnuLearn_Click(sender As Object, e As EventArgs) Handles mnuLearn.Click
        If mnuLearn.Checked Then
            mnuLearn.Checked = False
        Else
            mnuLearn.Checked = True
        End If

        ' The checked state is stored as the string "True" or "False" under Settings/Learn, so it
        ' persists across runs.
        SaveSetting(My.Application.Info.Title, "Settings", "Learn", CStr(mnuLearn.Checked))
    End Sub

    Public Sub mnuLocated_Click(sender As Object, e As EventArgs) Handles mnuLocated.Click
        Dim Decs As Short
        Dim CoLat As Double
        Dim Longitud As Double
        Dim NumTowns As Short
        Dim strText, Latitude, County, Longitude, State, Towns As String

        strText = ""
        County = ""
        Latitude = ""
        Longitude = ""
        State = ""
        Towns = ""

        ' From here on, any failing statement is skipped and the handler keeps going. A field that
        ' cannot be read therefore leaves its variable at the "" set above, which the checks
        ' further down catch.
        On Error Resume Next
        Latitude = frmPosition.txtLatitude.Text
        Longitude = frmPosition.txtLongitude.Text

        County = frmDescription.cboCounty.Text
        State = frmDescription.cboState.Text
        ' Any country other than "CA" or "MX", including an empty one, falls back to the US town
        ' list.
        Select Case frmDescription.cboCountry.Text
            Case "CA"
                Towns = "CATowns.txt"
            Case "MX"
                Towns = "MXTowns.txt"
            Case Else
                Towns = "USTowns.txt"
        End Select

        ' An east longitude is re-expressed as 2π minus its angle and turned back into DMS text
        ' with the decimal count found by NumDec. For example, 10° E is 0.1745 rad, and 6.2832 −
        ' 0.1745 = 6.1087 rad, which is 350°.
        If frmPosition.txtHemi2.Text = "E" Then
            Decs = NumDec(Longitude, True)
            Longitud = DMSToRad(Longitude)
            Longitud = 2 * Math.PI - Longitud
            RadToDMS(Longitud, Longitude, 4, Decs, False, True)
        End If

        ' This check runs after the east conversion above. Blank text reaching that conversion
        ' only raises errors that On Error Resume Next skips.
        If Trim(Latitude) = "" Or Trim(Longitude) = "" Then
            MsgBox("No position has been entered for this mark!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Sub
        End If

        If State = "" Then
            MsgBox("State required!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Sub
        End If

        ' The town count defaults to 3 when no setting exists. Val turns non-numeric text into 0.
        NumTowns = CShort(Val(GetSetting(My.Application.Info.Title, "Settings", "NumTowns", "3")))
        CoLat = DMSToRad(Latitude)
        Longitud = DMSToRad(Longitude)
        ' Only the latitude carries a sign from its hemisphere field. The longitude is handled
        ' solely by the east conversion above.
        If frmPosition.txtHemi1.Text = "S" Then CoLat = -CoLat
        ApproxLocation(CoLat, Longitud, strText, NumTowns, County, State, Towns)
        ' ApproxLocation reports that it found nothing through the literal "No towns" in strText.
        ' In that case nothing is inserted.
        If strText = "No towns" Then
            MsgBox("No towns found within 200 km." & vbCrLf & "Check Towns.txt file.")
            Exit Sub
        End If

        InsertTextString(strText)
    End Sub

    Public Sub mnuMakeCustom_Click(sender As Object, e As EventArgs) Handles mnuMakeCustom.Click
        Dim FileNumber As Short
        On Error GoTo ErrHandler
        FileNumber = FreeFile()
        ' OpenMode.Output creates the file or truncates an existing one, so each use replaces the
        ' previous custom template. PrintLine writes the whole text followed by a line terminator.
        FileOpen(FileNumber, SupportFilePath & "CustomTemp.txt", OpenMode.Output)
        PrintLine(FileNumber, txtViewFile.Text)
        FileClose(FileNumber)

        MsgBox("Custom template made!")
        Exit Sub
ErrHandler:
        ' FileClose with no arguments closes every file opened through FileOpen, so the handle is
        ' released even when the error came before FileClose(FileNumber).
        FileClose()
        MsgBox("Unable to make custom template!")
    End Sub

    Public Sub mnuMkOwnTemp_Click(sender As Object, e As EventArgs) Handles mnuMkOwnTemp.Click
        Dim FileNumber As Short
        On Error GoTo ErrHandler
        FileNumber = FreeFile()
        ' This works like the custom template above but overwrites OwnershipTemp.txt instead.
        FileOpen(FileNumber, SupportFilePath & "OwnershipTemp.txt", OpenMode.Output)
        PrintLine(FileNumber, txtViewFile.Text)
        FileClose(FileNumber)

        MsgBox("Ownership template made!")
        Exit Sub
ErrHandler:
        FileClose()
        MsgBox("Unable to make ownership template!")
    End Sub

    Public Sub mnuNewConstructed_Click(sender As Object, e As EventArgs) Handles mnuNewConstructed.Click
        Dim strText As String
        ' The underscore in the phrase is inserted literally. Only the word MARK or STATION
        ' differs between the two branches, following blnUseMark as the other mark/station
        ' handlers do.
        If blnUseMark Then
            strText = "A NEW _ HAS BEEN CONSTRUCTED AT THE LOCATION OF THE MARK AS DETERMINED BY THE REFERENCE DISTANCES IN THE ORIGINAL DESCRIPTION."
            InsertTextString(strText)
        Else
            strText = "A NEW _ HAS BEEN CONSTRUCTED AT THE LOCATION OF THE STATION AS DETERMINED BY THE REFERENCE DISTANCES IN THE ORIGINAL DESCRIPTION."
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuNoDig_Click(sender As Object, e As EventArgs) Handles mnuNoDig.Click
        Dim strText As String
        If blnUseMark Then
            strText = "THE PROPERTY OWNER WOULD NOT ALLOW US TO DIG FOR THE MARK."
            InsertTextString(strText)
        Else
            strText = "THE PROPERTY OWNER WOULD NOT ALLOW US TO DIG FOR THE STATION."
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuNoEvidence_Click(sender As Object, e As EventArgs) Handles mnuNoEvidence.Click
        Dim strText As String
        If blnUseMark Then
            strText = "A THOROUGH SEARCH REVEALED NO EVIDENCE OF THE MARK."
            InsertTextString(strText)
        Else
            strText = "A THOROUGH SEARCH REVEALED NO EVIDENCE OF THE STATION."
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuNoLogo_Click(sender As Object, e As EventArgs) Handles mnuNoLogo.Click
        Dim strText As String

        strText = "NOTE-THERE IS NO LOGO ON THE DISK."


        InsertTextString(strText)
    End Sub

    Public Sub mnuNoteUnstamp_Click(sender As Object, e As EventArgs) Handles mnuNoteUnstamp.Click
        Dim strText As String

        strText = "NOTE-THE DISK IS NOT STAMPED."


        InsertTextString(strText)
    End Sub

    Public Sub mnuNumTowns_Click(sender As Object, e As EventArgs) Handles mnuNumTowns.Click
        Dim NumTowns As Short
        ' Pressing Cancel returns "", which Val makes 0, so 0 is saved. Input above 32767 makes
        ' CShort throw, and there is no handler for that here.
        NumTowns = CShort(Val(InputBox("Enter number of Towns:", , "3")))
        SaveSetting(My.Application.Info.Title, "Settings", "NumTowns", NumTowns.ToString)
    End Sub

    Public Sub mnuOnLeft_Click(sender As Object, e As EventArgs) Handles mnuOnLeft.Click
        Dim strText As String
        If blnUseMark Then
            strText = "TO THE MARK ON THE LEFT.  "
            InsertTextString(strText)
        Else
            strText = "TO THE STATION ON THE LEFT.  "
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuOnRight_Click(sender As Object, e As EventArgs) Handles mnuOnRight.Click
        Dim strText As String
        If blnUseMark Then
            strText = "TO THE MARK ON THE RIGHT.  "
            InsertTextString(strText)
        Else
            strText = "TO THE STATION ON THE RIGHT.  "
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuOwnDash_Click(sender As Object, e As EventArgs) Handles mnuOwnDash.Click
        Dim strText As String

        strText = "OWNERSHIP--"


        InsertTextString(strText)
    End Sub

    Public Sub mnuPaste_Click(sender As Object, e As EventArgs) Handles mnuPaste.Click
        ' The current selection is replaced by the clipboard text, and an empty clipboard just
        ' deletes it. The caret is then moved to the end of the whole text, not to the end of the
        ' paste.
        txtViewFile.SelectedText = My.Computer.Clipboard.GetText()
        txtViewFile.SelectionStart = Len(txtViewFile.Text)
    End Sub

    Public Sub mnuPost_Click(sender As Object, e As EventArgs) Handles mnuPost.Click
        Dim strText As String

        strText = "TO REACH FROM THE POST OFFICE IN "


        InsertTextString(strText)
    End Sub

    Public Sub mnuPriedOff_Click(sender As Object, e As EventArgs) Handles mnuPriedOff.Click
        Dim strText As String

        strText = "THE DISK HAS BEEN PRIED OFF OF ITS STEM."


        InsertTextString(strText)
    End Sub

    Public Sub mnuRecentLoc_Click(sender As Object, e As EventArgs) Handles mnuRecentLoc.Click
        Dim LocFile As String
        LocFile = ""
        Dim strText As String = ""
        On Error GoTo ErrHandler

        ' If Locations.txt is missing, the handler does nothing and shows no message. FTS fills
        ' strText with the text to insert, and LocFile is included in any error message.
        If File.Exists(gblAppDataFolder & "Locations.txt") Then
            FTS(gblAppDataFolder & "Locations.txt", strText, LocFile)
            InsertTextString(strText)
        End If


        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & LocFile)
    End Sub

    ''' <summary>
    ''' Joins repeated "THE MARK IS" or "THE STATION IS" sentences after the "TO REACH" paragraph
    ''' into one comma-separated sentence. The text is saved to strLastDTxt first.
    ''' </summary>
    Public Sub mnuRepTheStaIs_Click(sender As Object, e As EventArgs) Handles mnuRepTheStaIs.Click
        Dim R As Short
        Dim LookText, Text1, Text2 As String

        LookText = ""
        Text1 = ""
        Text2 = ""
        strLastDTxt = txtViewFile.Text
        ' InStr is 1-based and returns 0 when "TO REACH" is absent.
        R = InStr(1, txtViewFile.Text, "TO REACH")
        If blnUseMark Then
            LookText = "." & vbCrLf & vbCrLf & "THE MARK IS"
            ' R ends up one past the start of the first "THE MARK IS" after "TO REACH". Text1
            ' therefore keeps that first occurrence together with its preceding "." and line
            ' breaks, so only later occurrences are joined.
            If R > 0 Then R = InStr(R, txtViewFile.Text, "THE MARK IS") + 1
        Else
            LookText = "." & vbCrLf & vbCrLf & "THE STATION IS"
            If R > 0 Then R = InStr(R, txtViewFile.Text, "THE STATION IS") + 1
        End If

        ' Worked example: "ROAD.<CRLF><CRLF>THE MARK IS 10 FT N.<CRLF><CRLF>THE MARK IS 5 FT E."
        ' becomes "ROAD.<CRLF><CRLF>THE MARK IS 10 FT N, 5 FT E.". When "TO REACH" is absent, R is
        ' 0, Text1 is empty, and every occurrence is joined, including the first.
        Text1 = Strings.Left(txtViewFile.Text, R)
        Text2 = Mid(txtViewFile.Text, R + 1)
        Text2 = Replace(Text2, LookText, ",")
        ' Lines typed into the box end in LF alone on Mono (CR LF on Windows); both are joined.
        Text2 = Replace(Text2, Replace(LookText, vbCrLf, vbLf), ",")
        txtViewFile.Text = Text1 & Text2
    End Sub

    Public Sub mnuRoadWidened_Click(sender As Object, e As EventArgs) Handles mnuRoadWidened.Click
        Dim strText As String

        strText = "THE ROADWAY HAS BEEN WIDENED AND THE DISTANCE FALLS IN THE PAVED AREA."


        InsertTextString(strText)
    End Sub

    Public Sub mnuGoogleRtFromkml_Click(sender As Object, e As EventArgs) Handles mnuGoogleRtFromkml.Click
        Dim strText As String = ""
        Dim strLast As String = ""
        Dim strAppData As String = ""
        Dim strFN As String = ""
        Dim DirectionsText() As String
        Dim SearchRt() As String
        Dim AllText As String = ""
        Dim strLookedIn As String = ""
        ReDim DirectionsText(0)
        ReDim SearchRt(0)

        On Error GoTo errhandler
        ' Three locations are tried in order: the user application-data folder, then LocalLow,
        ' then Roaming under C:\Users\<user name>. The first file that exists is used.
        strAppData = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        If File.Exists(strAppData & "Google\GoogleEarth\myplaces.kml") Then
            strFN = strAppData & "Google\GoogleEarth\myplaces.kml"
        Else
            If File.Exists("C:\Users\" & GetUserName() & "\AppData\LocalLow\Google\GoogleEarth\myplaces.kml") Then
                strFN = "C:\Users\" & GetUserName() & "\AppData\LocalLow\Google\GoogleEarth\myplaces.kml"
            Else
                If File.Exists("C:\Users\" & GetUserName() & "\AppData\Roaming\Google\GoogleEarth\myplaces.kml") Then
                    strFN = "C:\Users\" & GetUserName() & "\AppData\Roaming\Google\GoogleEarth\myplaces.kml"
                Else
                    ' When none of the three exists, the message lists all the paths that were
                    ' checked.
                    strLookedIn = "Looked here: " & vbCrLf & strAppData & "Google\GoogleEarth\myplaces.kml"
                    strLookedIn = strLookedIn & vbCrLf & "C:\Users\" & GetUserName() & "\AppData\LocalLow\Google\GoogleEarth\myplaces.kml"
                    strLookedIn = strLookedIn & vbCrLf & "C:\Users\" & GetUserName() & "\AppData\Roaming\Google\GoogleEarth\myplaces.kml"
                    MsgBox("Unable to locate myplaces.kml file - " & strLookedIn)
                    Exit Sub
                End If
            End If
        End If

        'Load "Search Rt"
        If File.Exists(strFN) Then
            ' The text is saved to strLastDTxt and undo is enabled before anything is appended, so
            ' the appended route can be undone.
            strLastDTxt = txtViewFile.Text
            mnuUndo.Enabled = True
            ' FTA reads the file into the SearchRt array and reports a failure as a non-empty
            ' strText. That message is shown and nothing is appended.
            FTA(strFN, SearchRt, strLast, strText, False)
            If strText <> "" Then
                FileClose()
                MsgBox(strText)
                Exit Sub
            End If
            ' The station designation from frmDescription is passed along with the file lines.
            ' ParseGoogleRoute fills DirectionsText and again reports problems through strText.
            ParseGoogleRoute(frmDescription.txtDesignation.Text, SearchRt, DirectionsText, strText)
            If strText <> "" Then
                MsgBox(strText)
                Exit Sub
            End If
            AllText = Join(DirectionsText, vbCrLf)
            ' The route lines are joined with CR LF and appended after one line break.
            txtViewFile.Text = txtViewFile.Text & vbCrLf & AllText

        Else
            MsgBox(strFN & " - file not found!")
        End If


        Exit Sub
errhandler:
        FileClose()
        MsgBox(Err.Description)
    End Sub

    Public Sub mnuScrewCap_Click(sender As Object, e As EventArgs) Handles mnuScrewCap.Click
        Dim strText As String

        strText = "NOTE-ACCESS TO THE DATUM POINT IS THROUGH A 4-INCH PVC SCREW CAP."


        InsertTextString(strText)
    End Sub

    Public Sub mnuSearchNReplace_Click(sender As Object, e As EventArgs) Handles mnuSearchNReplace.Click
        On Error GoTo ErrHandler
        strLastDTxt = txtViewFile.Text
        ' The current text, and any selected text as the search term, are handed to frmDescEdit.
        ' This handler does not copy any text back after the dialog closes. It only clears the
        ' selection and enables undo.
        frmDescEdit.txtViewFile.Text = txtViewFile.Text
        frmDescEdit.txtFind.Text = txtViewFile.SelectedText
        frmDescEdit.ShowDialog(Me)
        txtViewFile.SelectionLength = 0
        mnuUndo.Enabled = True
        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbCrLf & "frmDescText.mnuSearchNReplace_Click")
    End Sub

    Public Sub mnuSelectAll_Click(sender As Object, e As EventArgs) Handles mnuSelectAll.Click
        txtViewFile.SelectionStart = 0
        txtViewFile.SelectionLength = Len(txtViewFile.Text)
    End Sub

    Public Sub mnuStandard_Click(sender As Object, e As EventArgs) Handles mnuStandard.Click
        Dim CoLat As Double
        Dim Longitud As Double
        Dim strText As String = ""
        Dim NumTowns As Short
        Dim TownFileName As String = ""

        ' The town file is chosen the same way as in mnuLocated. This handler does not convert
        ' east longitudes and does not check for blank fields. It takes the county and state from
        ' Desc rather than from the combo boxes.
        Select Case frmDescription.cboCountry.Text
            Case "CA"
                TownFileName = "CATowns.txt"
            Case "MX"
                TownFileName = "MXTowns.txt"
            Case Else
                TownFileName = "USTowns.txt"
        End Select

        NumTowns = CShort(Val(GetSetting(My.Application.Info.Title, "Settings", "NumTowns", "3")))
        Dim Coord As String = frmPosition.txtLatitude.Text
        CoLat = DMSToRad(Coord)
        If frmPosition.txtHemi1.Text = "S" Then CoLat = -CoLat
        Coord = frmPosition.txtLongitude.Text
        Longitud = DMSToRad(Coord)
        ApproxLocation(CoLat, Longitud, strText, NumTowns, Desc.County, Desc.State, TownFileName)
        ' When no towns are found, an empty string is inserted in place of the sentence, and the
        ' rest of the standard text is still added.
        If strText = "No towns" Then strText = ""
        InsertTextString(strText)
        ' Do standard back line:
        Coord = "OWNERSHIP--ROAD RIGHT-OF-WAY." & vbCrLf & vbCrLf
        InsertTextString(Coord)

        Coord = "TO REACH FROM THE INTERSECTION OF " & vbCrLf & vbCrLf
        InsertTextString(Coord)
        If blnUseMark Then
            Coord = "TO THE MARK ON THE "
            InsertTextString(Coord)
        Else
            Coord = "TO THE STATION ON THE "
            InsertTextString(Coord)
        End If

    End Sub

    Public Sub mnuStructRem_Click(sender As Object, e As EventArgs) Handles mnuStructRem.Click
        Dim strText As String
        If blnUseMark Then
            strText = "THE STRUCTURE INTO WHICH THE MARK WAS SET HAS BEEN REMOVED."
            InsertTextString(strText)
        Else
            strText = "THE STRUCTURE INTO WHICH THE STATION WAS SET HAS BEEN REMOVED."
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuStructReplaced_Click(sender As Object, e As EventArgs) Handles mnuStructReplaced.Click
        Dim strText As String
        If blnUseMark Then
            strText = "THE STRUCTURE INTO WHICH THE MARK WAS SET HAS BEEN REPLACED."
            InsertTextString(strText)
        Else
            strText = "THE STRUCTURE INTO WHICH THE STATION WAS SET HAS BEEN REPLACED."
            InsertTextString(strText)
        End If
    End Sub

    Public Sub mnuToReachBridge_Click(sender As Object, e As EventArgs) Handles mnuToReachBridge.Click
        Dim strText As String

        strText = "TO REACH FROM THE  END OF THE BRIDGE OVER"

        InsertTextString(strText)
    End Sub

    Public Sub mnuTurnByTurn_Click(sender As Object, e As EventArgs) Handles mnuTurnByTurn.Click
        Dim strErrMsg, strText As String

        strText = ""
        ' The text is saved for undo first. The current text goes into TurnByTurn through
        ' strErrMsg, and whatever TurnByTurn leaves in strText, even if empty, replaces the whole
        ' text.
        strLastDTxt = txtViewFile.Text
        mnuUndo.Enabled = True
        strErrMsg = txtViewFile.Text
        TurnByTurn(strErrMsg, strText)
        txtViewFile.Text = strText
    End Sub
End Class
