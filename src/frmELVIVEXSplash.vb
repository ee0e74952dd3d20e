Option Strict Off
Option Explicit On
''' <summary>
''' The start-up splash: product picture, name and version. modFU.Main shows it for a moment.
''' </summary>
Friend Class frmELVIVEXSplash
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The three controls are public fields, so code outside the form can set their contents after
    ''' it is built.
    ''' </summary>
    Public Image1 As PictureBox
    Public lblProductName As Label
    Public lblVersion As Label

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        Size = New Size(420, 160)
        BackColor = Color.White
        ' Zoom scales any image to fit the 140 by 140 box and keeps its proportions.
        Image1 = New PictureBox With {.Location = New Point(10, 10), .Size = New Size(140, 140), .SizeMode = PictureBoxSizeMode.Zoom}
        ' AutoSize lets each label widen to fit its text. The version label sits at y 90, below
        ' this 20-point name.
        lblProductName = New Label With {.Location = New Point(160, 30), .AutoSize = True, .Font = New Font("Arial", 20, FontStyle.Bold)}
        lblVersion = New Label With {.Location = New Point(160, 90), .AutoSize = True}
        Controls.AddRange(New Control() {Image1, lblProductName, lblVersion})
    End Sub
End Class
