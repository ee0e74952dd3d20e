Option Explicit On

Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuChgLoad_Click(sender As Object, e As EventArgs) Handles mnuChgLoad.Click
        '--- This macro allows the user to select which recovery descriptions are 
        '--- to be loaded into the database.  This is done by changing the 'Load' 
        '--- flag from Y to N or vice versa.  It is sometimes necessary to send 
        '--- only some recovery descriptions to the do not load category so that 
        '--- all members of a recovery dat are not automatically sent to the db.  
        '--- If load is set to N, the user can do it manually later by executing 
        '--- the Field Recovery Data from within the database.

        'DIMENSION VARIABLES
        Dim Ssn As Short
        Dim NumRecs As Integer
        Dim RecNum As Integer
        Dim ValNum As Integer
        Dim i As Short
        Dim SSNum As Short
        Dim LoadThisDesc() As Boolean
        Dim SomethingChanged As Short

        ' The array is indexed directly by SSN. The SSN comes from a 4-digit prefix, so 0 to 9999
        ' covers every value.
        ReDim LoadThisDesc(9999) 'dimension array large enough to hold all SSN's

        On Error GoTo PROC_ERR

        frmDescription.LoadSSNBox() 'ADO Mod

        'GET THE NUMBER OF RECORDS IN THE DATABASE
        ValNum = Len(Desc)
        ' Each record is Len(Desc) bytes, so the file length divided by that gives the record
        ' count. For example, 51,200 bytes with 512-byte records gives 100 records.
        NumRecs = FileLen(DesFile) / ValNum

        'OPEN THE FILE
        Ssn = FreeFile()
        FileOpen(Ssn, DesFile, OpenMode.Random, , , ValNum)

        'BUILD THE SSN ARRAY TO PUT ON THE LOAD MACRO -- the array LoadThisDesc tells if each
        'SSN should be loaded
        For RecNum = 2 To NumRecs
            FileGet(Ssn, Desc, RecNum)
            SSNum = Val(Desc.SSNum)
            ' Any flag other than "N", including a blank, counts as "to be loaded".
            If Desc.LoadThisDesc <> "N" Then LoadThisDesc(SSNum) = True
        Next RecNum

        'CLOSE THE FILE
        FileClose(Ssn)
        'NOW THAT WE KNOW WHICH DESCRIPTIONS ARE TO BE LOADED, SET THE CHECKMARKS IN THE LISTBOX
        '--- to reflect this.
        frmListings.lstChoices.SelectionMode = SelectionMode.MultiExtended
        For i = 0 To (frmListings.lstChoices.Items.Count - 1)
            ' Each list item must begin with the 4-digit SSN. Val returns 0 for a non-numeric
            ' prefix.
            SSNum = Val(Strings.Left(frmListings.lstChoices.Items(i), 4))
            If LoadThisDesc(SSNum) = True Then
                frmListings.lstChoices.SetSelected(i, True)
            Else
                frmListings.lstChoices.SetSelected(i, False)
            End If
        Next i
        '---SET THE HEIGHT OF THE LISTBOX RELATIVE TO THE SCREEN
        Dim ListboxHeight As Integer
        ' This gives a rough height from the item count and font size. For example, 10 items at 10
        ' pt gives 10*20*10+1000 = 3000, which is then capped at the screen height less 40.
        ListboxHeight = (frmListings.lstChoices.Items.Count) * 20 * frmListings.lstChoices.Font.SizeInPoints + 1000
        If ListboxHeight > (Screen.PrimaryScreen.Bounds.Height - 40) Then
            ListboxHeight = (Screen.PrimaryScreen.Bounds.Height - 40)
        End If
        Cursor = Cursors.Default
        With frmListings
            .WindowState = FormWindowState.Normal
            .Width = 352
            .Height = ListboxHeight
            ' This keeps the OK button just below the list.
            .cmdOkay.Top = .lstChoices.Height + 1
            .Text = "Select mark(s) to be loaded:"
            frmListings.ShowDialog(Me)
            .WindowState = FormWindowState.Normal
        End With

        'PROCESS THE SSNs THAT ARE NO LONGER SELECTED

        If frmListings.Tag = "" Then Exit Sub
        For i = 0 To (frmListings.lstChoices.Items.Count - 1)
            SSNum = Val(Strings.Left(frmListings.lstChoices.Items(i), 4))
            LoadThisDesc(SSNum) = frmListings.lstChoices.GetSelected(i)
        Next i
        '--- NOW let's go through the database and change the load status
        '--- as necessary
        FileOpen(Ssn, DesFile, OpenMode.Random, , , ValNum)
        ' Every record from 2 on is rewritten, not only the ones whose selection changed.
        For RecNum = 2 To NumRecs
            ClearDescVariable() 'init variable
            FileGet(Ssn, Desc, RecNum)
            SSNum = Val(Desc.SSNum)
            If LoadThisDesc(SSNum) = True Then
                Desc.LoadThisDesc = "Y"
                ' This counts records flagged "Y", not records whose flag actually changed.
                SomethingChanged = SomethingChanged + 1
            Else
                Desc.LoadThisDesc = "N"
            End If
            FilePut(Ssn, Desc, RecNum)
        Next RecNum

        'CLOSE THE FILE
        FileClose(Ssn)
        MsgBox(SomethingChanged.ToString & " descriptions to be loaded.", vbOKOnly, My.Application.Info.Title)
        Exit Sub

