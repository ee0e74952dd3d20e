Option Strict On
Option Explicit On
Imports System.Drawing

' Mono's ColorTranslator.FromOle reads a Windows system colour (&H80000000 + index, as the forms
' use for the window background, -2147483643, and its text, -2147483640) as a plain RGB value and
' gives near black, so cleared text boxes showed black text on black. Inside the program's
' namespace ColorTranslator is this class: it turns such values into the system colour, as
' Windows does, and hands every other value to the framework.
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
        Return System.Drawing.ColorTranslator.FromOle(oleColor)
    End Function
End Class
