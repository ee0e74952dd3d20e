Option Strict Off
Option Explicit On

Imports WinDesc.modDsdata
Imports WinDesc.modFormUtil
Imports WinDesc.modFU
Imports WinDesc.modWriteDesc

Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdOpus As System.Windows.Forms.Button
    Public WithEvents lblUID As System.Windows.Forms.Label
    Public WithEvents txtUID As System.Windows.Forms.TextBox
    Public WithEvents txtVMNum As System.Windows.Forms.TextBox
    Public WithEvents lblVMNum As System.Windows.Forms.Label

    '-------------------------------------------------------------------
    'Sub LoadSSNBox
    'The name suggests what this function does.
    '------------------------------------------------------------------- 
    Sub LoadSSNBox()
        Dim i As Integer
        Dim ArrCnt As Short
        Dim RecNum As Integer
        Dim RecLen As Integer
        Dim ListArr(0) As String
        Dim FNum As Short
        Dim SaveSSNum As Short
        '*************************************************
        On Error GoTo ErrHandler
        '*************************************************
        If Trim(DesFile) = "" Then Exit Sub
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
 
        RecLen = Len(Desc)
        ' Integer assignment rounds the quotient, so a file whose length is not a whole number of
        ' records still gives a record count. Example: 1000 bytes with 300-byte records gives
        ' 3.33, stored as 3.
        RecNum = FileLen(DesFile) / RecLen
        ' Cleared first so a deleted or moved station keeps no stale record position.
        Array.Clear(RecordNumber, 0, RecordNumber.Length)
        If RecNum > 1 Then
            FNum = FreeFile()
            FileOpen(FNum, DesFile, OpenMode.Random, , , RecLen)
            ' Record 1 is never read as a station. Only records 2 and up are listed, which is why
            ' a file of one record leaves the list empty.
            For i = 2 To RecNum
                FileGet(FNum, Desc, i)
                ' A station number of "0000" marks an unused record, and that record is left out
                ' of every list.
                If Desc.SSNum <> "0000" Then
                    ArrCnt = ArrCnt + 1
                    ReDim Preserve ListArr(ArrCnt)
                    SaveSSNum = Val(Desc.SSNum)
                    ' Padding keeps every entry's number four digits wide. Example: "12" becomes
                    ' "0012", so the columns line up and sorting by number works.
                    ListArr(ArrCnt) = SaveSSNum.ToString("0000") & " " & Fmt3(Desc.Designation, 50) & " " & Fmt3(Desc.HOrder, 1) & " " & Fmt3(Desc.VOrder, 1) & " " & Fmt3(Desc.OHC, 1)
                    ' RecordNumber is indexed by station number and holds that station's record
                    ' position. Example: station 12 in record 5 sets RecordNumber(12) = 5.
                    RecordNumber(SaveSSNum) = i
                End If
            Next
            FileClose(FNum)
            If frmMain.mnubyDesig.Checked = True Then
                ' Each entry starts with a four-digit number and a space, so the designation
                ' begins at column 6. Column 1 sorts by number.
                SortStringList(ListArr, 6)
            Else
                SortStringList(ListArr, 1)
            End If
            cboSSN.Items.Clear()
            frmGPPC.cboSource.Items.Clear()
            frmGPPC.cboDestination.Items.Clear()
            frmGeoInv.cboSSN.Items.Clear()
            frmGeoInv.cboToSSN.Items.Clear()
            frmListings.lstChoices.Items.Clear()
            ' Entry 0 of ListArr is never filled, so the copy starts at 1.
            For ArrCnt = 1 To UBound(ListArr)
                If Trim(ListArr(ArrCnt)) <> "" Then
                    cboSSN.Items.Add(ListArr(ArrCnt))
                    frmGPPC.cboSource.Items.Add(ListArr(ArrCnt))
                    frmGPPC.cboDestination.Items.Add(ListArr(ArrCnt))
                    frmGeoInv.cboSSN.Items.Add(ListArr(ArrCnt))
                    frmGeoInv.cboToSSN.Items.Add(ListArr(ArrCnt))
                    frmListings.lstChoices.Items.Add(ListArr(ArrCnt))
                End If
            Next
        Else
            cboSSN.Items.Clear()
            frmGPPC.cboSource.Items.Clear()
            frmGPPC.cboDestination.Items.Clear()
            frmGeoInv.cboSSN.Items.Clear()
            frmGeoInv.cboToSSN.Items.Clear()
            frmListings.lstChoices.Items.Clear()
            LastSSN = 0
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
ErrHandler:
        ' With no argument, FileClose closes every file opened with FileOpen, including the one
        ' left open by an error inside the loop.
        FileClose()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "LoadSSNBox")
        Exit Sub
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cboDRCode_MouseWheel
    'Keeps the mouse wheel from changing the DR code
    'while the list is not dropped down.
    '------------------------------------------------------------------- 
    Private Sub cboDRCode_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboDRCode.MouseWheel
        If Not cboDRCode.DroppedDown Then
            ' The wheel event of a combo box carries HandledMouseEventArgs. Marking it handled
            ' stops the wheel from stepping through the items.
            Dim HandledArgs As HandledMouseEventArgs = CType(e, HandledMouseEventArgs)
            HandledArgs.Handled = True
        End If
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cboDRCode_Validating1
    'This validates the DR code combo box when its data
    'has changed before the user skips to a different control
    '------------------------------------------------------------------- 
    Private Sub cboDRCode_Validating1(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDRCode.Validating
        ' Starts from the incoming value. An empty code while a station is shown leaves e.Cancel
        ' as it arrived.
        Dim Cancel As Boolean = e.Cancel
        Select Case cboDRCode.Text
            Case "D", "N", "R"
                '*************************************************
                'Validated okay.
                '*************************************************
                Cancel = False
            Case ""
                If cboSSN.Text = "" Then
                    'This is a brand new form.
                    Cancel = False
                End If
            Case Else
                ' Cancelling keeps focus in the box until one of D, N or R is entered.
                Cancel = True
        End Select
        e.Cancel = Cancel
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cboLogoGroup_KeyPress
    'This handles the keypress events for the Agency box in
    'the image frame.
    '------------------------------------------------------------------- 
    Private Sub cboLogoGroup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboLogoGroup.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Select Case KeyAscii
            Case 0, 8, Asc(" ")
                ' leave key stroke alone
            Case 13
                ' send tab if Enter key pressed
                SendKeys.Send("{tab}")
                KeyAscii = 0
            ' Only group letters A to M are accepted.
            Case Asc("A") To Asc("M")
                ' leave upper case A-M alone
            Case Asc("a") To Asc("m")
                ' ASCII lower-case letters sit 32 above their upper-case forms. Example: "b" (98)
                ' becomes "B" (66).
                KeyAscii = KeyAscii - 32 : ' convert lower case to uppercase
            Case Else
                ' beep for anything else
                Beep()
                KeyAscii = 0
        End Select
        ' A KeyAscii of 0 becomes Chr(0) and is marked handled, so the key is dropped.
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cboLogoGroup_Leave
    'Reloads the agency combo box that belongs to the group box
    'that was left, keeping the agency text it showed.
    '------------------------------------------------------------------- 
    Private Sub cboLogoGroup_Leave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles cboRcvrAgcyGrp.Leave, cboMonAgcyGrp.Leave, cboLogoGroup.Leave
        Dim NewSelection As String = ""
        Dim LookAgcy As String = ""
        Dim TheAgcy As String = ""
        On Error GoTo ErrHandler
        'Keep only the first letter in the agency group box.
        Sender.text = Microsoft.VisualBasic.Left(Sender.text, 1)
        ' Only this first letter is used to pick which agencies to load.
        LookAgcy = Sender.text
        Select Case Sender.name
            Case "cboLogoGroup"
                ' The agency text is kept before the reload and put back after it, so leaving the
                ' group box does not change the chosen agency.
                TheAgcy = cboAgcyInsc.Text
                LoadComboCat(SupportFilePath & "Contrib.dat", cboAgcyInsc, LookAgcy, 1, 1, 2, 85, 0, 0, NewSelection)
                cboAgcyInsc.Text = TheAgcy
            Case "cboMonAgcyGrp"
                TheAgcy = cboMonAgcy.Text
                LoadComboCat(SupportFilePath & "Contrib.dat", cboMonAgcy, LookAgcy, 1, 1, 2, 85, 0, 0, NewSelection)
                cboMonAgcy.Text = TheAgcy
            Case "cboRcvrAgcyGrp"
                TheAgcy = cboRecAgcy.Text
                LoadComboCat(SupportFilePath & "Contrib.dat", cboRecAgcy, LookAgcy, 1, 1, 2, 85, 0, 0, NewSelection)
                cboRecAgcy.Text = TheAgcy
        End Select
        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, NewSelection, Me.Name, Sender.name)
        Exit Sub
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cboSatellite_KeyPress
    'Passes the key strokes of the satellite box to the key press check.
    '------------------------------------------------------------------- 
    Private Sub cboSatellite_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboSatellite.KeyPress
        CheckKeyPress(e, 6)
    End Sub

    '-------------------------------------------------------------------
    'Public Sub cboSSN_SelectedIndexChanged
    'This handles the events when the SSN combo has
    'a new (different) item is selected from it.
    '------------------------------------------------------------------- 
    Public Sub cboSSN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSSN.SelectedIndexChanged
        Dim Unsaved As Short
        'IF FORCED TO TAB BECAUSE OF LAST SSN,
        'DON'T CALL IT TO AVOID AN ERROR
        On Error Resume Next
        intCurItem = cboSSN.SelectedIndex
        'KEEP ONLY THE SSN NUMBER
        cboSSN.Text = Microsoft.VisualBasic.Left(cboSSN.Text, 4)
        ' The box text was cut to four characters just above, so Val gives only the station
        ' number. LastSSN of 0 means no station was loaded, and there is nothing to ask about.
        If Val(cboSSN.Text) <> LastSSN And LastSSN > 0 Then
            ChkForChanges()
            If Not blnSaved Then
                Unsaved = MsgBox("Changes to SSN " & LastSSN.ToString & " have not been saved." & vbCrLf & _
                                         "Save them now?", MsgBoxStyle.YesNoCancel, My.Application.Info.Title)
                If Unsaved = vbYes Then
                    ' The text is set back to the old station before saving, so the changes are
                    ' saved under the station they belong to.
                    cboSSN.Text = LastSSN.ToString("0000")
                    cmdSave_Click(sender, e)
                    SendKeys.Send("{tab}")
                ElseIf Unsaved = vbCancel Then
                    Exit Sub
                Else
                    SendKeys.Send("{tab}")
                End If
            End If
        End If
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cboSSN_Validating
    'Validates that the SSN is a valid number before
    'the user skips to a different control.
    '------------------------------------------------------------------- 
    Private Sub cboSSN_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboSSN.Validating
        ' Val gives 0 for empty, "0000" or non-numeric text, so all of these keep focus in the
        ' box.
        If Val(cboSSN.Text) <> 0 Then
            '*************************************************
            'Validated okay.
            '*************************************************
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cmdDelete_Click
    'This handles the Delete Form button click event.
    'The image forms are closed and the forms are cleared.
    'Afterwards the database is compressed.
    '------------------------------------------------------------------- 
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim DeleteDesc As Short
        Dim FrmNo As Integer
        Dim CloseMe As Integer
        Dim DeleteStatus As String = ""
        On Error GoTo ErrHandler

        'msgbox the user to verify the deletion of the description.
        DeleteDesc = MsgBox("This will delete the description from the file." & vbCrLf & _
                            "Are you sure you want to delete it?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton2, "Delete Description")
        If DeleteDesc = vbYes Then
        Else 'delete cancelled by user
            Exit Sub
        End If

        'delete form from the database
        DeleteRecord(DesFile, Val(cboSSN.Text), DeleteStatus)

        'close any image form that is opened.
        GetNumImageForms(FrmNo)
        If FrmNo > 0 Then
            For CloseMe = 1 To FrmNo
                CloseForm("frmImage", "frmImage")
            Next
        End If

        'clear this form and the position form.
        If DeleteStatus <> "" Then
            MsgBox(DeleteStatus)
            Exit Sub
        Else
            Clearform()
            frmPosition.Clearform()

            MsgBox(" Description deleted!")
            'Check to see if further space should be reclaimed in the database.
            'That is, did the file shrink along with the deletion?
            Compress(DesFile, DeleteStatus)

            If DeleteStatus <> "" Then
                MsgBox(DeleteStatus)
            End If
            LoadSSNBox()
            ' The list has one fewer station after the delete, so the old index may now be past
            ' its end.
            If intCurItem >= cboSSN.Items.Count Then
                intCurItem = 0
            End If
            If cboSSN.Items.Count > 0 Then
                ' Setting SelectedIndex raises cboSSN_SelectedIndexChanged.
                cboSSN.SelectedIndex = intCurItem
                cboSSN.Focus()
                SendKeys.Send("{tab}")
            End If
            Exit Sub
        End If
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & DeleteStatus, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, DeleteStatus, Me.Name, sender.name)
        Exit Sub
    End Sub

    '-------------------------------------------------------------------
    'Private Sub cmdDsdata_Click
    'Handles the Dsdata button.
    'It asks for a Dsdata file and the items to take, picks a mark
    'and reads that mark's data from the file.
    '-------------------------------------------------------------------
    Private Sub cmdDsdata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDsdata.Click
        Dim DoAnotherOne As DialogResult
        Dim DsDataFileName As String = ""
        Dim Records() As String = New String(0) {}
        Dim PTNInDsdataFile() As String = New String(0) {}
        Dim PID As String = ""
        Dim Elevation As Boolean = False
        Dim StatusStr As String = ""
        Dim SentienceStr As String = ""
        Dim Heading As Boolean = False
        Dim Position As Boolean = False
        Dim Text As Boolean = False
        Dim Choice As Integer
        Dim MapNum As Short
        Dim OriginalDR As String = ""
        Dim OriginalRC As String = ""