PROC_ERR:    'error handler
        ' FileClose with no argument closes every file opened with FileOpen, so an error part-way
        ' through leaves no file held open.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        Call SaveErrorInfo(Err.Description, "", Me.Name, CStr(sender.name))

    End Sub

    Public Sub mnuChgProgDefaults_Click(sender As Object, e As EventArgs) Handles mnuChgProgDefaults.Click
        ' This code displays a screen that allows the user to update the settings
        ' necessary for the previous GetTID to run.
        Dim strError As String = ""

        On Error GoTo PROC_ERR
        strError = ""
        ' Each step reports its problem through strError. Err.Description may then be empty, so
        ' the handler shows strError as well.
        frmSetup.SetupDefaults(strError)    'Show form-default version
        If strError <> "" Then
            GoTo PROC_ERR
        Else
            frmSetup.ShowDialog(Me)
            ' The ini file is written after the dialog closes, however the dialog was dismissed.
            frmSetup.CreateIniFile(strError)
            If strError <> "" Then
                GoTo PROC_ERR
            Else
                CheckLoadFiles(strError)
                If strError <> "" Then
                    GoTo PROC_ERR
                End If
            End If
            MsgBox("Files created/changed")
            frmSetup.Close()
            Exit Sub
        End If

PROC_ERR:    'error handler
        FileClose()
        MsgBox(Err.Description & vbCrLf & strError, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, strError, Me.Name, CStr(sender.name))

    End Sub

    Public Sub mnuChkLoadDates_Click(sender As Object, e As EventArgs) Handles mnuChkLoadDates.Click
        ' This code checks all of the descriptions to make sure that the record has
        ' not "loaded".  This is determined by pulling the load date of the most
        ' recent entry in the record and checking to see if the date has already
        ' been entered on an NGS Gold Book.
        '

        Dim strGbFields() As String
        Dim i As Integer
        Dim j As Short
        Dim CurrDt As Date
        Dim LastLdDt As Date
        Dim FileNum As Short
        Dim strErrMsg As String = "", strRDDArray() As String
        Dim ii As Short, strSrc As String = "", strLat As String = "", strLon As String = ""
        Dim nSSN As Short
        Dim strRcvrDate As String = "", DupeLoadDate As Boolean, strGbRcvrDate As String = "", strCurrDate300 As String = ""
        Dim strDirectory As String = Path.GetDirectoryName(DesFile), strAllPids() As String, strAllIdbData() As String, strIntHistData() As String, strAllDesignations() As String
        Dim strGbYr As String = "", strRcvrDateGid As String = "", strErrDest As String = "", strUL As String = ""
        Dim strGbLine As String = ""

        ReDim strAllDesignations(0)
        ReDim strAllPids(0)
        ReDim strAllIdbData(0)
        ReDim strIntHistData(0)
        ReDim strGbFields(0)

        On Error GoTo PROC_ERR

        If DesFile = "" Then
            Exit Sub
        End If
        ' The record count sets the progress bar maximum. The bar then advances once per entry in
        ' cboSSN.
        i = FileLen(DesFile) / Len(Desc)
        FileNum = FreeFile()
        frmDescription.LoadSSNBox()

        '=== PUT UP A STATUS BAR
        PB.Maximum = i
        PB.Value = 1
        PB.Visible = True
        sbStatusBar.Items(0).Text = "Getting data from IDB"

        '--- Check to see if we need the file-specific items, or the all items ---
        ' Need All items ---
        GetAllPids(DesFile, strAllDesignations, strAllPids, strUL, strErrMsg, False)   '--- Needed everytime
        If strErrMsg <> "" Then
            GoTo PROC_ERR
        End If

        '--- Get the data from Integration No design intb ---
        GetIDBDataForAllJson(strAllPids, strAllIdbData, gblTimeOut, strErrMsg, False)      'was method 2
        If strErrMsg <> "" Then
            GoTo PROC_ERR
        End If
        GetIntHistTextForAll(strAllPids, strIntHistData, gblTimeOut, strErrMsg, False)
        If strErrMsg <> "" Then
            GoTo PROC_ERR
        End If

        FileOpen(FileNum, DesFile, OpenMode.Random, , , Len(Desc))
        strSrc = "Recovery Dates for All Marks in File " & DesFile & ":" & vbCrLf & New String("="c, 80) & vbCrLf
        For j = 0 To (frmDescription.cboSSN.Items.Count - 1)
            DupeLoadDate = False
            ' The first four characters of each combo entry are the SSN, and RecordNumber maps
            ' that SSN to its record position.
            nSSN = Strings.Left(frmDescription.cboSSN.Items(j), 4)

            ClearDescVariable() 'init variable
            FileGet(FileNum, Desc, RecordNumber(nSSN))

            'Get all the data for the current SSN -- only if the LoadThisDesc = "Y"
            If isValidPID(Desc.Pid) And Desc.LoadThisDesc <> "N" Then
                strGbRcvrDate = ""
                strRcvrDateGid = ""
                strGbLine = ""
                LastLdDt = Date.MinValue
                ReDim strGbFields(31)
                ' For a "D" code the monument date is the date checked. All other codes use the
                ' recovery date.
                If Desc.DRCode = "D" Then
                    '--- SYSTEMIC BEGIN
                    '--- Would be good for the user to know that the description
                    '--- contains more than one page and/or line, else they may
                    '--- not see this error
                    '--- SYSTEMIC END
                    strRcvrDate = Trim(Desc.MonDate)
                Else
                    strRcvrDate = Trim(Desc.RcvrDate)
                End If
                CurrDt = CnvDt2(strRcvrDate)

                '--- Put the GB field sets into an array -----
                For ii = LBound(strAllIdbData) To UBound(strAllIdbData)
                    ' The PID may appear anywhere in the IDB line, and the first line containing
                    ' it wins.
                    If InStr(1, strAllIdbData(ii), Desc.Pid) > 0 Then
                        strGbFields = Split(strAllIdbData(ii), "|")
                        strGbLine = strAllIdbData(ii)
                        Exit For
                    End If
                Next

                strSrc = strSrc & "SSN: " & Format(nSSN, "0000") & "  PID: " & Desc.Pid & "  DESIGNATION: " & Strings.Left(Desc.Designation, 32) & "   " & strRcvrDate & vbCrLf

                '--- *** EXTRACT FIELD SET ---
                For ii = LBound(strIntHistData) To UBound(strIntHistData)
                    ' History lines start with the 6-character PID, and field 1 holds the recovery
                    ' date.
                    If Strings.Left(strIntHistData(ii), 6) = Desc.Pid Then
                        strRDDArray = Split(strIntHistData(ii), "|")
                        strGbRcvrDate = Trim(strRDDArray(1))
                        LastLdDt = CnvDt2(strGbRcvrDate)
                        strCurrDate300 = Format(CurrDt, "yyyy")
                        strGbYr = Format(LastLdDt, "yyyy")
                        strSrc = strSrc & "  " & strGbRcvrDate
                        ' This is an exact text comparison. A date written in another format will
                        ' not count as a duplicate.
                        If strGbRcvrDate = strRcvrDate Then
                            strSrc = strSrc & " - *** FILE DUPLICATES IDB RECOVERY DATE! ***"
                            ' On a duplicate date, the load flag depends only on whether IDB field
                            ' 31 is blank: blank gives "Y", otherwise "N".
                            If Trim(strGbFields(31)) = "" Then
                                Desc.LoadThisDesc = "Y"
                            Else
                                Desc.LoadThisDesc = "N"
                            End If
                        Else
                            ' Only the year is compared here, so any two dates in the same
                            ' calendar year are flagged.
                            If strCurrDate300 = strGbYr Then
                                strSrc = strSrc & " - *** SAME YEAR AS IDB RECOVERY ***"
                            End If
                        End If
                        strSrc = strSrc & vbCrLf

                        ' Mod to find duplicate recovery date in same record, this functionality was 
                        ' removed earlier.
                        If strGbRcvrDate = strRcvrDateGid And Len(Trim(strGbRcvrDate)) = 8 Then DupeLoadDate = True
                        strRcvrDateGid = strGbRcvrDate
                    End If
                Next

                'gets the recovery dates from the current record.  Sometimes the
                'record is legitimately listed twice in the database.
                If DupeLoadDate = True Then
                    strSrc = strSrc & New String("*"c, 15) & " DUPLICATE RECOVERY DATES FOUND! " & New String("*"c, 15) & vbCrLf
                End If

                GetLatLonFromText(strRXD, strLat, strLon, False, strErrMsg)

                If strLat <> "" And DupeLoadDate Then
                    strErrDest = strErrDest & strGbLine & vbLf
                End If

                ' LastLdDt is the date from the last matching history line. If the mark has the
                ' IDB code X or Z and the file date is on or after that date, loading is switched
                ' off.
                If strGbFields(13) = "X" Or strGbFields(13) = "Z" Then
                    If CurrDt >= LastLdDt Then
                        strSrc = strSrc & New String("*"c, 15) & " MARK PEVIOUSLY REPORTED DESTROYED! " & New String("*"c, 15) & vbCrLf
                        Desc.LoadThisDesc = "N"
                    End If
                End If

                strSrc = strSrc & New String("-"c, 80) & vbCrLf
                ' The record is written back to the same position it was read from, carrying any
                ' flag changes made above.
                FilePut(FileNum, Desc, RecordNumber(nSSN))
            End If

            PB.Value = j + 1
        Next
        FileClose(FileNum)
        PB.Visible = False
        STF(DtCkFile, strSrc, strErrMsg)
        If strErrMsg <> "" Then
            GoTo PROC_ERR
        End If

        ViewFile(DtCkFile, True, 0, "Load Date Check Report", "N", False, False, False, "txt")
        ' The warning is triggered by the exact marker text written earlier in the report, so the
        ' two strings must stay identical.
        If InStr(1, strSrc, "FILE DUPLICATES IDB RECOVERY DATE!") > 0 Then
            MsgBox("Warning-This file may have already been loaded into the NGS IDB!", MsgBoxStyle.OkOnly, vbNullString)
        End If

        Exit Sub

