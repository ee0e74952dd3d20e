' Builds a .des file from a restart file the user picks. The click handler asks for the restart
' file and then the .des file. It stores their folders and names in the settings under the
' application title, and derives the companion file names from the .des path before calling
' MakeDesFromRestart. That function reads the restart lines and collects their PIDs. It fetches
' the data for all PIDs in batches, writes one record per PID line numbered by that line's own
' record field, and re-indexes the file. The handler enables the file menus only when the function
' returns True; other failures go to ErrorHandler, which shows and logs the message.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both dialogs share OFD1 and run in order, and cancelling either one exits before anything is
    ''' written. DesFile and the companion names must be set before MakeDesFromRestart runs, because
    ''' it writes to DesFile.
    ''' </summary>
    Public Sub mnuMkDesFromRestart_Click(sender As Object, e As EventArgs) Handles mnuMkDesFromRestart.Click

        Dim TmpError As String = ""
        Dim TmpDir As String = ""
        Dim TmpRestartName As String = ""
        Dim TmpString As String = ""

        ' Runtime errors here and a False return from MakeDesFromRestart both reach ErrorHandler,
        ' where TmpError adds the function's own message.
        On Error GoTo ErrorHandler

        With OFD1
            .Filter = "Restart File (*.restart)|*.restart"
            .Title = "Load PIDs From Restart File"
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastRestartDirectory", "")
            .DefaultExt = "restart"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        ' get the "Restart" directory
        TmpRestartName = OFD1.FileName
        ' The stored folder keeps a trailing backslash. For C:\Jobs\site.restart, TmpDir becomes
        ' C:\Jobs\ and TmpString becomes site, which seeds the suggested .des name.
        TmpDir = System.IO.Path.GetDirectoryName(TmpRestartName) & "\"
        TmpString = System.IO.Path.GetFileNameWithoutExtension(OFD1.FileName)

        ' Save as last directory used
        SaveSetting(My.Application.Info.Title, "Settings", "LastRestartDirectory", TmpDir)
        SaveSetting(My.Application.Info.Title, "Settings", "LastRestartFullname", TmpRestartName)

        ' Now ask if create or Load an existing Des/Csv file (there should only be one Des file in the Restart directory)
        With OFD1
            .Filter = "Des File (*.des)|*.des"
            .Title = "Create .des File From Restart File"
            ' The restart's base name is reused, so site.restart proposes site.des in the last
            ' .des folder, which defaults to C:\.
            .FileName = TmpString & ".des"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "C:\")
            .DefaultExt = "des"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        'Get file pathname and file name
        DesFile = OFD1.FileName
        TmpDir = System.IO.Path.GetDirectoryName(DesFile) & "\"

        ' Save as last directory used
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", TmpDir)
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesFullName", OFD1.FileName)
        DesFile = OFD1.FileName

        'define the other filenames
        CSVFile = VB.Left(DesFile, Len(DesFile) - 4) & ".csv"
        InxFile = VB.Left(DesFile, Len(DesFile) - 4) & ".inx"
        BbkFile = VB.Left(DesFile, Len(DesFile) - 4) & ".ha"
        AscFile = VB.Left(DesFile, Len(DesFile) - 4) & "_t.txt"
        NbrFile = VB.Left(DesFile, Len(DesFile) - 4) & ".nbr"
        DisFile = VB.Left(DesFile, Len(DesFile) - 4) & ".dis"
        GPSFile = VB.Left(DesFile, Len(DesFile) - 4) & ".gfl"
        POIFile = VB.Left(DesFile, Len(DesFile) - 4) & "_poi.csv"
        CTFile = VB.Left(DesFile, Len(DesFile) - 4) & "-ct.txt"

        ' On a False return TmpError is already filled, and control skips the menu setup below.
        If Not MakeDesFromRestart(TmpRestartName, TmpError) Then GoTo ErrorHandler

        ' Load ssn box
        frmDescription.LoadSSNBox()

        ' Hide progress bar
        PB.Visible = False
        Me.Text = "WINDESC - " & DesFile
        ' Set forms menu
        mnuEdit.Enabled = True
        mnuPrint.Enabled = True
        mnuView.Enabled = True
        mnuImport.Enabled = True
        mnuExport.Enabled = True
        mnuToolsOpt.Enabled = True
        mnuToolsMerge.Enabled = True
        mnuToolsMergedes.Enabled = True
        mnuSearchAllText.Enabled = True
        mnuGetPosFrom.Enabled = True
        mnuGetPIDsLd.Enabled = True
        mnuGetPIDSRst.Enabled = True
        mnuRenPhoto.Enabled = True
        mnuConvToRecvr.Enabled = True
        mnuViewGE.Enabled = True
        mnuViewSelMks.Enabled = True
        mnuAVTowns.Enabled = True
        mnuAerialViewNeighbors.Enabled = True
        mnuConv27To83.Enabled = True
        mnuDiscrepForAll.Enabled = True
        mnuGet.Enabled = True
        mnuListPhotosOnServer.Enabled = True
        mnuNeighborForAll.Enabled = True
        mnuCompressFile.Enabled = True
        mnuPlot.Enabled = True
        mnuSaveAs.Enabled = True
        mnuChkLoadDates.Enabled = True
        mnuFormatAll.Enabled = True


        frmDataSet.SetUpForm("des")
        frmDescription.LoadSSNBox()

        ' Clear Geodetic Control Options
        frmOptions.cboChoices.Items.Clear()
        frmSelectPoints.lstPoints.Items.Clear()


        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox("File Created")

        Exit Sub

ErrorHandler:
        ' FileClose with no arguments closes every file opened through the VB file functions, so a
        ' failure part-way through leaves none of them open.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & Chr(13) & Chr(10) & TmpError, MsgBoxStyle.Exclamation)
        ' The log entry also records the form name and the name of the menu item that raised the
        ' event.
        SaveErrorInfo(Err.Description, TmpError, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of DevTools > Create > .des File From Restart File into DesFile: a header
    ''' record, then one record a PID of the restart file, filled from its IDB data and history;
    ''' False (with TmpError) when a download, a write or the sort stops it.</summary>
    Friend Function MakeDesFromRestart(ByVal TmpRestartName As String, ByRef TmpError As String) As Boolean
        Dim TmpIDBData() As String, TmpData() As String, TmpPIDs() As String, TmpHData() As String, TmpVData() As String
        Dim ReadOnlyFile As Boolean
        Dim y As Short
        Dim TmpFields() As String
        Dim x As Short
        Dim TmpPID As String = ""
        Dim TmpVintage As String = ""
        Dim CurrRecord As Short
        Dim TmpInfo As String = ""
        Dim TmpString As String = ""

        ' Fill arrays
        FTA(TmpRestartName, TmpData, TmpInfo, TmpError, False)
        ' The loops below treat each element of TmpData as one restart line. Any error text stops
        ' the build before DesFile is touched.
        If TmpError <> "" Then Return False

        ' Clear the Description variable
        ClearDescVariable()

        ' Set Des file pointer to end of file and add blank record
        CurrRecord = 0
        ' Record 0 is written first as the header, with SSNum 0000 and otherwise cleared fields,
        ' ahead of any station record.
        Desc.SSNum = "0000"
        WriteRecord(DesFile, CurrRecord, ReadOnlyFile, TmpError)
        If TmpError <> "" Then Return False

        ' Show progress bar
        PB.Maximum = UBound(TmpData) + 1
        ' The maximum is the line count (UBound + 1), which matches PB.Value = x + 1 in the record
        ' loop, so the last line fills the bar.
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Creating .des file..."

        ' Load array of restart data PIDs
        For x = LBound(TmpData) To UBound(TmpData)
            ' A PID line has a non-blank record number in columns 1-4, blanks in columns 5-6 and a
            ' non-blank PID in columns 7-12. For example, "  12  AB1234" qualifies. y counts the
            ' matches, so TmpPIDs gets one entry per qualifying line, duplicates included.
            If Trim(VB.Left(TmpData(x), 4)) <> "" And Mid(TmpData(x), 5, 2) = "  " And Trim(Mid(TmpData(x), 7, 6)) <> "" Then
                ReDim Preserve TmpPIDs(y)
                TmpPIDs(y) = Mid(TmpData(x), 7, 6)
                y += 1
            End If
        Next x

        ' Get IDB data for all PIDs
        GetIDBDataForAllJson(TmpPIDs, TmpIDBData, gblTimeOut, TmpError, False)
        ' The three fetches run over the same TmpPIDs, and each one stops the build on its first
        ' error. Below, IDB and vertical results are read by the PID's index in TmpPIDs, while
        ' history is matched by PID text.
        If TmpError <> "" Then Return False

        ' Get Historical Text
        GetIntHistTextForAll(TmpPIDs, TmpHData, gblTimeOut, TmpError, False)
        If TmpError <> "" Then Return False

        ' Now get Vertical Data
        GetVDataForAll(TmpPIDs, TmpVData, gblTimeOut, TmpError, False)
        If TmpError <> "" Then Return False

        ' Now add description info
        For x = LBound(TmpData) To UBound(TmpData)
            PB.Value = x + 1
            TmpVintage = TmpData(x)
            If Trim(VB.Left(TmpVintage, 4)) <> "" And Mid(TmpVintage, 5, 2) = "  " And Trim(Mid(TmpVintage, 7, 6)) <> "" Then
                ' The record number comes from columns 1-4, so "  12" writes record 12 with SSNum
                ' 0012. Records are placed by this number, not by line order.
                CurrRecord = CShort(Val(VB.Left(TmpVintage, 4)))
                TmpPID = Mid(TmpVintage, 7, 6)
                ' The search leaves y at the first matching index. TmpPIDs was built from these
                ' same lines with the same test, so a match is always found.
                For y = LBound(TmpPIDs) To UBound(TmpPIDs)
                    If TmpPID = TmpPIDs(y) Then
                        Exit For
                    End If
                Next y
                ' Fields 2 to 28 of the IDB line map in order onto the description. Fields 31 and
                ' 32 each hold a hemisphere letter followed by the coordinate.
                TmpFields = Split(TmpIDBData(y), "|")
                Desc.SSNum = CurrRecord.ToString("0000")
                Desc.Designation = TmpFields(2)
                Desc.VMNum = TmpFields(3)
                Desc.Pid = TmpFields(4)
                Desc.Alias_Renamed = TmpFields(5)
                Desc.Country = TmpFields(6)
                Desc.State = TmpFields(7)
                Desc.County = TmpFields(8)
                Desc.MonAgcySymbol = TmpFields(9)
                Desc.MonDate = TmpFields(10)
                Desc.MonCOP = "UNK"
                Desc.RcvrDate = TmpFields(11)
                ' A blank recovery date marks the record as a description (D). Any date marks it
                ' as a recovery (R), with recovery code M and an unknown COP.
                If Trim(Desc.RcvrDate) = "" Then
                    Desc.DRCode = "D"
                    Desc.RecCode = " "
                Else
                    Desc.DRCode = "R"
                    Desc.RecCode = "M"
                    Desc.RcvrCOP = "UNK"
                End If
                Desc.RcvrAgcySymbol = TmpFields(12)
                Desc.Condition = TmpFields(13)
                Desc.Satellite = TmpFields(14)
                Desc.SurfMkr = TmpFields(15)
                Desc.SurfMag = TmpFields(16)
                Desc.StabOver = TmpFields(17)
                Desc.SurfSet = TmpFields(18)
                Desc.SurfSetPhrase = TmpFields(19)
                Desc.LogoAgcyCode = TmpFields(20)
                Desc.Stamping = TmpFields(21)
                Desc.UdgMkr = TmpFields(22)
                Desc.UdgMag = TmpFields(23)
                Desc.UdgStab = TmpFields(24)
                Desc.UdgSet = TmpFields(25)
                Desc.UdgSetDate = TmpFields(26)
                Desc.RPDepth = TmpFields(27)
                Desc.SleeveDepth = TmpFields(28)
                ' A field such as "Nxxx" gives Hemi1 "N" and Latitude "xxx"; Mid from position 2
                ' keeps the rest of the field.
                Desc.Hemi1 = VB.Left(TmpFields(31), 1)
                Desc.Latitude = Mid(TmpFields(31), 2)
                Desc.Hemi2 = VB.Left(TmpFields(32), 1)
                Desc.Longitude = Mid(TmpFields(32), 2)
                Desc.HSource = TmpFields(33)
                Desc.HOrder = TmpFields(34)
                Desc.HTech = TmpFields(35)
                Desc.RFP = TmpFields(36)
                Desc.RFPHeight = TmpFields(37)
                ' Units are set to CM only when a height is present, so an empty height leaves
                ' both fields empty.
                If TmpFields(37) <> "" Then
                    Desc.RFPUnits = "CM"
                Else
                    Desc.RFPUnits = ""
                End If
                ' Every record gets datum 83, Restart Y and LoadThisDesc N, whatever the
                ' downloaded data holds.
                Desc.HDat = "83"
                Desc.Restart = "Y"
                Desc.LoadThisDesc = "N"
                ' The history comes as one pid|date|status|agency|cop|text line a report, not one a
                ' PID: the texts of this mark's reports are joined.
                TmpString = ""
                ' If() substitutes an empty array when no history came back, and reports with
                ' fewer than six fields are skipped. Two matching reports give text1, CRLF CRLF,
                ' text2, CRLF CRLF.
                For Each TmpInfo In If(TmpHData, New String() {})
                    TmpFields = Split(TmpInfo, "|")
                    If TmpFields(0) = TmpPID And UBound(TmpFields) >= 5 Then TmpString = TmpString & RemNull(TmpFields(5)) & vbCrLf & vbCrLf
                Next
                Desc.HistoricalText = TmpString

                ' Add ending .des information
                TmpFields = Split(TmpVData(y), "|")

                ' Now append the completed record
                WriteRecord(DesFile, CurrRecord, ReadOnlyFile, TmpError)
                ' A failed write stops the build with TmpError set, and the records already
                ' written stay in DesFile without the final sort.
                If TmpError <> "" Then Return False

                ' Blank variable for next record
                ClearDescVariable()
            End If
        Next x

        ' Sort file
        ReIndex(DesFile, TmpError)
        ' Records arrive in restart line order, so the file is sorted once, after every record is
        ' written.
        If TmpError <> "" Then Return False

        ' True means the header, each PID record and the sort all finished with no error text.
        Return True
    End Function

End Class
