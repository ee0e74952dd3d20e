Partial Friend Class frmEdit
    Inherits System.Windows.Forms.Form

    Public WithEvents btnGotoLine As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOkay As System.Windows.Forms.Button


    ''' <summary>
    ''' Returns the 1-based line of the caret and also stores it in gblCurrentLine.
    ''' </summary>
    Public Function GetCurrentLine() As Integer
        'Initialize
        Const intLine = 1
        Dim intSel As Integer
        Dim intRow As Integer

        'Save the current selection.
        intSel = txtEdit.SelectionStart

        'Get the row from the current 
        'character index.
        intRow = txtEdit.GetLineFromCharIndex(intSel) + intLine

        gblCurrentLine = intRow

        'Return the results.
        GetCurrentLine = intRow
    End Function


    ''' <summary>
    ''' Returns the 1-based column of the caret. Example: a line starting at index 10 with the caret
    ''' at 13 gives column 4.
    ''' </summary>
    Public Function GetCurrentCol() As Integer
        Const intLine1 = 1
        Dim intSel As Integer
        Dim intRow As Integer
        Dim intCol As Integer

        'Save current selection.
        intSel = txtEdit.SelectionStart
        'Get the row
        intRow = txtEdit.GetLineFromCharIndex(intSel)
        'And column for the start of the line
        intCol = txtEdit.GetFirstCharIndexFromLine(intRow)

        'Return the column
        GetCurrentCol = intSel - intCol + intLine1
    End Function


    Private Sub cmdFindCancel_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindCancel.Click
        fraSearchNReplace.Visible = False
        ' Once the search frame is hidden, the text box fills the client area above the status
        ' strip.
        txtEdit.Height = Me.ClientRectangle.Height - sb.Height
    End Sub

    Public Sub cmdFindNext_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNext.Click
        'Changed this routine to not use CurPos
        'Also changed so that cursor moves to beginning of found string

        On Error Resume Next

        'By tracking the current point in the file, we can match up all occurences of 
        ' the text to find.
        txtEdit.Focus()

        strFind = txtFind.Text

        ' InStr is 1-based and returns 0 when no match remains. Both texts are uppercased so the
        ' match ignores case. The search begins just after the previous match.
        Dim lngFound As Integer = InStr((lngStart + 1), UCase(txtEdit.Text), UCase(strFind), CompareMethod.Binary)
        If lngFound = 0 Then Exit Sub
        txtEdit.SelectionStart = lngFound
        If txtEdit.SelectionStart >= 1 Then
            ' Converts the 1-based InStr position to the 0-based SelectionStart.
            txtEdit.SelectionStart = txtEdit.SelectionStart - 1
        End If

        ' Index just past the match, for the next search. Example: "abc" found at index 4 gives 7,
        ' so the next InStr starts at position 8.
        lngStart = txtEdit.SelectionStart + Len(strFind)

        txtEdit.SelectionLength = Len(strFind)

    End Sub

    Private Sub cmdOkay_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
        ' The Tag marks the OK choice, and hiding leaves the form and its text in place.
        Me.Tag = "OK"
        Me.Hide()
    End Sub
    Private Sub cmdReplace_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click

        txtEdit.SelectedText = txtReplace.Text
        lngStart = txtEdit.SelectionStart
        ' Replaces the current selection, then selects the next match, so repeated clicks walk
        ' through the text.
        cmdFindNext_Click(cmdFindNext, New System.EventArgs())
    End Sub
    Private Sub cmdReplaceAll_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceAll.Click

        'The user should be warned that this action cannot be undone
        Dim i = MsgBox("This will replace all occurrences!" & vbCrLf & "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2)
        ' DefaultButton2 makes No the default, so pressing Enter leaves the text unchanged.
        If i = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Keeps the text as it was before the bulk replace, so it can be restored.
        strLastDTxt = txtEdit.Text
        ' Binary compare makes Replace All match case exactly, unlike Find Next. Start 1 and count
        ' -1 replace every occurrence.
        txtEdit.Text = Replace(txtEdit.Text, txtFind.Text, txtReplace.Text, 1, -1, CompareMethod.Binary)

    End Sub

End Class