PROC_ERR:    'error handler
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description & vbCrLf & strErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, strErrMsg, Me.Name, CStr(sender.name))

    End Sub

    Public Sub mnuConvHHToDsc_Click(sender As Object, e As EventArgs) Handles mnuConvHHToDsc.Click
        '--- GetTID Argument can have 5 parameters as follows:
        '--- source file: The source file to be converted to a .dsc file
        '--- destination file: The file to which the .dsc file will be written
        '--- error file: Where the error information will be written
        '--- error code: The short text error code used to identify the problem
        '--- time out: The maximum time to log into the server / internet

        Dim strSource As String = "", strDest As String = "", strErr As String = ""
        Dim strErrors As String = ""
        Dim Filenum As Short
        Dim strErrFile As String = ""
        On Error GoTo PROC_ERR

        '--- Get the .hh file name from the person ---
        With OFD1
            .Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            .Title = "Open Hand Held File"
            .FileName = ""
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "txt"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            strSource = .FileName
        End With

        If File.Exists(strSource) Then
            strDest = Path.GetFileNameWithoutExtension(strSource)
            strDest = Path.GetDirectoryName(strSource) & "\" & strDest
            ' Names already ending in _hh or -hh keep that ending, and -hh is added otherwise. For
            ' example, job.txt becomes job-hh.dsc, while job_hh.txt becomes job_hh.dsc.
            If LCase(Strings.Right(strDest, 3)) = "_hh" Then
                strDest = strDest & ".dsc"
            ElseIf LCase(Strings.Right(strDest, 3)) = "-hh" Then
                strDest = strDest & ".dsc"
            Else
                strDest = strDest & "-hh.dsc"
            End If
            ' Replace changes every ".dsc" in the path, not only the extension.
            strErrFile = Replace(strDest, ".dsc", ".err")
        Else
            MsgBox("File not found!")
            Exit Sub
        End If

        ' The folder is remembered so the next open dialog starts there.
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", Path.GetDirectoryName(strDest) & "\")

        ConvertHHToDsc(strSource, strDest, strErrors, gblTimeOut, strErr)
        PB.Visible = False
        ' strErr means the conversion itself failed. strErrors lists problems found in the
        ' content.
        If strErr <> "" Then
            MsgBox(strErr)
        ElseIf strErrors = "" Then
            MsgBox("Hand held .dsc file created.")
        Else
            ' Answering No deletes the converted file, but the error file is still written and
            ' shown either way.
            If MsgBox("Errors were found." & vbCrLf & "Do you want to create the .dsc file anyway?", MsgBoxStyle.YesNo, "Convert HH to hh.dsc") = MsgBoxResult.No Then
                If File.Exists(strDest) Then Kill(strDest)
            End If
            STF(strErrFile, strErrors, strErr)
            If strErr <> "" Then
                MsgBox(strErr)
                Exit Sub
            Else
                Filenum = FreeFile()
                ' OpenMode.Output replaces the whole error file with strErrors.
                FileOpen(Filenum, strErrFile, OpenMode.Output)
                Print(Filenum, strErrors)
                FileClose(Filenum)
                ViewFile(strErrFile, True, 0, "HH to Dsc Conversion errors", "N", False, False, False, "txt")
            End If
        End If
        Exit Sub

