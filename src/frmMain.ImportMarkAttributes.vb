' Imports one or more pipe-delimited text files of mark attributes into the random-access
' description file DesFile, one fixed-length Desc record per mark. The click handler picks the
' files, asks whether unknown PIDs may become new marks, and then hands off to
' ImportMkAttribFiles. That routine first scans the existing records to find the highest SSN and
' to build a space-separated PID list in record order. It then reads each file line by line and,
' depending on the file's seven-character ending, writes fields into the record of the line's PID.
' It builds a per-file count of created and updated points in strReport, and returns a read
' failure through strExtent so the handler can show it.
Imports System.IO
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	Private Sub mnuNGSToolsImportMkAttribFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNGSToolsImportMkAttribFiles.Click
        Dim LineOfData As String = ""
        Dim LineAry() As String
        Dim TempAry() As String
		Dim strExtent As String = ""
		Dim Ctr As Integer
		Dim SSNReturn As Short
		Dim FileNum As Short
		Dim NewRec As Short
		Dim CrdRecSize As Short = Len(Desc)
		Dim NewSSN As Short
        Dim strReport As String = ""
		Dim strCountry As String = ""
		Dim CurFile As String = ""
        Dim strO As String = ""
		Dim strPidList As String = Space(14)
		Dim strID As String = ""
		Dim blnAllowNew As Boolean
        Dim NewPnts As Short
        Dim UpdatedPnts As Short


        On Error GoTo ERR1
        With OFD1
            .Filter = "Text Files (*.txt)|*.txt"
            .Title = "Open Delimited Text File"
            .FileName = ""
            ' The last folder is read from the same settings key that ImportMkAttribFiles writes
            ' for each imported file, so the dialog reopens where the previous import was made.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LasttxtDirectory")
            .DefaultExt = "txt"
            .Multiselect = True

            .ShowDialog()
        End With

        ' The answer is asked once and applies to every selected file.
        If MsgBox("Create New points?", MsgBoxStyle.YesNo, "Import Mark Attribute Files") = MsgBoxResult.Yes Then
            blnAllowNew = True
        Else
            blnAllowNew = False
        End If

        ImportMkAttribFiles(OFD1.FileNames, blnAllowNew, strReport, strExtent)
        ' A read failure is reported through strExtent rather than raised, so it is routed to the
        ' same error display by hand.
        If strExtent <> "" Then GoTo ERR1
        MsgBox(strReport)
        Exit Sub
