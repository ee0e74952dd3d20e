' Loads photos for one ID into a picker and into the form's working bitmap, and turns mouse
' presses and drags on Picture2 into the tool chosen by m_Drawmode. ViewIDBPhotos fetches a photo
' list, downloads each file, fills cboPicViewer and passes the last file to LoadPic. LoadPic
' rebuilds m_Bitmap from a copy of that file and, for the form named frmImage3, reads date and GPS
' values from EXIF text. MouseDown stores the start point in m_X1/m_Y1 and either sets m_Drawing
' to begin a drag or moves a multi-click crop sequence on to its next mode. While m_Drawing is
' true, MouseMove stores the current point in m_X2/m_Y2 and draws a live preview directly on
' Picture2.
Imports System.IO

Partial Friend Class frmImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Modes 12, 13 and 17 call PerformClick on this item right after a crop, so its Click handlers
    ''' run as soon as the new image is shown.
    ''' </summary>
    Public Shadows WithEvents mnuStdLabel As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' ErrMsg is the only error report: each modIntData call can fill it, and a non-empty value
    ''' stops the method before anything is shown.
    ''' </summary>
    Public Sub ViewIDBPhotos(ByRef strPID As String, ByRef ErrMsg As String)
        Dim gblPID(0) As String
        Dim Buff(0) As String
        Dim strPhoto(0) As String
        Dim ivName As String

        ' The combo items and cboPicViewer.Text are bare file names from field 4, so File.Exists
        ' below resolves them against this folder.
        My.Computer.FileSystem.CurrentDirectory = gblAppDataFolder
        gblPID(0) = strPID
        ' Each returned entry is a pipe-delimited string: field 1 is passed on as ivName and field
        ' 4 is the local file name that GetIntPhotoFile writes.
        Call modIntData.GetIntPhotoListForAll(gblPID, strPhoto, 60, ErrMsg, True, False)
        If ErrMsg <> "" Then
            Exit Sub
        End If
        ' Maximum is the last index rather than the count, so setting Value = i reaches Maximum on
        ' the final file; with three entries, Maximum is 2 and Value steps 0, 1, 2.
        frmMain.PB.Maximum = UBound(strPhoto)
        frmMain.PB.Value = 0
        frmMain.PB.Visible = True

        Me.cboPicViewer.Items.Clear()

        For i As Short = LBound(strPhoto) To UBound(strPhoto)
            Buff = Split(strPhoto(i), "|")
            ivName = Buff(1)
            Call modIntData.GetIntPhotoFile(strPID, ivName, gblAppDataFolder, Buff(4), ErrMsg)
            frmMain.PB.Value = i
            ' Refreshing frmMain inside the loop repaints it while each file is fetched.
            frmMain.Refresh()
            If ErrMsg <> "" Then
                Exit Sub
            End If
            Me.cboPicViewer.Items.Add(Buff(4))
        Next
        frmMain.PB.Visible = False
        frmMain.sbStatusBar.Items.Item(0).Text = ""
        Me.cboPicViewer.Visible = True
        blnPicviewerVisible = True

        ' Buff still holds the last entry parsed in the loop, so the last photo in the list is the
        ' one selected and displayed.
        Me.cboPicViewer.Text = Buff(4)
        If File.Exists(Me.cboPicViewer.Text) Then
            Me.PicFName = Me.cboPicViewer.Text
            Call LoadPic()
            Me.Show()
        End If

    End Sub
    ''' <summary>
    ''' Copies PicFName to Temp.jpg in gblAppDataFolder, draws the copy into a fresh bitmap and
    ''' disposes the copy. As a result m_Bitmap holds no file handle, and Temp.jpg can be deleted on
    ''' the next call. It also resets the drawing mode.
    ''' </summary>
    Sub LoadPic()
        Dim strExif As String = ""
        Dim PicScale As Single = 0.72
        Dim sExif As String = ""
        ' x keeps one element when the form is not frmImage3; the EXIF block below is entered only
        ' for that form, and only then is x filled with more lines.
        Dim x() As Object
        ReDim x(0)

        If Me.Name = "frmImage3" Then
            Call GetExif(Me.PicFName, sExif, strExif)
            x = Split(sExif, vbCrLf)
        End If
        ' The previous working bitmap is released before it is replaced, because GDI bitmaps hold
        ' unmanaged memory.
        If Not m_Bitmap Is Nothing Then
            m_Bitmap.Dispose()
        End If

        ' The old Temp.jpg is deleted first so FileCopy always writes a fresh copy; this requires
        ' that no bitmap still has Temp.jpg open.
        If My.Computer.FileSystem.FileExists(gblAppDataFolder & "Temp.jpg") Then
            Kill(gblAppDataFolder & "Temp.jpg")
        End If
        FileCopy(Me.PicFName, gblAppDataFolder & "Temp.jpg")
        Dim TempBitmap As New Bitmap(Path.GetFullPath(gblAppDataFolder & "Temp.jpg"))
        m_Bitmap = New Bitmap(CInt(TempBitmap.Width), CInt(TempBitmap.Height))
        Me.m_PicWd = TempBitmap.Width
        Me.m_PicHt = TempBitmap.Height
        Dim LeGraph As Graphics = Graphics.FromImage(m_Bitmap)
        LeGraph.DrawImage(TempBitmap, 0, 0, TempBitmap.Width \ PicScale, TempBitmap.Height \ PicScale)
        LeGraph.Dispose()
        ' Disposing TempBitmap closes Temp.jpg, and m_Bitmap keeps only the drawn pixels.
        TempBitmap.Dispose()
        Me.Picture2.Image = m_Bitmap
        ' PicSize is the pixel count; for example, 640 x 480 gives 307200.
        Me.PicSize = m_PicHt * m_PicWd
        ' Drawing mode 0 makes any tool chosen for the previous picture inactive.
        m_Drawmode = 0
        If Me.Name Is "frmImage3" Then
            If (strExif = "") Then
                If IsDate(Trim(Mid(x(38), 31))) Then
                    Me.PicDate = Trim(Mid(x(38), 31))
                    Dim xDate As Date = CDate(Me.PicDate)
                    ' The parsed date is stored again in two fixed forms, for example 20200315 for
                    ' the date and 14:05:09 for the time.
                    Me.PicDate = Format(xDate, "yyyyMMdd")
                    Me.PicTime = Format(xDate, "HH:mm:ss")
                End If
                ' Coordinates already set on the form are kept; EXIF only fills them when PicLat
                ' is empty.
                If Me.PicLat = "" Then
                    Me.PicLat = Trim(Mid(x(2), 31))
                    Me.PicLon = Trim(Mid(x(4), 31))
                    Me.PicAlt = Trim(Mid(x(6), 31))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' With On Error Resume Next, disposing when m_Bitmap is Nothing raises no error, so this can
    ''' be called when no picture is loaded.
    ''' </summary>
    Sub UnloadPic()
        On Error Resume Next
        Me.Picture2.Image = Nothing
        m_Bitmap.Dispose()
    End Sub

    ''' <summary>
    ''' After this, a left press on Picture2 starts an erase drag and a right press leaves erase
    ''' mode, as handled in MouseDown case 2.
    ''' </summary>
    Public Sub mnuErase_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mnuErase.Click
        Me.Cursor = Cursors.Cross
        m_Drawmode = 2
    End Sub
    Private Sub Picture2_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        If blnViewOnly Then Exit Sub
        ' MouseButtons values are bit flags, so dividing by &H100000 gives 1 for Left (&H100000),
        ' 2 for Right (&H200000) and 4 for Middle (&H400000).
        Dim Mouse_Button As Short = e.Button \ &H100000
        ' In the same way, Keys.Shift (&H10000) gives 1, Control (&H20000) gives 2 and Alt
        ' (&H40000) gives 4.
        Dim Mouse_Shift As Short = Control.ModifierKeys \ &H10000
        Dim mIntnum As Integer
        Dim mTop As Integer
        Dim mBot As Integer
        Dim Intnum As Integer
        Dim F_Scale As Double
        Dim W_Scale As Integer
        Dim TopOn As Boolean = Me.TopMost

        ' From here on, any runtime error in a case is skipped and execution goes on with the next
        ' statement.
        On Error Resume Next
        m_X1 = e.X
        m_Y1 = e.Y
        Select Case m_Drawmode
            Case 5
                m_XOffset = e.X - m_X1
                m_YOffset = e.Y - m_Y1
                m_Drawing = True
                SaveSnapshot()
                ' The offset ends as the click position relative to the picture centre; a click at
                ' (300,200) on a 400 x 300 picture gives (100,50), and MouseMove case 5 uses it to
                ' place the red outline.
                m_XOffset = e.X - m_PicWd \ 2
                m_YOffset = e.Y - m_PicHt \ 2
                m_X2 = e.X
                m_Y2 = e.Y
            Case 1, 6
                m_Drawing = True
                SaveSnapshot()
                If m_Drawmode = 1 Then
                    Me.Text = "0 Pixels"
                Else
                    Me.Text = "Spin angle = "
                End If
            ' In erase mode, the left button starts a drag and the right button returns to mode 0
            ' and puts the picture details back in the caption.
            Case 2
                If Mouse_Button = 1 Then
                    m_Drawing = True
                    SaveSnapshot()
                    Me.Text = "Erase"
                ElseIf Mouse_Button = 2 Then
                    Cursor.Current = Cursors.Default
                    m_Drawmode = 0
                    m_Drawing = False
                    Me.Text = "PID: " & Me.PicPid & "  Des: " & Me.picDesig & _
                    "  Num: " & Me.PicNumber.ToString & Me.PicDirection & _
                    "  Size: " & Me.m_PicWd.ToString & " x " & _
                    Me.m_PicHt.ToString
                End If
            Case 3
            Case DrawMode.Label
                Cursor.Current = Cursors.Default
            ' The colour under the click is sampled once, and mode 8 then paints with it while the
            ' mouse is dragged.
            Case 7
                m_PixClr = m_Bitmap.GetPixel(m_X1, m_Y1)
                m_Drawmode = 8
                m_Drawing = False
                Me.Text = ""
            Case 8
                m_Drawing = True
            ' Modes 9 to 12 collect four clicks on a disk: left edge, right edge, top edge, bottom
            ' edge. Each click stores one coordinate, moves to the next mode and prompts for the
            ' next click. TopMost is switched off while the modal prompt is open so the form does
            ' not stay above it, and is restored afterwards.
            Case 9
                m_Lt = e.X
                m_Drawmode = 10
                TopMost = False
                With dlgSplashMsg
                    .lblMsg.Text = "Click right edge of disk"
                    .ShowDialog()
                End With
                TopMost = TopOn
                Exit Sub
            Case 10
                m_Rt = e.X
                m_Drawmode = 11
                TopMost = False
                With dlgSplashMsg
                    .lblMsg.Text = "Click top edge of disk"
                    .ShowDialog()
                End With
                TopMost = TopOn
                Exit Sub
            Case 11
                m_Top = e.Y
                m_Drawmode = 12
                TopMost = False
                With dlgSplashMsg
                    .lblMsg.Text = "Click bottom edge of disk"
                    .ShowDialog()
                End With
                TopMost = TopOn
                Exit Sub
            Case 12
                m_Bot = e.Y
                ' Intnum is the measured width and mIntnum the centre x; mTop is the measured
                ' height and mBot the centre y.
                Intnum = m_Rt - m_Lt
                mIntnum = (m_Lt + m_Rt) \ 2
                mTop = m_Bot - m_Top
                mBot = (m_Top + m_Bot) \ 2
                ' When blnStretch is set, only the width is rescaled so that width matches height;
                ' with a width of 380 and a height of 400, F_Scale is about 1.0526 and a
                ' 1000-pixel-wide bitmap becomes about 1053 wide.
                If blnStretch = True Then
                    F_Scale = mTop / Intnum
                    W_Scale = CInt(m_Bitmap.Width * F_Scale)
                    m_Bitmap = ScaleImage(m_Bitmap, m_Bitmap.Height, W_Scale)
                    m_PicWd = m_Bitmap.Width
                    Me.Picture2.Image = m_Bitmap
                    Me.PicSize = m_PicWd * m_PicHt
                    blnStretch = False
                    Call RSize()
                    Exit Sub
                Else
                    ' If width and height differ by more than 20 pixels, the user is asked for the
                    ' centre and mode 13 builds the crop from that point instead.
                    If Math.Abs(Intnum - mTop) > 20 Then
                        MsgBox("Disk width and disk height are not equal!" & vbCrLf &
                           "Click center of disk:", MsgBoxStyle.Exclamation)
                        m_Drawmode = 13
                        Exit Sub
                    End If
                End If
                If Intnum > mTop Then
                    mTop = Intnum
                Else
                    Intnum = mTop
                End If
                ' F_Scale makes the disk 410 pixels across after the final resize to 450, leaving
                ' a 20-pixel margin on each side. For example, with a disk 820 wide, F_Scale is
                ' 0.5, 20 / F_Scale is 40, and the square crop is 900 pixels, centred on the disk.
                F_Scale = 410 / Intnum
                m_Lt = mIntnum - (Intnum / 2) + (20 / F_Scale)
                m_Rt = mIntnum + (Intnum / 2) + (20 / F_Scale)
                m_Top = mBot - (Intnum / 2) + (20 / F_Scale)
                m_Bot = mBot + (Intnum / 2) + (20 / F_Scale)
                m_PicWd = Intnum + (40 / F_Scale)
                m_PicHt = m_PicWd
                ' The crop's left and top edges are checked, and cropping stops with a message if
                ' either would fall below 0.
                If (mIntnum - (m_PicWd / 2)) < 0 Or _
                    (mBot - (m_PicWd / 2)) < 0 Then
                    MsgBox("Not enough margin." & vbCrLf &
                           "User mirror function to increase margin.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                m_Bitmap = Cropit(m_Bitmap, mIntnum - (m_PicWd / 2), _
                                        mBot - (m_PicWd / 2), m_PicWd, m_PicHt)
                ' If Cropit returns Nothing, the bitmap still shown in Picture2 becomes the
                ' working image again and its size is read back.
                If m_Bitmap Is Nothing Then
                    m_Bitmap = Picture2.Image
                    m_PicWd = m_Bitmap.Width
                    m_PicHt = m_Bitmap.Height
                    Exit Sub
                End If
                m_PicWd = 450
                m_PicHt = 450
                m_Bitmap = ImgResize(m_Bitmap, 0, 0, CType(m_PicWd, Short), CType(m_PicHt, Short))
                Me.Picture2.Image = (m_Bitmap)
                Me.PicSize = m_PicWd * m_PicHt
                Call RSize()
                Me.mnuStdLabel.PerformClick()
                Exit Sub

            ' The clicked centre is used, and the distance from it to the farthest of the four
            ' recorded edges is doubled to give the diameter. For a centre x of 500 with edges at
            ' 300 and 720, the distances are 200 and 220; if 220 is the largest overall, the
            ' diameter is 440. This makes a disk that is off-centre or not round still fit inside
            ' the crop.
            Case 13
                mIntnum = CInt(e.X)
                mBot = CInt(e.Y)
                Intnum = Math.Abs(mIntnum - m_Lt)
                If Intnum < Math.Abs(m_Rt - mIntnum) Then
                    Intnum = Math.Abs(m_Rt - mIntnum)
                End If
                If Intnum < Math.Abs(mBot - m_Top) Then
                    Intnum = Math.Abs(mBot - m_Top)
                End If
                If Intnum < Math.Abs(m_Bot - mBot) Then
                    Intnum = Math.Abs(m_Bot - mBot)
                End If
                Intnum = Intnum * 2
                mTop = Intnum
                F_Scale = 410 / Intnum
                m_Lt = mIntnum - (Intnum / 2) + (20 / F_Scale)
                m_Rt = mIntnum + (Intnum / 2) + (20 / F_Scale)
                m_Top = mBot - (Intnum / 2) + (20 / F_Scale)
                m_Bot = mBot + (Intnum / 2) + (20 / F_Scale)
                m_PicWd = Intnum + (40 / F_Scale)
                m_PicHt = m_PicWd

                If (mIntnum - (m_PicWd / 2)) < 0 Or _
                    (mBot - (m_PicWd / 2)) < 0 Then
                    MsgBox("Not enough margin." & vbCrLf &
                           "User mirror function to increase margin.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                m_Bitmap = Cropit(m_Bitmap, mIntnum - (m_PicWd / 2), _
                                        mBot - (m_PicWd / 2), m_PicWd, m_PicHt)
                If m_Bitmap Is Nothing Then
                    m_Bitmap = Picture2.Image
                    m_PicWd = m_Bitmap.Width
                    m_PicHt = m_Bitmap.Height
                    Exit Sub
                End If
                m_PicWd = 450
                m_PicHt = 450
                m_Bitmap = ImgResize(m_Bitmap, 0, 0, CType(m_PicWd, Short), CType(m_PicHt, Short))
                Me.Picture2.Image = (m_Bitmap)
                Me.PicSize = m_PicWd * m_PicHt
                Call RSize()
                Me.mnuStdLabel.PerformClick()
                Exit Sub
            ' Modes 14 to 17 take the same four edge clicks as modes 9 to 12, but for a logo cap.
            Case 14
                m_Lt = e.X
                m_Drawmode = 15
                TopMost = False
                With dlgSplashMsg
                    .lblMsg.Text = "Click right edge of logo cap"
                    .ShowDialog()
                End With
                TopMost = TopOn
                Exit Sub
            Case 15
                m_Rt = e.X
                m_Drawmode = 16
                TopMost = False
                With dlgSplashMsg
                    .lblMsg.Text = "Click top edge of logo cap"
                    .ShowDialog()
                End With
                TopMost = TopOn
                Exit Sub
            Case 16
                m_Top = e.Y
                m_Drawmode = 17
                TopMost = False
                With dlgSplashMsg
                    .lblMsg.Text = "Click bottom edge of logo cap"
                    .ShowDialog()
                End With
                TopMost = TopOn
                Exit Sub
            Case 17
                m_Bot = e.Y
                Intnum = m_Rt - m_Lt
                mIntnum = (m_Lt + m_Rt) \ 2
                mTop = m_Bot - m_Top
                mBot = (m_Top + m_Bot) \ 2
                ' There is no stretch or centre fallback here; if the sizes differ, the mode stays
                ' 17, so the next click is taken as a new bottom edge and the check is repeated.
                If Math.Abs(Intnum - mTop) > 20 Then
                    MsgBox("Logo cap width and height are not equal!" & vbCrLf &
                     "Please retry", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                If Intnum > mTop Then
                    mTop = Intnum
                Else
                    Intnum = mTop
                End If
                ' The logo cap is set to 560 of a final 600 pixels, again with 20 on each side.
                ' For example, a cap 280 wide gives F_Scale 2, a 10-pixel source margin on each
                ' side, and a 300-pixel square crop scaled up to 600.
                F_Scale = 560 / Intnum
                m_Lt = mIntnum - (Intnum / 2) + (20 / F_Scale)
                m_Rt = mIntnum + (Intnum / 2) + (20 / F_Scale)
                m_Top = mBot - (Intnum / 2) + (20 / F_Scale)
                m_Bot = mBot + (Intnum / 2) + (20 / F_Scale)
                m_PicWd = Intnum + (40 / F_Scale)
                m_PicHt = m_PicWd
                m_Bitmap = Cropit(m_Bitmap, mIntnum - (m_PicWd / 2), _
                                        mBot - (m_PicWd / 2), m_PicWd, m_PicHt)
                If m_Bitmap Is Nothing Then
                    m_Bitmap = Picture2.Image
                    m_PicWd = m_Bitmap.Width
                    m_PicHt = m_Bitmap.Height
                    Exit Sub
                End If
                m_PicWd = 600
                m_PicHt = 600
                m_Bitmap = ImgResize(m_Bitmap, 0, 0, CType(m_PicWd, Short), CType(m_PicHt, Short))
                Me.Picture2.Image = m_Bitmap
                Me.PicSize = m_PicWd * m_PicHt
                Call RSize()
                Me.mnuStdLabel.PerformClick()
                Exit Sub

            ' Shadow crop starts a rubber-band rectangle, which MouseMove case 19 draws from the
            ' press point.
            Case 19
                m_Drawing = True
                SaveSnapshot()
        End Select
    End Sub
    ''' <summary>
    ''' The font and pen are created before the m_Drawing test, so each exit path below disposes
    ''' them, including the error handler at L4.
    ''' </summary>
    Private Sub Picture2_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseMove
        On Error GoTo L4
        If Me.blnViewOnly = True Then Exit Sub
        Dim Angle As Double
        Dim Distance As Short
        Dim mFont As New Font("Courier New", 12)
        Dim Mouse_Button As Short = e.Button \ &H100000
        Dim Mouse_Shift As Short = Control.ModifierKeys \ &H10000
        Dim MyRect As Rectangle
        Dim MyFormat As StringFormat
        Dim mSize As SizeF
        Dim MyBrush As Brush = Nothing
        Dim arrows(6) As Point
        Dim APen As New Pen(m_ArrowClr)
        Dim BrushClr As Color

        If m_Drawing = False Then
            mFont.Dispose()
            APen.Dispose()
            Exit Sub
        End If
        m_X2 = e.X                'Record new corner to draw when move fired
        m_Y2 = e.Y
        ' G draws directly on the control's surface and not into m_Bitmap, so these previews are
        ' not part of the image data.
        Dim G As Graphics = Picture2.CreateGraphics

        Select Case m_Drawmode
            Case 1, 6
                DrawForm(G)
                G.DrawLine(System.Drawing.Pens.Red, m_X1, m_Y1, m_X2, m_Y2)
                If m_Drawmode = 1 Then
                    ' The caption shows the straight-line length in pixels; a drag from (10,10) to
                    ' (40,50) shows 50.
                    Distance = CShort(Math.Sqrt((m_X2 - m_X1) ^ 2 + (m_Y2 - m_Y1) ^ 2))
                    Me.Text = Distance.ToString & " Pixels"
                Else
                    ' Atan2 takes dy and dx in screen coordinates, where y grows downward, so a
                    ' drag from (0,0) to (10,10) gives +0.785 radians before RadToDeg.
                    Angle = Math.Atan2(m_Y2 - m_Y1, m_X2 - m_X1)
                    Angle = RadToDeg(Angle)
                    Me.Text = "Spin angle = " & Angle.ToString("0.0") & " Degrees"
                End If
            ' The fill runs from the press point to the cursor and is drawn only on the screen
            ' surface.
            Case 2  'To Erase
                G.FillRectangle(Brushes.White, m_X1, m_Y1, _
                               CInt(m_X2 - m_X1), CInt(m_Y2 - m_Y1))
            ' A seven-point arrow is built with its tip at the cursor: a head 15 pixels long and
            ' 10 wide, and a shaft 2 wide reaching 40 pixels back. Any other m_ArrowDir value
            ' leaves points 1 to 6 at (0,0).
            Case 3
                MyBrush = New SolidBrush(m_ArrowClr)
                DrawForm(G)
                arrows(0) = New Point(m_X2, m_Y2)
                Select Case m_ArrowDir
                    Case "Down"
                        arrows(1) = New Point(m_X2 - 5, m_Y2 - 15)
                        arrows(2) = New Point(m_X2 - 1, m_Y2 - 10)
                        arrows(3) = New Point(m_X2 - 1, m_Y2 - 40)
                        arrows(4) = New Point(m_X2 + 1, m_Y2 - 40)
                        arrows(5) = New Point(m_X2 + 1, m_Y2 - 10)
                        arrows(6) = New Point(m_X2 + 5, m_Y2 - 15)
                    Case "Up"
                        arrows(1) = New Point(m_X2 + 5, m_Y2 + 15)
                        arrows(2) = New Point(m_X2 + 1, m_Y2 + 10)
                        arrows(3) = New Point(m_X2 + 1, m_Y2 + 40)
                        arrows(4) = New Point(m_X2 - 1, m_Y2 + 40)
                        arrows(5) = New Point(m_X2 - 1, m_Y2 + 10)
                        arrows(6) = New Point(m_X2 - 5, m_Y2 + 15)
                    Case "Left"
                        arrows(1) = New Point(m_X2 + 15, m_Y2 - 5)
                        arrows(2) = New Point(m_X2 + 10, m_Y2 - 1)
                        arrows(3) = New Point(m_X2 + 40, m_Y2 - 1)
                        arrows(4) = New Point(m_X2 + 40, m_Y2 + 1)
                        arrows(5) = New Point(m_X2 + 10, m_Y2 + 1)
                        arrows(6) = New Point(m_X2 + 15, m_Y2 + 5)
                    Case "Right"
                        arrows(1) = New Point(m_X2 - 15, m_Y2 + 5)
                        arrows(2) = New Point(m_X2 - 10, m_Y2 + 1)
                        arrows(3) = New Point(m_X2 - 40, m_Y2 + 1)
                        arrows(4) = New Point(m_X2 - 40, m_Y2 - 1)
                        arrows(5) = New Point(m_X2 - 10, m_Y2 - 1)
                        arrows(6) = New Point(m_X2 - 15, m_Y2 - 5)
                End Select
                G.DrawPolygon(APen, arrows)
                G.FillPolygon(MyBrush, arrows)


            Case DrawMode.Label
                If m_Label = "" Then Exit Select
                DrawForm(G)
                MyFormat = New StringFormat
                MyFormat.Alignment = StringAlignment.Center
                mSize = New SizeF
                mSize = G.MeasureString(m_Label, mFont)
                ' The label box is 20 pixels tall and centred vertically on the cursor; it starts
                ' half the text width to the left of the cursor and is 20 pixels wider than the
                ' text.
                MyRect = New Rectangle(CInt(m_X2 - mSize.Width \ 2), _
                            m_Y2 - 10, CInt(mSize.Width + 20), 20)
                G.FillRectangle(Brushes.White, MyRect)
                G.DrawString(m_Label, mFont, _
                      Brushes.Black, MyRect, MyFormat)
            Case 5  'Move photo
                DrawForm(G)
                ' The outline moves by the drag distance from the press point, plus the offset
                ' stored by MouseDown case 5, from m_Rect's original position.
                G.DrawRectangle(System.Drawing.Pens.Red, CInt(m_X2 - m_X1 + m_XOffset + m_Rect.Left), _
                                                      CInt(m_Y2 - m_Y1 + m_YOffset + m_Rect.Top), m_Rect.Width, m_Rect.Height)

            ' While the button is held, each move paints a 3 x 3 square centred on the cursor in
            ' the colour sampled in mode 7.
            Case 8
                If m_Drawing Then
                    MyBrush = New SolidBrush(m_PixClr)
                    G.FillRectangle(MyBrush, CInt(m_X2 - 1), CInt(m_Y2 - 1), 3, 3)
                End If
            Case 18
                ' Hue is reported in degrees from 0 to 360, and saturation and brightness as
                ' fractions from 0 to 1.
                BrushClr = m_Bitmap.GetPixel(e.X, e.Y)
                Me.Text = "X=" & e.X.ToString & "  Y=" & e.Y.ToString & _
                        "  Red=" & BrushClr.R.ToString & _
                        "  Green=" & BrushClr.G.ToString & _
                        "  Blue=" & BrushClr.B.ToString & _
                        "  Hue=" & BrushClr.GetHue.ToString("##0.00") & _
                        "  Saturation=" & BrushClr.GetSaturation.ToString("0.00") & _
                        "  Brightness=" & BrushClr.GetBrightness.ToString("0.00")
            Case 19 'Shadow crop
                If m_Drawing Then
                    DrawForm(G)
                    G.DrawRectangle(System.Drawing.Pens.Red, CInt(m_X1), CInt(m_Y1), CInt(m_X2 - m_X1), CInt(m_Y2 - m_Y1))
                End If
            Case 7
                Exit Select
            Case Else

        End Select
        G.Dispose()
        mFont.Dispose()
        APen.Dispose()
        If Not MyBrush Is Nothing Then MyBrush.Dispose()
        Exit Sub

' The error is reported, logged through SaveErrorInfo, and every GDI object created so far is
' disposed; the Nothing checks cover errors raised before G or the brush exist.
L4:
        MsgBox(Err.Description & vbCrLf & "(frmImage.Picture2_MousteMove)")
        Call SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
        If Not G Is Nothing Then G.Dispose()
        If Not mFont Is Nothing Then mFont.Dispose()
        If Not APen Is Nothing Then APen.Dispose()
        If Not MyBrush Is Nothing Then MyBrush.Dispose()

    End Sub


End Class
