Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuExportDat_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExportDat.Click
        Dim K(9999) As Short, m As Short, gst As String = "", TextLine As String = ""
        Dim direction As Short, Zone As String = "", StartPID As String = ""
        Dim i As Short, j As Short, cnv(9999) As String, TempPID As String = ""
        Dim Result As Short, Keys As String = ""
        Dim inFil2 As Short, RecSize As Integer, RecCount As Integer
        Dim K2 As Short, TmpDesig As String = "", ZoneSetting As String = ""

        On Error GoTo ErrHandler

        With SFD1
            .Filter = "DsData Files (*.dat)|*.dat"
            .Title = "Create DsData File"
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "dat"
            ' The overwrite question is asked below, so the dialog's own prompt is turned off.
            .OverwritePrompt = False
            .ShowDialog()
        End With
        gst = SFD1.FileName

        If gst = "" Then Exit Sub

        If System.IO.File.Exists(gst) Then
            Result = MsgBox("File exists!  Overwrite?", CType(MsgBoxStyle.YesNo + _
                MsgBoxStyle.Critical, MsgBoxStyle), "Create .dat file")
            If Result = vbNo Then Exit Sub
        End If

        With frmOptions
            .Width = 150
            .cboChoices.Width = frmOptions.ClientRectangle.Width
            .cboChoices.Left = 0
            .cmdOkay.Width = frmOptions.ClientRectangle.Width
            .cmdOkay.Left = 0
            .Text = "Select Zone:"
        End With

        frmOptions.cboChoices.Items.Clear()

        inFil2 = FreeFile()
        FileOpen(inFil2, SupportFilePath + "zones.txt", OpenMode.Input)

        While Not EOF(inFil2)
            TextLine = LineInput(inFil2)
            ' Only lines whose columns 7-10 hold a positive number are offered, and only their
            ' first 10 characters are listed.
            If Val(Mid(TextLine, 7, 4)) > 0 Then
                frmOptions.cboChoices.Items.Add(Strings.Left(TextLine, 10))
            End If
        End While

        FileClose(inFil2)

        ZoneSetting = GetSetting(My.Application.Info.Title, "Settings", "Zone", "MD    1900")
        frmOptions.cboChoices.Text = ZoneSetting

        frmOptions.ShowDialog()
        frmOptions.Hide()

        ' Splits the 10-character entry: the default "MD    1900" gives Zone "MD   " and
        ' ZoneSetting "1900".
        Zone = Strings.Left(frmOptions.cboChoices.SelectedItem, 5)
        ZoneSetting = Strings.Right(frmOptions.cboChoices.SelectedItem, 4)

        ' The combo text is saved so the next export preselects the same zone.
        SaveSetting(My.Application.Info.Title, "Settings", "Zone", frmOptions.cboChoices.Text)

        Do
            StartPID = InputBox("Enter last pid designation for new marks used", "Create dsdata file", "XX0001")
            ' Only the length and a positive numeric tail are checked, so "XX0001" passes and
            ' "XX0000" asks again. Cancel returns an empty string, which fails the test, so the
            ' prompt repeats.
            If Len(StartPID) = 6 And Val(Strings.Right(StartPID, 4)) > 0 Then Exit Do
            Beep()
            MsgBox("Seed PID must be two alpha characters followed by 4 numeric characters!", MsgBoxStyle.Critical, "Seed PID")
        Loop

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        RemNullInDesFile()
        '   By deleting the null values in the file, then RecCount below is the actual number of records in the file

        inFil2 = FreeFile()
        ' The record length is the size of the Desc structure, so changing its layout changes how
        ' every existing file is read.
        RecSize = Len(Desc)
        ' The division gives a Double that is rounded when stored in an Integer, so the count is
        ' exact only when the file holds whole records.
        RecCount = FileLen(DesFile) / RecSize
        FileOpen(inFil2, DesFile, OpenMode.Random, , OpenShare.Shared, RecSize)
        ' Record 1 holds no mark data, so reading starts at record 2.
        For i = 2 To RecCount
            FileGet(inFil2, Desc, i)
            m = m + 1
            '   Load an array cnv(x) of designation to be used with PID parameter, this provides a sort order of designation (col 1-14)
            '   so customers gets dsdata file sorted by designation rather than PID
            '   Note: after a sort of the designation array 'cnv', element cnv(1) = 1 (row 1),
            '   cnv(2) = 13 (element 13 in the designation column which is = AB1204)
            '   get element 13 using GetDesc(intDesc) - where intDesc = 13 to return the row information
            cnv(m) = Desc.Designation  'save designation
            ' Nulls become spaces and are then trimmed, so padded designations compare by their
            ' text only.
            cnv(m) = Replace(cnv(m), Chr(0), " ")   'get rid of nulls if any
            cnv(m) = Trim(cnv(m))
            ' K(m) keeps the file record number beside its designation, so the pair can be sorted
            ' together.
            K(m) = i                'save row from des
        Next i

        '   Sort the designation array,  (mark it) and
        '   maintain sequence of the jpseq array with k2.  Normally k2 = designation J
        '   so K(4) = 6 means desc element 4 is sorted 4th by designation
        '   the sort is necessary, as customers want order in the dsdata file to be designation order
        For j = 2 To m
            ' Insertion sort over entries 1..m. K is moved in step with cnv, so after the sort
            ' K(n) is the record number of the nth designation.
            TmpDesig = cnv(j)
            K2 = K(j)
            i = j - 1
            ' The strict comparison leaves equal designations in file order.
            While TmpDesig < cnv(i)
                cnv(i + 1) = cnv(i)
                K(i + 1) = K(i)
                i = i - 1
                ' Stopping at 0 puts the smallest designation in slot 1.
                If i = 0 Then Exit While
            End While
            cnv(i + 1) = TmpDesig
            K(i + 1) = K2
        Next j

        '    Create file that just has PID, Designator, extended, Sspac and SSNum
        PB.Visible = True
        ' When m is 0 the write loop below does not run, and the file is created empty.
        PB.Maximum = m

        j = FreeFile()
        ' j is free to reuse as a file number because the sort loop has finished.
        FileOpen(j, gst, OpenMode.Output, , OpenShare.Shared)

        For direction = 1 To m
            PB.Value = direction
            '    Read record
            FileGet(inFil2, Desc, K(direction))

            'add a pid if needed
            If Trim(Desc.Pid) = "" Then
                ' The seed is incremented before use because it is the last PID already used:
                ' "AB0099" gives "AB0100" for the first mark without a PID.
                StartPID = Strings.Left(StartPID, 2) & (Val(Mid(StartPID, 3, 4)) + 1).ToString("0000")
                TempPID = StartPID
            Else
                TempPID = Desc.Pid
            End If
            'was about to call the FMT3 routine to fill the PID and the Designator
            'with spaces for missing characters up to 'X' chars, but the Designator is irrelevant
            'in the DSDATA.DAT GPS correction file.
            TempPID = Fmt3(TempPID, 6)
            If TempPID <> Chr(0) Then
                Call ExportDsdata(TempPID, inFil2, j, Keys)
                ' A nonempty Keys from ExportDsdata ends the export through the handler, which
                ' appends Keys to the message and the log.
                If Keys <> "" Then GoTo ErrHandler
            End If
        Next direction

        ' With no arguments this closes both the description file and the output file.
        FileClose()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        PB.Visible = False
        MsgBox("Dsdata File Created.")
        Exit Sub

