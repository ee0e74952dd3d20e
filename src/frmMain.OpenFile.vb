' Opens a survey description file for the main form. Imported formats (.ha, .lst, .dsc and the
' .dsc.27, .dsc.83, .dsc.PR and .dsc.LD variants) are first converted into a .des file. Any other
' name is opened as a .des file directly. All sibling file names are then derived from DesFile, a
' backup is made, the file is read (with an optional repair pass if it is reported corrupted), and
' only after a successful read are the menus enabled and the dependent forms reset. Errors come
' back through ErrMsg, or are reported by the On Error handler at the end.
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports WinDesc.modWriteDesc
Imports WinDesc.modCalcs
Imports WinDesc.modFU
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both parameters are ByRef, and ErrMsg is cleared on entry. When the user answers No to an
    ''' overwrite prompt the routine returns with ErrMsg still empty, just as on success, so a
    ''' caller cannot tell a cancel from a completed open by ErrMsg alone.
    ''' </summary>
    Private Sub OpenFile(ByRef strFileName As String, ByRef ErrMsg As String)
        'This subroutine opens the file selected by the user. It will import a blue book file
        'if necessary and set up variables based on the extension of the file passed
        '
        On Error GoTo Handler
        Dim tempDirec As String = ""
        Dim BakFile As String = ""
        Dim ResultNum As Int16
        Dim LastDesDirectory As String = ""

        Dim RecsSalvaged As Integer
        Dim lstFiles() As String
        Dim lstStr As String = ""

        ErrMsg = ""
        ' The error file name is taken from the selected file before any import; it is derived
        ' again from DesFile once DesFile is settled.
        ErrFile = GetPathFNameWOExt(strFileName) & ".err"
        ' Only the last two characters are tested, so any name ending in "ha" matches. For
        ' "job.ha" the three-character cut gives "job" and DesFile becomes "job.des".
        If LCase(Strings.Right(strFileName, 2)) = "ha" Then
            'this is a blue book file, which has to be imported
            BbkFile = strFileName
            DesFile = Strings.Left(BbkFile, Strings.Len(BbkFile) - 3) & ".des"
            If File.Exists(DesFile) Then
                ' MsgBox returns a MsgBoxResult, which is stored in an Int16 and compared with
                ' vbNo; any other answer continues.
                ResultNum = MsgBox("Warning - " + DesFile + " exists!" & vbCrLf & "Continue?",
                         MsgBoxStyle.YesNo, "Open .ha file")
                If ResultNum = vbNo Then
                    Exit Sub
                End If
                'it exists and the user understands - delete the des file, clear the recordnumber array and continue
                My.Computer.FileSystem.DeleteFile(DesFile,
                    FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                Array.Clear(RecordNumber, 0, RecordNumber.Length)
            End If

            ImportBlueBook(ErrMsg)
            If ErrMsg <> "" Then
                FileClose()
                Exit Sub
            Else
                MsgBox(DesFile & " Created!")
            End If
        ElseIf LCase(Strings.Right(strFileName, 3)) = "lst" Then
            'added ability to open LST Files
            gblCountry = InputBox("Enter Country Code:", "Open Description File", gblCountry)
            BbkFile = strFileName
            ' Four characters are cut here, for example "data.lst" becomes "data.des".
            DesFile = Strings.Left(BbkFile, Strings.Len(BbkFile) - 4) & ".des"
            If File.Exists(DesFile) Then
                ResultNum = MsgBox("Warning - " + Path.GetFileName(DesFile) + " exists!" & vbCrLf & "Continue?",
                         MsgBoxStyle.YesNo, "Open .lst file")
                If ResultNum = vbNo Then Exit Sub
                'it exists and the user understands - delete the des file, clear the recordnumber array and continue
                My.Computer.FileSystem.DeleteFile(DesFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                  Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                Array.Clear(RecordNumber, 0, RecordNumber.Length)
            End If

            ErrMsg = ""

            ImportBlueBook(ErrMsg)
            If ErrMsg <> "" Then
                Exit Sub
            Else
                MsgBox(DesFile & " Created!")
            End If
        'the rest of these cases are for DES2SEND import program.  The file passed should be the .dsc file
        ElseIf LCase(Strings.Right(strFileName, 3)) = "dsc" Then
            tempDirec = strFileName
            DesFile = Strings.Left(tempDirec, Len(tempDirec) - 4) & ".des"
            If File.Exists(DesFile) Then
                ResultNum = MsgBox("*** Warning *** File " + Path.GetFileName(DesFile) + " exists!" & vbCrLf &
                    "If you continue, the original .des file will be overwritten!" & vbCrLf &
                    "Are you absolutely sure you want to do this?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo +
                    MsgBoxStyle.DefaultButton2, "Open .dsc file")
                If ResultNum = vbNo Then
                    Exit Sub
                Else
                    My.Computer.FileSystem.DeleteFile(DesFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                  Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
            End If
            ' Unlike the .ha and .lst branches, RecordNumber is cleared whether or not a .des file
            ' already existed.
            Array.Clear(RecordNumber, 0, RecordNumber.Length)
            ' Wrapping DesFile in parentheses passes a copy, so even a ByRef parameter in
            ' ImportDFile cannot change DesFile.
            ImportDFile(tempDirec, (DesFile), True, ErrMsg)
            If ErrMsg <> "" Then
                Exit Sub
            Else
                MsgBox(DesFile & " Created!")
            End If
        Else

            ' The suffix test is case-insensitive through UCase. For "job.dsc.27" the
            ' seven-character cut leaves "job", so DesFile becomes "job_27.des"; the .83, .PR and
            ' .LD branches follow the same pattern with their own suffix.
            If UCase(Strings.Right(strFileName, 7)) = ".DSC.27" Then
                tempDirec = strFileName
                DesFile = Strings.Left(tempDirec, Len(tempDirec) - 7) & "_27.des"
                If File.Exists(DesFile) Then
                    ResultNum = MsgBox("Warning - " & DesFile & " exists!" & vbCrLf & "Continue?",
                             MsgBoxStyle.YesNo, "Open .dsc file")
                    If ResultNum = vbNo Then Exit Sub
                    My.Computer.FileSystem.DeleteFile(DesFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                  Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
                Array.Clear(RecordNumber, 0, RecordNumber.Length)
                ImportDFile(tempDirec, (DesFile), True, ErrMsg)
                If ErrMsg <> "" Then
                    Exit Sub
                Else
                    MsgBox(DesFile & " Created!")
                End If
            ElseIf UCase(Strings.Right(strFileName, 7)) = ".DSC.83" Then
                tempDirec = strFileName
                DesFile = Strings.Left(tempDirec, Len(tempDirec) - 7) & "_83.des"
                If File.Exists(DesFile) Then
                    ResultNum = MsgBox("Warning - " & DesFile & " exists!" & vbCrLf & "Continue?",
                             MsgBoxStyle.YesNo, "Open .dsc file")
                    If ResultNum = vbNo Then Exit Sub
                    My.Computer.FileSystem.DeleteFile(DesFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                  Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
                Array.Clear(RecordNumber, 0, RecordNumber.Length)
                ImportDFile(tempDirec, (DesFile), True, ErrMsg)
                If ErrMsg <> "" Then
                    Exit Sub
                Else
                    MsgBox(DesFile & " Created!")
                End If
            ElseIf UCase(Strings.Right(strFileName, 7)) = ".DSC.PR" Then
                tempDirec = strFileName
                DesFile = Strings.Left(tempDirec, Len(tempDirec) - 7) & "_pr.des"
                If File.Exists(DesFile) Then
                    ResultNum = MsgBox("Warning - " & DesFile & " exists!" & vbCrLf & "Continue?",
                             MsgBoxStyle.YesNo, "Open .dsc file")
                    If ResultNum = vbNo Then Exit Sub
                    My.Computer.FileSystem.DeleteFile(DesFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                  Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
                Array.Clear(RecordNumber, 0, RecordNumber.Length)
                ImportDFile(tempDirec, (DesFile), True, ErrMsg)
                If ErrMsg <> "" Then
                    Exit Sub
                Else
                    MsgBox(DesFile & " Created!")
                End If
            ElseIf UCase(Strings.Right(strFileName, 7)) = ".DSC.LD" Then
                tempDirec = strFileName
                DesFile = Strings.Left(tempDirec, Len(tempDirec) - 7) & "_LD.des"
                If File.Exists(DesFile) Then
                    ResultNum = MsgBox("Warning - " & DesFile & " exists!" & vbCrLf & "Continue?",
                             MsgBoxStyle.YesNo, "Open .dsc file")
                    If ResultNum = vbNo Then Exit Sub
                    My.Computer.FileSystem.DeleteFile(DesFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                      Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
                Array.Clear(RecordNumber, 0, RecordNumber.Length)
                ImportDFile(tempDirec, (DesFile), True, ErrMsg)
                If ErrMsg <> "" Then
                    Exit Sub
                Else
                    MsgBox(DesFile & " Created!")
                End If
            Else
                'this is a normal des file.
                DesFile = strFileName
            End If
        End If
        ' Every sibling name replaces the last four characters of DesFile. For "C:\w\job.des" this
        ' gives "C:\w\job.csv", "C:\w\job_t.txt", "C:\w\job_poi.csv", "C:\w\job-ct.txt" and so on.
        BakFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".bak"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", LastDesDirectory)
        CSVFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".csv"
        InxFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".inx"
        BbkFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".ha"
        ErrFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".err"
        AscFile = Strings.Left(DesFile, Len(DesFile) - 4) & "_t.txt"
        NbrFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".nbr"
        DisFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".dis"
        GPSFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".gfl"
        POIFile = Strings.Left(DesFile, Len(DesFile) - 4) & "_poi.csv"
        CTFile = Strings.Left(DesFile, Len(DesFile) - 4) & "-ct.txt"
        DtCkFile = Strings.Left(DesFile, Len(DesFile) - 4) & "-dt.txt"

        ' When no matching .gfl file exists, GPSFile falls back to a file named gfile in the same
        ' folder. That path is assigned even if gfile does not exist either.
        If My.Computer.FileSystem.FileExists(GPSFile) = False Then
            'check to see if there is a gfile in the selected directory
            GPSFile = Path.GetDirectoryName(DesFile) & "\gfile"
        End If

        ' The trailing backslash is kept in the saved setting, and ChDir below uses this same
        ' value.
        LastDesDirectory = Path.GetDirectoryName(DesFile) & "\" 'modified 9/17/07 to include trailing \
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", LastDesDirectory)

        SaveSetting(My.Application.Info.Title, "Settings", "LastDesFullName", DesFile)

        ' A backup is made before ReadFile touches the file. A missing file returns "File not
        ' found." with the menus left as they were.
        If File.Exists(DesFile) Then
            BackUpFile(DesFile)     'save a clean copy
        Else
            Cursor.Current = Cursors.Default
            ErrMsg = "File not found."
            Exit Sub
        End If

        ' The project title and state are cleared before the read so nothing from a previously
        ' opened file remains.
        gblProjTitle = ""

        gblState = ""

        ReadFile(DesFile, ErrMsg)
        If ErrMsg <> "" Then
            ' Only an error text containing "corrupted" offers a repair. Any other read error is
            ' shown and the routine stops.
            If InStr(1, ErrMsg, "corrupted") > 0 Then
                'this is a critical error.  give the user the option to attempt to repair it
                ResultNum = MsgBox(ErrMsg & vbCrLf & "Attempt repair?", MsgBoxStyle.YesNo, My.Application.Info.Title)
                If ResultNum = vbYes Then
                    'yes attempt repair
                    RepairFile(RecsSalvaged, lstStr, ErrMsg)
                    lstFiles = Strings.Split(lstStr, " ")
                    SortStringList(lstFiles, 1)
                    lstStr = Join(lstFiles, vbCrLf)
                    ' The file is re-indexed only if at least one record was recovered; a ReIndex
                    ' failure is shown and ends the open before any menus are enabled.
                    If RecsSalvaged > 0 Then
                        ReIndex(DesFile, ErrMsg)
                        If ErrMsg <> "" Then
                            MsgBox(ErrMsg)
                            Exit Sub
                        Else
                            MsgBox(RecsSalvaged.ToString & " File records salvaged.", , My.Application.Info.Title)
                            ' The salvaged list is shown modally in view mode with no file name,
                            ' so the open does not continue until the viewer is closed.
                            With frmEdit
                                .txtEdit.Text = "Descriptions Salvaged:" & vbCrLf &
                                              "SSN" & vbCrLf & lstStr
                                .EditFileMode = "View"
                                .EditFileName = ""
                                .ShowDialog()
                            End With
                        End If
                    Else
                        ' With nothing salvaged the open is abandoned, and the user is pointed to
                        ' the recycle bin, where the earlier deletes send replaced files.
                        MsgBox("Unable to salvage any records." & vbCrLf &
                               "Check recycle bin for last good version.")
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                MsgBox(ErrMsg)
                Exit Sub
            End If
        End If
        ChDir(LastDesDirectory)
        ' Major uses "#0" and Minor uses "00", so version 3.5 appears as "3.05" before the
        ' revision and the file path.
        Me.Text = "WINDESC V " & My.Application.Info.Version.Major.ToString("#0") & "." &
            My.Application.Info.Version.Minor.ToString("00") & "." & gblRevision & " - " & DesFile
        ' A photo directory made up only of blanks or nulls is reset to an empty string.
        If Trim(RemNull(gblPhotoDir)) = "" Then
            gblPhotoDir = ""
        End If

        ' These menus are enabled only here, after a successful read; every early exit above
        ' leaves them unchanged.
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

        ' The data-retrieval and mark-attribute items are shown only when the path contains
        ' "-ma.des", and are hidden for any other file.
        If InStr(DesFile, "-ma.des") > 0 Then
            mnuNGSToolsGetData.Visible = True
            mnuChkMkAttrib.Visible = True
        Else
            mnuNGSToolsGetData.Visible = False
            mnuChkMkAttrib.Visible = False
        End If
        ' The data-set form is cleared before being set up for "des", and the description SSN
        ' list, option choices and point list are reset so they reflect the new file.
        frmDataSet.Clearform()
        frmDataSet.SetUpForm("des")
        frmDescription.LoadSSNBox()
        frmOptions.cboChoices.Items.Clear()
        frmSelectPoints.lstPoints.Items.Clear()
        'Add DesFile to the RecentFile list
        mruMan.AddRecentFile(DesFile)

        ' The data-set form is set up for "des" a second time, after the file has been added to
        ' the recent list.
        frmDataSet.SetUpForm("des")
        Exit Sub
' Any runtime error in the routine lands here. FileClose closes every file opened with FileOpen,
' the message combines the error description with any ErrMsg text, and the details are logged with
' this form's name and the routine name.
Handler:
        FileClose()
        MsgBox(Err().Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err().Description, ErrMsg, Me.Name, "OpenFile")
    End Sub
End Class
