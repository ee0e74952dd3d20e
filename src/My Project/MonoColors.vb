Option Strict On
Option Explicit On

Namespace My
    ' Mono's ColorTranslator.FromOle does not know the OLE system colours: &H80000005 (window
    ' background), which the forms use to clear a highlighted field, comes back as RGB(5,0,0),
    ' nearly black, and &H80000008 (window text) as RGB(8,0,0). A form that calls
    ' KeepOleSystemColors on load gets such colours on its controls, now and later, turned into the
    ' system colours the code asks for.
    Friend Module MonoColors
        Friend Sub KeepOleSystemColors(ByVal ctl As Global.System.Windows.Forms.Control)
            AddHandler ctl.BackColorChanged, AddressOf FixColor
            AddHandler ctl.ForeColorChanged, AddressOf FixColor
            FixColor(ctl, Global.System.EventArgs.Empty)
            For Each c As Global.System.Windows.Forms.Control In ctl.Controls
                KeepOleSystemColors(c)
            Next
        End Sub

        Private Sub FixColor(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim ctl As Global.System.Windows.Forms.Control = DirectCast(sender, Global.System.Windows.Forms.Control)
            If ctl.BackColor.ToArgb() = Global.System.Drawing.Color.FromArgb(5, 0, 0).ToArgb() Then ctl.BackColor = Global.System.Drawing.SystemColors.Window
            If ctl.ForeColor.ToArgb() = Global.System.Drawing.Color.FromArgb(8, 0, 0).ToArgb() Then ctl.ForeColor = Global.System.Drawing.SystemColors.WindowText
        End Sub
    End Module
End Namespace
