Partial Class frmImage
    ' The drawing modes of Picture2's mouse handlers; 4 places the label.
    Private Enum DrawMode As Short
        Label = 4
    End Enum
End Class
