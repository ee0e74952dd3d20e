' Fills blank fields of every record in the open .des file from data fetched for the file's PIDs,
' then rewrites those records in place. GetMissingData first gathers PIDs with GetAllPids, then
' fetches IDB fields, the photo list and, if the user agrees, historical text, and stops with
' ErrMsg set at the first failure. It then reads each fixed-length record into the shared Desc
' structure, patches it from the IDB line with the same PID, and writes it back to the same record
' number. Record 1 gets only fixed header values. Afterwards nulls are removed and the file is
' compressed and reindexed, in that order.
Partial Friend Class frmMain
    Inherits Form

    Private Sub GetMissingData(ByRef ErrMsg As String)
        'Populates missing data in desc file
        Dim ri() As String
        Dim hLines() As String
        Dim idbLines() As String
        Dim photoLines() As String
        Dim pLines() As String
        Dim pidList() As String
        Dim GetText As Boolean
        Dim hRating() As String
        Dim FndPid As Boolean
        Dim FileHandle As Short
        Dim iPCnt As Short
        Dim TotRecs As Integer
        Dim RecIn As Integer
        Dim RecLen As Integer
        Dim rTxtLines As String = ""
        Dim AllPids As String = ""
        Dim FirstPid As String = ""
        Dim colnPid As String = ""

        ' With no file open, ErrMsg goes back to the caller through ByRef and nothing is fetched
        ' or touched.
        If DesFile = "" Then
            ErrMsg = "Please open a .des file"
            Exit Sub
        End If

        ' The record size is the size of the Desc structure, so the count assumes the file holds
        ' only whole Desc records; the quotient is rounded when stored in the Integer.
        RecLen = Len(Desc)
        TotRecs = FileLen(DesFile) / RecLen
        FileHandle = FreeFile()

        PB.Maximum = TotRecs
        PB.Value = 0
        PB.Visible = True
        frmDescription.LoadSSNBox()
        Refresh()
        sbStatusBar.Items(0).Text = "Finding pids ..."
        ' pLines from here is the input to every later fetch; every fetch stops the method before
        ' the file is opened, so a failure leaves the file unchanged.
        GetAllPids(DesFile, pidList, pLines, FirstPid, ErrMsg, False)
        If ErrMsg <> "" Then Exit Sub
        sbStatusBar.Items(0).Text = "Retrieving data ..."
        'get phot, history, other data
        GetIDBDataForAllJson(pLines, idbLines, gblTimeOut, ErrMsg, True)
        If ErrMsg <> "" Then Exit Sub
        GetIntPhotoListForAll(pLines, photoLines, 30, ErrMsg, True, False)
        If ErrMsg <> "" Then Exit Sub
        ' Photo PIDs are joined with spaces so that one InStr call per record can test membership.
        AllPids = Join(photoLines, " ")
        If MsgBox("Get historical text for all PIDs?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            GetText = True
            sbStatusBar.Items(0).Text = "Retrieving text ..."
            GetIntHistTextForAll(pLines, hLines, gblTimeOut, ErrMsg, True)
            If ErrMsg <> "" Then Exit Sub
            ' Sets the progress bar back to the record count so that the record loop's progress
            ' matches record numbers.
            PB.Maximum = TotRecs
        End If

        FileOpen(FileHandle, DesFile, OpenMode.Random, , , RecLen)
        For RecIn = 1 To TotRecs
            ClearDescVariable()
            FileGet(FileHandle, Desc, RecIn)
            ' Record 1 is handled as a header: it gets fixed datum and text values, is written
            ' back, and skips all PID matching and the progress update.
            If RecIn = 1 Then
                Desc.HDat = "83"
                Desc.VDatum = "88"
                Desc.DescriptiveText = Space(51) & "AMAP   NORTHWIND MAPPING OFFICE" & Space(56) & "AIDB UPDATES"
                FilePut(FileHandle, Desc, RecIn)
                GoTo BotOfLoop1
            End If
            ' DRCode and RecCode follow the record's stored Condition, read before Condition is
            ' replaced from IDB below; like the Photo flag, they are saved only if a matching IDB
            ' line is found, because the only FilePut for these records is inside that branch.
            If Desc.Condition = "N" Then
                Desc.DRCode = "N"
                Desc.RecCode = "N"
            Else
                Desc.DRCode = "R"
                Desc.RecCode = "M"
            End If
            ' This is a substring test, so a PID that is part of a longer entry in AllPids also
            ' counts as having a photo.
            If InStr(AllPids, Desc.Pid) > 0 Then
                Desc.Photo = "Y"
            Else
                Desc.Photo = "N"
            End If
            FndPid = False
            ' Only lines that contain "|" are split; field 4 holds the PID. On a match, ri keeps
            ' that line's fields for all the filling below.
            For iPCnt = LBound(idbLines) To UBound(idbLines)
                If InStr(idbLines(iPCnt), "|") > 0 Then
                    ri = Split(idbLines(iPCnt), "|")
                    If ri(4) = Desc.Pid Then
                        FndPid = True
                        Exit For
                    End If
                End If
            Next iPCnt
            If ErrMsg = "" And FndPid Then
                'Do for all records, 2008-06-18
                If Trim(RemNull(Desc.UID)) = "" Then Desc.UID = ri(1)
                If Trim(RemNull(Desc.Designation)) = "" Then Desc.Designation = ri(2)
                If Trim(RemNull(Desc.Alias_Renamed)) = "" Then Desc.Alias_Renamed = ri(5)
                If Trim(RemNull(Desc.Country)) = "" Then Desc.Country = ri(6)
                If Trim(RemNull(Desc.State)) = "" Then Desc.State = ri(7)
                If Trim(RemNull(Desc.County)) = "" Then Desc.County = ri(8)
                If Trim(RemNull(Desc.MonAgcySymbol)) = "" Then Desc.MonAgcySymbol = ri(9)
                Desc.MonDate = ri(10)
                Desc.RcvrDate = ri(11)
                Desc.RcvrAgcySymbol = ri(12)
                Desc.Condition = ri(13)
                Desc.Satellite = ri(14)
                If Trim(RemNull(Desc.SurfMkr)) = "" Then Desc.SurfMkr = ri(15)
                ' Sets a default SurfCat from the marker letter; the checks after this can still
                ' override it.
                Select Case Trim(RemNull(Desc.SurfMkr))
                    Case "A", "B", "C", "E", "G", "H", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "X", "Y", "Z"
                        Desc.SurfCat = "O"
                    Case "F", "I"
                        Desc.SurfCat = "R"
                    Case "W"
                        Desc.SurfCat = "O"
                        If Trim(RemNull(Desc.SurfSet)) = "" Then Desc.SurfSet = "00"
                    Case Else
                        Desc.SurfCat = "O"
                End Select
                If Strings.Left(ri(15), 1) = "D" And ri(15) <> "DP" Then
                    Desc.SurfCat = "D"
                ElseIf Strings.Left(ri(15), 1) = "I" Or Strings.Left(ri(15), 1) = "F" Then
                    Desc.SurfCat = "R"
                ElseIf Val(ri(15)) > 0 Or Val(Desc.SurfMkr) > 0 Then
                    Desc.SurfCat = "L"
                End If
                If Trim(RemNull(Desc.SurfMag)) = "" Then Desc.SurfMag = ri(16)
                If Trim(RemNull(Desc.StabOver)) = "" Then Desc.StabOver = ri(17)
                If Trim(RemNull(Desc.SurfSet)) = "" Then Desc.SurfSet = Fmt(ri(18), "00")
                ' Removes the "CONCRETE " prefix from the IDB phrase and from the stored phrase,
                ' so that "CONCRETE SEAWALL" becomes "SEAWALL" before the SurfSet tests below
                ' match on bare words.
                Select Case Trim(RemNull(ri(19)))
                    Case "CONCRETE PAD", "CONCRETE PATIO", "CONCRETE BULKHEAD", "CONCRETE WINGWALL", "CONCRETE SEAWALL", "CONCRETE SIDEWALK", "CONCRETE WALK", "CONCRETE APRON", "CONCRETE HEADWALL", "CONCRETE FOOTING", "CONCRETE BRIDGE CURB", "CONCRETE CURB", "CONCRETE PLATFORM", "CONCRETE STEP", "CONCRETE CURBING", "CONCRETE DOC", "CONCRETE PIER", "CONCRETE CULVERT", "CONCRETE BOX CULVERT", "CONCRETE DRIVEWAY", "CONCRETE BLOCK", "CONCRET PORCH"
                        ri(19) = Replace(ri(19), "CONCRETE ", "", 1)
                End Select
                Select Case Trim(RemNull(Desc.SurfSetPhrase))
                    Case "CONCRETE PAD", "CONCRETE PATIO", "CONCRETE BULKHEAD", "CONCRETE WINGWALL", "CONCRETE SEAWALL", "CONCRETE SIDEWALK", "CONCRETE WALK", "CONCRETE APRON", "CONCRETE HEADWALL", "CONCRETE FOOTING", "CONCRETE BRIDGE CURB", "CONCRETE CURB", "CONCRETE PLATFORM", "CONCRETE STEP", "CONCRETE CURBING", "CONCRETE DOC", "CONCRETE PIER", "CONCRETE CULVERT", "CONCRETE BOX CULVERT", "CONCRETE DRIVEWAY", "CONCRETE BLOCK", "CONCRET PORCH"
                        Desc.SurfSetPhrase = Replace(Desc.SurfSetPhrase, "CONCRETE ", "", 1)
                End Select
                If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                ' A 37 setting on a seawall or bulkhead is recoded to 32; the Select below then
                ' takes the "32" branch and sets StabOver "C" again.
                If Desc.SurfSet = "37" Then
                    Select Case Desc.SurfSetPhrase
                        Case "SEAWALL", "BULKHEAD"
                            Desc.SurfSet = "32"
                            Desc.StabOver = "C"
                    End Select
                End If
                ' Only one branch runs. For example, "7" becomes "07" but does not get the "07"
                ' handling for the phrase and StabOver in this pass.
                Select Case Desc.SurfSet
                    Case "7"
                        Desc.SurfSet = "07"
                    Case "9"
                        Desc.SurfSet = "09"
                    Case "07", "16"
                        ' For these settings the phrase is cleared; "!" is set in its place only
                        ' when IDB had phrase text.
                        Desc.SurfSetPhrase = ""
                        If Trim(ri(19)) <> "" Then Desc.SurfSetPhrase = "!"
                        Desc.StabOver = "C"
                    Case "09", "15", "17", "21"
                        Desc.SurfSetPhrase = ""
                        If Trim(ri(19)) <> "" Then Desc.SurfSetPhrase = "!"
                        Desc.StabOver = "D"
                    Case "30"
                        ' A generic setting of 30 is refined to a more specific code from the
                        ' phrase, and StabOver follows the new code.
                        Select Case Trim(Desc.SurfSetPhrase)
                            Case "UNDERGROUND TILE", "STONE", "UNDERGROUND STONE"
                                Desc.SurfSet = "31"
                                Desc.StabOver = "D"
                            Case "LARGE BOX CULVERT"
                                Desc.SurfSet = "34"
                                Desc.StabOver = "C"
                            Case "STEP", "STEPS", "CURB", "STREET", "DRIVEWAY", "GUTTER", "PATIO", "PORCH"
                                Desc.SurfSet = "31"
                                Desc.StabOver = "D"
                            Case "FLAG POLE BASE", "SEMAPHORE BASE", "WATER TANK FOOTING", "TOWER BASE", "FLAGPOLE BASE"
                                Desc.SurfSet = "35"
                                Desc.StabOver = "C"
                            Case "TREE", "OAK TREE", "PINE TREE", "MAPLE TREE", "PALM TREE", "CYPRESS TREE", "STUMP", "WOODEN POLE"
                                Desc.SurfSet = "33"
                                Desc.StabOver = "D"
                            Case Else
                                If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                        End Select
                    Case "31"
                        If Desc.SurfSetPhrase = "SEMAPHORE" Then
                            Desc.SurfSet = "35"
                            Desc.StabOver = "C"
                        End If
                        If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                    Case "33"
                        Desc.StabOver = "D"
                        If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                    Case "32", "34", "35"
                        Desc.StabOver = "C"
                        If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                    Case "36", "37", "38", "39"
                        Desc.StabOver = "B"
                        If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                    Case "40", "41"
                        Desc.StabOver = "A"
                        If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                    ' These bounds are compared as strings, so any SurfSet that sorts between them
                    ' matches, for example "47" or "5".
                    Case "46" To "50", "56" To "60"
                        Desc.SurfSetPhrase = ""
                        If Trim(ri(19)) <> "" Then Desc.SurfSetPhrase = "!"
                    Case "66"
                        Desc.SurfSetPhrase = ""
                        If Trim(ri(19)) <> "" Then Desc.SurfSetPhrase = "!"
                        Desc.StabOver = "A"
                    Case "80"
                        Desc.SurfSetPhrase = ""
                        If Trim(ri(19)) <> "" Then Desc.SurfSetPhrase = "!"
                        Desc.StabOver = "C"
                    Case Else
                        If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then Desc.SurfSetPhrase = ri(19)
                End Select
                ' Condition here is the IDB value just copied in.
                If Trim(RemNull(Desc.SurfSet)) = "" And Desc.Condition = "Z" Then Desc.SurfSet = "00"
                If Trim(RemNull(Desc.LogoAgcyCode)) = "" Then Desc.LogoAgcyCode = ri(20)
                ' "NONE" from either source is stored as "!".
                If Trim(RemNull(Desc.LogoAgcyCode)) = "NONE" Then Desc.LogoAgcyCode = "!"
                If Trim(RemNull(Desc.Stamping)) = "" Then Desc.Stamping = ri(21)
                If Trim(RemNull(Desc.UdgMkr)) = "" Then Desc.UdgMkr = ri(22)
                If Trim(RemNull(Desc.UdgMag)) = "" Then Desc.UdgMag = ri(23)
                If Trim(RemNull(Desc.UdgStab)) = "" Then Desc.UdgStab = ri(24)
                If Trim(RemNull(Desc.UdgSet)) = "" Then Desc.UdgSet = ri(25)
                If Trim(RemNull(Desc.UdgSetDate)) = "" Then Desc.UdgSetDate = ri(26)
                If Trim(RemNull(Desc.RPDepth)) = "" Then Desc.RPDepth = ri(27)
                ' The unit is set whenever a depth is present, whether it was already in the
                ' record or came from IDB.
                If Trim(RemNull(Desc.RPDepth)) <> "" Then Desc.RPUnits = "M"
                If Trim(RemNull(Desc.SleeveDepth)) = "" Then Desc.SleeveDepth = ri(28)
                If Trim(RemNull(Desc.SleeveDepth)) <> "" Then Desc.SlDepthUnits = "M"
                ' The first character of each IDB coordinate is the hemisphere and the rest is the
                ' value; a value such as "N38.5" gives Hemi1 "N" and Lat27 "38.5".
                If Trim(RemNull(Desc.Lat27)) = "" Then
                    Desc.Hemi1 = Strings.Left(ri(29), 1)
                    Desc.Lat27 = Mid(ri(29), 2)
                    Desc.Hemi2 = Strings.Left(ri(30), 1)
                    Desc.Lon27 = Mid(ri(30), 2)
                End If
                If Trim(RemNull(Desc.Latitude)) = "" Then
                    Desc.Latitude = Mid(ri(31), 2)
                    Desc.Longitude = Mid(ri(32), 2)
                End If
                ' Hemispheres still blank are taken from the second coordinate pair, and default
                ' to N and W if IDB gives none.
                If Trim(RemNull(Desc.Hemi1)) = "" Then
                    Desc.Hemi1 = Strings.Left(ri(31), 1)
                End If
                If Trim(RemNull(Desc.Hemi2)) = "" Then
                    Desc.Hemi2 = Strings.Left(ri(32), 1)
                End If
                If Trim(RemNull(Desc.Hemi1)) = "" Then Desc.Hemi1 = "N"
                If Trim(RemNull(Desc.Hemi2)) = "" Then Desc.Hemi2 = "W"
                If Trim(RemNull(Desc.HSource)) = "" Then Desc.HSource = ri(33)
                If Trim(RemNull(Desc.HOrder)) = "" Then Desc.HOrder = ri(34)
                If Trim(RemNull(Desc.HTech)) = "" Then Desc.HTech = ri(35)
                If Trim(RemNull(Desc.RFP)) = "" Then Desc.RFP = ri(36)
                ' Height and its CM unit are set together, and only when IDB actually has a
                ' height.
                If Trim(RemNull(Desc.RFPHeight)) = "" And Trim(ri(37)) <> "" Then
                    Desc.RFPHeight = ri(37)
                    Desc.RFPUnits = "CM"
                End If
                Desc.HDat = "83"
                'history text
                If GetText Then
                    ' Builds one headed block per history line whose first six characters equal
                    ' the PID, in hLines order.
                    rTxtLines = ""
                    colnPid = ""
                    For iPCnt = LBound(hLines) To UBound(hLines)
                        If Desc.Pid = Strings.Left(hLines(iPCnt), 6) Then
                            hRating = Split(hLines(iPCnt), "|")
                            rTxtLines = rTxtLines & "---------- Report Date: " & hRating(1) & "  Cond: " & hRating(2)
                            rTxtLines = rTxtLines & "  Agency: " & hRating(3) & "  COP: " & hRating(4) & " ----------" & vbCrLf & vbCrLf
                            ' Each match overwrites colnPid, so RcvrCOP ends up holding the COP of
                            ' the last matching line.
                            colnPid = hRating(4)
                            If hRating(5) <> "" Then rTxtLines = rTxtLines & hRating(5) & vbCrLf & vbCrLf & vbCrLf
                        End If
                    Next iPCnt
                    Desc.RcvrCOP = colnPid
                    ' Only the last 4900 characters are kept, which keeps the blocks at the end of
                    ' the list and drops text from the start.
                    If Len(rTxtLines) > 4900 Then rTxtLines = Strings.Right(rTxtLines, 4900)
                    Desc.HistoricalText = rTxtLines
                End If
                FilePut(FileHandle, Desc, RecIn)
            End If
            ' The guard keeps Value from going past Maximum.
            If RecIn <= PB.Maximum Then PB.Value = RecIn
BotOfLoop1:
        Next RecIn
        FileClose(FileHandle)
        ' Nulls are removed only after the file is closed, then Compress runs; ReIndex runs only
        ' if Compress returned no error.
        RemNullInDesFile()
        sbStatusBar.Items(0).Text = ""
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Compress(DesFile, ErrMsg)
        If ErrMsg <> "" Then Exit Sub
        ReIndex(DesFile, ErrMsg)
    End Sub

End Class
