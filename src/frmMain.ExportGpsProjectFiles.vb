' Builds the input files for a GPS project adjustment from the station description records in the
' random-access file DesFile. The menu handler can first refresh positions and rebuild the index.
' It then collects project header fields through frmDataSet and fills in any blank 4-character IDs
' in the record file. Next it reuses the frmListings list dialog six times to choose the project
' stations and the constraint marks for four adjustments. Each list line starts with a four-digit
' station number, which RecordNumber maps to a record position. All files are written beside
' DesFile: four control files (afilehf, afilehc, afilevf, afilevc), a station list (serfil) and a
' serial-numbered bfile.86. Any runtime error jumps to MsgBoxHandler, which closes every open file
' and reports the error.
Option Strict Off
Option Explicit On

#Region "Imports statements"
Imports System.IO
Imports WinDesc.modFormUtil
Imports WinDesc.modFU
Imports WinDesc.modFileIO
Imports WinDesc.modWriteDesc
Imports WinDesc.modPrint
Imports WinDesc.modDBIO
Imports WinDesc.modMain
Imports WinDesc.modCalcs
Imports WinDesc.modMath
Imports WinDesc.modGeodetic
Imports WinDesc.modMapping
Imports WinDesc.modIniFile
Imports WinDesc.modExport
Imports WinDesc.modBluebook
Imports WinDesc.modTablet
Imports WinDesc.modIDB
Imports WinDesc.modIDB.modCommon
Imports WinDesc.modHTMLconversions
Imports WinDesc.modIgor
Imports WinDesc.modPressureHead
#End Region

Partial Friend Class frmMain
    Inherits Form