ERR1:
        ' FileClose with no arguments closes every open file; this matters because
        ' ImportMkAttribFiles exits at its FTA check with DesFile still open.
        FileClose()
        ' The progress bar may have been left visible by an import that stopped partway.
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & strExtent, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strExtent, Me.Name, sender.name)
    End Sub

    ''' <summary>Import > Mk Attribute File(s): each PID|Variable|Value line of the files sets the
    ''' attribute that the file's ending names in the mark of that PID (a new mark when
    ''' blnAllowNew); strReport counts them. A file that cannot be read stops with strExtent.</summary>
    Friend Sub ImportMkAttribFiles(ByVal FileNames() As String, ByVal blnAllowNew As Boolean, ByRef strReport As String, ByRef strExtent As String)
        Dim LineOfData As String = ""
        Dim LineAry() As String
        Dim TempAry() As String
        Dim Ctr As Integer
        Dim SSNReturn As Short
        Dim FileNum As Short
        Dim NewRec As Short
        Dim CrdRecSize As Short = Len(Desc)
        Dim NewSSN As Short
        Dim strCountry As String = ""
        Dim CurFile As String = ""
        Dim strO As String = ""
        Dim strPidList As String = Space(14)
        Dim strID As String = ""
        Dim NewPnts As Short
        Dim UpdatedPnts As Short

        'Find out the highest SSN
        SSNReturn = FileLen(DesFile) / CrdRecSize
        FileNum = FreeFile
        ' Each record number addresses one Desc-sized slot, so FileGet and FilePut below read and
        ' overwrite whole records in place.
        FileOpen(FileNum, DesFile, OpenMode.Random, , , CrdRecSize)
        ' With fewer than two records there is no mark to read, so the PID list keeps only its
        ' padding and new SSNs start at 1.
        If SSNReturn < 2 Then
            HighSSN = 0
        Else
            HighSSN = 0
            For NewRec = 2 To SSNReturn
                FileGet(FileNum, Desc, NewRec)
                NewSSN = Val(Desc.SSNum)
                If NewSSN > HighSSN Then
                    HighSSN = NewSSN
                End If
                ' RecordNumber is the shared map from SSN to record number, kept up to date for
                ' the existing records.
                RecordNumber(NewSSN) = NewRec
                strPidList = strPidList & Desc.Pid & " "
            Next
        End If


        For Each CurFile In FileNames
            NewPnts = 0
            UpdatedPnts = 0
            ' The folder is saved for every file, so after a multi-file import the last file's
            ' folder is the one remembered.
            SaveSetting(My.Application.Info.Title, "Settings", "LasttxtDirectory", Path.GetDirectoryName(CurFile) & "\") 'Save path to txt file
            sbStatusBar.Items(0).Text = "Importing data from " & CurFile
            ' FTA fills LineAry with the file's lines; a non-empty strExtent afterwards ends the
            ' whole import, leaving DesFile open for the caller's FileClose.
            FTA(CurFile, LineAry, strO, strExtent, False)
            If strExtent <> "" Then Exit Sub

            ' The maximum is the line count, and PB.Value is set to Ctr + 1, so the bar reaches
            ' full on the last line.
            PB.Maximum = UBound(LineAry) + 1
            PB.Visible = True
            For Ctr = LBound(LineAry) To UBound(LineAry)
                ' Clearing strExtent on each line means a finished import returns it empty, and
                ' the caller then shows the report instead of an error.
                strExtent = ""
                ' Upper-casing the line lets the literal comparisons below ("HH1", "NONE",
                ' phrases) match whatever case the file uses; the file name in CurFile is not
                ' upper-cased.
                LineOfData = UCase(LineAry(Ctr))
                ' Blank lines, lines starting with "#" and lines without a pipe are skipped and do
                ' not move the progress bar.
                If Trim(LineOfData) <> "" And Microsoft.VisualBasic.Left(LineOfData, 1) <> "#" And InStr(1, LineOfData, "|") > 0 Then 'Setup as PID|Variable|Value1|value2
                    TempAry = Split(LineOfData, "|")
                    strID = TempAry(0)
                    If isValidPID(strID) Then
                        ' A PID counts as known when it appears anywhere in the space-separated
                        ' list, which also holds PIDs created earlier in this run, so later lines
                        ' and files update those marks instead of creating them again.
                        If InStr(1, strPidList, strID) = 0 And blnAllowNew = True Then
                            strPidList = strPidList & strID & " "
                            ClearDescVariable()
                            ' The new SSN is one above the highest seen so far and is formatted to
                            ' four digits; for example, HighSSN 57 gives "0058".
                            NewSSN = HighSSN + 1
                            HighSSN = NewSSN
                            Desc.SSNum = NewSSN.ToString("0000")
                            Desc.DRCode = "R"
                            Desc.RecCode = "M"
                            Desc.Pid = strID
                            ' The new record goes after the last one; with 100 records in the
                            ' file, NewRec is 101.
                            NewRec = (LOF(FileNum) / CrdRecSize) + 1
                            NewPnts += 1
                        Else
                            If InStr(1, strPidList, strID) > 0 Then
                                ' When each listed PID plus its trailing space is seven
                                ' characters, this maps a match back to its record: a PID starting
                                ' at position 15 gives (15 - 1) / 7 = 2, and one starting at 22
                                ' gives 3.
                                NewRec = (InStr(1, strPidList, strID) - 1) / 7
                                ClearDescVariable()
                                FileGet(FileNum, Desc, NewRec)
                                UpdatedPnts += 1
                            Else
                                NewRec = 0 'Don't add new points so set NewRec to zero
                            End If
                        End If
                        ' Zero marks a line to skip, and record 1 is never written.
                        If NewRec > 1 Then
                            Select Case Microsoft.VisualBasic.Right(CurFile, 7)
                                Case "-ct.txt"
                                    ' Each branch first checks that the loaded or new record
                                    ' really holds this line's PID before changing it.
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.State = TempAry(4)
                                        ' GetStateCo fills strCountry from the state and the sixth
                                        ' field; the variable is emptied afterwards so that a
                                        ' value cannot carry over to the next line.
                                        GetStateCo(Trim(Desc.State), strCountry, TempAry(5)) 'County
                                        Desc.County = Trim(strCountry)
                                        strCountry = ""
                                    End If
                                Case "-dn.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.Designation = TempAry(2)
                                    End If

                                Case "-fp.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.RFP = TempAry(2)
                                        ' The height and its "CM" units are set only when the line
                                        ' has exactly four fields.
                                        If UBound(TempAry) = 3 Then
                                            Desc.RFPHeight = TempAry(3)
                                            Desc.RFPUnits = "CM"
                                        End If
                                    End If
                                Case "-hh.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        ' The first character of each coordinate field becomes the
                                        ' hemisphere, and the rest becomes the value.
                                        Desc.Hemi1 = Microsoft.VisualBasic.Left(TempAry(2), 1)
                                        Desc.Hemi2 = Microsoft.VisualBasic.Left(TempAry(3), 1)
                                        ' The fifth field chooses between two layouts: "HH1" pads
                                        ' the coordinates with three spaces and sets HTech to "X",
                                        ' while "HH2" pads them with four and sets "W". Any other
                                        ' value leaves the coordinates untouched.
                                        If TempAry(4) = "HH1" Then
                                            Desc.Latitude = Mid(TempAry(2), 2) & Space(3)
                                            Desc.Longitude = Mid(TempAry(3), 2) & Space(3)
                                            Desc.HDat = "83"
                                            Desc.HSource = "O"
                                            Desc.HOrder = "4"
                                            Desc.HTech = "X"
                                        ElseIf TempAry(4) = "HH2" Then
                                            Desc.Latitude = Mid(TempAry(2), 2) & Space(4)
                                            Desc.Longitude = Mid(TempAry(3), 2) & Space(4)
                                            Desc.HDat = "83"
                                            Desc.HSource = "O"
                                            Desc.HOrder = "4"
                                            Desc.HTech = "W"
                                        End If
                                    End If
                                Case "-lc.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.LogoAgcyCode = TempAry(2)
                                        If TempAry(2) = "NONE" Then Desc.LogoAgcyCode = "!"
                                    End If
                                Case "-mt.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.SurfMkr = TempAry(2)
                                        Select Case Trim(Desc.SurfMkr)
                                            ' Codes are grouped into categories "D", "R" and "O";
                                            ' a numeric code above zero gets "L", and anything
                                            ' else leaves SurfCat as it was loaded or cleared.
                                            Case "DA", "DB", "DD", "DE", "DG", "DH", "DJ", "DK", "DM", "DO", "DQ", "DR", "DS", "DT", "DU", "DV", "DW", "DZ"
                                                Desc.SurfCat = "D"
                                            Case "F", "I"
                                                Desc.SurfCat = "R"
                                            Case "A", "B", "C", "E", "G", "H", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                                                Desc.SurfCat = "O"
                                            Case Else
                                                If Val(Desc.SurfMkr) > 0 Then Desc.SurfCat = "L" 'Limestone
                                        End Select
                                    End If
                                Case "-rp.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        ' Unlike the other branches, this one takes its value from
                                        ' the second field, and the sleeve depth from the third
                                        ' field when that field exists.
                                        Desc.RPUnits = "MT"
                                        Desc.RPDepth = TempAry(1)
                                        If UBound(TempAry) > 1 Then
                                            Desc.SlDepthUnits = "MT"
                                            Desc.SleeveDepth = TempAry(2)
                                        End If
                                    End If
                                Case "-sc.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.SurfSet = TempAry(2)
                                        ' Single-digit codes are padded to two digits so that they
                                        ' match the two-digit cases in the Select below.
                                        If Trim(RemNull(Desc.SurfSet)) = "2" Then Desc.SurfSet = "02"
                                        If Trim(RemNull(Desc.SurfSet)) = "4" Then Desc.SurfSet = "04"
                                        If Trim(RemNull(Desc.SurfSet)) = "7" Then Desc.SurfSet = "07"
                                        If Trim(RemNull(Desc.SurfSet)) = "9" Then Desc.SurfSet = "09"
                                        'First set StabOver and other default values for SurfSet
                                        Select Case Desc.SurfSet
                                            Case "66", "40", "41"
                                                Desc.StabOver = "A"
                                                If Desc.SurfSet = "66" Then Desc.SurfSetPhrase = ""
                                            Case "36", "37", "38", "39", "46", "47", "48", "49", "50", "55", "56", "65"
                                                Desc.StabOver = "B"
                                                If Desc.SurfSet = "39" Then Desc.SurfSetPhrase = ""
                                            Case "07", "32", "34", "35", "80"
                                                Desc.StabOver = "C"
                                                If Desc.SurfSet = "07" Or Desc.SurfSetPhrase = "80" Then Desc.SurfSetPhrase = ""
                                            Case "02", "04", "09", "15", "17", "30", "31", "33"
                                                Desc.StabOver = "D"
                                                If Desc.SurfSet = "09" Then Desc.SurfSetPhrase = ""
                                        End Select
                                        'Next set SurfSetPhrase only if Ubound = 3 else keep the default value
                                        If UBound(TempAry) = 3 Then Desc.SurfSetPhrase = TempAry(3)
                                        ' A recognised phrase overrides the setting code and
                                        ' stability chosen above; for example, "CURB" forces
                                        ' SurfSet "31" with stability "D" whatever the third field
                                        ' held.
                                        Select Case Trim(Desc.SurfSetPhrase)
                                            Case "STONE POST", "LIMESTONE POST", "STONE MONUMENT"
                                                Desc.SurfSet = "09"
                                                Desc.StabOver = "D"
                                                Desc.SurfSetPhrase = ""
                                            Case "SIDEWALK", "WALK", "CURB", "APRON", "STEP", "GUTTER", "SLAB", "STORM DRAIN", "CATCH BASIN"
                                                Desc.SurfSet = "31"
                                                Desc.StabOver = "D"
                                            Case "TREE", "TREE STUMP", "STUMP", "OAK TREE", "OAK TREE ROOT", "MAPLE TREE", "MAPLE TREE ROOT", "WOOD PILIING", "TREE ROOT", "PINE TREE", "SPRUCE TREE", "FIR TREE", "CEDAR TREE", "BIRCH TREE", "LONE PINE TREE", "PINE TREE ROOT"
                                                Desc.SurfSet = "33"
                                                Desc.StabOver = "D"
                                            Case "CULVERT HEADWALL", "SEAWALL", "BULKHEAD"
                                                Desc.SurfSet = "32"
                                                Desc.StabOver = "C"
                                            Case "SEMAPHORE", "SIGNAL BASE", "FLAGPOLE BASE", "SEMAPHORE BASE", "MONUMENT BASE"
                                                Desc.SurfSet = "35"
                                                Desc.StabOver = "C"
                                            Case "BRIDGE", "BRIDGE CURB", "BRIDGE SIDEWALK", "BRIDGE WALKWAY", "BRIDGE DECK", "BRIDGE RAIL", "BRIDGE PARAPET"
                                                Desc.SurfSet = "36"
                                                Desc.StabOver = "B"
                                            Case "ABUTMENT", "BRIDGE ABUTMENT", "ABUTMENT WALKWAY", "BRIDGE ABUTMENT WALKWAY"
                                                Desc.SurfSet = "38"
                                                Desc.StabOver = "B"
                                        End Select
                                        ' The word "CONCRETE" is removed from whatever phrase is
                                        ' left, and the surrounding spaces are trimmed.
                                        Desc.SurfSetPhrase = Trim(Replace(Desc.SurfSetPhrase, "CONCRETE", ""))
                                    End If
                                Case "-st.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.Stamping = TempAry(2)
                                    End If
                                Case "-um.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.UdgMkr = TempAry(2)
                                        ' Unlike the surface marker branch, every unmatched code
                                        ' here falls to category "O", numeric codes included.
                                        Select Case Trim(Desc.UdgMkr)
                                            Case "DA", "DB", "DD", "DE", "DG", "DH", "DJ", "DK", "DM", "DO", "DQ", "DR", "DS", "DT", "DU", "DV", "DW", "DZ"
                                                Desc.UdgCat = "D"
                                            Case "F", "I"
                                                Desc.UdgCat = "R"
                                            Case Else
                                                Desc.UdgCat = "O"
                                        End Select
                                    End If
                                Case "-us.txt"
                                    If Desc.Pid = TempAry(0) Then
                                        Desc.UdgSet = TempAry(2)
                                        ' The raw third field is tested here, so "7" and "07" both
                                        ' become "04" and leave UdgStab unchanged, while any other
                                        ' code not listed gets stability "D".
                                        Select Case TempAry(2)
                                            Case "7", "07"
                                                Desc.UdgSet = "04"
                                            Case "66"
                                                Desc.UdgStab = "A"
                                            Case "65", "80"
                                                Desc.UdgStab = "C"
                                            Case Else
                                                Desc.UdgStab = "D"
                                        End Select
                                    End If
                            End Select
                            ' The whole record is written back at NewRec, which both appends new
                            ' marks and overwrites updated ones.
                            FilePut(FileNum, Desc, NewRec)
                        End If
                    End If
                    PB.Value = Ctr + 1
                End If
            Next
            ' Every file adds its own block to strReport, so one message lists the counts for all
            ' files.
            strReport = strReport & CurFile & vbCrLf & NewPnts.ToString & " Points created" & vbCrLf & UpdatedPnts.ToString & " Points updated" & vbCrLf & vbCrLf
            PB.Visible = False
        Next
        ' Only the description file's handle is closed here, once, after all files are processed.
        FileClose(FileNum) 'Close the file
    End Sub
End Class
