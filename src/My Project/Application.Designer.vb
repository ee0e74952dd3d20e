Option Strict On
Option Explicit On

Namespace My
    ' The start of the program: frmMain is the main form; the program ends when it closes.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            ' On Mono the user's application-data folder (~/.config) has no "Roaming" part, so
            ' modFU.Main would take the program's own folder for its working files, which File >
            ' Delete Temporary Files empties. It is put under ~/AppData/Roaming as the code expects.
            If Global.System.Environment.OSVersion.Platform = Global.System.PlatformID.Unix Then
                Global.System.Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Global.System.IO.Path.Combine(Global.System.Environment.GetFolderPath(Global.System.Environment.SpecialFolder.UserProfile), "AppData", "Roaming"))
            End If
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WinDesc.frmMain
            AddHandler Global.System.Windows.Forms.Application.Idle, AddressOf EnableAfterModal
        End Sub

        ' Mono leaves the owner of a modal dialog disabled when the dialog ends with Hide(), as
        ' the program's dialogs do: once no modal form is showing, the forms are enabled again;
        ' while one still shows (a dialog opened from a modal dialog, e.g. About), the last one is.
        ' Mono also centres a dialog taller than its owner above the screen's top edge (Windows
        ' keeps it on the screen), hiding the top of frmListings' pick lists: it is moved down.
        Private Sub EnableAfterModal(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim forms As Global.System.Windows.Forms.FormCollection = Global.System.Windows.Forms.Application.OpenForms
            Dim top As Global.System.Windows.Forms.Form = Nothing
            For Each f As Global.System.Windows.Forms.Form In forms
                If f.Visible AndAlso f.Modal Then top = f
            Next
            If top IsNot Nothing Then
                If Not top.Enabled Then top.Enabled = True
                If top.Top < 0 Then top.Top = 0
                Exit Sub
            End If
            For Each f As Global.System.Windows.Forms.Form In forms
                If Not f.Enabled Then f.Enabled = True
            Next
        End Sub
    End Class
End Namespace