#Region "Control Events"

	''' <summary>
	''' Runs the whole export in one pass. Every Abort answer returns early and writes no output
	''' files, although IDs already filled into the record file stay saved.
	''' </summary>
	Public Sub mnuExportGPS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExportGPS.Click ' ---- Creates GPS export files
        Dim sMsg As String = ""
        ' Heights are read as text, multiplied by 1000 and printed as whole numbers. For example,
        ' "12.345" becomes 12345.
        Dim sngOHt, sngEHt, sngGHt As Single

        Dim HfileC, HfileF, VfileC, VfileF, CorsFile As String

        Dim dblUncertainty As Double
        Dim intStatCount As Short
        Dim sbType As String
        Dim ReplyLat, ReplyLong As String
        Dim intRecCnt As Integer
        ' File numbers come from FreeFile just before each FileOpen, so each file has its own
        ' number until the final FileClose.
        Dim intsnapHFile, intsnapSerFile, intSnapHFreeFile, intSnapHConFile, intSnapVConFile, intSnapVFreeFile As Short
        Dim intTest As Short
        Dim intVTest As Short
        Dim SnapHSerFile As Short
        Dim strTmpNos() As String
        Dim strCrsConstr() As String
        Dim strHConstr() As String
        Dim sFileDate As String
        Dim tempstring As String
        Dim swResult As MsgBoxResult

        Dim pstrUnc As String
        Dim intErrorCount As Short
        Dim intStrLen As Integer
        Dim strReply As String
        Dim strVOrder As String
        Dim strDandT As String
        ' Joins major version, minor version and gblRevision with dots, each passed through Fmt
        ' with a "00" pattern. The result goes into the first comment line of each control file.
        Dim strVersion As String = Fmt(My.Application.Info.Version.Major, "00") & "." & Fmt(My.Application.Info.Version.Minor, "00") & "." & Fmt(gblRevision, "00")
        Dim strReply2 As String
        Dim SerialNumber As Integer
        Dim intCnt As Short

        ' Starts each list as a one-element array so the ReDim Preserve loops below can grow it
        ' from index 0. This also keeps LBound/UBound valid if a list is never filled.
        ReDim strTmpNos(0)
        ReDim strCrsConstr(0)
        ReDim strHConstr(0)
        ' Every runtime error from here on goes to MsgBoxHandler, which closes all files. Without
        ' it, output files could be left open and half written.
        On Error GoTo MsgBoxHandler

        ' On Yes, the positions and accuracies are fetched, the index is rebuilt and the station
        ' list is reloaded before anything is read. A message left in sMsg by ReIndex is handled
        ' like an error.
        If MsgBox("Get positions, heights, and network accuracies from the NGS IDB?", MsgBoxStyle.YesNo, "Export GPS Project Files") = MsgBoxResult.Yes Then
            mnuPosAcc_Click(sender, e)
            ' Get latest results by rebuilding index and saving to file
            ReIndex(DesFile, sMsg)
            ' Reload Station List
            frmDescription.LoadSSNBox()
            ' An error branch entered this way has no runtime error set, so the handler shows only
            ' the text in sMsg.
            If sMsg <> "" Then
                GoTo MsgBoxHandler
            End If
        End If
        ' The output folder is the folder of DesFile plus a trailing backslash. The file names are
        ' fixed, so every run writes to the same paths.
        CorsFile = Path.GetDirectoryName(DesFile) & "\"

        HfileF = CorsFile & "afilehf"
        HfileC = CorsFile & "afilehc"
        VfileF = CorsFile & "afilevf"
        VfileC = CorsFile & "afilevc"

        ' Horizontal, Vertical output files for GPS (Project files) submission
        Dim bfile As String
        bfile = CorsFile & "bfile.86"

        'SerFile has a list of CORS
        Dim SerFile As String
        SerFile = CorsFile & "serfil"

        ' Collects the project header fields that are read back later: job code, agency, title,
        ' comment, dates, observer, state, order, class, datum and ellipsoid values.
        frmDataSet.SetUpForm("des")
        frmDataSet.ShowDialog(Me)
        Me.Cursor = Cursors.WaitCursor
        frmDescription.LoadSSNBox()
        Me.Cursor = Cursors.Default

        ' Dialog to select the datasheets to be exported to the HGPS project
        Dim frmTempList_Height As Integer
        frmTempList_Height = frmListings.Height

        ' All stations are preselected, so closing the dialog without changes exports every listed
        ' mark.
        frmListings.lstChoices.SelectionMode = SelectionMode.MultiExtended
        For intCnt = 0 To frmListings.lstChoices.Items.Count - 1
            frmListings.lstChoices.SetSelected(intCnt, True)
        Next intCnt
        ' First dialog: the user picks which stations belong to the GPS project.
        With frmListings
            .lstChoices.SelectionMode = SelectionMode.MultiExtended
            .WindowState = FormWindowState.Normal
            .Width = 550
            .SizeForm()
            .cmdOkay.Top = .lstChoices.Height + 2
            .Text = "Select Stations in GPS Project"
            .ShowDialog()
            .WindowState = FormWindowState.Normal
        End With

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        ' An empty list ends the export silently. A list with nothing selected ends it with an
        ' error box.
        If frmListings.lstChoices.Items.Count = 0 Then
            Cursor.Current = Cursors.Default
            Exit Sub
        ElseIf frmListings.lstChoices.SelectedItems.Count = 0 Then
            Cursor.Current = Cursors.Default
            MsgBox("Error - No marks selected!", MsgBoxStyle.Critical, My.Application.Info.Title)
            Exit Sub
        End If

        Dim tempitem As String
        intCnt = 0
        ' The first selected item replaces the empty element 0 left by the initial ReDim, so
        ' strTmpNos holds exactly the selected lines.
        For Each tempitem In frmListings.lstChoices.SelectedItems
            ReDim Preserve strTmpNos(intCnt)
            strTmpNos(intCnt) = tempitem
            intCnt = intCnt + 1
        Next tempitem

        ' sort according to horizontal values.
        SortStringList(strTmpNos, 6)

        ' Does the user want to use the SSN of a station
        ' as the 4-character ID?  On default, this can be yes
        ' or no for selected stations.
        swResult = MsgBox("Use SSNs for 4-character IDs by default?", _
            MsgBoxStyle.YesNo, "Export GPS Project Files")

        ' Ensure the CORS IDs of all datasheets exist in memory
        ' and if not prompt for them.
        intStrLen = Len(Desc)
        ' Record length is the size of the Desc structure, which FileOpen in Random mode needs so
        ' that FileGet and FilePut address whole records.
        intRecCnt = FileLen(DesFile) / intStrLen
        intsnapHFile = FreeFile()

        ' Opened read-write and shared because a missing ID is written back into the same record
        ' below.
        FileOpen(intsnapHFile, DesFile, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, intStrLen)
        For intCnt = LBound(strTmpNos) To UBound(strTmpNos)
            ' The station number is the value of the first four characters. For example, "0012
            ' ..." gives 12.
            intStatCount = CShort(Val(Strings.Left(strTmpNos(intCnt), 4)))

            ' Stations whose RecordNumber is zero or less have no record, so they are skipped
            ' here.
            If RecordNumber(intStatCount) > 0 Then
                ClearDescVariable()
                FileGet(intsnapHFile, Desc, RecordNumber(intStatCount))

                ' Only blank IDs are changed. With Yes the station number is zero-padded, so 12
                ' becomes "0012". With No the typed answer is uppercased. A cancelled InputBox
                ' stores an empty ID, and that station is asked for again on the next run.
                If Trim(RemNull(Desc.CORSID)) = "" Then
                    If swResult = MsgBoxResult.Yes Then
                        Desc.CORSID = intStatCount.ToString("0000")
                    Else
                        Desc.CORSID = UCase(InputBox("Enter 4-char ID for " & _
                        Trim(RemNull(Desc.Designation)) & ":", _
                        "Create GPS Project Files"))
                    End If
                    ' DescV4 file
                    FilePut(intsnapHFile, Desc, RecordNumber(intStatCount))
                End If
            End If
        Next
        ' Closed here because the write-back is done; the file is reopened later for the export
        ' reads.
        FileClose(intsnapHFile)

        ' Begin to revert back to original print listing.
        frmListings.lstChoices.Items.Clear()
        ' Refills the dialog with only the project stations, in sorted order, for the constraint
        ' choices that follow.
        For intCnt = LBound(strTmpNos) To UBound(strTmpNos)
            frmListings.lstChoices.Items.Add(strTmpNos(intCnt))
        Next intCnt

        Cursor.Current = Cursors.Default
        Me.Refresh()

        ' Retry and Ignore both show the dialog again; only Abort leaves. intTest keeps the
        ' station number of the single mark held for the horizontally free adjustment.
        Do
            With frmListings
                .Width = 550
                .Text = "Select a mark to constrain for horizontal free adjustment:"
                .lstChoices.SelectionMode = SelectionMode.One
                .SizeForm()
                .ShowDialog()
                .WindowState = FormWindowState.Normal
            End With

            If frmListings.lstChoices.SelectedItems.Count = 0 Then
                Cursor.Current = Cursors.Default
                If MsgBox("No mark selected!", _
                MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title) = MsgBoxResult.Abort Then
                    If IsFormLoaded((frmListings.Name)) Then
                        frmListings.Close()
                    End If
                    Exit Sub
                End If
            Else
                intTest = CShort(Val(Strings.Left(frmListings.lstChoices.SelectedItem, 4)))
                Exit Do
            End If
        Loop

        ' Preselects lines whose column 57 is "0", "A" or "B" as the default horizontal
        ' constraints. The user can change the selection before closing.
        frmListings.lstChoices.SelectionMode = SelectionMode.MultiExtended
        For intCnt = 0 To frmListings.lstChoices.Items.Count - 1
            pstrUnc = Mid(frmListings.lstChoices.Items(intCnt), 57, 1)

            If pstrUnc = "0" OrElse pstrUnc = "A" OrElse pstrUnc = "B" Then
                frmListings.lstChoices.SetSelected(intCnt, True)
            Else
                frmListings.lstChoices.SetSelected(intCnt, False)
            End If
        Next intCnt

        ' Only the lines still selected when the dialog closes become strCrsConstr. intCnt
        ' restarts at 0, so a new pass overwrites from the start of the array.
        Do
            With frmListings
                .Text = "Select marks to constrain for horizontally constrained adjustment:"
                .SizeForm()
                .ShowDialog()
                .WindowState = FormWindowState.Normal
            End With
            intCnt = 0
            For Each tempitem In frmListings.lstChoices.SelectedItems
                ReDim Preserve strCrsConstr(intCnt)
                strCrsConstr(intCnt) = tempitem
                intCnt = intCnt + 1
            Next tempitem
            If intCnt = 0 Then
                Cursor.Current = Cursors.Default
                If MsgBox("No horizontal marks were selected!", _
                    MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title) = MsgBoxResult.Abort Then
                    If IsFormLoaded((frmListings.Name)) Then
                        frmListings.Close()
                    End If
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop

        frmListings.lstChoices.Items.Clear()
        For intCnt = LBound(strTmpNos) To UBound(strTmpNos)
            ' Limits the list to lines with a non-blank column 59, or with "K" or "G" in column
            ' 61. These are the marks offered as vertical constraints.
            If Mid(strTmpNos(intCnt), 59, 1) <> " " Or Mid(strTmpNos(intCnt), 61, 1) = "K" Or Mid(strTmpNos(intCnt), 61, 1) = "G" Then
                frmListings.lstChoices.Items.Add(strTmpNos(intCnt))
            End If
        Next intCnt
        Cursor.Current = Cursors.Default
        Me.Refresh()

        ' intVTest keeps the station number of the single vertical constraint for the vertically
        ' free file.
        Do
            With frmListings
                .Text = "Select a mark to constrain for vertical free adjustment:"
                .lstChoices.SelectionMode = SelectionMode.One
                .SizeForm()
                .ShowDialog()
                .WindowState = FormWindowState.Normal
            End With

            If frmListings.lstChoices.SelectedItems.Count = 0 Then
                Cursor.Current = Cursors.Default
                If MsgBox("Error - No mark was constrained!", _
                MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title) = MsgBoxResult.Abort Then
                    If IsFormLoaded((frmListings.Name)) Then
                        frmListings.Close()
                    End If
                    Exit Sub
                End If
            Else
                intVTest = CShort(Val(Strings.Left(frmListings.lstChoices.SelectedItem, 4)))
                Exit Do
            End If
        Loop

        ' The full project list is restored because this choice is a horizontal mark for the
        ' vertical adjustments.
        frmListings.lstChoices.Items.Clear()
        For intCnt = LBound(strTmpNos) To UBound(strTmpNos)
            frmListings.lstChoices.Items.Add(strTmpNos(intCnt))
        Next intCnt
        Cursor.Current = Cursors.Default
        Me.Refresh()

        ' intErrorCount keeps the station number of that horizontal mark. It is used in both
        ' vertical control files.
        Do
            With frmListings
                .Text = "Select a mark to constrain horizontally for vertical free adjustment:"
                .lstChoices.SelectionMode = SelectionMode.One
                .SizeForm()
                .ShowDialog()
                .WindowState = FormWindowState.Normal
            End With
            If frmListings.lstChoices.SelectedItems.Count = 0 Then
                Cursor.Current = Cursors.Default
                If MsgBox("Error - No mark was constrained!", _
                MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title) = MsgBoxResult.Abort Then
                    If IsFormLoaded((frmListings.Name)) Then
                        frmListings.Close()
                    End If
                    Exit Sub
                End If
            Else
                intErrorCount = CShort(Val(Strings.Left(frmListings.lstChoices.SelectedItem, 4)))
                Exit Do
            End If
        Loop

        ' The list is filtered again with the same column 59 and column 61 test, for the
        ' vertically constrained choice.
        frmListings.lstChoices.Items.Clear()
        For intCnt = LBound(strTmpNos) To UBound(strTmpNos)
            If Mid(strTmpNos(intCnt), 59, 1) <> " " Or Mid(strTmpNos(intCnt), 61, 1) = "K" Or Mid(strTmpNos(intCnt), 61, 1) = "G" Then
                frmListings.lstChoices.Items.Add(strTmpNos(intCnt))
            End If
        Next intCnt
        Cursor.Current = Cursors.Default
        Me.Refresh()

        frmListings.lstChoices.SelectionMode = SelectionMode.MultiExtended
        strReply = "1 - Pre-select all 1 and 2 order BMs" & vbCrLf & "2 - Pre-select all 1 and 2 order BMs and " & _
        " 'K' GPS marks" & vbCrLf & "3 - Preselect all 1 and 2 order BMs, 'K', 'G' and 'E' GPS marks"
        ' Preselection rule: "1" selects lines with column 59 of "1" or "2". "2" also adds column
        ' 61 "K". "3" also adds "G" and "E". Any other reply, including a cancelled box, leaves
        ' nothing selected. For example, a line with "3" in column 59 and "G" in column 61 is
        ' preselected only for reply "3".
        strReply2 = InputBox(strReply, "Pre-select Vertical Constraints:", "2")
        For intCnt = 0 To frmListings.lstChoices.Items.Count - 1
            pstrUnc = Mid(frmListings.lstChoices.Items(intCnt), 59, 1)
            sbType = Mid(frmListings.lstChoices.Items(intCnt), 61, 1)
            frmListings.lstChoices.SetSelected(intCnt, False)
            Select Case strReply2
                Case "1"
                    If pstrUnc = "1" Or pstrUnc = "2" Then
                        frmListings.lstChoices.SetSelected(intCnt, True)
                    End If
                Case "2"
                    If pstrUnc = "1" Or pstrUnc = "2" Or sbType = "K" Then
                        frmListings.lstChoices.SetSelected(intCnt, True)
                    End If
                Case "3"
                    If pstrUnc = "1" Or pstrUnc = "2" Or sbType = "K" Or sbType = "G" Or sbType = "E" Then
                        frmListings.lstChoices.SetSelected(intCnt, True)
                    End If
                Case Else
                    frmListings.lstChoices.SetSelected(intCnt, False)
            End Select
        Next intCnt

        ' The marks selected here become strHConstr, the vertical constraints written to afilevc.
        Do
            With frmListings
                .Text = "Select marks to constrain for vertical constrained adjustment:"
                .SizeForm()
                .ShowDialog()
                .WindowState = FormWindowState.Normal
            End With
            Cursor.Current = Cursors.WaitCursor
            Me.Refresh()

            intCnt = 0
            For Each tempitem In frmListings.lstChoices.SelectedItems
                ReDim Preserve strHConstr(intCnt)
                strHConstr(intCnt) = tempitem
                intCnt = intCnt + 1
            Next tempitem
            If intCnt = 0 Then
                Cursor.Current = Cursors.Default
                If MsgBox("No vertical marks were selected!", _
                MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title) = MsgBoxResult.Abort Then
                    If IsFormLoaded((frmListings.Name)) Then
                        frmListings.Close()
                    End If
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop
        ' FileClose with no arguments closes every open file number, so nothing is left open
        ' before the output files are created.
        FileClose()

        ' The four control files are opened for Output, which replaces any earlier contents.
        intSnapHFreeFile = FreeFile()
        FileOpen(intSnapHFreeFile, HfileF, OpenMode.Output)
        intSnapHConFile = FreeFile()
        FileOpen(intSnapHConFile, HfileC, OpenMode.Output)

        intSnapVConFile = FreeFile()
        FileOpen(intSnapVConFile, VfileC, OpenMode.Output)

        intSnapVFreeFile = FreeFile()
        FileOpen(intSnapVFreeFile, VfileF, OpenMode.Output)

        SnapHSerFile = FreeFile()
        ' bfile.86 is opened for Append, so each run adds records after those of earlier runs.
        FileOpen(SnapHSerFile, bfile, OpenMode.Append)

        'choose input file
        intsnapHFile = FreeFile()
        intStrLen = Len(Desc)
        intRecCnt = FileLen(DesFile) / intStrLen
        ' Reopened with default access for reading the records of the chosen stations.
        FileOpen(intsnapHFile, DesFile, OpenMode.Random, , , intStrLen)

        intsnapSerFile = FreeFile()
        ' serfil is rewritten on each run with one line per project station.
        FileOpen(intsnapSerFile, SerFile, OpenMode.Output)
        ' The header records are written only when bfile.86 is empty. When it already has data,
        ' SerialNumber starts at its default of 0, so the first station record gets 000010.
        If LOF(SnapHSerFile) = 0 Then
            Dim CurrentDay As String
            ' DateString has the form "MM-dd-yyyy". The stamp joins the last four characters, then
            ' the first two, then characters 4 and 5.
            tempstring = DateString
            sFileDate = Strings.Right(tempstring, 4)
            CurrentDay = Strings.Left(tempstring, 2)
            Dim CurrentMonth As String
            CurrentMonth = Mid(tempstring, 4, 2)

            ' Serial numbers start at 10, rise by 10 per record and are printed as six digits:
            ' 000010, 000020 and so on. This numbering runs through the header, station and
            ' closing records.
            SerialNumber = 10
            Print(SnapHSerFile, SerialNumber.ToString("000000"))
            Print(SnapHSerFile, "*" & Fmt3(frmDataSet.txtJobCode.Text, 2) & "*")
            Print(SnapHSerFile, "HZTLOBS " & frmDataSet.cboAgency.Text)

            Print(SnapHSerFile, TAB(25), frmDataSet.txtAgcyName.Text)
            PrintLine(SnapHSerFile, TAB(73), sFileDate & CurrentDay & CurrentMonth)

            SerialNumber = SerialNumber + 10
            Print(SnapHSerFile, SerialNumber.ToString("000000"))
            Print(SnapHSerFile, "*10*")
            PrintLine(SnapHSerFile, (frmDataSet.txtProjTitle.Text))
            'display optional comments here
            If Trim(frmDataSet.txtComment.Text) <> "" Then
                SerialNumber = SerialNumber + 10
                Print(SnapHSerFile, SerialNumber.ToString("000000"))
                Print(SnapHSerFile, "*11*")
                PrintLine(SnapHSerFile, frmDataSet.txtComment.Text)
            End If
            SerialNumber = SerialNumber + 10
            Print(SnapHSerFile, SerialNumber.ToString("000000"))
            Print(SnapHSerFile, "*12*")
            ' Start and completion dates are trimmed, cut to six characters and passed through
            ' Fmt3 with width 6.
            strDandT = Strings.Left(Trim((frmDataSet.txtDtStart.Text)), 6)
            Print(SnapHSerFile, Fmt3(strDandT, 6))
            strDandT = Strings.Left(Trim((frmDataSet.txtDtComp.Text)), 6)
            Print(SnapHSerFile, Fmt3(strDandT, 6))
            Print(SnapHSerFile, TAB(23), Fmt3(frmDataSet.txtCOPInit.Text, 3))
            Print(SnapHSerFile, TAB(26), Fmt3(Replace(frmDataSet.txtCOPName.Text, "-", " "), 18))
            Print(SnapHSerFile, TAB(76), "4" & Fmt3(frmDataSet.cboState.Text, 2))
            Print(SnapHSerFile, TAB(79), Fmt3(frmDataSet.cboHOrder.Text, 1))
            PrintLine(SnapHSerFile, TAB(80), Fmt3(frmDataSet.cboHClass.Text, 1))
            SerialNumber = SerialNumber + 10
            Print(SnapHSerFile, SerialNumber.ToString("000000"))
            Print(SnapHSerFile, "*13*")
            Print(SnapHSerFile, UCase(frmDataSet.cboHDatum.Text))
            strDandT = Trim((frmDataSet.cboEllipsoid.Text))
            Print(SnapHSerFile, TAB(35), Strings.Left(strDandT, 16))
            Print(SnapHSerFile, TAB(51), frmDataSet.lblSM.Text)
            Print(SnapHSerFile, TAB(61), frmDataSet.lblFlat.Text)
            PrintLine(SnapHSerFile, TAB(71), frmDataSet.lblSMn.Text)

        End If

