''' <summary>
''' Modal dialog whose buttons set DialogResult before closing. A form-level key handler gives text,
''' combo and list boxes whole-text Ctrl+C, Ctrl+V and Ctrl+X clipboard behaviour and closes the
''' dialog on Escape.
''' </summary>
Public Class dlgReplace

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dlgReplace_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Dim Active As Control
        Dim ctrlDwn As Boolean

        Active = Me.ActiveControl

        ' Modifiers must equal Control exactly, so Ctrl+Shift+C or Ctrl+Alt+V pass through as
        ' ordinary keys.
        If e.Modifiers = Keys.Control Then
            ctrlDwn = True
        Else
            ctrlDwn = False
        End If

        Select Case e.KeyCode
            Case Keys.C
                If ctrlDwn Then
                    If TypeOf Active Is TextBox Or TypeOf Active Is ComboBox Or TypeOf Active Is ListBox Then
                        ' This copies the control's entire text, not its selection. Empty text is
                        ' skipped because Clipboard.SetText rejects an empty string.
                        If Active.Text <> "" Then My.Computer.Clipboard.SetText(Active.Text)
                        e.SuppressKeyPress = True
                    End If
                End If
            Case Keys.V
                If ctrlDwn Then
                    If TypeOf Active Is TextBox Or TypeOf Active Is ComboBox Or TypeOf Active Is ListBox Then
                        ' Paste replaces the whole text with the clipboard text rather than
                        ' inserting at the caret.
                        Active.Text = My.Computer.Clipboard.GetText
                        e.SuppressKeyPress = True
                    End If
                End If
            Case Keys.X
                If ctrlDwn Then
                    If TypeOf Active Is TextBox Or TypeOf Active Is ComboBox Or TypeOf Active Is ListBox Then
                        If Active.Text <> "" Then My.Computer.Clipboard.SetText(Active.Text)
                        ' Cut copies and then clears the whole text, and the text is cleared even
                        ' when it was already empty.
                        Active.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If
            Case Keys.Escape
                Close()
            Case Keys.F1
        End Select
    End Sub
End Class
