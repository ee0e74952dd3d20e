Option Strict On
Option Explicit On

Namespace Global.System.Drawing
    ' Mono's ColorTranslator.FromOle reads a Windows system colour (&H80000000 + index, as the forms
    ' use for a field's background, &H80000005, and its text, &H80000008) as a plain RGB value and
    ' gives near black, so cleared fields showed black on black. In the program this class stands for
    ' the framework's: it turns such values into the system colour, as Windows does, and any other
    ' value into its red, green and blue bytes, as the framework does.
    Friend NotInheritable Class ColorTranslator
        Private Shared ReadOnly SysColors() As KnownColor = {KnownColor.ScrollBar, KnownColor.Desktop, KnownColor.ActiveCaption,
            KnownColor.InactiveCaption, KnownColor.Menu, KnownColor.Window, KnownColor.WindowFrame, KnownColor.MenuText,
            KnownColor.WindowText, KnownColor.ActiveCaptionText, KnownColor.ActiveBorder, KnownColor.InactiveBorder,
            KnownColor.AppWorkspace, KnownColor.Highlight, KnownColor.HighlightText, KnownColor.Control,
            KnownColor.ControlDark, KnownColor.GrayText, KnownColor.ControlText, KnownColor.InactiveCaptionText,
            KnownColor.ControlLightLight, KnownColor.ControlDarkDark, KnownColor.ControlLight, KnownColor.InfoText,
            KnownColor.Info, KnownColor.Control, KnownColor.HotTrack, KnownColor.GradientActiveCaption,
            KnownColor.GradientInactiveCaption, KnownColor.MenuHighlight, KnownColor.MenuBar}

        Public Shared Function FromOle(ByVal oleColor As Integer) As Color
            Dim index As Integer = oleColor And &HFFFFFF
            If (oleColor And &HFF000000) = &H80000000 AndAlso index < SysColors.Length Then Return Color.FromKnownColor(SysColors(index))
            Return Color.FromArgb(oleColor And &HFF, (oleColor >> 8) And &HFF, (oleColor >> 16) And &HFF)
        End Function
    End Class
End Namespace
