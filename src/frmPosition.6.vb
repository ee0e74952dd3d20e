Partial Friend Class frmPosition
    Inherits System.Windows.Forms.Form

    ''' <summary>Mono: the OLE system colours the form's code sets on its fields (see My Project/MonoColors.vb).</summary>
    Private Sub frmPosition_LoadColors(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        My.KeepOleSystemColors(Me)
    End Sub
End Class