On Error GoTo ErrHandler
        'remember the codes shown on the form.
        OriginalDR = cboDRCode.Text
        OriginalRC = cboRecCode.Text

        With frmMain.OFD1
            .Filter = "Data Files (*.dat)|*.dat" 'filter for .dat data files
            .Title = "Open Dsdata File"
            .FileName = GetSetting(My.Application.Info.Title, "Settings", "LastDatFullName", "")
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDatDirectory", "")
            .DefaultExt = "dat"
            DoAnotherOne = .ShowDialog
        End With

        If DoAnotherOne <> DialogResult.OK Then Exit Sub

        With dlgIntOpt
            ' A missing setting defaults to 1, which is CheckState.Checked.
            .chkHeading.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Heading", 1))
            .chkPosition.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Position", 1))
            .chkElevation.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Elevation", 1))
            .chkText.CheckState = CShort(GetSetting(My.Application.Info.Title, .Name, "Text", 1))
        End With
        dlgIntOpt.ShowDialog(Me)

        With dlgIntOpt
            If .chkHeading.CheckState = System.Windows.Forms.CheckState.Checked Then
                Heading = True
            Else
                Heading = False
            End If
            If .chkElevation.CheckState = System.Windows.Forms.CheckState.Checked Then
                Elevation = True
            Else
                Elevation = False
            End If
            If .chkPosition.CheckState = System.Windows.Forms.CheckState.Checked Then
                Position = True
            Else
                Position = False
            End If
            If .chkText.CheckState = System.Windows.Forms.CheckState.Checked Then
                Text = True
            Else
                Text = False
            End If
            ' The check boxes are saved before the checks below, so they are kept even when
            ' nothing is read.
            SaveSetting(My.Application.Info.Title, .Name, "Heading", .chkHeading.CheckState)
            SaveSetting(My.Application.Info.Title, .Name, "Position", .chkPosition.CheckState)
            SaveSetting(My.Application.Info.Title, .Name, "Elevation", .chkElevation.CheckState)
            SaveSetting(My.Application.Info.Title, .Name, "Text", .chkText.CheckState)
        End With

        If dlgIntOpt.Tag = "" Then Exit Sub
        ' Elevation alone is not enough to go on. At least one of Heading, Position or Text must
        ' be checked.
        If (Not (Heading) And Not (Position) And Not (Text)) Then Exit Sub
        SaveSetting(My.Application.Info.Title, "Settings", "LastDatDirectory", System.IO.Path.GetDirectoryName(frmMain.OFD1.FileName))
        SaveSetting(My.Application.Info.Title, "Settings", "LastDatFullName", frmMain.OFD1.FileName)
        DsDataFileName = frmMain.OFD1.FileName

        'This sets which marks to write to the Dsdata file.
        frmOptions.cboChoices.Sorted = False
        frmOptions.cboChoices.Items.Clear()
        ' A station number typed in the box skips the list of marks.
        If Trim(txtPid.Text) = "" Then
            GetMarkListing(DsDataFileName, Records)
            SortStringList(Records, 8)
            frmOptions.cboChoices.Items.Clear()
            For MapNum = 1 To UBound(Records)
                If Trim(Records(MapNum)) <> "" Then frmOptions.cboChoices.Items.Add(Records(MapNum))
            Next
            frmOptions.ShowDialog(Me)
            ' The first six characters of the chosen entry are taken as the mark.
            PID = Microsoft.VisualBasic.Left(frmOptions.cboChoices.Text, 6)
        Else
            PID = Trim(txtPid.Text)
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        FTA(DsDataFileName, PTNInDsdataFile, SentienceStr, StatusStr, False)
        Choice = 1 '0 = no breakPs, 1 = breakP on forms only, 2 = breakPs on forms and items.
        GetDsht(PID, PTNInDsdataFile, Choice, Position, Elevation, Heading, Text, StatusStr)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If StatusStr <> "" Then
            MsgBox(StatusStr)
        Else 'successful
            'redisplay last form viewed.
            LoadForm()
        End If

        cboDRCode.Text = OriginalDR
        cboRecCode.Text = OriginalRC
        Exit Sub

ErrHandler:
        FileClose()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If Err.Number = 32755 Then
            Exit Sub
        End If
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

End Class
