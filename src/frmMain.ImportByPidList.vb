' Two menu handlers import one description record per PID typed by the user into DesFile,
' numbering the records from a starting SSN. Both handlers follow the same path: ask for the
' starting SSN, read the data groups ticked in dlgIntOpt, collect PIDs through frmEdit, download
' the data, fill the shared Desc record per PID, write it with WriteRecord, then ReIndex the file
' and refresh frmDescription's SSN box. The first handler makes separate bulk queries whose
' results are addressed by the same position as the PID list. The second makes one datasheet
' request and lets GetDsht fill Desc from an index into the returned lines. Errors come either
' from a non-empty vd string or from a runtime error, and both lead to errHandler.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports System.Management

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds each record from up to four bulk downloads. IDBData and VDtArr are read at position
    ''' i, so they must come back in the same order and length as PIDList. strHistData is instead
    ''' searched by PID. SSN advances only when a record is written.
    ''' </summary>
    Public Sub mnuImpIntPidsAll_Click(sender As Object, e As EventArgs) Handles mnuImpIntPidsAll.Click

        Dim VDtArr() As String, IDBData() As String, PIDList() As String, VDtEntry() As String
        Dim Photos() As String, strHistData() As String, IndexEntry() As String
        Dim fBat As Boolean, retCode As Boolean, vd As String, i As Integer, j As Integer, k As Integer
        Dim NewBatch As Boolean, VDataAvail As Boolean
        Dim SSN As Short, HDataAvail As Boolean, IDBDataAvail As Boolean, PhotosAvail As Boolean
        Dim GetHist As Boolean
        Dim HText As String = "", PText As String = "", VText As String = ""
        Dim PIDStr As String = "", PhotoStr As String = "", GIDStr As String = "", dirStr() As String
        Dim s As String = "", StartDir As String = ""
        ReDim strHistData(0)
        ReDim IDBData(0)
        ReDim VDtArr(0)
        ReDim VDtEntry(0)
        On Error GoTo errHandler

        ' GetHighestSSN sets HighSSN and reports failure through vd.
        GetHighestSSN(vd)
        If vd <> "" Then GoTo errHandler
        s = "Enter Starting SSN:" + vbLf + "(Highest SSN used - " + Str(HighSSN) + ")"
        ' Str puts a leading space before a positive number, and Val ignores it. For example, with
        ' HighSSN 120 the default is " 121", which gives 121. Cancelling returns an empty string,
        ' so Val gives 0 and the next line exits. A value above the Short range raises an overflow
        ' that goes to errHandler.
        SSN = Val(InputBox(s, "Input From Internet", Str(HighSSN + 1)))
        If SSN = 0 Then Exit Sub

        ' All four boxes are ticked before the dialog opens. Afterwards heading maps to fBat,
        ' position to GetHist, elevation to VDataAvail and text to HDataAvail.
        With dlgIntOpt
            .chkHeading.CheckState = System.Windows.Forms.CheckState.Checked
            .chkPosition.CheckState = System.Windows.Forms.CheckState.Checked
            .chkElevation.CheckState = System.Windows.Forms.CheckState.Checked
            .chkText.CheckState = System.Windows.Forms.CheckState.Checked
            dlgIntOpt.ShowDialog(Me)
            If .chkHeading.CheckState = System.Windows.Forms.CheckState.Checked Then
                fBat = True
            Else
                fBat = False
            End If
            If .chkPosition.CheckState = System.Windows.Forms.CheckState.Checked Then
                GetHist = True
            Else
                GetHist = False
            End If
            If .chkElevation.CheckState = System.Windows.Forms.CheckState.Checked Then
                VDataAvail = True
            Else
                VDataAvail = False
            End If
            If .chkText.CheckState = System.Windows.Forms.CheckState.Checked Then
                HDataAvail = True
            Else
                HDataAvail = False
            End If
        End With

        ' An empty Tag on the options dialog is taken as a cancel.
        If dlgIntOpt.Tag = "" Then Exit Sub
        If fBat = False And GetHist = False And VDataAvail = False And HDataAvail = False Then Exit Sub

        With frmEdit
            .WindowState = FormWindowState.Normal
            If .WindowState = FormWindowState.Normal Then
                .Width = 70
                .Top = Screen.PrimaryScreen.Bounds.Height \ 4
                .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) \ 2
            End If
            ' The edit form collects the PID list. Only a Tag of "OK" lets the import continue.
            .EditFileMode = "PIDList"
            .EditFileName = ""
            .Text = "Enter PIDs:"

            .ShowDialog(Me)
            If .Tag <> "OK" Then Exit Sub
        End With
        PIDStr = UCase(frmEdit.txtEdit.Text)
        If Trim(PIDStr) = "" Then Exit Sub
        frmEdit.txtEdit.Text = ""
        'check PID string for LF and CR/LF breaks and rewrite to PIDStr if found
        If InStr(PIDStr, vbLf) > 0 And InStr(PIDStr, vbCr) = 0 Then
            PIDStr = Replace(PIDStr, vbLf, vbCrLf)
        End If

        ' The leading break makes the split produce an empty first element before the first PID,
        ' and the list then goes through RemDupsAndBlanksInArray.
        PIDStr = vbCrLf + RemSpaces(PIDStr)
        PIDList = Split(PIDStr, vbCrLf)
        retCode = RemDupsAndBlanksInArray(PIDList, False, False)
        Dim PIDNum As Short = UBound(PIDList)

        Cursor.Current = Cursors.WaitCursor
        ' The progress maximum is the upper bound of PIDList, so PB.Value = i in the loop stays
        ' within range.
        PB.Maximum = PIDNum
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data...."

        ' The index data is fetched when either position or heading data is wanted, because both
        ' blocks below read fields from the same pipe-delimited IDBData entry.
        If GetHist = True Or fBat = True Then
            GetIDBDataForAllJson(PIDList, IDBData, gblTimeOut, vd, True)
            If vd <> "" Then GoTo errHandler
        End If

        If VDataAvail = True Then
            GetVDataForAll(PIDList, VDtArr, gblTimeOut, vd, False)
            If vd <> "" Then GoTo errHandler
        End If


        If HDataAvail = True Then
            GetIntHistTextForAll(PIDList, strHistData, gblTimeOut, vd, True)
            If vd <> "" Then GoTo errHandler
        End If


        sbStatusBar.Items(0).Text = "Saving to .des file..."

        'Get Photo list for all PIDs in file
        Dim PhotoListTimeOut As Integer = 30
        Dim PhotoListAvail As Boolean = False

        ' The photo list is requested whatever options were chosen, with a 30-second timeout. The
        ' entries are joined with spaces so the loop can test each PID by substring search.
        GetIntPhotoListForAll(PIDList, Photos, PhotoListTimeOut, vd, PhotoListAvail, False)
        PhotoStr = Join(Photos, " ")

        For i = LBound(PIDList) To UBound(PIDList)
            ' Invalid PIDs use no SSN and produce no record, but the progress bar still advances
            ' for them.
            If isValidPID(PIDList(i)) = True Then
                ' The SSN is padded to four digits, so 121 becomes "0121".
                Desc.SSNum = SSN.ToString("0000")

                Desc.DRCode = "R"
                Desc.RecCode = "M"

                If GetHist = True Then
                    ' Fields 29 to 32 carry a one-character prefix that is dropped. For fields 31
                    ' and 32 that prefix is the hemisphere letter.
                    IndexEntry = Split(IDBData(i), "|")
                    Desc.UID = IndexEntry(1)
                    Desc.Lat27 = Mid(IndexEntry(29), 2)
                    Desc.Lon27 = Mid(IndexEntry(30), 2)
                    Desc.Hemi1 = Strings.Left(IndexEntry(31), 1)
                    Desc.Latitude = Mid(IndexEntry(31), 2)
                    Desc.Hemi2 = Strings.Left(IndexEntry(32), 1)
                    Desc.Longitude = Mid(IndexEntry(32), 2)

                    Desc.HSource = IndexEntry(33)
                    Desc.HOrder = IndexEntry(34)
                    Desc.HTech = IndexEntry(35)
                    Desc.HDat = "83"
                    ' An empty hemisphere defaults to "N" for the first coordinate and "W" for the
                    ' second.
                    If Trim(RemNull(Desc.Hemi1)) = "" Then Desc.Hemi1 = "N"
                    If Trim(RemNull(Desc.Hemi2)) = "" Then Desc.Hemi2 = "W"
                    ' When only the Lat27/Lon27 values are present, NCAT2783ForOne converts them.
                    ' The results, minus their first character, are rounded to the number of
                    ' decimals NumDec reports for Lat27. That decimal count also sets the source,
                    ' order and technique. For example, a count of 2 gives "O", "4", "X". Counts
                    ' other than 0, 1, 2 or 5 keep fields 33 to 35.
                    If Trim(RemNull(Desc.Latitude)) = "" And Trim(RemNull(Desc.Lat27)) <> "" Then
                        NCAT2783ForOne(Desc.Hemi1 + Desc.Lat27, Desc.Hemi2 + Desc.Lon27, PText, VText, vd)
                        If vd = "" Then
                            Dim NDec As Integer = NumDec(Desc.Lat27, True)
                            Desc.Latitude = Fmt2(Mid(PText, 2), NDec)
                            Desc.Longitude = Fmt2(Mid(VText, 2), NDec)
                            Select Case NDec
                                Case 0
                                    Desc.HSource = "S"
                                    Desc.HOrder = "4"
                                    Desc.HTech = "M"
                                Case 1
                                    Desc.HSource = "O"
                                    Desc.HOrder = "4"
                                    Desc.HTech = "W"
                                Case 2
                                    Desc.HSource = "O"
                                    Desc.HOrder = "4"
                                    Desc.HTech = "X"
                                Case 5
                                    Desc.HSource = "O"
                                    Desc.HOrder = "4"
                                    Desc.HTech = "N"
                            End Select
                        End If
                    End If
                End If

                If VDataAvail = True Then    'use VDataArray variable from file directly
                    ' In the vertical entry "*" marks a missing value, which is stored as an empty
                    ' string.
                    VDtEntry = Split(VDtArr(i), "|")

                    If VDtEntry(2) = "*" Then
                        Desc.OHt = ""
                    Else
                        Desc.OHt = VDtEntry(2)
                    End If

                    Desc.VSource = VDtEntry(3)

                    If VDtEntry(12) = "*" Then
                        Desc.VOrder = ""
                    Else
                        Desc.VOrder = VDtEntry(12)
                    End If

                    Desc.VDatum = VDtEntry(5)

                    If VDtEntry(7) = "*" Then
                        Desc.VObsDt = ""
                    Else
                        Desc.VObsDt = VDtEntry(7)
                    End If

                    If VDtEntry(9) = "*" Then
                        Desc.VTech = ""
                    Else
                        Desc.VTech = VDtEntry(9)
                    End If

                    If VDtEntry(13) = "*" Then
                        Desc.VClass = ""
                    Else
                        Desc.VClass = VDtEntry(13)
                    End If


                    If VDtEntry(14) = "*" Then
                        Desc.ModGrav = ""
                    Else
                        ' The value is multiplied by 1000 and padded to six integer digits and one
                        ' decimal. For example, "0.0152" becomes 15.2, which is written as
                        ' "000015.2".
                        Desc.ModGrav = Format(Val(VDtEntry(14)) * 1000, "000000.0")
                    End If

                End If

                ' This block runs after the vertical block. When both are selected it overwrites
                ' UID from the same entry and clears the VObsDt value set above.
                If fBat = True Then
                    IndexEntry = Split(IDBData(i), "|")

                    Desc.UID = IndexEntry(1)
                    Desc.Designation = IndexEntry(2)
                    Desc.VMNum = IndexEntry(3)
                    Desc.Pid = IndexEntry(4)
                    Desc.Alias_Renamed = IndexEntry(5)
                    Desc.Country = IndexEntry(6)
                    Desc.State = IndexEntry(7)
                    Desc.County = IndexEntry(8)
                    Desc.MonAgcySymbol = IndexEntry(9)
                    Desc.MonDate = IndexEntry(10)
                    Desc.RcvrDate = ""
                    Desc.RcvrAgcySymbol = ""
                    Desc.Condition = ""
                    Desc.VObsDt = ""
                    Desc.Satellite = IndexEntry(14)
                    Desc.SurfMkr = IndexEntry(15)
                    Desc.SurfMag = IndexEntry(16)
                    Desc.StabOver = IndexEntry(17)
                    Desc.SurfSet = IndexEntry(18)
                    Desc.SurfSetPhrase = IndexEntry(19)
                    Desc.LogoAgcyCode = IndexEntry(20)
                    Desc.Stamping = IndexEntry(21)
                    Desc.UdgMkr = IndexEntry(22)
                    Desc.UdgMag = IndexEntry(23)
                    Desc.UdgStab = IndexEntry(24)
                    Desc.UdgSet = IndexEntry(25)
                    Desc.UdgSetDate = IndexEntry(26)
                    Desc.RPDepth = IndexEntry(27)
                    Desc.SleeveDepth = IndexEntry(28)
                    Desc.RFP = IndexEntry(36)
                    Desc.RFPHeight = IndexEntry(37)
                    ' Units are set to "CM" only when field 37 holds a height.
                    If IndexEntry(37) <> "" Then
                        Desc.RFPUnits = "CM"
                    Else
                        Desc.RFPUnits = ""
                    End If

                End If

                If HDataAvail = True Then

                    ' Every history entry is scanned for every PID. Each match appends a header
                    ' line built from fields 1 to 4 and, when field 5 is not empty, a line with
                    ' its text.
                    For k = LBound(strHistData) To UBound(strHistData)
                        ' Entries are matched on the first 6 characters against the PID of this
                        ' record.
                        If PIDList(i) = Strings.Left(strHistData(k), 6) Then
                            dirStr = Split(strHistData(k), "|")
                            HText = HText + "---------- Report Date: " + dirStr(1) + "  Cond: " + dirStr(2)
                            HText = HText + "  Agency: " + dirStr(3) + "  COP: " + dirStr(4) + " ----------" + vbCrLf
                            If dirStr(5) <> "" Then
                                HText = HText + dirStr(5) + vbCrLf

                            End If
                        End If

                    Next
                    ' Only the last 4900 characters are kept, so text from the earliest matched
                    ' entries is dropped first. HText is reset afterwards so the next PID starts
                    ' empty.
                    If Len(HText) > 4900 Then
                        HText = Strings.Right(HText, 4900)
                    End If
                    Desc.HistoricalText = HText
                    HText = ""
                End If

                ' Photo is only ever set to "Y" here. ClearDescVariable after the write resets it
                ' for the next PID.
                If InStr(PhotoStr, PIDList(i)) > 0 Then
                    Desc.Photo = "Y"
                End If

                'Write record for one PID
                WriteRecord(DesFile, SSN, NewBatch, vd)
                If vd <> "" Then GoTo errHandler
                ClearDescVariable()
                SSN = SSN + 1
            End If

            PB.Value = i

        Next
        sbStatusBar.Items(0).Text = ""
        ' The file is reindexed once, after all records are written.
        ReIndex(DesFile, vd)
        If vd <> "" Then
            GoTo errHandler
        End If

        frmDescription.LoadSSNBox()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        Cursor.Current = Cursors.Default

        MsgBox("Done!")
        Exit Sub


' FileClose with no arguments closes every file opened with FileOpen. The handler then restores
' the cursor and status bar, shows vd with the runtime error text, and logs both with the sender's
' name, which is resolved late-bound under Option Strict Off.
errHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(vd + vbCrLf + Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, vd, Me.Name, sender.name)

    End Sub

    ''' <summary>
    ''' Fetches all requested PIDs in a single datasheet request. It maps each PID position to its
    ''' place in the returned lines through IndexEntry, then relies on GetDsht to fill Desc from
    ''' those lines according to the chosen options.
    ''' </summary>
    Public Sub mnuImpIntPidsPub_Click(sender As Object, e As EventArgs) Handles mnuImpIntPidsPub.Click

        Dim vRetString As String, IDBData() As String, PIDList() As String, strPIDs As String
        Dim DSht() As String, IndexEntry() As Integer, nValues As Short, StartTime As Integer
        Dim Photos() As String, fBat As Boolean, retCode As String, PIDStr As String, i As Short
        Dim SSN As Short, PText As String, VText As String
        Dim PIDNum As Short, NewBatch As Boolean, PhotoStr As String, HText As String
        Dim GetPIDIndexReturn As Short, vd As String, GetHist As Boolean, VDataAvail As Boolean
        Dim HDataAvail As Boolean

        ReDim IndexEntry(0)
        On Error GoTo errHandler

        GetHighestSSN(vd)
        If vd <> "" Then GoTo errHandler
        PB.Visible = False

        Dim s As String = "Enter Starting SSN:" + vbLf + "(Highest SSN used - " + Str(HighSSN) + ")"

        SSN = Val(InputBox(s, "Input From Internet", Str(HighSSN + 1)))
        If SSN = 0 Then Exit Sub

        ' Unlike the first handler, chkElevation is not ticked before the dialog opens, so it
        ' keeps the state left from its last use.
        With dlgIntOpt
            .chkHeading.CheckState = System.Windows.Forms.CheckState.Checked
            .chkPosition.CheckState = System.Windows.Forms.CheckState.Checked
            .chkText.CheckState = System.Windows.Forms.CheckState.Checked
            dlgIntOpt.ShowDialog(Me)
            If .chkHeading.CheckState = System.Windows.Forms.CheckState.Checked Then
                fBat = True
            Else
                fBat = False
            End If
            If .chkElevation.CheckState = System.Windows.Forms.CheckState.Checked Then
                VDataAvail = True
            Else
                VDataAvail = False
            End If

            If .chkPosition.CheckState = System.Windows.Forms.CheckState.Checked Then
                GetHist = True
            Else
                GetHist = False
            End If
            If .chkText.CheckState = System.Windows.Forms.CheckState.Checked Then
                HDataAvail = True
            Else
                HDataAvail = False
            End If

        End With
        If dlgIntOpt.Tag = "" Then Exit Sub
        If fBat = False And GetHist = False And VDataAvail = False And HDataAvail = False Then Exit Sub

        'enter PIDs to extract
        With frmEdit
            .WindowState = FormWindowState.Normal
            If .WindowState = FormWindowState.Normal Then
                .Width = 70
                .Top = Screen.PrimaryScreen.Bounds.Height \ 4
                .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) \ 2
                .Height = Screen.PrimaryScreen.Bounds.Height \ 2
            End If
            .EditFileMode = "PIDList"
            .EditFileName = ""
            .Text = "Enter PIDs:"

            .ShowDialog()
            If .Tag <> "OK" Then
                PB.Visible = False
                Exit Sub
            End If
        End With
        strPIDs = UCase(frmEdit.txtEdit.Text)
        strPIDs = RemSpaces(strPIDs)

        If strPIDs = "" Then Exit Sub

        ' The leading LF puts the first PID at index 1, which matches the loop below that starts
        ' at 1. PIDs are split on LF only.
        strPIDs = vbLf + strPIDs
        PIDList = Split(strPIDs, vbLf)

        PIDNum = UBound(PIDList)

        ' PIDNum counts every line after the empty first element. Lists over 1000 lines are
        ' refused, and an empty list exits.
        If PIDNum > 1000 Then
            MsgBox("Too many PIDs!", , "Get data from internet")
            Exit Sub
        End If
        If PIDNum = 0 Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        PB.Maximum = PIDNum
        PB.Value = 1
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."


        StartTime = CDbl(Microsoft.VisualBasic.Timer())

        ' The whole response comes back as one string with a 240-second timeout. An empty response
        ' with no error message is still treated as a failure.
        GetIntDsdata1(PIDList, vRetString, PText, 240, vd)

        If vRetString = "" And vd = "" Then
            vd = "No data returned!"
        End If

        If vd <> "" Then

            MsgBox(vd, MsgBoxStyle.Critical, "Import from Internet by PIDS")
            Cursor.Current = Cursors.Default
            PB.Visible = False
            ToolStripStatusLabel1.Text = ""
            Exit Sub
        End If


        StartTime = CDbl(Microsoft.VisualBasic.Timer())

        ' Lines are split on CRLF if the response contains any CR, otherwise on LF.
        If InStr(vRetString, vbCr) > 0 Then
            IDBData = Split(vRetString, vbCrLf)
        Else
            IDBData = Split(vRetString, vbLf)
        End If


        ToolStripStatusLabel1.Text = "Saving data to file"
        PB.Value = 1
        CreateDsData(IDBData)

        'create index from IDBData
        GetPIDIndex(IDBData, IndexEntry, PIDList, GetPIDIndexReturn)

        ' A return of 0 from GetPIDIndex is treated as no PID being found in the response.
        If GetPIDIndexReturn = 0 Then
            vd = "No data returned!"
            Cursor.Current = Cursors.Default
            GoTo errHandler
        End If




        'Get Photo list for all PIDs in file
        Dim PhotoListTimeOut As Integer = 30
        Dim PhotoListAvail As Boolean = False

        GetIntPhotoListForAll(PIDList, Photos, PhotoListTimeOut, vd, PhotoListAvail, False)

        PhotoStr = Join(Photos, " ")

        'Get DS file data (one by one) and write descriptions
        For i = 1 To UBound(PIDList)


            ' Only PIDs that GetPIDIndex located have a positive IndexEntry value. Others use no
            ' SSN and do not move the progress bar.
            If IndexEntry(i) > 0 Then
                ' Desc is cleared before each record here, rather than after the write as in the
                ' first handler.
                ClearDescVariable()
                'Assign SSN for description
                Desc.SSNum = SSN.ToString("0000")

                GetDsht(PIDList(i), IDBData, IndexEntry(i), GetHist, VDataAvail, fBat, HDataAvail, vd)
                If vd <> "" Then GoTo errHandler

                'check if photos available
                If InStr(PhotoStr, PIDList(i)) > 0 Then
                    Desc.Photo = "Y"
                End If


                ' With heading data selected, the receiver date and condition are padded with
                ' blanks of fixed width (8 and 1) rather than left empty.
                If fBat = True Then
                    Desc.RcvrDate = Space(8)
                    Desc.RecCode = "M"
                    Desc.Condition = Space(1)
                End If


                ' NewBatch is ignored here, and True is always passed.
                WriteRecord(DesFile, SSN, True, vd)
                If vd <> "" Then
                    GoTo errHandler
                End If
                SSN = SSN + 1
                PB.Value = i
            End If
        Next
        ReIndex(DesFile, vd)
        If vd <> "" Then
            GoTo errHandler
        End If
        frmDescription.LoadSSNBox()
        PB.Visible = False

        Cursor.Current = Cursors.Default

        MsgBox("Done!")
        Exit Sub

errHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' The message puts the runtime error text before vd, the reverse of the first handler.
        MsgBox(Err.Description + vd, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, vd, Me.Name, sender.name)



    End Sub

End Class
