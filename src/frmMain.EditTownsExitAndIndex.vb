' Maintains the country's towns file as fixed-width text records, handles program exit, and starts
' the index export. The towns editor runs a loop: it loads the file into the list on
' frmSelectPoints, shows that dialog, and acts on the Tag the dialog leaves. For a save, insert or
' delete it rewrites the whole file from the list items, then reloads and shows the list again.
' frmSelectPoints is reconfigured for editing at the start and restored on normal exit and in the
' error handler. On exit the program can export, then stores LastSSN in record 0 of the
' description file.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports WinDesc.modWriteDesc
Imports WinDesc.modFU
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Sub mnuEdtTwns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdtTwns.Click
        Dim ln As Integer
        Dim x As Integer
        Dim sLine As String = ""
        Dim strLine As String = ""
        Dim strFile As String = ""
        Dim intFileNum As Short
        Dim strTwnsName As String = ""
        Dim strLatitude As String = ""
        Dim strLongitude As String = ""
        Dim strTwnsState As String = ""
        Dim strTwnsCounty As String = ""
        Dim strCountySeat As String = ""

        On Error GoTo Err_mnuEdtTwns_Click

        ' Open VIEW/SEL screen
        frmSelectPoints.WindowState = System.Windows.Forms.FormWindowState.Normal
        ' These settings are put back at the end of the method and in the error handler, because
        ' other features use frmSelectPoints in its default form.
        frmSelectPoints.Height = 480
        frmSelectPoints.Width = 640
        frmSelectPoints.Text = "Edit " & gblCountry & "Towns.txt File"
        frmSelectPoints.cmdInsert.Visible = True
        frmSelectPoints.cmdDelete.Visible = True
        frmSelectPoints.cmdOkay.Text = "Edit"

        ' The file name is the support folder plus the country prefix plus "Towns.txt", so each
        ' country has its own file.
        strFile = SupportFilePath & gblCountry & "Towns.txt"
        If Not File.Exists(strFile) Then
            ' A missing file can only be created with one record entered now; answering No leaves
            ' without touching frmSelectPoints any further.
            If MsgBox("The Towns.txt file was not found." & vbCrLf & "Would you like to create it?", vbYesNo, "Edit " & gblCountry & "Towns.txt File") = vbYes Then
                frmTwnsEdit.Text = "Edit Town"
                frmTwnsEdit.cboState.Text = ""
                frmTwnsEdit.cboCounty.Text = ""
                frmTwnsEdit.ShowDialog()
                strTwnsName = frmTwnsEdit.txtTownName.Text
                strLatitude = frmTwnsEdit.txtLatitude.Text
                strLongitude = frmTwnsEdit.txtLongitude.Text
                ' Only the first two characters of the state combo text are kept, which is the
                ' two-character state field of the record.
                strTwnsState = VB.Left(frmTwnsEdit.cboState.Text, 2)
                strTwnsCounty = frmTwnsEdit.cboCounty.Text
                ' A CheckState of 1 is Checked; the county seat flag is stored as "S" or a blank.
                If frmTwnsEdit.chkCountySeat.CheckState = 1 Then 'checked
                    strCountySeat = "S"
                Else
                    strCountySeat = " "
                End If
                ' Record layout, if Fmt3 returns exactly the given width: name in columns 1-58, a
                ' blank, latitude 60-65, longitude 66-72, a blank, seat flag 74, a blank, state
                ' 76-77, a blank, county from 79.
                strLine = Fmt3(strTwnsName, 58) & " " & Fmt3(strLatitude, 6) & Fmt3(strLongitude, 7) & " " & strCountySeat & " " & strTwnsState & " " & strTwnsCounty

                intFileNum = FreeFile()
                ' OpenMode.Output creates the file or empties an existing one.
                FileOpen(intFileNum, strFile, OpenMode.Output)
                PrintLine(intFileNum, strLine)
                FileClose(intFileNum)
            Else
                Exit Sub
            End If
        End If

        Do
            ' The list is refilled from the file on each pass, so after a rewrite it shows what is
            ' now on disk.
            frmSelectPoints.lstPoints.Items.Clear()
            If File.Exists(strFile) Then
                intFileNum = FreeFile()
                FileOpen(intFileNum, strFile, OpenMode.Input)
                Do Until EOF(intFileNum)
                    sLine = LineInput(intFileNum)
                    frmSelectPoints.lstPoints.Items.Add(sLine)
                Loop
                FileClose(intFileNum)

                frmSelectPoints.SizeForm()
                frmSelectPoints.ShowDialog()
                ' ln becomes the 1-based position of the first selected item. If nothing is
                ' selected, ln keeps its earlier value (0 on the first pass), so no item matches
                ' ln - 1 in the rewrites below.
                For x = 0 To frmSelectPoints.lstPoints.Items.Count - 1
                    If frmSelectPoints.lstPoints.GetSelected(x) = True Then
                        sLine = frmSelectPoints.lstPoints.Text
                        ln = x + 1 'add 1 so the line numbers match in the editbox
                        Exit For
                    End If
                Next x

                ' The Tag comes from frmSelectPoints: an empty Tag ends the loop normally, while
                ' "Canceled" closes that form and leaves at once, skipping the reset at the end of
                ' the method.
                Select Case frmSelectPoints.Tag
                    Case ""
                        Exit Do
                    Case "Okay"
                        frmTwnsEdit.Text = "Edit Town"
                        ' These reads use the same column positions that the record layout writes,
                        ' for example latitude as 6 characters from column 60.
                        frmTwnsEdit.txtTownName.Text = Trim(VB.Left(sLine, 58))
                        frmTwnsEdit.txtLatitude.Text = Mid(sLine, 60, 6)
                        frmTwnsEdit.txtLongitude.Text = Mid(sLine, 66, 7)
                        frmTwnsEdit.cboState.Text = Mid(sLine, 76, 2)
                        ' The county combo is filled for the record's state before its text is
                        ' set.
                        LoadComboRegion(frmTwnsEdit.cboCounty, "County", frmTwnsEdit.cboState.Text)
                        frmTwnsEdit.cboCounty.Text = Mid(sLine, 79, 25)
                        If Mid(sLine, 74, 1) = "S" Then
                            frmTwnsEdit.chkCountySeat.CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            frmTwnsEdit.chkCountySeat.CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        frmTwnsEdit.ShowDialog()
                        strTwnsName = frmTwnsEdit.txtTownName.Text
                        strLatitude = frmTwnsEdit.txtLatitude.Text
                        strLongitude = frmTwnsEdit.txtLongitude.Text
                        strTwnsState = VB.Left(frmTwnsEdit.cboState.Text, 2)
                        strTwnsCounty = frmTwnsEdit.cboCounty.Text
                        If frmTwnsEdit.chkCountySeat.CheckState = 1 Then 'checked
                            strCountySeat = "S"
                        Else
                            strCountySeat = " "
                        End If
                        sLine = Fmt3(strTwnsName, 58) & " " & Fmt3(strLatitude, 6) & Fmt3(strLongitude, 7) & " " & strCountySeat & " " & strTwnsState & " " & strTwnsCounty
                        ' The edited record is written only when the edit form's Tag is "Save";
                        ' otherwise the file is left unchanged.
                        If frmTwnsEdit.Tag = "Save" Then
                            x = 0
                            ' This reuses the file number from the read above, which was closed
                            ' first, so the number is free again.
                            FileOpen(intFileNum, strFile, OpenMode.Output)
                            ' The file is rebuilt from the list with the selected position
                            ' replaced. For example, with ln = 3, items 0 and 1 are copied, item 2
                            ' is replaced by sLine, and the rest are copied.
                            For Each Item As Object In frmSelectPoints.lstPoints.Items
                                If x = ln - 1 Then
                                    PrintLine(intFileNum, sLine)
                                Else
                                    PrintLine(intFileNum, Item.ToString)
                                End If
                                x = x + 1
                            Next
                            FileClose(intFileNum)
                        End If
                    Case "Insert"
                        frmTwnsEdit.Text = "Edit Town"
                        frmTwnsEdit.cboState.Text = ""
                        frmTwnsEdit.cboCounty.Text = ""
                        frmTwnsEdit.ShowDialog()
                        strTwnsName = frmTwnsEdit.txtTownName.Text
                        strLatitude = frmTwnsEdit.txtLatitude.Text
                        strLongitude = frmTwnsEdit.txtLongitude.Text
                        strTwnsState = VB.Left(frmTwnsEdit.cboState.Text, 2)
                        strTwnsCounty = frmTwnsEdit.cboCounty.Text
                        If frmTwnsEdit.chkCountySeat.CheckState = 1 Then 'yes
                            strCountySeat = "S"
                        Else
                            strCountySeat = " "
                        End If
                        strLine = Fmt3(strTwnsName, 58) & " " & Fmt3(strLatitude, 6) & Fmt3(strLongitude, 7) & " " & strCountySeat & " " & strTwnsState & " " & strTwnsCounty
                        ' Here any non-empty Tag on the edit form saves the record. The new line
                        ' is written before the selected item, so with ln = 1 it becomes the first
                        ' line.
                        If frmTwnsEdit.Tag <> "" Then
                            x = 0
                            FileOpen(intFileNum, strFile, OpenMode.Output)
                            For Each Item As Object In frmSelectPoints.lstPoints.Items
                                If x = ln - 1 Then
                                    PrintLine(intFileNum, strLine)
                                    PrintLine(intFileNum, Item.ToString)
                                Else
                                    PrintLine(intFileNum, Item.ToString)
                                End If
                                x = x + 1
                            Next
                            FileClose(intFileNum)
                        End If
                    Case "Delete"
                        ' The removed record is put on the clipboard before the file is rewritten
                        ' without it.
                        My.Computer.Clipboard.SetText(sLine)
                        FileOpen(intFileNum, strFile, OpenMode.Output)
                        x = 0
                        For Each Item As Object In frmSelectPoints.lstPoints.Items
                            If x <> ln - 1 Then
                                PrintLine(intFileNum, Item.ToString)
                            End If
                            x = x + 1
                        Next
                        FileClose(intFileNum)
                    Case "Canceled"
                        frmSelectPoints.Close()
                        Exit Sub
                End Select
                ' This runs after Okay, Insert and Delete alike, before the loop reloads the list.
                ClearAform(frmTwnsEdit, True, True)
            Else
                ' If the file has disappeared, the loop ends and the normal reset runs.
                Exit Do
            End If
        Loop

        ' The form is restored to its default use; the 82 height is applied only when the window
        ' is not minimized or maximized.
        With frmSelectPoints
            .Text = ""
            .cmdInsert.Visible = False
            .cmdDelete.Visible = False
            .cmdOkay.Text = "Okay"
            If .WindowState = System.Windows.Forms.FormWindowState.Normal Then
                .Height = 82
            End If
        End With
        Exit Sub

