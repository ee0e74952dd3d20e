' A dialog for editing a town entry in which leaving the state box reloads the county list for
' that state. Save and Exit both hide the form instead of closing it, and leave "Save" or an empty
' string in Tag as the only record of which button was used. Window position and size are restored
' on load and stored when the form closes. Ctrl+C, Ctrl+V and Ctrl+X act on the whole text of the
' focused text, combo or list box.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms

Friend Class frmTwnsEdit
	Inherits System.Windows.Forms.Form
	
	
    Private Sub cboState_Leave(sender As Object, e As EventArgs) Handles cboState.Leave
        Dim saveCounty As String = ""

10:     On Error GoTo Err_Handle
        ' Only the first two characters are kept, so "TX Texas" becomes "TX" before it is used to
        ' look up counties.
        cboState.Text = Microsoft.VisualBasic.Left(cboState.Text, 2)
        ' An empty state leaves the county list as it is.
        If cboState.Text = "" Then Exit Sub
        ' The typed county is kept so it can be put back once the county list has been reloaded.
        saveCounty = cboCounty.Text
        LoadComboRegion(cboCounty, "County", cboState.Text)
        ' If the state has no counties, the county text is cleared instead of keeping a county
        ' that is not in the list.
        If cboCounty.Items.Count = 0 Then
            cboCounty.Text = ""
        Else
            cboCounty.Text = saveCounty
        End If
        Exit Sub

Err_Handle:
         FileClose()
         MsgBox("Country.dat file not found!" & vbNewLine & Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Tag = ""
        Me.Hide()
        ' Pending messages are processed so the form disappears at once.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Me.Tag = "Save"
        Me.Hide()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub frmTwnsEdit_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        cmdExit.Focus()
    End Sub

    Private Sub frmTwnsEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call SaveFormLocationSize(Me)
    End Sub

    Private Sub frmTwnsEdit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim src As Control = Me.ActiveControl
        ' This is true only when Control is the sole modifier, so Ctrl+Shift+C is not handled.
        Dim ctrlCheck As Boolean = If(e.Modifiers = Keys.Control, True, False)

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                Me.Close()

            Case Keys.F1
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "SupportingFiles.htm#Towns")
                e.Handled = True

            Case Keys.C
                If ctrlCheck Then
                    If TypeOf src Is TextBox Or TypeOf src Is ComboBox Or TypeOf src Is ListBox Then
                        ' The copy is skipped for empty text because Clipboard.SetText throws on
                        ' an empty string.
                        If src.Text <> "" Then My.Computer.Clipboard.SetText(src.Text)
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.V
                If ctrlCheck Then
                    If TypeOf src Is TextBox Or TypeOf src Is ComboBox Or TypeOf src Is ListBox Then
                        ' The paste replaces the control's whole text rather than inserting at the
                        ' caret.
                        src.Text = My.Computer.Clipboard.GetText
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.X
                If ctrlCheck Then
                    If TypeOf src Is TextBox Or TypeOf src Is ComboBox Or TypeOf src Is ListBox Then
                        If src.Text <> "" Then My.Computer.Clipboard.SetText(src.Text)
                        src.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If
        End Select
    End Sub


    Private Sub frmTwnsEdit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        CheckKeyPress(e, 3)
    End Sub

    Private Sub frmTwnsEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo Err_Handle

        Call LoadFormLocationSize(Me)

        ' The state list is loaded for the country held in gblCountry.
        LoadComboRegion(cboState, "State", gblCountry)
        cmdExit.Focus()
        Exit Sub

Err_Handle:
        FileClose()
        MsgBox(Err.Description)
    End Sub

End Class
