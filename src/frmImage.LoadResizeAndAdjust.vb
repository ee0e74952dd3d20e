' Handles the photo editing window. Choosing a file in cboPicViewer loads it and splits its name
' into PID, designation, number and direction for the title bar. Keystrokes are routed by modifier
' either to the trim menu handlers or to the brightness and contrast routines, which repaint
' Picture2.Image in place through GDI+ colour matrices. The brightness and contrast menu items
' fake key presses, so those adjustments pass the blnViewOnly check in KeyDown. m_PicWd and
' m_PicHt size both the drawing rectangles and the window in RSize, blnSaved decides whether
' closing or exiting asks to save, and GetBorderWhiteSpace and GetBlackLabelHeight measure
' m_Bitmap by sampling pixels.
Imports System.Drawing
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft


Partial Friend Class frmImage
    Inherits System.Windows.Forms.Form

    'determines whether the picture frame part is maintained when resizing
    'This routine finds the top, the left, the right and the bottom of the border and whiteboard
    'that surround the screen
    Private Sub GetBorderWhiteSpace(ByRef intLeftBorder As Integer, ByRef intRightBorder As Integer, ByRef intTopBorder As Integer, ByRef intBottomBorder As Integer)
        ' Every edge is found the same way. The code scans inward from that edge along the middle
        ' row or column and stops at the first pixel with any channel below 230, then repeats the
        ' scan 20 pixels further along. The value is accepted when both scans agree and are above
        ' zero. Otherwise a third line another 20 pixels on is read, and its value is accepted
        ' only if it matches one of the first two; anything else leaves that edge at 0.
        Dim I As Integer
        Dim LeftRight1 As Integer
        Dim LeftRight2 As Integer
        Dim c As Color
        Dim intCenterVertical As Integer

        Dim intCenterHorizontal As Integer

        Dim intLeftBorder1 As Integer
        Dim intLeftBorder2 As Integer
        Dim intRightBorder1 As Integer
        Dim intRightBorder2 As Integer
        Dim intTopBorder1 As Integer
        Dim intTopBorder2 As Integer
        Dim intBottomBorder1 As Integer
        Dim intBottomBorder2 As Integer

        Dim topbottom1 As Integer
        Dim topbottom2 As Integer

        ' The outputs are zeroed first, so a Nothing bitmap gives the caller four zeros.
        intLeftBorder = 0
        intRightBorder = 0
        intTopBorder = 0
        intBottomBorder = 0
        If m_Bitmap Is Nothing Then
            Exit Sub
        End If

        ' Any exception in the scans, such as GetPixel given a coordinate outside the bitmap, goes
        ' to the Catch, which discards all four values, even edges already found.
        Try

            'Get Left Border
            intCenterVertical = m_Bitmap.Height \ 2

            'Get Left Rim
            For I = 1 To m_Bitmap.Width
                c = m_Bitmap.GetPixel(I, intCenterVertical)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    ' Left and top values are I - 1, the count of light pixels before the first
                    ' dark one, not counting column 0. A first dark pixel at x = 12 gives 11,
                    ' while a dark pixel at x = 1 gives 0, which fails the greater-than-zero test
                    ' below.
                    intLeftBorder1 = I - 1                                                       'This determines the left rim
                    Exit For
                End If
            Next

            ' The second sample row lies 20 below the middle, and the rim is trusted only if both
            ' rows see it at the same place.
            intCenterVertical = intCenterVertical + 20

            'Get Left Border          'This gets the whiteboard left border
            For I = 1 To m_Bitmap.Width
                c = m_Bitmap.GetPixel(I, intCenterVertical)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    intLeftBorder2 = I - 1                                                ' this determines the left border
                    Exit For
                End If
            Next

            ' Example: the middle row gives 11 and the row 20 below gives 14, so the row 40 below
            ' the middle is read. If it gives 14 the border is 14; if it gives 9 the border is 0.
            ' If either of the first two rows found no dark pixel, its value stays 0 and the
            ' border is 0.
            If intLeftBorder1 > 0 And intLeftBorder2 > 0 Then

                If intLeftBorder1 = intLeftBorder2 Then
                    intLeftBorder = intLeftBorder1
                Else
                    'Get Left Rim of Left Border
                    intCenterVertical = intCenterVertical + 20
                    For I = 1 To m_Bitmap.Width
                        c = m_Bitmap.GetPixel(I, intCenterVertical)
                        If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                            LeftRight1 = I - 1
                            Exit For
                        End If
                    Next

                    If LeftRight1 = intLeftBorder1 Or LeftRight1 = intLeftBorder2 Then
                        intLeftBorder = LeftRight1
                    Else
                        intLeftBorder = 0
                    End If

                End If
            Else

                intLeftBorder = 0
            End If

            'Get Right Border
            intCenterVertical = m_Bitmap.Height \ 2

            For I = m_Bitmap.Width - 1 To 1 Step -1
                c = m_Bitmap.GetPixel(I, intCenterVertical)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    ' Right and bottom values count from the far edge and include the dark pixel.
                    ' With width 640 and the first dark pixel at x = 630, the border is 640 - 630
                    ' = 10.
                    intRightBorder1 = m_Bitmap.Width - I         'always start at the right
                    Exit For
                End If
            Next
            intCenterVertical = intCenterVertical + 20
            'Get Right Border          'This gets the whiteboard right border
            For I = m_Bitmap.Width - 1 To 1 Step -1
                c = m_Bitmap.GetPixel(I, intCenterVertical)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    intRightBorder2 = m_Bitmap.Width - I
                    Exit For
                End If
            Next

            If intRightBorder1 > 0 And intRightBorder2 > 0 Then

                If intRightBorder1 = intRightBorder2 Then
                    intRightBorder = intRightBorder1
                Else

                    'Get Right Rim of Right Border
                    intCenterVertical = intCenterVertical + 20
                    For I = m_Bitmap.Width - 1 To 1 Step -1
                        c = m_Bitmap.GetPixel(I, intCenterVertical)
                        If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                            LeftRight2 = m_Bitmap.Width - I
                            Exit For
                        End If
                    Next

                    If LeftRight2 = intRightBorder1 Or LeftRight2 = intRightBorder2 Then
                        intRightBorder = LeftRight2
                    Else
                        intRightBorder = 0
                    End If

                End If
            Else
                intRightBorder = 0
            End If
            'Get Top Border
            intCenterHorizontal = m_Bitmap.Width \ 2

            'Get Top Rim
            For I = 1 To m_Bitmap.Height
                c = m_Bitmap.GetPixel(intCenterHorizontal, I)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    intTopBorder1 = I - 1
                    Exit For
                End If
            Next

            ' Top and bottom use the middle column and columns 20 and 40 to its right, with the
            ' same agreement rule as left and right.
            intCenterHorizontal = intCenterHorizontal + 20

            'Get Top Border          This gets the whiteboard top border
            For I = 1 To m_Bitmap.Height
                c = m_Bitmap.GetPixel(intCenterHorizontal, I)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    intTopBorder2 = I - 1
                    Exit For
                End If
            Next

            If intTopBorder1 > 0 And intTopBorder2 > 0 Then


                If intTopBorder1 = intTopBorder2 Then
                    intTopBorder = intTopBorder1
                Else
                    'Get Top Rim of Top Border
                    intCenterHorizontal = intCenterHorizontal + 20
                    For I = 1 To m_Bitmap.Height
                        c = m_Bitmap.GetPixel(intCenterHorizontal, I)
                        If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                            topbottom1 = I - 1
                            Exit For
                        End If
                    Next
                    If topbottom1 = intTopBorder1 Or topbottom1 = intTopBorder2 Then
                        intTopBorder = topbottom1
                    Else
                        intTopBorder = 0
                    End If

                End If
            Else
                intTopBorder = 0
            End If

            'Get Bottom Border
            intCenterHorizontal = m_Bitmap.Width \ 2
            For I = m_Bitmap.Height - 1 To 1 Step -1
                c = m_Bitmap.GetPixel(intCenterHorizontal, I)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    intBottomBorder1 = m_Bitmap.Height - I
                    Exit For
                End If
            Next

            intCenterHorizontal = intCenterHorizontal + 20
            For I = m_Bitmap.Height - 1 To 1 Step -1
                c = m_Bitmap.GetPixel(intCenterHorizontal, I)
                If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                    intBottomBorder2 = m_Bitmap.Height - I
                    Exit For
                End If
            Next

            If intBottomBorder1 > 0 And intBottomBorder2 > 0 Then
                If intBottomBorder1 = intBottomBorder2 Then
                    intBottomBorder = intBottomBorder1
                Else

                    intCenterHorizontal = intCenterHorizontal + 20
                    For I = m_Bitmap.Height - 1 To 1 Step -1
                        c = m_Bitmap.GetPixel(intCenterHorizontal, I)
                        If c.R < 230 Or c.G < 230 Or c.B < 230 Then
                            topbottom2 = m_Bitmap.Height - I
                            Exit For
                        End If
                    Next


                    If topbottom2 = intBottomBorder1 Or topbottom2 = intBottomBorder2 Then
                        intBottomBorder = topbottom2
                    Else
                        intBottomBorder = 0
                    End If

                End If
            Else

                intBottomBorder = 0
            End If

        Catch
            intLeftBorder = 0
            intRightBorder = 0
            intTopBorder = 0
            intBottomBorder = 0
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Measures the dark band at the bottom of column 1. It walks up at most 40 rows from the last
    ''' row, stops at the first pixel with any channel above 17, caps the count at 17 and returns
    ''' one less.
    ''' </summary>
    Private Function GetBlackLabelHeight() As Integer
        Dim c As Color
        Dim blackhig As Short
        Dim I As Integer
        Dim Wid As Long

        If m_Bitmap Is Nothing Then
            Return 0
        Else
            'get screen width
            Wid = m_Bitmap.Width

            Try
                'bottom of screen
                For I = m_Bitmap.Height - 1 To m_Bitmap.Height - 40 Step -1
                    ' blackhig is set before the pixel test, so it includes the first light row.
                    ' With the bottom 8 rows dark and the ninth light, blackhig is 9 and the
                    ' function returns 8; a light last row gives 1 and returns 0.
                    blackhig = m_Bitmap.Height - I
                    c = m_Bitmap.GetPixel(1, I)

                    If c.R > 17 Or c.G > 17 Or c.B > 17 Then
                        Exit For
                    End If
                Next
            Catch
                ' Any GetPixel failure makes the label height 0.
                Return 0
            End Try

            ' When all 40 rows are dark the loop leaves blackhig at 40, so the cap applies and the
            ' result is 16.
            If blackhig > 17 Then
                blackhig = 17
            End If

            Return blackhig - 1

        End If

    End Function


    Private Sub setBrightness(ByVal Brightness As Single)
        ' If Picture2.Image is missing, every statement fails silently and the picture is left as
        ' it was.
        On Error Resume Next

        Dim g As Graphics
        ' The result is drawn back onto Picture2.Image itself, so each call builds on the last,
        ' and repeated Ctrl+Up presses keep brightening. Brightness is a fraction of full scale:
        ' 0.05 adds about 13 to each channel out of 255, clamped.
        g = Graphics.FromImage(Picture2.Image)

        Dim AO As Rectangle
        AO = New Rectangle(0, 0, m_PicWd, m_PicHt)
        Dim imageAttributes As ImageAttributes
        ' Mono's GDI+ wraps a colour taken below 0 (5 - 13 gives 249) where the framework's stops at
        ' 0, so darkening lightens the photo's negative (drawn with Negative before and after).
        Dim Negative As New ImageAttributes()
        ' This matrix maps each channel v to 1 - v (255 - v in bytes) and keeps alpha, so drawing
        ' with it twice restores the picture.
        Negative.SetColorMatrix(New ColorMatrix({New Single() {-1, 0, 0, 0, 0}, New Single() {0, -1, 0, 0, 0}, New Single() {0, 0, -1, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {1, 1, 1, 0, 1}}))
        ' Example for -0.05: a channel of 200 is inverted to 55, raised by 13 to 68 by the matrix
        ' below, then inverted back to 187. The result is a darkening of 13 done through additions
        ' only.
        If Brightness < 0 Then g.DrawImage(Picture2.Image, AO, 0, 0, m_PicWd, m_PicHt, GraphicsUnit.Pixel, Negative)

        Dim colormatrixelements As Single()()
        ' Only the translation row differs from identity. Math.Abs is used because the sign is
        ' handled by the inversions drawn around this step.
        colormatrixelements = {New Single() {1, 0, 0, 0, 0},
                                              New Single() {0, 1, 0, 0, 0},
                                              New Single() {0, 0, 1, 0, 0},
                                              New Single() {0, 0, 0, 1, 0},
                                              New Single() {Math.Abs(Brightness), Math.Abs(Brightness), Math.Abs(Brightness), 0, 1}}
        Dim cMatrix As New ColorMatrix(colormatrixelements)

        'create the image attributes object
        imageAttributes = New ImageAttributes()
        'attach the color matrix
        imageAttributes.SetColorMatrix(cMatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)


        'Draw the new bitmap
        g.DrawImage(Picture2.Image, AO, 0, 0, m_PicWd, m_PicHt, GraphicsUnit.Pixel, imageAttributes)
        ' The second inversion has to come after the brightness draw to undo the first one.
        If Brightness < 0 Then g.DrawImage(Picture2.Image, AO, 0, 0, m_PicWd, m_PicHt, GraphicsUnit.Pixel, Negative)
        ' Drawing into the Image does not repaint the PictureBox, so it is refreshed explicitly.
        Picture2.Refresh()

        g.Dispose()

    End Sub

    Private Sub setContrast(ByVal Contrast As Single)
        ' c scales every channel about zero, not about mid-grey. Contrast 10 gives 1.1, so 200
        ' becomes 220 and 240 clips at 255; -10 gives 0.9, so 200 becomes 180. The 0.001
        ' translation adds well under one level.
        Dim c As Single = 1.0F + Contrast / 100.0F

        On Error Resume Next

        Dim g As Graphics
        g = Graphics.FromImage(Picture2.Image)

        Dim FullRec As Rectangle
        Dim imageattributes As ImageAttributes
        ' The picture's own size (the PictureBox's, which its docking makes differ, stretched the
        ' photo on every step).
        FullRec = New Rectangle(0, 0, m_PicWd, m_PicHt)

        'draw original image (not elegant to draw twice...)
        g.DrawImage(Picture2.Image, FullRec)

        Dim colormatrix1 As Single()()
        colormatrix1 = {New Single() {c, 0, 0, 0, 0},
                        New Single() {0, c, 0, 0, 0},
                        New Single() {0, 0, c, 0, 0},
                        New Single() {0, 0, 0, 1, 0},
                        New Single() {0.001F, 0.001F, 0.001F, 0, 1}}

        Dim cMatrix As New ColorMatrix(colormatrix1)

        imageattributes = New ImageAttributes
        imageattributes.SetColorMatrix(cMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)


        ' As in setBrightness, the result is drawn over the source, so contrast steps accumulate.
        g.DrawImage(Picture2.Image, FullRec, 0, 0, m_PicWd, m_PicHt, GraphicsUnit.Pixel, imageattributes)


        Picture2.Refresh()

        g.Dispose()

    End Sub
    'crop a picture, by creating a new bitmap with the needed dimensions
    Private Function Cropit(ByRef bmp As Bitmap, cropX As Integer, cropY As Integer, cropWidth As Integer, cropHeight As Integer) As Bitmap
        ' On any error, such as a crop rectangle not fully inside bmp making Clone throw, the
        ' message is shown and logged. The function then falls through and returns Nothing, so
        ' callers must check the result.
        On Error GoTo L0
        Dim RectCrop As Rectangle
        Dim ImgCrop As Bitmap

        RectCrop = New Rectangle(cropX, cropY, cropWidth, cropHeight)
        ' Clone copies the region into a new bitmap with the source's pixel format, and bmp itself
        ' is not replaced even though it is passed ByRef.
        ImgCrop = bmp.Clone(RectCrop, bmp.PixelFormat)
        Return ImgCrop
L0:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, , Me.Name, "Cropit")
    End Function

    'returns a copy of the image at the given size
    Private Function ScaleImage(ByVal OldImage As Image, ByVal TargetHeight As Integer,
    ByVal TargetWidth As Integer) As Image
        ' Height comes before width in the parameters, but the Bitmap constructor takes width
        ' first: ScaleImage(img, 480, 640) yields a bitmap 640 wide and 480 high. The source image
        ' is not disposed here.
        Dim newbitmap As New Bitmap(OldImage, TargetWidth, TargetHeight)
        Return newbitmap
    End Function

    'loads the pic in the picturebox
    Private Sub cboPicViewer_SelectedIndexChanged(Sender As Object, e As EventArgs) Handles cboPicViewer.SelectedIndexChanged
        Dim arrPicInfo() As String
        Dim strPicPID As String
        Dim strPicNum As String
        Dim strPicDir As String
        Dim strPicDate As String

        strPicPID = ""
        strPicNum = ""
        strPicDir = ""
        strPicDate = ""

        On Error GoTo L0
        ' Text that does not name an existing file, such as a partly typed path, is ignored.
        If File.Exists(cboPicViewer.Text) Then
            PicFName = cboPicViewer.Text
            LoadPic()


            ' The search starts at character 7, so hyphens in the first six characters do not
            ' trigger parsing. Split still cuts at every hyphen in the whole path, so a hyphen in
            ' a folder name shifts the fields.
            If InStr(7, cboPicViewer.Text, "-") > 0 Then
                arrPicInfo = Split(cboPicViewer.Text, "-")

                ' At least four parts are needed: PID, designation, number with direction, and the
                ' last part.
                If UBound(arrPicInfo) < 3 Then
                    Exit Sub
                End If

                ' Example: "C:\p\123456-A-3N-X.jpg" splits into "C:\p\123456", "A", "3N" and
                ' "X.jpg". The last six characters of the first part give PID 123456, then number
                ' 3, direction N and PicDate X.
                arrPicInfo(0) = Microsoft.VisualBasic.Right(arrPicInfo(0), 6)

                'Set picture information
                PicPid = arrPicInfo(0)
                picDesig = arrPicInfo(1)
                PicDirection = arrPicInfo(2)
                PicNumber = Microsoft.VisualBasic.Left(PicDirection, 1)
                PicDirection = Mid(PicDirection, 2)
                ' Replace is case-sensitive here, so an upper-case ".JPG" stays in PicDate.
                PicDate = Replace(arrPicInfo(3), ".jpg", "")


                ' A direction of 1 or 2 is blanked, the same rule as in frmImage_Resize, so the
                ' title shows only the number.
                If PicDirection = "1" Or PicDirection = "2" Then
                    PicDirection = ""
                End If
                Me.Text = "PID: " & PicPid & "  Des: " & picDesig &
                        "  Num: " & Me.PicNumber.ToString & Me.PicDirection & "  Size: " & m_PicWd.ToString & " x " & m_PicHt.ToString

            End If
        End If
        Exit Sub
L0:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, , Me.Name, Sender.name)
    End Sub

    Public Sub frmImage_KeyDown(ByVal Sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim KeyShift As Short
        Dim i As Short
        Dim strFiles() As String
        Dim strFileDir As String
        Dim strPicDest As String
        Dim strTempPID As String

        strPicDest = ""
        strFileDir = ""
        strTempPID = ""

        ' Keys modifier bits sit above the 16-bit key code, so dividing by &H10000 gives 1 for
        ' Shift, 2 for Control, 3 for Control+Shift, and 4 or more when Alt is held, which no case
        ' below handles.
        KeyShift = e.KeyData \ &H10000
        On Error Resume Next

        ' This is reset on every key, so only the Control+Shift branches, which set it just before
        ' calling a trim handler, keep the ratio.
        blnMaintainRatio = False

        ' A view-only form ignores every key, including Escape, and leaves e.Handled unset.
        If blnViewOnly = True Then Exit Sub


        Select Case e.KeyCode

            Case Keys.Escape
                Cursor.Current = Cursors.Default
                Me.Close()

            Case Keys.F1

                ' The help file is chosen by application title, and any other title shows no help.
                If My.Application.Info.Title = "WinDesc" Then
                    Call Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Photo.htm#Editing the Photo")
                ElseIf My.Application.Info.Title = "DSWorld" Then
                    Call Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\DSWorld.chm", HelpNavigator.Topic, "Photo.htm#Editing the Photo")
                End If

            Case Keys.F10
                'load all pictures with the chosen PID in the picturebox
                cboPicViewer.Items.Clear()

                ' The folder comes from the saved LastDatDirectory setting, defaulting to C:\.
                ' Every .jpg there is listed, with no filtering by PID.
                strFileDir = GetSetting(My.Application.Info.Title, "Settings", "LastDatDirectory", "C:\")
                If Directory.Exists(strFileDir) Then

                    strFiles = Directory.GetFiles(strFileDir, "*.jpg")
                    SortStringList(strFiles, 1)

                    ' An empty folder gives an array with UBound -1, so the loop does not run and
                    ' the combo is shown empty.
                    For i = LBound(strFiles) To UBound(strFiles)
                        cboPicViewer.Items.Add(strFiles(i))
                    Next
                End If
                cboPicViewer.Visible = True


            Case Keys.Up
                If KeyShift = 1 Then                 'TRIM BOTTOM
                    mnuTrimBottom_Click(mnuTrimBottom, New System.EventArgs())

                ElseIf KeyShift = 2 Then            ' INCREASE BRIGHTNESS
                    ' Brightness moves in steps of 0.05 and contrast in steps of 10, in the units
                    ' of setBrightness and setContrast.
                    setBrightness(0.05)
                ElseIf KeyShift = 3 Then                     'TRIM BOTTOM
                    blnMaintainRatio = True
                    mnuTrimBottom_Click(mnuTrimBottom, New System.EventArgs()) 'resize to maintain ratio

                End If


            Case Keys.Down
                If KeyShift = 1 Then                     'TRIM TOP
                    mnuTrimTop_Click(mnuTrimTop, New System.EventArgs())
                ElseIf KeyShift = 2 Then             'DECREASE BRIGHTNESS
                    setBrightness(-0.05)
                ElseIf KeyShift = 3 Then                     'TRIM TOP
                    blnMaintainRatio = True
                    mnuTrimTop_Click(mnuTrimTop, New System.EventArgs())
                End If

            Case Keys.Left
                If KeyShift = 1 Then                     'TRIM RIGHT
                    mnuTrimRight_Click(mnuTrimRight, New System.EventArgs())
                ElseIf KeyShift = 2 Then                       'DECREASE CONTRAST
                    setContrast(-10)
                ElseIf KeyShift = 3 Then                     'TRIM RIGHT
                    blnMaintainRatio = True
                    mnuTrimRight_Click(mnuTrimRight, New System.EventArgs())
                End If

            Case Keys.Right
                If KeyShift = 1 Then                     'TRIM LEFT
                    mnuTrimLeft_Click(mnuTrimLeft, New System.EventArgs())
                ElseIf KeyShift = 2 Then               'INCREASE CONTRAST
                    setContrast(10)
                ElseIf KeyShift = 3 Then                     'TRIM LEFT
                    blnMaintainRatio = True
                    mnuTrimLeft_Click(mnuTrimLeft, New System.EventArgs())
                End If

            Case Keys.Z
                If KeyShift = 2 Then        'UNDO LAST ADD
                    mnuUndo_Click(mnuUndo, New System.EventArgs())
                End If

        End Select
        ' Because of On Error Resume Next, this line is reached for every key on a form that is
        ' not view-only.
        e.Handled = True
    End Sub
    Private Sub frmImage_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim dtL As Long
        Dim dtR As Long
        Dim dtT As Long
        Dim dtB As Long
        Dim strTemp As String

        strTemp = ""

        ' GetDTBounds fills the four bounds that the saved position is checked against below.
        Call GetDTBounds(dtL, dtR, dtT, dtB)

        mnuRotate.Visible = True
        If IsValidPhotoLoader() Then
            mnuDelFromServer.Visible = True
            mnuDelFromServer.Enabled = True
            mnuRenOnServer.Visible = True
            mnuUpldToServer.Visible = True
        Else
            mnuDelFromServer.Visible = False
            mnuRenOnServer.Visible = False
            mnuUpldToServer.Visible = False
        End If
        Me.Tag = "frmImage"

        ' The settings key includes PicNumber, so each picture number reopens at its own place. A
        ' position outside the bounds is reset to 0 below.
        Me.Top = GetSetting(My.Application.Info.Title, Me.Name & PicNumber, "Top", 0)
        Me.Left = GetSetting(My.Application.Info.Title, Me.Name & PicNumber, "Left", 0)

        Debug.Print("Pic Number " & PicNumber.ToString & " Left = " & Me.Left.ToString)
        Debug.Print("Pic Number " & PicNumber.ToString & " Top = " & Me.Top.ToString)
        Debug.Print("Desktop Left = " & dtL.ToString)
        Debug.Print("Desktop Right = " & dtR.ToString)
        Debug.Print("Desktop Top = " & dtT.ToString)
        Debug.Print("Desktop Bottom = " & dtB.ToString)

        If Me.Left < dtL Or Me.Left > dtR Then
            Me.Left = 0
        End If
        If Me.Top < dtT Or Me.Top > dtB Then
            Me.Top = 0
        End If

        strTemp = GetSetting(My.Application.Info.Title, Me.Name, "ArrowColor", "-1")
        ' The colour is stored as its ToArgb integer by mnuArrowColor_Click, and the default -1 is
        ' opaque white.
        m_ArrowClr = Color.FromArgb(strTemp)

        ' blnSaved starts True, so closing without edits does not prompt.
        blnSaved = True
        TableLayoutPanel1.AutoScroll = True
        If Picture2.SizeMode = PictureBoxSizeMode.AutoSize Then
            RSize()

        End If

    End Sub

    Private Sub frmImage_FormClosing(ByVal Sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next

        Dim X As Short

        Call SaveFormLocationSize(Me)
        'save form top, left, width and height

        Cursor.Current = Cursors.Default

        ' Yes calls mnuSaveNExit_Click, but closing continues either way because e.Cancel is never
        ' set.
        If Not blnSaved Then
            X = MsgBox("Save changes?", MsgBoxStyle.YesNo)
            If X = MsgBoxResult.Yes Then
                Call mnuSaveNExit_Click(mnuSaveNExit, New System.EventArgs())
            End If
        End If

        ' On Error Resume Next also covers m_Bitmap being Nothing here.
        m_Bitmap.Dispose()

    End Sub
    Public Sub RSize()
        Dim lngNewHt As Integer
        Dim lngNewWd As Integer
        'get the details of the current screen
        Dim aScreen As Screen = Screen.FromControl(Me)

        Me.WindowState = FormWindowState.Normal

        ' The window is the picture size plus a fixed margin of 22 across and 92 down. A 640 x 480
        ' picture gives a 662 x 572 window, and each side is capped at the screen's working area.
        lngNewHt = m_PicHt + 92
        lngNewWd = m_PicWd + 22

        If lngNewWd <= aScreen.WorkingArea.Width Then
            Me.Width = lngNewWd
        Else
            Me.Width = aScreen.WorkingArea.Width
        End If

        If lngNewHt <= aScreen.WorkingArea.Height Then
            Me.Height = lngNewHt
            ' It is possible that the window is partially off the screen, in which case we
            ' will put the top of the window on the top of the screen.
            If (Me.Height + Me.Top) > aScreen.WorkingArea.Height Then
                Me.Top = aScreen.WorkingArea.Top
            End If
        Else
            Me.Height = aScreen.WorkingArea.Height
            Me.Top = aScreen.WorkingArea.Top
        End If

        m_Drawmode = 0
        Me.Cursor = Cursors.Default

        ' RSize only enables these menus; frmImage_Resize is where labelling and arrows are
        ' disabled for larger pictures.
        If PicSize <= 786432 Then
            mnuCrop.Enabled = True
            mnuLabel.Enabled = True
            mnuPlaArr.Enabled = True
            mnuResize.Enabled = True
        End If
    End Sub
    Public Sub frmImage_Resize(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        On Error GoTo ErrorHandler

        ' Orientation is taken from the PictureBox, not from the bitmap.
        If Picture2.Height > Picture2.Width Then
            blnPortrait = True
        Else
            blnPortrait = False
        End If


        ' Above the PicSize limit, crop and resize stay available but labelling and arrow placing
        ' are turned off.
        If Me.PicSize <= 786432 Then
            mnuCrop.Enabled = True
            mnuLabel.Enabled = True
            mnuPlaArr.Enabled = True
            mnuResize.Enabled = True

        Else
            mnuLabel.Enabled = False
            mnuPlaArr.Enabled = False
            mnuResize.Enabled = True
            mnuCrop.Enabled = True
        End If


        ' PicNumber is compared as text. Number 6 disables labels and arrows whatever the size and
        ' uses a different title.
        If PicNumber = "6" Then
            mnuLabel.Enabled = False
            mnuPlaArr.Enabled = False

            Me.Text = "PID: " & PicPid & "  Des: " & picDesig &
                        "  Image: Visib Diag" & "  Size: " & m_PicWd.ToString & " x " & m_PicHt.ToString

        Else
            If PicDirection = "1" Or PicDirection = "2" Then
                PicDirection = ""
            End If

            Me.Text = "PID: " & PicPid & "  Des: " & picDesig &
                        "  Num: " & Me.PicNumber.ToString & Me.PicDirection & "  Size: " & m_PicWd.ToString & " x " & m_PicHt.ToString

        End If

        cboPicViewer.Width = Me.ClientRectangle.Width

        ' The combo stays hidden until F10 has filled it.
        If cboPicViewer.Items.Count = 0 Then
            cboPicViewer.Visible = False
        Else
            cboPicViewer.Visible = True
        End If
        Exit Sub
ErrorHandler:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, , Me.Name, Sender.name)
    End Sub
    Public Sub mnuArrowColor_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mnuArrowColor.Click
        On Error GoTo ErrorHandler
        ' TopMost is dropped so the colour dialog owned by frmMain is not hidden behind this form.
        ' It is restored only on Cancel, so after a colour is chosen the form stays not topmost.
        Me.TopMost = False

        If frmMain.ClrD1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then

            Me.TopMost = True
        Else
            m_ArrowClr = frmMain.ClrD1.Color
            ' The colour is saved as an ARGB integer that frmImage_Load reads back.
            Call SaveSetting(My.Application.Info.Title, Me.Name, "ArrowColor", m_ArrowClr.ToArgb)
        End If

        Exit Sub

' Errors are swallowed without a message.
ErrorHandler:
    End Sub

    Public Sub mnuBrightDown_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrightDown.Click
        ' The menu items fake Ctrl+arrow key presses so they share the KeyDown routing, including
        ' its blnViewOnly check.
        frmImage_KeyDown(Me, New KeyEventArgs(Keys.Down + Keys.Control))
    End Sub
    Public Sub mnuBrightUp_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrightUp.Click
        frmImage_KeyDown(Me, New KeyEventArgs(Keys.Up + Keys.Control))
    End Sub

    Public Sub mnuCreTarget_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreTarget.Click
        ' Unlike F1, this always opens Windesc.chm whatever the application title.
        Call Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Photo.htm#Creating a Target")

    End Sub
    Public Sub DisplayRect(ByVal X As Integer, ByVal Y As Integer, ByVal intRecWd As Integer, ByVal intRecHt As Integer)
        Dim movRect As New Rectangle(X, Y, intRecWd, intRecHt)
        Dim myPen As New Pen(Color.Yellow, 1)

        myPen.DashStyle = Drawing.Drawing2D.DashStyle.DashDotDot
        ' Drawing on the control surface is not kept: the next repaint of Picture2 erases the
        ' rectangle.
        Dim Grph As Graphics = Picture2.CreateGraphics()
        Grph.DrawRectangle(myPen, X, Y, intRecWd, intRecHt)

    End Sub

    Public Sub mnuDecContrast_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecContrast.Click
        frmImage_KeyDown(Me, New KeyEventArgs(Keys.Left + Keys.Control))
    End Sub

    Public Sub mnuexit_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        On Error GoTo L0
        Dim X As Short
        blnDeletedFromServer = False

        If Not blnSaved Then
            X = MsgBox("Save changes?", MsgBoxStyle.YesNo, "Edit Photo")

            If X = MsgBoxResult.Yes Then

                ' The picture is written as JPEG over PicFName and its image is then disposed. The
                ' form is hidden rather than closed, so FormClosing and its prompt do not run
                ' here.
                Picture2.Image.Save(PicFName, Drawing.Imaging.ImageFormat.Jpeg)

                If Not Picture2.Image Is Nothing Then
                    Picture2.Image.Dispose()
                End If

                blnSaved = True

            End If
        End If

        cboPicViewer.Items.Clear()
        cboPicViewer.Visible = False
        Cursor.Current = Cursors.Default

        Me.Hide()

        Exit Sub
L0:
        ' FileClose closes any files opened through VB file numbers before the error is reported.
        FileClose() 'To close an open file
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, , Me.Name, Sender.name)
    End Sub

    Public Sub mnuFileDelete_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDelete.Click
        On Error GoTo L0

        Dim iRet As Short

        ' DefaultButton2 makes No the default, so pressing Enter does not delete.
        iRet = MsgBox("Are you sure?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Delete File")

        If iRet = MsgBoxResult.No Then Exit Sub

        If File.Exists(PicFName) Then
            ' The file goes to the Recycle Bin. If PicFName no longer exists, nothing happens and
            ' the form stays open.
            My.Computer.FileSystem.DeleteFile(PicFName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Me.Hide()
            MsgBox("Picture file deleted!")

        End If

        Exit Sub

L0:
        FileClose() 'To close an open file
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, , Me.Name, Sender.name)
    End Sub

End Class
