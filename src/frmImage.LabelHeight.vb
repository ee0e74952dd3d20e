Imports System.Drawing.Printing   'prntdoc_printpage
' ======================================================================================
'   Class:  frmImage   (partial class)
'
'   This form encapsulates display and modifications of a single photograph.
'   Promary purpose is for user (librarian) to prepare photo for website.
'   Photo editor capabilities include:  Cropping, resizing, rotation (slight & 90deg),
'   annotation, and printing.
' ======================================================================================
Partial Class frmImage
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------
    '   Fn:  GetLabelHeight()
    '
    '   This function determines the Height of the label
    Private Function GetLabelHeight() As Integer
        Dim sLabelHt As Short

        Dim Rows As Integer
        Dim R As System.Drawing.Color
        Dim I As Integer

        ' With no bitmap loaded there is nothing to measure, so the height is 0.
        If m_Bitmap Is Nothing = True Then
            GetLabelHeight = 0
            Exit Function
        End If
        Dim t As Long = m_Bitmap.Width
        Try
            Rows = m_Bitmap.Height - 1
            ' Scans upward from the bottom row over at most 50 rows, so the result is never more
            ' than 50.
            For I = Rows To m_Bitmap.Height - 50 Step -1
                ' Counted before the test, so the first non-light row is included in the height.
                ' For example, 12 light rows above a dark 13th row from the bottom return 13.
                sLabelHt = m_Bitmap.Height - I
                ' Only column 1 is sampled. If the bitmap is narrower than 2 pixels, or the scan
                ' passes above row 0, GetPixel throws and the Catch returns 0.
                R = m_Bitmap.GetPixel(1, I)
                ' A row counts as label strip only while all three channels are at least 230.
                If R.R < 230 Or R.G < 230 Or R.B < 230 Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Any failure while reading pixels is reported as no label rather than as an error.
            GetLabelHeight = 0
            Exit Function
        End Try
        ' If all 50 sampled rows are light, the loop finishes and this returns 50.
        GetLabelHeight = sLabelHt
    End Function

End Class
