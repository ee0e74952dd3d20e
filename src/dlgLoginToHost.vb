' Loads a host address, user ID and password into this dialog from per-application settings keyed
' by the form's name, and saves them again when OK is pressed. The password is stored only as
' DPAPI ciphertext bound to the current Windows user, Base64 encoded. OK and Cancel leave "Okay"
' or "" in Tag for the caller to read. Ctrl+C, Ctrl+V and Ctrl+X act on the whole text of the
' focused text, combo or list control.
Imports System.Security.Cryptography
Imports System.Text

Partial Friend Class dlgLoginToHost
    Inherits System.Windows.Forms.Form

    Private Shared Function ProtectPassword(ByVal strPlain As String) As String
        ' An empty password is saved as "" rather than encrypted, so UnprotectPassword can treat
        ' "" as no password.
        If strPlain = "" Then Return ""
        Return Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(strPlain), Nothing, DataProtectionScope.CurrentUser))
    End Function

    Private Shared Function UnprotectPassword(ByVal strStored As String) As String
        If strStored = "" Then Return ""
        Try
            ' Only the same Windows user can decrypt this value; text that is not Base64 or fails
            ' decryption falls through to the handlers below.
            Return Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(strStored), Nothing, DataProtectionScope.CurrentUser))
        Catch ex As FormatException
            ' Returning the stored text unchanged means a setting not written by ProtectPassword
            ' is shown as it is.
            Return strStored
        Catch ex As CryptographicException
            Return strStored
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Tag = ""
    End Sub

    Private Sub dlgLoginToHost_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon

        txtUrl.Text = GetSetting(My.Application.Info.Title, Me.Name, "IPAddress", "")
        txtUserID.Text = GetSetting(My.Application.Info.Title, Me.Name, "UserID", "")
        txtPasswd.Text = UnprotectPassword(GetSetting(My.Application.Info.Title, Me.Name, "Password", ""))
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        SaveSetting(My.Application.Info.Title, Me.Name, "IPAddress", txtUrl.Text)
        SaveSetting(My.Application.Info.Title, Me.Name, "UserID", txtUserID.Text)
        SaveSetting(My.Application.Info.Title, Me.Name, "Password", ProtectPassword(txtPasswd.Text))

        Me.Tag = "Okay"

        Me.Hide()
    End Sub

    Private Sub dlgLoginToHost_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim ctlClick As Control
        Dim blnControl As Boolean

        ctlClick = Me.ActiveControl
        ' Only Ctrl on its own counts: Ctrl+Shift+C gives Modifiers of Control Or Shift, so
        ' blnControl is False.
        If e.Modifiers = Keys.Control Then blnControl = True Else blnControl = False

        Select Case e.KeyCode

            Case Keys.Escape
                Me.Close()

            Case Keys.F1

            Case Keys.C

                If blnControl Then
                    If TypeOf (ctlClick) Is TextBox Or TypeOf (ctlClick) Is ComboBox Or TypeOf (ctlClick) Is ListBox Then
                        ' Copies the entire Text, not the selection; an empty control leaves the
                        ' clipboard as it was.
                        If ctlClick.Text <> "" Then My.Computer.Clipboard.SetText(ctlClick.Text)
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.V

                If blnControl Then
                    If TypeOf (ctlClick) Is TextBox Or TypeOf (ctlClick) Is ComboBox Or TypeOf (ctlClick) Is ListBox Then
                        ' Replaces all existing text with the clipboard text.
                        ctlClick.Text = My.Computer.Clipboard.GetText()
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.X

                If blnControl Then
                    If TypeOf (ctlClick) Is TextBox Or TypeOf (ctlClick) Is ComboBox Or TypeOf (ctlClick) Is ListBox Then
                        If ctlClick.Text <> "" Then My.Computer.Clipboard.SetText(ctlClick.Text)
                        ctlClick.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If

        End Select

    End Sub

End Class
