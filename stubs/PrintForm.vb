' Stand-in for Microsoft.VisualBasic.PowerPacks.Printing.PrintForm, which cannot be had here.
' Only the members the forms call: it prints an image of the form through a PrintDocument.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Global.Microsoft.VisualBasic.PowerPacks.Printing
    Public Class PrintForm
        Inherits Component

        Public Property DocumentName As String = "document"
        Public Property Form As Form
        Public Property PrintAction As PrintAction = PrintAction.PrintToPrinter
        Public Property PrinterSettings As PrinterSettings
        Public Property PrintFileName As String

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub Print()
            Dim bmp As New Bitmap(Form.ClientSize.Width, Form.ClientSize.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                DrawTree(Form, g, Point.Empty)
            End Using
            If PrintAction = PrintAction.PrintToFile AndAlso PrintFileName <> "" Then
                bmp.Save(PrintFileName)
                Return
            End If
            Using doc As New PrintDocument
                doc.DocumentName = DocumentName
                If PrinterSettings IsNot Nothing Then doc.PrinterSettings = PrinterSettings
                AddHandler doc.PrintPage, Sub(s As Object, e As PrintPageEventArgs) e.Graphics.DrawImage(bmp, e.MarginBounds.Location)
                doc.Print()
            End Using
        End Sub

        ''' <summary>Draws a control and then its visible children, back to front (Mono's
        ''' DrawToBitmap leaves the children out).</summary>
        Private Sub DrawTree(ByVal c As Control, ByVal g As Graphics, ByVal origin As Point)
            If c.Width > 0 And c.Height > 0 Then
                Using b As New Bitmap(c.Width, c.Height)
                    c.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
                    g.DrawImage(b, origin)
                End Using
            End If
            For i As Integer = c.Controls.Count - 1 To 0 Step -1
                Dim ch As Control = c.Controls(i)
                If ch.Visible Then DrawTree(ch, g, New Point(origin.X + ch.Left, origin.Y + ch.Top))
            Next
        End Sub
    End Class
End Namespace

Namespace Global.Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
    ' Only the namespace is imported; no member is used.
    Friend Class Printer
    End Class
End Namespace
