Public Class frmTreeView
    Public strPath As String                    'registry path selected
    Public Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        Dim iCount As Integer
        Dim strMsg As String
        Dim strStatus As String
        Dim sString As String = ""

        strMsg = ""
        strStatus = ""
        ' The root node carries the application title and is not a settings section, so it is
        ' never looked up.
        If e.Node.Text = My.Application.Info.Title Then Exit Sub   'main node...so don't search

        ' GetAllSettings returns a two-column array of name/value rows for this section, or
        ' Nothing when the section holds no settings.
        Dim SaveString = GetAllSettings(My.Application.Info.Title, e.Node.Text)
        If SaveString Is Nothing Then
            'Do Nothing - skip it
        Else
            ' Column 0 is the setting name and column 1 its value.
            For iCount = 0 To SaveString.GetUpperBound(0) - 0
                strMsg = strMsg & SaveString(iCount, 0) & " = " & SaveString(iCount, 1) & vbNewLine
            Next
            modFU.ViewFile(strMsg, False, 1, My.Application.Info.Title & " ", "N", False, False, False, "txt")
        End If

    End Sub

    Private Sub frmTreeView_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormLocationSize(Me)
    End Sub

    ''' <summary>
    ''' 09/23/05 - Set size/location for form
    ''' </summary>
    Private Sub frmTreeView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormLocationSize(Me)
    End Sub
    Public Function ReadRegistryValue(ByVal MainKey As Microsoft.Win32.RegistryKey, ByVal sKey As String, ByVal sKeyName As String, ByRef oNameValue As Object) As String
        'Function created 9/8/04
        'Reads the requested Key Value, and PASSES BACK the Registry Key Name Value

        ' Requires reference to: Microsoft.Win32 (add .NET reference to project from Windows folder

        Dim regKey As Microsoft.Win32.RegistryKey 'Microsoft.Win32.RegistryKey

        ' Any failure below leaves this empty result after showing the message.
        ReadRegistryValue = ""  'assume blank for now

        Try
            regKey = MainKey.OpenSubKey(sKey, False)
            If regKey Is Nothing Then
                ' A missing subkey is thrown so it reaches the same message box as other read
                ' errors.
                Throw New Exception("The Registry SubKey provided doesn't exist!")
            Else
                oNameValue = regKey.GetValue(sKeyName)
                ReadRegistryValue = oNameValue.ToString
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Reading Registry Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If regKey IsNot Nothing Then regKey.Close()
        End Try
    End Function
End Class