PROC_ERR:    'error handler
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & strErr, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, strErr, Me.Name, CStr(sender.name))

    End Sub

    Public Sub mnuConvToRecvr_Click(sender As Object, e As EventArgs) Handles mnuConvToRecvr.Click

        ' This code changes a file's submission from monument, survey mark, or
        ' subordinate to recovery. It also turns all COMMENTS into historical text

        Dim ErrMsg As String = ""
        Dim Msg As String = ""
        Dim nResp As Short
        On Error GoTo PROC_ERR
        Msg = "Warning!" & vbCrLf & "This will convert all descriptions to recoveries and all text to Historical!" & vbCrLf & "Are you sure you want to continue?"
        ' DefaultButton2 makes No the default, so pressing Enter cancels the conversion.
        nResp = MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Convert All Descriptions")
        ' Any answer other than Yes leaves the file untouched.
        If nResp <> MsgBoxResult.Yes Then
            Exit Sub
        Else
            ConvToRecvr(DesFile, ErrMsg)
            If ErrMsg <> "" Then
                MsgBox(ErrMsg, MsgBoxStyle.Critical, "Convert All Descriptions")
            Else
                MsgBox("Conversion complete!", MsgBoxStyle.OkOnly, "Convert All Descriptions")
            End If
        End If
        Exit Sub