ErrHandler:
        FileClose()
        PB.Visible = False
        Cursor.Current = System.Windows.Forms.Cursors.Default
        If Err.Number = 32755 Then Exit Sub
        MsgBox(Err.Description & Keys, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, Keys, Me.Name, sender.name)
    End Sub

    Public Sub mnuExportsa6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExportsa6.Click

        '   Create a street atlas .txt file suitable for importing into StreetAtlas mapping program.

        Dim TotalRecs As Integer, inFil2 As Short, outFil2 As Short
        Dim RecSize As Integer, npid As Integer, outpath As String = ""

        On Error GoTo ErrHandler

        ' Drops the four-character extension, so "C:\jobs\site.des" gives "C:\jobs\site_SA.txt".
        outpath = Strings.Left(DesFile, Len(DesFile) - 4) & "_SA.txt"

        inFil2 = FreeFile()
        outFil2 = inFil2 + 1

        '  First array element in file has no data, just used for a seed
        RecSize = Len(Desc)
        ' Same rounding as the .dat export. Record 1 is skipped by the loop below.
        TotalRecs = FileLen(DesFile) / RecSize

        FileOpen(inFil2, DesFile, OpenMode.Random, , , RecSize)
        FileOpen(outFil2, outpath, OpenMode.Output)

        For npid = 2 To TotalRecs
            FileGet(inFil2, Desc, npid)
            ' Val of a blank SSNum is 0, so marks without a numeric SSNum are left out of the
            ' file.
            If Val(Desc.SSNum) > 0 Then
                SAPlacePoint(outFil2, Desc.Pid, Desc.Designation, Desc.HOrder, Desc.VOrder, _
                    Desc.Latitude, Desc.Longitude, Desc.Hemi1, Desc.Hemi2, _
                    Desc.Condition, Desc.SurfMkr, True)
            End If
        Next npid

        FileClose(outFil2)
        FileClose(inFil2)

        MsgBox("SA.txt file created!", MsgBoxStyle.OkOnly, My.Application.Info.Title)
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox("Error creating street atlas file." & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub

    Public Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        Dim FileResult As Short
        Dim initdir As String = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "C:" & "\")

        On Error GoTo ErrHandler
        ' A saved directory that no longer exists falls back to C:\.
        If Not System.IO.Directory.Exists(initdir) Then initdir = "C:" & "\" 'change to default C if dir in lastDesDir does not exist
        With SFD1
            .OverwritePrompt = False
            .FileName = ""
            .Filter = "Desc Files (*.des)|*.des"
            .Title = "Create Description File"
            .InitialDirectory = initdir
            .DefaultExt = "des"
            .ShowDialog()
        End With
        ' FileName was cleared before the dialog, so it is empty here only when the dialog was
        ' cancelled.
        If SFD1.FileName = "" Then Exit Sub

        '    Verify name
        If System.IO.File.Exists(SFD1.FileName) Then
            FileResult = MsgBox("File exists.  Overwrite?", MsgBoxStyle.YesNo, "NEW DES FILE")
            If FileResult = MsgBoxResult.No Then Exit Sub
            ' The old file goes to the Recycle Bin rather than being deleted outright.
            My.Computer.FileSystem.DeleteFile(SFD1.FileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        End If
        DesFile = SFD1.FileName

        gblProjTitle = ""
        gblState = ""

        '    Clear form components
        frmDataSet.Clearform()
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesFullName", DesFile)

        '   Find the last directory used to save files and default the File/Open dialog to that directory the next time it is opened
        initdir = System.IO.Path.GetDirectoryName(DesFile) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", initdir)
        ' Every companion file name drops the last four characters of DesFile. "site.des" gives
        ' "site.hdr", "site_t.txt" and "site-ct.txt".
        HdrFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".hdr"
        InxFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".inx"
        BbkFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".ha"
        ErrFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".err"
        AscFile = Strings.Left(DesFile, Len(DesFile) - 4) & "_t.txt"
        NbrFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".nbr"
        DisFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".dis"
        GPSFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".gfl"
        POIFile = Strings.Left(DesFile, Len(DesFile) - 4) & "_poi.csv"
        CSVFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".csv"
        '       Equates to C -> T in Washington state for the datafile project
        CTFile = Strings.Left(DesFile, Len(DesFile) - 4) & "-ct.txt"
        DtCkFile = Strings.Left(DesFile, Len(DesFile) - 4) & "-dt.txt"

        '    Make the menu choices active
        If DesFile = "" Then
            Beep()
        Else
            mnuEdit.Enabled = True
            mnuPrint.Enabled = True
            mnuView.Enabled = True
            mnuTools.Enabled = True
            mnuViewGE.Enabled = True
            mnuAVTowns.Enabled = True
            mnuAerialViewNeighbors.Enabled = True
            mnuDiscrepForAll.Enabled = True
            mnuGet.Enabled = True
            mnuListPhotosOnServer.Enabled = True
            mnuNeighborForAll.Enabled = True
            mnuImport.Enabled = True
            mnuExport.Enabled = True
            mnuCompressFile.Enabled = True
            mnuSaveAs.Enabled = True
            mnuPlot.Enabled = True
            mnuChkLoadDates.Enabled = True
            mnuFormatAll.Enabled = True
            mnuToolsMerge.Enabled = True
            mnuToolsMergedes.Enabled = True
            mnuGetPosFrom.Enabled = True
            mnuToolsOpt.Enabled = True
            mnuSearchAllText.Enabled = True

            ' These two items are shown only for files whose name contains "-ma.des".
            If InStr(DesFile, "-ma.des") > 0 Then
                mnuNGSToolsGetData.Visible = True
                mnuChkMkAttrib.Visible = True
            Else
                mnuNGSToolsGetData.Visible = False
                mnuChkMkAttrib.Visible = False
            End If

            ' Clear listboxes & text boxes
            frmDataSet.txtLine.Text = ""
            frmDataSet.txtProjTitle.Text = ""
            frmDataSet.txtComment.Text = ""
            frmOptions.cboChoices.Items.Clear()
            frmSelectPoints.LstPoints.Items.Clear()

        End If
        ClearDescVariable()
        frmDescription.cboSSN.Items.Clear()

        '    Fill in some answers automatically
        With frmDataSet
            .cboState.Text = gblState
            .cboAgency.Text = gblAgency
            .cboAccType.Text = ""
            .txtAgcyName.Text = GetAgcyName(gblAgency)
            .cboAgcyGrp.Text = gblGroup
            .txtCOPInit.Text = gblCOP
            .txtMaxLat.Text = ""
            .txtMaxLon.Text = ""
            .txtMinLat.Text = ""
            .txtMinLon.Text = ""
            .txtEmail.Text = GetSetting(My.Application.Info.Title, "Settings", "Email", "")
            .ShowDialog(Me)
        End With
        ' An empty Tag after the dialog ends here, leaving the title, current item, LastSSN and
        ' recent list unchanged.
        If frmDataSet.Tag = "" Then
            Exit Sub
        End If

        Me.Text = "WINDESC - " & DesFile
        frmDescription.intCurItem = 0
        LastSSN = 0
        mruMan.AddRecentFile(DesFile)
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & "Error creating new description file.", MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Public Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        On Error GoTo ErrHandler
        Dim TmpFile As String = ""
        With OFD1
            .Filter = "WinDesc Files (*.des)|*.des|WDesc Files (*.dsc; *.dsc.27; *.dsc.83; *.dsc.pr; *.dsc.LD)|*.dsc;*.dsc.27;*.dsc.83;*.dsc.pr;*.dsc.LD|Unified Description Files (*.lst)|*.lst"
            .Title = "Open Description File"
            ' Prefills the last description file created or opened.
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDesFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "c:" & "\")
            .DefaultExt = "des"
            ' A cancel exits before blnRestart and the data set form are reset.
            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End With

        blnRestart = False
        frmDataSet.Clearform()

        ' OpenFile returns any message for the user in TmpFile. A nonempty message is shown below.
        OpenFile(OFD1.FileName, TmpFile)

        If TmpFile <> "" Then
            MsgBox(TmpFile)
        End If
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & TmpFile, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, TmpFile, Me.Name, "mnuFileOpen.Click")
    End Sub

    Private Sub RecentFileClick(ByVal obj As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mnuRecent.DropDownItemClicked
        Dim strFile As String
        Dim Temp As String = ""
        ' The item text is used as the full path of the file to open.
        strFile = e.ClickedItem.ToString
        ' Errors from here on are ignored; OpenFile shows and logs its own, so a failed open is
        ' still reported.
        On Error Resume Next

        '   When the clear list option in the recent files menu is clicked,
        '       then exit the sub
        If strFile = "Clear list" Then Exit Sub

        If System.IO.File.Exists(strFile) Then
            ' Processes pending window messages before the open begins.
            My.Application.DoEvents()
            OpenFile(strFile, Temp)
            If Temp <> "" Then
                MsgBox(Temp)
            End If
        Else
            MsgBox("File not found!")
            ' A path that no longer exists is removed from the recent list.
            mruMan.RemoveRecentFile(strFile)
        End If
    End Sub

End Class