Err_mnuEdtTwns_Click:
        ' FileClose with no argument closes every open file, so a file left open by a failed read
        ' or rewrite is released.
        FileClose()
        With frmSelectPoints
            .Text = ""
            .cmdInsert.Visible = False
            .cmdDelete.Visible = False
            .cmdOkay.Text = "Okay"
            ' The window state is forced to Normal here, so the 82 height always applies, unlike
            ' on the normal path.
            .WindowState = System.Windows.Forms.FormWindowState.Normal
            .Height = 82
        End With
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)

    End Sub
	Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Dim intPoolStat, idx As Short
		Dim szInputStr As String = ""
		Dim MsgText As String = ""
		' Resume Next lets the exit go on even if the export or the record write fails.
		On Error Resume Next
		' Save before exit if changes were made to the record
		If blnChangesMadeToFile = True Then
			MsgText = "Changes have been made to the file." & vbCrLf & "Would you like to export the .dsc file?"
			idx = MsgBox(MsgText, MsgBoxStyle.YesNo, "Exit Program")
			
			If idx = MsgBoxResult.Yes Then
				' The export handler is called directly, as if its menu item had been clicked.
				mnuExpDFile_Click(mnuExpDFile, New System.EventArgs())
			End If
		End If
		' LastSSN is stored in record 0 as a four-digit string (for example 42 becomes "0042").
		' The record variable is cleared and record 0 is read first, so its other fields are
		' written back as they were.
		If LastSSN > 0 Then
			ClearDescVariable()
			ReadRecord(DesFile, intPoolStat, 0)
			Desc.BoxScore = LastSSN.ToString("0000")
			WriteRecord(DesFile, 0, False, szInputStr)
		End If
		' The description form is closed before the main form.
		frmDescription.Close()
		Me.Close()
		
	End Sub
	Public Sub mnuExpIndex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExpIndex.Click
		
		' Called when the user selects the Export Index File menu item.
		
		On Error GoTo Err_mnuExpIndex_Click
		' Index export is done by the View Index menu item. Any error that reaches this handler is
		' reported as a failure to create the index.
		mnuViewInx.PerformClick()
		
		Exit Sub
		
Err_mnuExpIndex_Click: 
		' The cursor is set back to the default arrow before the error message is shown.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		MsgBox(Err.Description & Chr(13) & Chr(10) & "Error creating index file!", MsgBoxStyle.Exclamation)
		SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
		Exit Sub
		
	End Sub
	
End Class
