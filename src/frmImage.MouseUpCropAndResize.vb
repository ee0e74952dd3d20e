' Applies the form's image-editing tools when the mouse is released over Picture2, and holds the
' menu handlers that arm those tools. Each menu handler first sets shared form state: always
' m_Drawmode, and often m_Drawing, m_BufferBitmap, m_Rect or m_ArrowDir. Picture2_MouseUp then
' reads the mode, changes m_Bitmap and resets the mode to 0. Any operation that changes the
' picture's size also updates m_PicWd, m_PicHt and PicSize, puts the bitmap back into Picture2 and
' calls RSize last, so later size checks and crop offsets see the new dimensions. RotateImg,
' Crop1024x768 and the resize handlers do the pixel work, and printing scales Picture2's image to
' fit the page.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Printing

Partial Friend Class frmImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one edit per release according to m_Drawmode. Several branches return early and keep
    ''' their own state. The others fall through to the right-button handling and then to a common
    ''' reset of m_Drawing, m_Drawmode, m_BufferBitmap, the cursor and the caption. Any runtime
    ''' error jumps to ErrHan, which shows the message and logs it with the sender's name.
    ''' </summary>
    Private Sub Picture2_MouseUp(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles Picture2.MouseUp
        On Error GoTo ErrHan
        If blnViewOnly Then Exit Sub

        Dim pt As Point, shift As Short, btn As Short
        Dim ang As Double, pic As System.Drawing.Graphics
        Dim hy, wy, ptry As Integer
        Dim msty As New System.Drawing.Font("MS Sans Serif", 12, FontStyle.Regular)
        Dim Penclr As Pen, brshclr As Brush
        Dim pnt(6) As Point, rct As Rectangle, Stf As StringFormat, stz As SizeF
        Dim TP As Boolean, mk1, mk2 As Short
        TP = Me.TopMost

        'Put point where mouse is released in appropriate att of current object
        btn = e.Button \ 1048576
        ' Keys.Shift, Control and Alt are 65536, 131072 and 262144, so the quotient is 1, 2 or 4,
        ' added together when several are held.
        shift = Control.ModifierKeys \ 65536
        mk1 = 0
        mk2 = 0
        Dim blnPortrait As Boolean

        ' The pen and brush carry m_ArrowClr and are used only by the arrow mode.
        Penclr = New Pen(m_ArrowClr)
        brshclr = New SolidBrush(m_ArrowClr)
        ' The release point becomes the second corner, and m_X1 and m_Y1 hold the first.
        m_X2 = e.X
        m_Y2 = e.Y
        Select Case m_Drawmode
            Case 1, 6
                'Draws line and Measure
                If m_Drawing Then
                    Dim g As Graphics = Picture2.CreateGraphics
                    ' Paints m_BufferBitmap, when one is held, over the control before the result
                    ' is reported in the caption.
                    DrawForm(g)
                    g.Dispose()

                    If m_Drawmode = 1 Then
                        ' Gives the straight-line length of the drag, rounded into a Short. A drag
                        ' from (10,10) to (40,50) gives sqrt(900 + 1600) = 50 pixels.
                        mk1 = (Math.Sqrt(((m_X2 - m_X1) ^ 2) + ((m_Y2 - m_Y1) ^ 2)))
                        Me.Text = mk1.ToString & " Pixels"
                    Else
                        'Cropping spun image
                        ang = Math.Atan2(m_Y2 - m_Y1, m_X2 - m_X1)
                        ' ang is still in radians here, taken from the drag direction by Atan2.
                        ' Its sine scales the height and width to the strips that rotation pushes
                        ' into the corners. For a 5 degree line on a 1600 by 1200 picture the sine
                        ' is about 0.0872, so hy is 105 and wy is 139.
                        hy = Math.Sin(Math.Abs(ang)) * m_PicHt  'Height loss at corner
                        wy = Math.Sin(Math.Abs(ang)) * m_PicWd  'Width loss at corner
                        ' From here ang is in degrees, and only the caption and the checks below
                        ' use it.
                        ang = modCalcs.RadToDeg(ang)
                        Me.Text = "Spin angle = " & ang.ToString("0.0") & " Degrees"
                        Me.TopMost = False
                        ' A line within half a degree of horizontal is treated as level, and the
                        ' picture is left unrotated.
                        If Math.Abs(ang) > 0.5 Then
                            ' The picture is turned by the opposite of the drawn angle so that the
                            ' drawn line ends level.
                            m_Rotation = ang * -1
                            m_Bitmap = RotateImg(m_Bitmap, m_Rotation)

                            'Crop spun image for angles under 10 degrees
                            If Math.Abs(ang) < 10 Then
                                ' Below 10 degrees the rotated picture is trimmed. hy and wy go in
                                ' the offset positions, and the size is reduced from the size
                                ' before rotation. In the 5 degree example, 1600 by 1200 becomes
                                ' 1495 by 1061.
                                m_PicWd -= hy
                                m_PicHt -= wy
                                m_Bitmap = Cropit(m_Bitmap, hy, wy, m_PicWd, m_PicHt)
                            End If

                            Me.Picture2.Image = m_Bitmap
                            ' The size is read back from the bitmap because rotation enlarges it
                            ' and the crop branch may not have run.
                            m_PicWd = m_Bitmap.Width
                            m_PicHt = m_Bitmap.Height
                            Me.PicSize = m_PicWd * m_PicHt
                            RSize()
                            Me.TopMost = TP
                            m_Drawmode = 0

                            blnSpun = True  'To allow cropping cntl+click
                            ' Returns before the common reset so that the spin angle stays in the
                            ' caption.
                            Exit Sub
                        Else
                            blnSpun = True  'Cannot locate line for spin
                            Me.TopMost = TP
                        End If
                    End If
                    ' Both the measure path and the level-spin path end here and return. A release
                    ' that finishes a line drag therefore never reaches the right-button handling.
                    m_Drawing = False
                    m_Drawmode = 0
                    m_BufferBitmap = Nothing
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                End If
            Case 2
                'Fills retangle with white
                pic = Graphics.FromImage(m_Bitmap)
                ' Fills from the press point to the release point directly in m_Bitmap, so the
                ' white area becomes part of the saved picture.
                pic.FillRectangle(Brushes.White, m_X1, m_Y1, m_X2 - m_X1, m_Y2 - m_Y1)
                Picture2.Image = m_Bitmap
            Case 3
                'Draws Arrows
                'Calculate points here
                pnt(0) = New Point(m_X2, m_Y2)
                ' Each arrow is a seven-point polygon with its tip at the release point. The head
                ' is 15 pixels long and 10 wide, and the shaft is 2 wide and reaches 40 pixels
                ' back. The direction names where the tip points, so "Down" puts the shaft above
                ' the tip.
                Select Case m_ArrowDir
                    Case "Down"
                        pnt(1) = New Point(m_X2 - 5, m_Y2 - 15)
                        pnt(2) = New Point(m_X2 - 1, m_Y2 - 10)
                        pnt(3) = New Point(m_X2 - 1, m_Y2 - 40)
                        pnt(4) = New Point(m_X2 + 1, m_Y2 - 40)
                        pnt(5) = New Point(m_X2 + 1, m_Y2 - 10)
                        pnt(6) = New Point(m_X2 + 5, m_Y2 - 15)
                    Case "Up"
                        pnt(1) = New Point(m_X2 + 5, m_Y2 + 15)
                        pnt(2) = New Point(m_X2 + 1, m_Y2 + 10)
                        pnt(3) = New Point(m_X2 + 1, m_Y2 + 40)
                        pnt(4) = New Point(m_X2 - 1, m_Y2 + 40)
                        pnt(5) = New Point(m_X2 - 1, m_Y2 + 10)
                        pnt(6) = New Point(m_X2 - 5, m_Y2 + 15)
                    Case "Left"
                        pnt(1) = New Point(m_X2 + 15, m_Y2 - 5)
                        pnt(2) = New Point(m_X2 + 10, m_Y2 - 1)
                        pnt(3) = New Point(m_X2 + 40, m_Y2 - 1)
                        pnt(4) = New Point(m_X2 + 40, m_Y2 + 1)
                        pnt(5) = New Point(m_X2 + 10, m_Y2 + 1)
                        pnt(6) = New Point(m_X2 + 15, m_Y2 + 5)
                    Case "Right"
                        pnt(1) = New Point(m_X2 - 15, m_Y2 + 5)
                        pnt(2) = New Point(m_X2 - 10, m_Y2 + 1)
                        pnt(3) = New Point(m_X2 - 40, m_Y2 + 1)
                        pnt(4) = New Point(m_X2 - 40, m_Y2 - 1)
                        pnt(5) = New Point(m_X2 - 10, m_Y2 - 1)
                        pnt(6) = New Point(m_X2 - 15, m_Y2 - 5)
                End Select
                'Draw arrow on picture and image
                pic = Graphics.FromImage(m_Bitmap)
                ' Outline and fill both use m_ArrowClr, so the edge matches the body.
                pic.DrawPolygon(Penclr, pnt)
                pic.FillPolygon(brshclr, pnt)
                Picture2.Image = m_Bitmap
            Case DrawMode.Label
                ' An empty label leaves the picture and the mode unchanged.
                If m_Label = "" Then Exit Sub
                pic = Graphics.FromImage(m_Bitmap)
                Stf = New StringFormat
                Stf.Alignment = StringAlignment.Center
                stz = pic.MeasureString(m_Label, msty)
                'Set up rectangle and paint it white
                rct = New Rectangle(m_X2 - CInt(stz.Width) \ 2, m_Y2 - 10, CInt(stz.Width + 20), 20)
                ' The white box is 20 high and centred on the release row. It starts half the text
                ' width left of the release column but is 20 wider than the text. For text 60 wide
                ' at x 100 it spans 70 to 150, and the centred text sits around 110.
                pic.FillRectangle(Brushes.White, rct)
                'Write Label string to label
                pic.DrawString(m_Label, msty, Brushes.Black, rct, Stf)
                Picture2.Image = m_Bitmap
            Case 5
                'Crops rectangle
                If m_Drawing Then
                    ' The final left edge is where m_Rect starts, plus the drag distance and
                    ' m_XOffset. For a 1024 by 768 preset on a 1600 wide picture Left is 288, so a
                    ' 50 pixel drag to the right gives 338, and 338 + 1024 must not pass 1600.
                    mk1 = m_X2 - m_X1 + m_XOffset + m_Rect.Left
                    mk2 = m_Y2 - m_Y1 + m_YOffset + m_Rect.Top
                    ' The whole rectangle must lie inside the picture; otherwise the handler returns
                    ' with mode 5 and the drag state unchanged, so the user can drag again.
                    If mk1 < 0 Or mk1 + m_Rect.Width > m_PicWd Or mk2 < 0 Or mk2 + m_Rect.Height > m_PicHt Then Exit Sub
                    ' Width and height are set before Cropit because they are passed to it as the
                    ' new size.
                    m_PicWd = m_Rect.Width
                    m_PicHt = m_Rect.Height
                    m_Bitmap = Cropit(m_Bitmap, mk1, mk2, m_PicWd, m_PicHt)
                    Picture2.Image = m_Bitmap
                    Me.PicSize = m_PicWd * m_PicHt
                    RSize()

                    'Calls menu function.
                    mnuStdLabel.PerformClick()
                End If
            Case 8
                ' A release in mode 8 with no drag in progress leaves everything as it is.
                If Not m_Drawing Then Exit Sub
            Case 9 To 18
                'Do Nothing
                Exit Sub
            ' The first release in mode 19 only clears m_Drawing and keeps the mode. A later
            ' release falls through to the reset.
            Case 19
                If m_Drawing Then
                    m_Drawing = False
                    Exit Sub
                End If
            ' Mode 0, mode 7 and any other unlisted value come here and go on to the reset.
            Case Else

        End Select

        'If the right button was released, process it.
        'End of Regular operations

        If btn = 2 Then
            ' PicNumber is compared as text. For picture "1", a right-click starts spin
            ' measurement until blnSpun is set. After that it opens the 600 or 450 crop prompt,
            ' chosen by blnRodMk.
            If PicNumber = "1" Then
                If blnSpun Then
                    If blnRodMk Then
                        mnuCrop600.PerformClick()
                    Else
                        mnuCrop450.PerformClick()
                    End If
                Else
                    mnuMeasRotation.PerformClick()
                End If
                ' Returns before the reset below, which would set m_Drawmode back to 0 and cancel
                ' the mode that the menu handler just set.
                Exit Sub
            End If
            ' Any other picture number gets a centred crop to 1024 by 768, or 768 by 1024 when
            ' blnPortrait is set, followed by the standard label.
            Crop1024x768()
            'Calls menu function.
            mnuStdLabel.PerformClick()

            Me.Text = "PID: " & PicPid & "  Des: " & picDesig & "  Num: " & PicNumber.ToString & _
                PicDirection & "  Size: " & m_PicWd.ToString & " x " & m_PicHt.ToString
        End If

        ' Common end of a release: the tool is disarmed, the snapshot is dropped and the caption
        ' shows the picture's identity and current size.
        m_Drawing = False
        m_Drawmode = 0
        m_BufferBitmap = Nothing
        Me.Cursor = Cursors.Default
        Me.Text = "PID: " & PicPid & "  Des: " & picDesig & "  Num: " & PicNumber.ToString & _
                PicDirection & "  Size: " & m_PicWd.ToString & " x " & m_PicHt.ToString
        Exit Sub
ErrHan:
        MsgBox(Err.Description & vbCrLf & "(frmImage.Picture2_MouseUp)")
        ' Sender.name is read late-bound, which Option Strict Off allows.
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns a new bitmap large enough to hold bmp turned angle degrees clockwise; areas outside
    ''' the turned picture are not drawn. bmp itself is not disposed. A 1600 by 1200 picture turned
    ''' 5 degrees needs about 1698 by 1335.
    ''' </summary>
    Public Function RotateImg(ByVal bmp As Bitmap, ByVal angle As Single) As Bitmap
        Dim rotatedImage As Bitmap
        Dim w As Integer = bmp.Width
        Dim h As Integer = bmp.Height
        Dim pf As PixelFormat = bmp.PixelFormat
        ' The copy keeps the source pixel format and has the same size, so the 1-pixel shift
        ' pushes bmp's last row and column out of it and leaves row 0 and column 0 undrawn.
        Dim tempImg As New Bitmap(w, h, pf)
        ' Get a Graphics object to draw  
        ' on the temporary image.
        Dim g As Graphics = Graphics.FromImage(tempImg)
        ' Draw the bitmap onto the Graphics 
        ' object with a 1-pixel offset.
        g.DrawImageUnscaled(bmp, 1, 1)
        ' Release the Graphics object. 
        g.Dispose()
        ' Make a GraphicsPath object and add
        ' the image's rectangle to it.
        Dim path As New System.Drawing.Drawing2D.GraphicsPath()
        ' The rectangle is used only to measure the turned bounds. GetBounds applies mtrx without
        ' changing the path.
        path.AddRectangle(New RectangleF(0, 0, w, h))
        Dim mtrx As New System.Drawing.Drawing2D.Matrix()
        mtrx.Rotate(angle)
        ' Get the path's bounding rectangle.
        Dim rect As RectangleF = path.GetBounds(mtrx)
        ' Make a bitmap object the same size
        ' as the rotated image. 
        rotatedImage = New Bitmap _
            (Convert.ToInt32(rect.Width), Convert.ToInt32(rect.Height), pf)
        ' Get a Graphics object to draw on the
        ' rotated image.
        g = Graphics.FromImage(rotatedImage)
        ' Drop the rotated bounding rectangle's
        ' upper left corner on the image's upper left.

        g.TranslateTransform(-rect.X, -rect.Y)
        ' With the default prepend order, points are rotated first and then shifted by -rect.X,
        ' -rect.Y. This moves the top-left corner of the turned bounds onto the origin.
        g.RotateTransform(angle)
        g.InterpolationMode =  _
            Drawing2D.InterpolationMode.HighQualityBicubic
        ' Drawing at 0,0 through both transforms places the whole turned picture inside the new
        ' bitmap, resampled bicubically.
        g.DrawImageUnscaled(tempImg, 0, 0)
        ' Release the Graphics object.
        g.Dispose()
        ' Return the result.
        tempImg.Dispose()
        ' tempImg has been disposed, and rotatedImage now belongs to the caller.
        Return rotatedImage
    End Function

    ''' <summary>
    ''' Cuts a centred 1024 by 768 window, or 768 by 1024 when the form's blnPortrait is set. Any
    ''' side already shorter is kept whole with offset 0. A 1600 by 1200 landscape picture gives
    ''' offsets 288 and 216.
    ''' </summary>
    Private Sub Crop1024x768()
        'Crops the picture to 1024x768
        Dim w, h As Short
        Dim x1, y1 As Short
        If blnPortrait Then
            'Crop width 768
            If m_PicWd > 768 Then
                w = 768
                x1 = (m_PicWd - w) \ 2
            Else
                w = m_PicWd
                x1 = 0
            End If
            If m_PicHt > 1024 Then
                h = 1024
                y1 = (m_PicHt - h) \ 2
            Else
                h = m_PicHt
                y1 = 0
            End If
        Else
            If m_PicWd > 1024 Then
                w = 1024
                x1 = (m_PicWd - w) \ 2
            Else
                w = m_PicWd
                x1 = 0
            End If
            If m_PicHt > 768 Then
                h = 768
                y1 = (m_PicHt - h) \ 2
            Else
                h = m_PicHt
                y1 = 0
            End If
        End If
        ' The new size is stored before Cropit, so the same values serve as the crop size, PicSize
        ' and RSize input.
        m_PicWd = w
        m_PicHt = h
        m_Bitmap = Cropit(m_Bitmap, x1, y1, m_PicWd, m_PicHt)
        Picture2.Image = m_Bitmap
        Me.PicSize = m_PicWd * m_PicHt
        'Call resize function
        RSize()

    End Sub

    Private Sub mnuCrop1024_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCrop1024.Click
        Crop1024x768()
    End Sub

    ''' <summary>
    ''' Shows a prompt and then arms mode 9, whose releases Picture2_MouseUp skips. TopMost is off
    ''' while the dialog shows and is restored afterwards.
    ''' </summary>
    Private Sub mnuCrop450_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCrop450.Click
        Dim TP As Boolean
        TP = Me.TopMost

        Me.TopMost = False
        blnStretch = False
        With dlgSplashMsg
            .lblMsg.Height = 24
            .Height = 73
            .lblMsg.Text = "Click left edge of disk"
            .ShowDialog()
        End With
        m_Drawmode = 9
        Me.TopMost = TP
    End Sub

    'Saves snapshot of Picture2 image
    Private Sub SaveSnapshot()
        'Create a Bitmap and copy the graphics to onto it.
        On Error Resume Next
        ' The new bitmap has the control's size and takes its resolution from the control's
        ' Graphics. The old m_BufferBitmap is drawn on it unscaled at 0,0 over the form's
        ' BackColor, so anything beyond the control's size is cut off.
        Dim g As Graphics = Picture2.CreateGraphics()
        Dim bm As New Bitmap(Picture2.Size.Width, Picture2.Size.Height, g)
        g.Dispose()
        Me.m_BufferGraphics = Graphics.FromImage(bm)
        m_BufferGraphics.Clear(Me.BackColor)
        If Not m_BufferBitmap Is Nothing Then
            m_BufferGraphics.DrawImage(m_BufferBitmap, 0, 0)
        End If
        m_BufferBitmap = bm
    End Sub

    'Draws form
    Private Sub DrawForm(ByVal gr As Graphics)
        ' Any drawing failure is swallowed, and nothing is drawn when no snapshot is held.
        Try
            If Not m_BufferBitmap Is Nothing Then
                gr.DrawImage(m_BufferBitmap, 0, 0)
            End If
        Catch
        End Try
    End Sub

    'Picture paint event to refresh drawing when Fom is moved
    Private Sub picture2_Paint(ByVal sender As Object, ByVal e As _
        System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Handles the form's own Paint event, so the snapshot is drawn at the form's client origin
        ' whenever the form repaints.
        DrawForm(e.Graphics)
    End Sub

    ''' <summary>
    ''' Each arrow item points m_BufferBitmap at m_Bitmap so that SaveSnapshot copies the current
    ''' picture. It then arms mode 3 with its direction, and the arrow is drawn on release.
    ''' </summary>
    Private Sub mnuPlAr_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlAr_1.Click
        m_BufferBitmap = m_Bitmap
        SaveSnapshot()
        m_Drawing = True
        m_Drawmode = 3
        m_ArrowDir = "Left"
        Me.Text = "Place Left Arrow in Photo"
    End Sub

    Private Sub mnuPlAr_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlAr_2.Click
        m_BufferBitmap = m_Bitmap
        SaveSnapshot()
        m_Drawing = True
        m_Drawmode = 3
        m_ArrowDir = "Right"
        Me.Text = "Place Right Arrow in Photo"
    End Sub

    Private Sub mnuPlAr_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlAr_3.Click
        m_BufferBitmap = m_Bitmap
        SaveSnapshot()
        m_Drawing = True
        m_Drawmode = 3
        m_ArrowDir = "Up"
        Me.Text = "Place Up Arrow in Photo"
    End Sub

    Private Sub mnuPlAr_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlAr_4.Click
        m_BufferBitmap = m_Bitmap
        SaveSnapshot()
        m_Drawing = True
        m_Drawmode = 3
        m_ArrowDir = "Down"
        Me.Text = "Place Down Arrow in Photo"
    End Sub

    Private Sub mnuProp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProp.Click

        Dim Esize As Long, Wt As Integer, JN As Integer
        Dim DTS As String = "", ETS As String = ""
        Dim Ys() As String

        On Error Resume Next
        ' After GetExif, the text in ETS is shown only when DTS is still empty.
        GetExif(PicFName, ETS, DTS)
        If DTS = "" Then
            ' Blank and whitespace-only lines are dropped, and each kept line ends in vbCrLf. For
            ' example, "a", a blank line and "b" become "a" and "b", each followed by a line
            ' break.
            Ys = Split(ETS, vbCrLf)
            ETS = ""
            For JN = LBound(Ys) To UBound(Ys)
                If Trim(Ys(JN)) <> "" Then
                    ETS = ETS & Ys(JN) & vbCrLf
                End If
            Next
            ViewFile(ETS, False, 0, "Exif Data", "N", False, False, False, "txt")
        End If
    End Sub

    Private Sub prntDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prntDoc.PrintPage
        'Print pic after resizing it to page

        Dim hy, wd As Integer, scal1, scal2, scal3 As Double
        Dim prtH, prtW As Integer, p As String
        Dim pic As Image
        On Error GoTo ErrHan
        pic = Picture2.Image    'Printing pic2 since PrintForm clears current page
        hy = pic.Height
        wd = pic.Width
        'Set default paper size  PaperKind = Letter
        If prntDoc.DefaultPageSettings.Landscape = False Then
            ' PaperSize is in hundredths of an inch. In landscape its sides are swapped, so prtW
            ' holds the long edge.
            prtH = prntDoc.DefaultPageSettings.PaperSize.Height
            prtW = prntDoc.DefaultPageSettings.PaperSize.Width
        Else
            prtH = prntDoc.DefaultPageSettings.PaperSize.Width
            prtW = prntDoc.DefaultPageSettings.PaperSize.Height
        End If

        'Determine scale
        scal1 = prtH / hy
        scal2 = prtW / wd
        ' The smaller ratio fits the whole picture while keeping its shape. On portrait Letter
        ' (850 by 1100) a 1024 by 768 image gives 1100/768 = 1.43 and 850/1024 = 0.83, so it
        ' prints 850 by 638 at 0,0.
        If scal1 < scal2 Then
            scal3 = scal1
        Else
            scal3 = scal2
        End If
        'Set picture width
        prtW = wd * scal3
        'Set picture height
        prtH = hy * scal3
        'Paste picture onto printer object.
        e.Graphics.DrawImage(Picture2.Image, 0, 0, prtW, prtH)
        Exit Sub
ErrHan:
        MsgBox(Err.Description & vbCrLf & "frmImage.prntDoc_PrintPage")
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub mnuMeasDist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMeasDist.Click
        'Calculate pixels between two points after user clicks and drags mouse
        m_Drawmode = 1
        ' Arms mode 1 with m_Drawing false, and the release reports the drag length in the
        ' caption.
        m_BufferBitmap = m_Bitmap
        m_Drawing = False
        Me.Text = "0 Pixels"
    End Sub

    Private Sub mnuMeasSpin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMeasRotation.Click
        'Measure an image spin angle to use to rotate it to achieve an upright condition
        Dim TP As Boolean, LH As Integer
        TP = Me.TopMost

        ' A label height of 0 or 1 is retried as a black label, which is accepted only at exactly
        ' 16 pixels.
        LH = GetLabelHeight()
        If LH = 0 Or LH = 1 Then
            LH = GetBlackLabelHeight()
            If LH <> 16 Then LH = 0
        End If

        Try
            If LH > 0 Then
                ' The label rows come off the bottom, because the crop keeps the top m_PicHt rows
                ' starting from 0,0.
                m_PicHt -= LH    'Remove label height for rotation of sliders
                'Crops the picture to remove the label from it.
                m_Bitmap = Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                Picture2.Image = m_Bitmap
                Me.PicSize = m_PicWd * m_PicHt
                RSize()
            End If
        Catch
            ' A failed crop is reported with TopMost off, and spin measurement is armed anyway.
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not remove label.")
            Me.TopMost = TP
        End Try

        ' Mode 6 with m_Rotation cleared, so the next completed drag sets the spin angle.
        m_Drawmode = 6
        m_BufferBitmap = m_Bitmap
        m_Drawing = False
        m_Rotation = 0
        Me.Text = "Click and drag line"
        Me.Cursor = Cursors.Cross
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        'Save current picture 
        On Error Resume Next
        If File.Exists(PicFName) Then
            ' This only warns, and the delete is still tried while dlgPicData shows the picture.
            If dlgPicData.Image1.Image IsNot Nothing Then
                MsgBox("File still loaded in dlgPicData")
            End If
            ' The old file goes to the Recycle Bin, and only error dialogs are shown.
            My.Computer.FileSystem.DeleteFile(Me.PicFName, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin _
                )
        End If
        ' Under On Error Resume Next a failed delete is passed over, but a failed save is shown
        ' and leaves the picture and blnSaved as they were.
        Err.Clear()
        Me.Picture2.Image.Save(PicFName, ImageFormat.Jpeg)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Sub
        ' The flag is set and LoadPic is called only when the save raised no error.
        blnSaved = True
        LoadPic()
    End Sub

    Private Sub mnuPaint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaint.Click
        'Use to paint over image content in display.
        Me.Text = "Select Pixel to use:"
        ' Mode 7 has no branch of its own in Picture2_MouseUp, so the next release resets it to 0.
        m_Drawmode = 7
    End Sub

    Private Sub mnuRSizeStd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRSizeStd.Click
        'Resizes photos to smaller standard size: 1024x768
        Dim H1, W1 As Short, XP As Single
        H1 = m_PicHt
        W1 = m_PicWd
        ' The height-to-width ratio is taken before any size changes. A 1600 by 1200 picture gives
        ' 0.75 and resizes to 1024 by 768, and 3000 by 2000 becomes 1024 by 683.
        XP = H1 / W1
        On Error GoTo ErrHan
        ' A square picture counts as landscape. The result stays in blnPortrait, where
        ' Crop1024x768 reads it.
        If H1 > W1 Then
            blnPortrait = True
        Else
            blnPortrait = False
        End If
        If blnPortrait Then
            'This only works if the photo is already landscape or portrait
            If m_PicWd < 768 Or m_PicHt < 1024 Then Exit Sub     'Too small
            m_PicHt = 1024
            ' For a 1200 by 1600 portrait the ratio is 1.333, so the width becomes 1024 / 1.333 =
            ' 768.
            m_PicWd = m_PicHt / XP
        Else
            If m_PicWd < 1024 Or m_PicHt < 768 Then Exit Sub     'Too small
            m_PicWd = 1024
            m_PicHt = m_PicWd * XP
        End If
        m_Bitmap = ImgResize(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
        Picture2.Image = m_Bitmap
        Me.PicSize = m_PicWd * m_PicHt
        RSize()

        'Calls menu function.
        mnuStdLabel.PerformClick()

        Exit Sub
ErrHan:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub mnuRSizeCloseup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRSizeCloseup.Click
        'Resizes photo to 450x450 for RIC pictures
        Dim H1, W1 As Int16
        H1 = m_PicHt
        W1 = m_PicWd
        On Error GoTo ErrHan
        ' Only exact squares are resized, so 450 by 450 keeps the shape.
        If H1 = W1 Then
            'only works for square photos
            m_PicHt = 450
            m_PicWd = 450
            m_Bitmap = ImgResize(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            Me.PicSize = m_PicWd * m_PicHt
            RSize()
        Else
            MsgBox("The photo is not square!", MsgBoxStyle.Exclamation)
        End If
        Exit Sub
ErrHan:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub mnuResizePercent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResizePercent.Click
        'Resizes images to specified percentage of original size.
        Dim TP As Boolean, H1, W1 As Integer, n As String, XP As Double
        TP = Me.TopMost
        H1 = m_PicHt
        W1 = m_PicWd
        n = "50"
        On Error Resume Next
        ' The suggested value is 80 for a 1600 by 1200 picture and 50 otherwise.
        If W1 = 1600 And H1 = 1200 Then n = "80"
        Me.TopMost = False
        XP = Val(InputBox("Enter percentage of original:", "Resize", n))
        ' Val returns 0 for a cancelled or non-numeric entry, so those and anything under 20 are
        ' refused. There is no upper limit, and 80 on 1600 by 1200 gives 1280 by 960.
        If XP >= 20 Then
            XP = XP / 100
            m_PicWd = W1 * XP
            m_PicHt = H1 * XP
            m_Bitmap = ImgResize(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            Me.PicSize = m_PicWd * m_PicHt
            RSize()
        Else
            MsgBox("Invalid entry!", MsgBoxStyle.Exclamation)
        End If
        Me.TopMost = TP
    End Sub

    Private Sub mnuCrop600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCrop600.Click
        'Allows for cropping rotated images so logo cap is 600 pixels from left side of picture
        Dim TP As Boolean
        TP = Me.TopMost
        On Error Resume Next
        Me.TopMost = False
        With dlgSplashMsg
            .lblMsg.Text = "Click left edge of logo cap"
            .ViewTime = 1
            .ShowDialog()
        End With
        ' Mode 14 falls in the range that Picture2_MouseUp skips, so releases leave this mode
        ' armed.
        m_Drawmode = 14
        Cursor.Current = Cursors.Cross
        Me.TopMost = TP

    End Sub

    Private Sub mnuCropRec1024_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCropRec1024x768.Click
        Dim TP As Boolean
        TP = Me.TopMost
        On Error Resume Next
        ' A picture exactly 1024 wide and 768 high is accepted. The centred red outline is drawn
        ' straight on the control.
        If m_PicWd < 1024 Or m_PicHt < 768 Then
            MsgBox("Image to small to crop to 1024x768!")
            Exit Sub
        End If
        Me.TopMost = False
        m_BufferBitmap = m_Bitmap
        m_Rect = New Rectangle((m_PicWd - 1024) \ 2, (m_PicHt - 768) \ 2, 1024, 768)
        Dim g As Graphics = Me.Picture2.CreateGraphics()
        g.DrawRectangle(Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5
        Me.TopMost = TP
    End Sub

    Private Sub mnuCropRec640_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCropRec640x480.Click
        Dim TP As Boolean
        TP = Me.TopMost
        On Error Resume Next
        If m_PicWd < 640 Or m_PicHt < 480 Then
            MsgBox("Image to small to crop to 640x480!")
            Exit Sub
        End If
        Me.TopMost = False
        m_BufferBitmap = m_Bitmap
        ' Centres the box, so a 1024 by 768 picture puts 640 by 480 at 192, 144. The red outline
        ' is drawn on the control and not into m_Bitmap, and mode 5 lets a drag move the box
        ' before the crop.
        m_Rect = New Rectangle((m_PicWd - 640) \ 2, (m_PicHt - 480) \ 2, 640, 480)
        Dim g As Graphics = Me.Picture2.CreateGraphics()
        g.DrawRectangle(Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5
        Me.TopMost = TP
    End Sub

    Private Sub mnuCrop600x400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCrop600x400.Click
        Dim TP As Boolean
        TP = Me.TopMost
        'Crops picture to standard 600x400
        On Error Resume Next
        If m_PicWd < 600 Or m_PicHt < 400 Then
            MsgBox("Image to small to crop to 600x400!")
            Exit Sub
        End If
        Me.TopMost = False
        m_BufferBitmap = m_Bitmap
        ' On a 1024 by 768 picture this box starts at 212, 184.
        m_Rect = New Rectangle((m_PicWd - 600) \ 2, (m_PicHt - 400) \ 2, 600, 400)
        Dim g As Graphics = Me.Picture2.CreateGraphics()
        g.DrawRectangle(Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5
        Me.TopMost = TP
    End Sub

    Private Sub mnuCrop768x1024_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCrop768x1024.Click
        Dim TP As Boolean
        TP = Me.TopMost
        'Crops picture to standard 768x1024
        On Error Resume Next
        ' Portrait presets swap the limits; each side must be at least its target.
        If m_PicWd < 768 Or m_PicHt < 1024 Then
            MsgBox("Image to small to crop to 768x1024!")
            Exit Sub
        End If
        Me.TopMost = False
        m_BufferBitmap = m_Bitmap
        m_Rect = New Rectangle((m_PicWd - 768) \ 2, (m_PicHt - 1024) \ 2, 768, 1024)
        Dim g As Graphics = Me.Picture2.CreateGraphics()
        g.DrawRectangle(Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5
        Me.TopMost = TP
    End Sub

    Private Sub mnuCrop480x640_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCrop480x640.Click
        Dim TP As Boolean
        TP = Me.TopMost
        'Crops picture to standard 480x640
        On Error Resume Next
        If m_PicWd < 480 Or m_PicHt < 640 Then
            MsgBox("Image to small to crop to 480x640!")
            Exit Sub
        End If
        Me.TopMost = False
        m_BufferBitmap = m_Bitmap
        ' On a 768 by 1024 picture this box starts at 144, 192.
        m_Rect = New Rectangle((m_PicWd - 480) \ 2, (m_PicHt - 640) \ 2, 480, 640)
        Dim g As Graphics = Me.Picture2.CreateGraphics()
        g.DrawRectangle(Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5
        Me.TopMost = TP
    End Sub

    Private Sub mnuCrop400x600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCrop400x600.Click
        Dim TP As Boolean
        TP = Me.TopMost
        'Crops picture to standard 400x600
        On Error Resume Next
        If m_PicWd < 400 Or m_PicHt < 600 Then
            MsgBox("Image to small to crop to 400x600!")
            Exit Sub
        End If
        Me.TopMost = False
        m_BufferBitmap = m_Bitmap
        ' On a 768 by 1024 picture this box starts at 184, 212.
        m_Rect = New Rectangle((m_PicWd - 400) \ 2, (m_PicHt - 600) \ 2, 400, 600)
        Dim g As Graphics = Me.Picture2.CreateGraphics()
        g.DrawRectangle(Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5
        Me.TopMost = TP
    End Sub

End Class
