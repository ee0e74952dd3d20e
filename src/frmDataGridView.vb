''' <summary>
''' A dialog that lists pictures in the grid DGV and opens them in frmImage windows when a link cell
''' is clicked. Column 1 shows the local file named in column 2 in a viewer with its menus hidden.
''' Column 4 takes the file name in column 5, gets that file into the application data folder, loads
''' it and passes it to GetPhotodataFromFilename before showing it. Column 3 holds the selection
''' checkboxes that the select button toggles. The window's location and size are restored on load
''' and saved on closing.
''' </summary>
Public Class frmDataGridView

    ''' <summary>
    ''' When the form is shown with ShowDialog, setting DialogResult closes it and returns this
    ''' result to the caller.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOkay_Click(sender As Object, e As EventArgs) Handles btnOkay.Click

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick

        Dim Okay As Boolean
        Dim Msg As String = ""
        Dim frmImage0 As frmImage = Nothing
        Dim frmImage2 As frmImage = Nothing
        Dim PicTime As String = ""
        Dim PicLongRef As String = ""
        Dim PicDateTime As String = ""
        Dim PicLatRef As String = ""
        Dim IDBFName As String = ""
        Dim pid As String = ""
        Dim IDBPhotogr As String = ""
        Dim IDBMedia As String = ""
        Dim IDBNotes As String = ""
        Dim IDBCredit As String = ""
        Dim IDBDesc As String = ""


        ' Any runtime error jumps to ErrHandler, which disposes whichever image form exists and
        ' shows Err.Description with Msg, so Msg is set before each risky step to name it.
        On Error GoTo ErrHandler

        If e.ColumnIndex = 1 Then
            'Hard drive view column
            If (DGV.Rows(e.RowIndex).Cells(2).Value.ToString = "") Then Exit Sub
            ' Column 1 views the file whose path is in column 2 of the same row, and a click on a
            ' row with an empty path does nothing.
            Msg = "LoadPic problem"
            frmImage0 = New frmImage
            frmImage0.Name = "FrmImage3"

            With frmImage0
                frmImage0.PicFName = DGV.Rows(e.RowIndex).Cells(2).Value.ToString
                frmImage0.LoadPic()

                ' With its menus hidden and no title, the image form serves only as a plain
                ' viewer.
                .mnuOptions.Visible = False
                .mnuFile.Visible = False
                .mnuEdit.Visible = False
                .mnuPrint.Visible = False
                .mnuHelp.Visible = False
                .Text = ""

                Msg = "Window show problem"
                .ShowDialog()
            End With
            'can we be sure that the frmImage is open?
            If IsFormLoaded("frmImage3") Then
                frmImage0.Picture2.Dispose()
                frmImage0.Close()
                frmImage0 = Nothing
            End If
            ' If the form was not found loaded, the reference is still set, so it is disposed here
            ' instead.
            If frmImage0 IsNot Nothing Then frmImage0.Dispose()

        ElseIf e.ColumnIndex = 4 Then

            ' The first six characters of the column 5 file name form the pid, which must pass
            ' isValidPID before anything is loaded.
            If (Trim(DGV.Rows(e.RowIndex).Cells(5).Value.ToString) = "") Then Exit Sub
            IDBFName = DGV.Rows(e.RowIndex).Cells(5).Value.ToString
            pid = Strings.Left(IDBFName, 6)

            If Not isValidPID(pid) Then
                Msg = "Invalid filename!"
                GoTo ErrHandler
            End If

            frmImage2 = New frmImage
            frmImage2.Name = "frmImage2"
            Cursor.Current = Cursors.WaitCursor
            GetIntPhotoFile(pid, "", gblAppDataFolder, IDBFName, Msg)
            ' GetIntPhotoFile reports failure through Msg, and any non-empty text is handled as an
            ' error.
            If (Msg <> "") Then GoTo ErrHandler

            frmImage2.PicFName = gblAppDataFolder & IDBFName
            frmImage2.LoadPic()
            Cursor.Current = Cursors.Default
            frmImage2.mnuFile.Visible = True

            GetPhotodataFromFilename(IDBFName, IDBDesc, frmImage2.picDesig, frmImage2.PicNumber, frmImage2.PicDirection, _
                                     frmImage2.PicDate, PicTime, PicDateTime, frmImage2.PicLat, PicLatRef, frmImage2.PicLon, PicLongRef, frmImage2.PicAlt, _
                                     Okay, IDBPhotogr, IDBMedia, IDBCredit, IDBNotes, Msg)
            frmImage2.PicPid = pid
            frmImage2.ShowDialog()
            If IsFormLoaded("frmImage2") Then
                frmImage2.Picture2.Dispose()
                frmImage2.Close()
                frmImage2 = Nothing
            End If
            If frmImage2 IsNot Nothing Then frmImage2.Dispose()
        End If

        Exit Sub

ErrHandler:
        ' FileClose with no arguments closes every file opened with the VB FileOpen function.
        FileClose()
        If frmImage0 IsNot Nothing Then frmImage0.Dispose()
        If frmImage2 IsNot Nothing Then frmImage2.Dispose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & Msg)

    End Sub

    Private Sub frmDataGridView_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The matching LoadFormLocationSize call on Load restores this location and size.
        SaveFormLocationSize(Me)
    End Sub

    Private Sub frmDataGridView_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadFormLocationSize(Me)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click

        ' The button caption records which state comes next.
        If btnSelect.Text = "Select All" Then
            For Each row As DataGridViewRow In DGV.Rows
                'Only for rows w/ image
                If (Convert.ToString(row.Cells(5).Value) = "") Then 'go to next
                Else
                    ' Convert.ToString turns a Nothing cell into an empty string, so only rows
                    ' with a file name in column 5 are checked.
                    row.Cells(3).Value = True
                End If
            Next
            btnSelect.Text = "Select None"
        Else
            For Each row As DataGridViewRow In DGV.Rows
                ' Clearing unchecks every row, including rows without a file name.
                row.Cells(3).Value = False
            Next
            btnSelect.Text = "Select All"
        End If
    End Sub
End Class