PROC_ERR:    'error handler
        FileClose()
        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name, CStr(sender.name))

    End Sub

    Public Sub mnuDelAllHistTxt_Click(sender As Object, e As EventArgs) Handles mnuDelAllHistTxt.Click
        Dim nResp As Short
        Dim TotRecs As Integer
        Dim ValNum As Integer
        Dim Ssn As Short
        Dim i As Integer

        On Error GoTo PROC_ERR
        nResp = MsgBox("Warning!" & vbCrLf & "This will delete historical text in all Descriptions!" & vbCrLf & "Continue?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Delete Historical Text")
        ' Only No stops here. The dialog offers just Yes and No.
        If nResp = MsgBoxResult.No Then Exit Sub

        'GET THE NUMBER OF RECORDS IN THE DATABASE
        ValNum = Len(Desc)
        TotRecs = FileLen(DesFile) / ValNum

        'OPEN THE FILE
        Ssn = FreeFile()
        FileOpen(Ssn, DesFile, OpenMode.Random, , , ValNum)

        ' Both history fields are cleared in every record from 2 on. Nothing keeps a copy, so this
        ' cannot be undone from here.
        For i = 2 To TotRecs
            ' The buffer is cleared before each read, as in the other loops, so no field carries
            ' over from the previous record.
            ClearDescVariable()
            FileGet(Ssn, Desc, i)
            Desc.HistoricalText = ""
            Desc.RecHistory = ""
            FilePut(Ssn, Desc, i)
        Next i

        'close the file
        FileClose(Ssn)
        MsgBox("All historical texts deleted!")
        Exit Sub

PROC_ERR:    'error handler
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, "", Me.Name, CStr(sender.name))

    End Sub

End Class