'Horiontal File
        For intCnt = 0 To UBound(strTmpNos)
            ' RecordNumber is not checked here, unlike the ID pass above, so every listed station
            ' must have a record.
            intStatCount = CShort(Val(Strings.Left(strTmpNos(intCnt), 4)))
            ClearDescVariable()
            FileGet(intsnapHFile, Desc, RecordNumber(intStatCount))
            ReplyLat = Desc.Latitude
            ReplyLong = Desc.Longitude
            sngOHt = Val(Desc.OHt) * 1000
            sngEHt = Val(Desc.EHt) * 1000
            sngGHt = Val(Desc.GHt) * 1000
            SerialNumber = SerialNumber + 10
            Print(SnapHSerFile, SerialNumber.ToString("000000"))
            Print(SnapHSerFile, "*80*" & Desc.SSNum & Strings.Left(Desc.Designation, 30))
            ' Spaces and dots are removed so the values fit fixed columns. For example, "12 34
            ' 56.78901" becomes "12345678901".
            ReplyLat = Replace(ReplyLat, " ", "")
            ReplyLat = Replace(ReplyLat, ".", "")
            Print(SnapHSerFile, TAB(45), ReplyLat, TAB(56), Desc.Hemi1)
            ReplyLong = Replace(ReplyLong, " ", "")
            ReplyLong = Replace(ReplyLong, ".", "")
            Print(SnapHSerFile, TAB(57), ReplyLong, TAB(69), Desc.Hemi2)
            PrintLine(SnapHSerFile, TAB(77), Desc.State & Space(2))
            SerialNumber = SerialNumber + 10
            Print(SnapHSerFile, SerialNumber.ToString("000000"))
            Print(SnapHSerFile, "*86*" & Desc.SSNum)
            ' The orthometric height is written only when it is non-zero and either VSource is "A"
            ' or OHC is "G" or "K".
            If sngOHt <> 0 Then
                If Desc.VSource = "A" Or Desc.OHC = "G" Or Desc.OHC = "K" Then
                    Desc.OHC = RemNull(Desc.OHC)
                    Print(SnapHSerFile, TAB(17), Fmt(sngOHt, "######0"))
                    Print(SnapHSerFile, TAB(24), Desc.OHC & Desc.VOrder & Desc.VClass & "Y88NGS")
                End If
            End If

            If Trim(Desc.GHt) <> "" Then
                Print(SnapHSerFile, TAB(36), Fmt(sngGHt, "######0"))
                Print(SnapHSerFile, Fmt3(Desc.GModel, 1))
            End If

            ' The PrintLine in either branch ends the "*86*" line. The ellipsoid-height branch
            ' adds the fixed flag text.
            If Trim(Desc.EHt) <> "" Then
                PrintLine(SnapHSerFile, TAB(46), Fmt(sngEHt, "######0") & "A " & " A")
            Else
                PrintLine(SnapHSerFile, "")
            End If

            ' Each serfil line holds the ID through Fmt3 width 4, three spaces, the zero-padded
            ' station number and the designation.
            Print(intsnapSerFile, Fmt3(RemNull(Desc.CORSID), 4) & "   " & intStatCount.ToString("0000") & " ")
            PrintLine(intsnapSerFile, Desc.Designation)
        Next intCnt

        ' The closing record repeats the job code with the next serial number.
        SerialNumber = SerialNumber + 10
        Print(SnapHSerFile, SerialNumber.ToString("000000"))
        Print(SnapHSerFile, "*" & Fmt3(frmDataSet.txtJobCode.Text, 2) & "*")

        ' control for horizontally free file
        ClearDescVariable()
        ' The horizontally free file has one control point, the mark chosen as intTest. Only dots
        ' are removed from its coordinates; spaces stay.
        FileGet(intsnapHFile, Desc, RecordNumber(intTest))
        ReplyLat = Desc.Latitude
        ReplyLat = Replace(ReplyLat, ".", "")
        ReplyLong = Desc.Longitude
        ReplyLong = Replace(ReplyLong, ".", "")
        sngOHt = Val(Desc.OHt) * 1000
        sngEHt = Val(Desc.EHt) * 1000
        PrintLine(intSnapHFreeFile, "** Created by WinDesc Version " & strVersion)
        PrintLine(intSnapHFreeFile, "**", TAB(9), frmDataSet.txtProjTitle.Text)
        PrintLine(intSnapHFreeFile, "**", TAB(9), "HEIGHT SHOWN IS ELLIPSOID HEIGHT")
        PrintLine(intSnapHFreeFile, "**", TAB(9), "HORIZONTALLY FREE ADJUSTMENT")
        PrintLine(intSnapHFreeFile, "**", TAB(9), "COORDINATE STANDARD DEVIATIONS ARE IN CENTIMETERS")
        PrintLine(intSnapHFreeFile, "**")
        Print(intSnapHFreeFile, "**")
        ' The "**" line is a comment carrying PID, station number, ID and designation. The "CC"
        ' line below holds the constraint values.
        Print(intSnapHFreeFile, Desc.Pid, TAB(11), intTest.ToString("0000"), TAB(16), RemNull(Desc.CORSID))
        PrintLine(intSnapHFreeFile, TAB(21), Desc.Designation)
        Print(intSnapHFreeFile, "CC", TAB(11), intTest.ToString("0000"))

        'storing horz NRA in serfil format
        If Trim(RemNull(Desc.NRAHorz)) = "" Then
            Print(intSnapHFreeFile, TAB(15), "  X.XX")
            Print(intSnapHFreeFile, TAB(21), "  X.XX")
            Print(intSnapHFreeFile, TAB(27), "  X.XX")
        Else
            Print(intSnapHFreeFile, TAB(15), Fmt(Desc.NRANorth, "##0.00"))
            Print(intSnapHFreeFile, TAB(21), Fmt(Desc.NRAEast, "##0.00"))
            Print(intSnapHFreeFile, TAB(27), Fmt(Desc.NRAh, "##0.00"))
        End If

        Print(intSnapHFreeFile, TAB(45), Fmt3(ReplyLat, 11) & Desc.Hemi1)
        Print(intSnapHFreeFile, Fmt3(ReplyLong, 12) & Desc.Hemi2)
        ' The ellipsoid height and the "E" flag are written only when the height is non-zero.
        ' Otherwise the record is ended with an empty PrintLine.
        If sngEHt <> 0 Then
            ' strVOrder is reused only as a text buffer for the formatted height.
            strVOrder = sngEHt.ToString("######0")
            Print(intSnapHFreeFile, TAB(70), Fmt(strVOrder, "######0"))
            PrintLine(intSnapHFreeFile, TAB(77), "E")
        Else
            PrintLine(intSnapHFreeFile, "")
        End If

        ' Fixed trailing option lines. Each control file ends with its own set, which differs in
        ' the MM, NLY and VV/VS lines.
        PrintLine(intSnapHFreeFile, "DD3")
        PrintLine(intSnapHFreeFile, "II109999999")
        PrintLine(intSnapHFreeFile, "MM3YY")
        PrintLine(intSnapHFreeFile, "PP22")
        PrintLine(intSnapHFreeFile, "VVHU")

        ' control for vfile
        ClearDescVariable()
        ' The vertically free file gets the vertical constraint from intVTest. It writes that
        ' mark's NRAh and its orthometric height when VSource is "A" or "P" or VTech is "G";
        ' otherwise the line is ended empty.
        FileGet(intsnapHFile, Desc, RecordNumber(intVTest))
        ReplyLat = Desc.Latitude
        ReplyLat = Replace(ReplyLat, ".", "")
        ReplyLong = Desc.Longitude
        ReplyLong = Replace(ReplyLong, ".", "")
        sngOHt = Val(Desc.OHt) * 1000
        sngEHt = Val(Desc.EHt) * 1000
        PrintLine(intSnapVFreeFile, "** Created by WinDesc Version " & strVersion)
        PrintLine(intSnapVFreeFile, "**", TAB(9), frmDataSet.txtProjTitle.Text)
        PrintLine(intSnapVFreeFile, "**", TAB(9), "HEIGHT SHOWN IS ORTHOMETRIC")
        PrintLine(intSnapVFreeFile, "**", TAB(9), "VERTICALLY FREE ADJUSTMENT")
        PrintLine(intSnapVFreeFile, "**")
        ' Vertical constraint point
        PrintLine(intSnapVFreeFile, "**", TAB(9), "VERTICAL CONSTRAINT")
        Print(intSnapVFreeFile, "**", TAB(11), intVTest.ToString("0000"), TAB(16), RemNull(Desc.CORSID))
        PrintLine(intSnapVFreeFile, TAB(21), Desc.Pid, TAB(28), Desc.Designation)
        Print(intSnapVFreeFile, "CC", TAB(11), intVTest.ToString("0000"))
        Print(intSnapVFreeFile, TAB(27), Fmt(Desc.NRAh, "##0.00"))
        If Desc.VSource = "A" Or Desc.VSource = "P" Or Desc.VTech = "G" Then
            strVOrder = sngOHt.ToString("######0")
            PrintLine(intSnapVFreeFile, TAB(70), Fmt(strVOrder, "######0"))
        Else
            PrintLine(intSnapVFreeFile, "")
        End If

        ClearDescVariable()
        ' The second control point of the vertically free file is the horizontal mark
        ' intErrorCount. Only its position is written.
        FileGet(intsnapHFile, Desc, RecordNumber(intErrorCount))

        ReplyLat = Desc.Latitude
        ReplyLat = Replace(ReplyLat, ".", "")
        ReplyLong = Desc.Longitude
        ReplyLong = Replace(ReplyLong, ".", "")

        ' Horizontal constraint for the vertically free adjustment
        PrintLine(intSnapVFreeFile, "**", TAB(9), "HORIZONTAL CONSTRAINT")
        Print(intSnapVFreeFile, "**", TAB(11), intErrorCount.ToString("0000"), TAB(16), RemNull(Desc.CORSID))
        PrintLine(intSnapVFreeFile, TAB(21), Desc.Pid, TAB(28), Desc.Designation)
        Print(intSnapVFreeFile, "CC", TAB(11), intErrorCount.ToString("0000"))
        Print(intSnapVFreeFile, TAB(45), Fmt3(ReplyLat, 11) & Desc.Hemi1)
        PrintLine(intSnapVFreeFile, Fmt3(ReplyLong, 12) & Desc.Hemi2)

        PrintLine(intSnapVFreeFile, "DD3")
        PrintLine(intSnapVFreeFile, "II109999999")
        PrintLine(intSnapVFreeFile, "MM3YY")
        PrintLine(intSnapVFreeFile, "PP22")
        PrintLine(intSnapVFreeFile, "VS  XX.XXX  XX.XXX")

        ' horizontally constrained file
        PrintLine(intSnapHConFile, "** Created by WinDesc Version " & strVersion)
        PrintLine(intSnapHConFile, "**", TAB(9), frmDataSet.txtProjTitle.Text)
        PrintLine(intSnapHConFile, "**", TAB(9), "HEIGHTS SHOWN ARE ELLIPSOID HEIGHTS")
        PrintLine(intSnapHConFile, "**", TAB(9), "HORIZONTALLY CONSTRAINED ADJUSTMENT")
        PrintLine(intSnapHConFile, "**", TAB(9), "COORDINATE STANDARD DEVIATIONS ARE IN CENTIMETERS")
        PrintLine(intSnapHConFile, "**")
        ' For all horizontally constrained marks
        For intCnt = LBound(strCrsConstr) To UBound(strCrsConstr)
            intStatCount = CShort(Val(Strings.Left(strCrsConstr(intCnt), 4)))
            ClearDescVariable()
            FileGet(intsnapHFile, Desc, RecordNumber(intStatCount))
            ReplyLat = Desc.Latitude
            ReplyLat = Replace(ReplyLat, " ", "")
            ReplyLat = Replace(ReplyLat, ".", "")

            ReplyLong = Desc.Longitude
            ReplyLong = Replace(ReplyLong, " ", "")
            ReplyLong = Replace(ReplyLong, ".", "")
            sngOHt = Val(Desc.OHt) * 1000
            sngEHt = Val(Desc.EHt) * 1000
            Print(intSnapHConFile, "**" & Desc.Pid)
            Print(intSnapHConFile, TAB(11), intStatCount.ToString("0000"), TAB(16), RemNull(Desc.CORSID))
            PrintLine(intSnapHConFile, TAB(21), Trim(RemNull(Desc.Designation)))
            Print(intSnapHConFile, "CC", TAB(11), intStatCount.ToString("0000"))
            Print(intSnapHConFile, TAB(15), Fmt(Desc.NRANorth, "##0.00"))
            Print(intSnapHConFile, TAB(21), Fmt(Desc.NRAEast, "##0.00"))
            Print(intSnapHConFile, TAB(27), Fmt(Desc.NRAh, "##0.00"))
            Print(intSnapHConFile, TAB(45), Fmt3(ReplyLat, 11) & Desc.Hemi1)
            Print(intSnapHConFile, Fmt3(ReplyLong, 12) & Desc.Hemi2)
            ' The ellipsoid height and "E" flag are added only when ESource is "A"; otherwise the
            ' CC line ends empty.
            If Desc.ESource = "A" Then
                strVOrder = sngEHt.ToString("######0")
                Print(intSnapHConFile, TAB(70), Fmt(strVOrder, "######0"))
                PrintLine(intSnapHConFile, TAB(77), "E")
            Else
                PrintLine(intSnapHConFile, "")
            End If
        Next

        PrintLine(intSnapHConFile, "DD3")
        PrintLine(intSnapHConFile, "II109999999")
        PrintLine(intSnapHConFile, "MM3YYY")
        PrintLine(intSnapHConFile, "PP22")
        PrintLine(intSnapHConFile, "NLY")
        PrintLine(intSnapHConFile, "VS  XX.XXX  XX.XXX")

        ' vertically constrained file
        PrintLine(intSnapVConFile, "** Created by WinDesc Version " & strVersion)
        PrintLine(intSnapVConFile, "**", TAB(9), frmDataSet.txtProjTitle.Text)
        PrintLine(intSnapVConFile, "**", TAB(9), "HEIGHTS SHOWN ARE ORTHOMETRIC HEIGHTS")
        PrintLine(intSnapVConFile, "**", TAB(9), "VERTICALLY CONSTRAINED ADJUSTMENT - VERTICAL CONSTRAINT(S)")
        PrintLine(intSnapVConFile, "**")

        ' Each vertical constraint's height uncertainty comes from VOrder and VClass. For example,
        ' order "1" class "2" gives 0.5 and order "3" gives 1.3. Any other order uses sqrt(NRAh² +
        ' 1), so NRAh 1.20 gives sqrt(2.44) ≈ 1.56. For order "1" or "2" with another class,
        ' dblUncertainty keeps the previous station's value, or 0 for the first.
        For intCnt = LBound(strHConstr) To UBound(strHConstr)
            intStatCount = CShort(Val(Strings.Left(strHConstr(intCnt), 4)))
            ClearDescVariable()
            FileGet(intsnapHFile, Desc, RecordNumber(intStatCount))
            sngOHt = Val(Desc.OHt) * 1000

            ' Vertical constraint
            Select Case Desc.VOrder
                Case "1"
                    If Desc.VClass = "0" Then dblUncertainty = 0.2
                    If Desc.VClass = "1" Then dblUncertainty = 0.3
                    If Desc.VClass = "2" Then dblUncertainty = 0.5
                Case "2"
                    If Desc.VClass = "0" Then dblUncertainty = 0.9
                    If Desc.VClass = "1" Then dblUncertainty = 0.7
                    If Desc.VClass = "2" Then dblUncertainty = 0.9
                Case "3"
                    dblUncertainty = 1.3
                Case Else
                    dblUncertainty = Val(Desc.NRAh)
                    dblUncertainty = Math.Sqrt(Math.Pow(dblUncertainty, 2) + 1)
            End Select

            Print(intSnapVConFile, "**" & Desc.Pid)
            Print(intSnapVConFile, TAB(11), intStatCount.ToString("0000"), TAB(16), RemNull(Desc.CORSID))
            PrintLine(intSnapVConFile, TAB(21), Desc.Designation)
            Print(intSnapVConFile, "CC", TAB(11), intStatCount.ToString("0000"))
            Print(intSnapVConFile, TAB(27), Fmt(dblUncertainty, "##0.00"))

            ' Same height rule as the vertically free file: a height is written only for VSource
            ' "A" or "P" or VTech "G".
            If Desc.VSource = "A" Or Desc.VSource = "P" Or Desc.VTech = "G" Then
                strVOrder = sngOHt.ToString("######0")
                PrintLine(intSnapVConFile, TAB(70), Fmt(strVOrder, "######0"))
            Else
                PrintLine(intSnapVConFile, "")
            End If
        Next
        ' Horizontal constraint for the vertically constrained adjustment
        PrintLine(intSnapVConFile, "**", TAB(9), "VERTICALLY CONSTRAINED ADJUSTMENT - HORIZONTAL CONSTRAINT")
        ' The horizontal mark intErrorCount is written once more, here as the horizontal
        ' constraint of the vertically constrained adjustment.
        ClearDescVariable()
        FileGet(intsnapHFile, Desc, RecordNumber(intErrorCount))

        ReplyLat = Desc.Latitude
        ReplyLat = Replace(ReplyLat, ".", "")
        ReplyLong = Desc.Longitude
        ReplyLong = Replace(ReplyLong, ".", "")

        Print(intSnapVConFile, "**" & Desc.Pid)
        Print(intSnapVConFile, TAB(11), intErrorCount.ToString("0000"))
        Print(intSnapVConFile, TAB(16), RemNull(Desc.CORSID))
        PrintLine(intSnapVConFile, TAB(21), Desc.Designation)
        Print(intSnapVConFile, "CC", TAB(11), intErrorCount.ToString("0000"))
        Print(intSnapVConFile, TAB(45), Fmt3(ReplyLat, 11) & Desc.Hemi1)
        PrintLine(intSnapVConFile, Fmt3(ReplyLong, 12) & Desc.Hemi2)

        PrintLine(intSnapVConFile, "DD3")
        PrintLine(intSnapVConFile, "II109999999")
        PrintLine(intSnapVConFile, "MM3YYY")
        PrintLine(intSnapVConFile, "PP22")
        PrintLine(intSnapVConFile, "VS  XX.XXX  XX.XXX")

        ' Closes all seven file numbers opened for the export, which flushes the output files.
        FileClose(intSnapHFreeFile, intSnapHConFile, intSnapVConFile, intSnapVFreeFile, SnapHSerFile, intsnapHFile, intsnapSerFile)

        Cursor.Current = Cursors.Default
        MsgBox("Files Created")

        Exit Sub

' Reached by any runtime error or by a non-empty sMsg. FileClose with no arguments releases every
' open file, whichever step failed.
MsgBoxHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & sMsg, MsgBoxStyle.Critical, My.Application.Info.Title)
        ' Records the error text, the extra message, this form's name and the sender's name
        ' through SaveErrorInfo. The sender's name is read late-bound under Option Strict Off.
        SaveErrorInfo(Err.Description, sMsg, Me.Name, sender.name)

    End Sub

#End Region
End Class
