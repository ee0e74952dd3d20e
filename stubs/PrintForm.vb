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
            Dim bmp As New Bitmap(Form.Width, Form.Height)
            Form.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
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
    End Class
End Namespace

Namespace Global.Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
    ' Only the namespace is imported; no member is used.
    Friend Class Printer
    End Class
End Namespace
