' Draws the survey points from a fixed-width coordinate file as a map the user can pan and zoom,
' and lets the user pick a point to edit, view a datasheet or photo, delete, or measure from.
' OnPaint does the main work. On a first or reset paint it reloads the file through LoadPlotFile
' into arrays indexed by point number, fits the project to the window, and sets the view rectangle
' m_URect and the scale m_Res; later paints only redraw. The mouse handlers, zoom menus and Find
' change m_URect, m_Res, m_ZF and the centre m_ZoomX/m_ZoomY and then call Refresh, while
' ScrXYToUTM and UTMToScrXY convert between pixels and grid units using that same pair. A
' right-click snaps SnapPt to the nearest point, and the point actions work on it.
Imports System.IO

Friend Class frmPlot
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The per-point arrays (blnLndMk, Des, Pid, East, North, H, V) share one index, the point
    ''' number read from columns 1-5 of the coordinate file, so a point's data sits at the same slot
    ''' in each. Slots for numbers not in the file stay empty or zero, and drawing and searching
    ''' skip them by testing the coordinates.
    ''' </summary>
    Dim blnLndMk(99999) As Boolean
    Dim blnPrintProj As Boolean
    Dim blnStaListing As Boolean
    ''' <summary>
    ''' The city arrays grow with ReDim Preserve in LoadPlotFile and start numbering after the last
    ''' point number read, so their low slots stay zero and are skipped when drawn.
    ''' </summary>
    Dim CityN() As Double
    Dim CityE() As Double
    Dim CityName() As String
    Dim Des(99999) As String
    Dim Pid(99999) As String
    ''' <summary>
    ''' Dragging is turned on by a left press outside inverse mode and off by the matching release.
    ''' While it is on, MouseMove tracks DragX2/DragY2 and draws the dashed box from DragX1/DragY1.
    ''' </summary>
    Dim Dragging As Boolean
    Dim DragX1 As Single
    Dim DragX2 As Single
    Dim DragY1 As Single
    Dim DragY2 As Single
    Dim East(99999) As Double
    Dim H(99999) As String
    ''' <summary>
    ''' LowPt and HighPt bound every loop over the point arrays. LoadPlotFile starts them at 10000
    ''' and 0, so an empty file leaves LowPt above HighPt and those loops do nothing.
    ''' </summary>
    Dim HighPt As Short
    ''' <summary>
    ''' Inversing, InvFromPt and InvToPt drive the two-click distance measurement: a menu sets the
    ''' start point, the next left click supplies the end point, and MouseDown clears all of them
    ''' once the result is shown.
    ''' </summary>
    Dim Inversing As Boolean
    Dim InvFromPt As Short
    Dim InvToX As Single
    Dim InvToY As Single
    Dim InvToPt As Short
    Dim LowPt As Short
    ''' <summary>
    ''' m_blnInitial makes the next OnPaint reload the coordinate file and rebuild the whole view.
    ''' It is set at load and by the plot and print menus, and OnPaint clears it.
    ''' </summary>
    Dim m_blnInitial As Boolean
    ''' <summary>
    ''' m_CRect replaces the client area as the drawing size while blnPrintProj is set.
    ''' </summary>
    Dim m_CRect As System.Drawing.Rectangle
    ''' <summary>
    ''' m_Res is grid units per screen pixel. m_URect holds the view with X as the left easting, Y
    ''' as the top northing, and width and height in grid units, so pixel (x, y) maps to northing Y
    ''' - y*m_Res and easting X + x*m_Res.
    ''' </summary>
    Dim m_Res As Double
    Dim m_URect As System.Drawing.RectangleF
    ''' <summary>
    ''' m_MaxZoom is the zoom level that shows the whole project, and zooming out stops there.
    ''' </summary>
    Dim m_MaxZoom As Short
    Dim North(99999) As Double
    Dim ScrnRatio As Double
    ''' <summary>
    ''' SnapPt is the point number picked by the last right-click or snap; 0 means none, and the
    ''' point actions check it first.
    ''' </summary>
    Dim SnapPt As Short
    ''' <summary>
    ''' While station listing is active, strStaList collects one PID per line.
    ''' </summary>
    Dim strStaList As String = ""
    Dim V(99999) As String

    ''' <summary>
    ''' m_ZF is the zoom level, 1 to 14, and each step halves the view width. m_ZoomX and m_ZoomY
    ''' are the grid easting and northing of the centre that the zoom commands keep.
    ''' </summary>
    Dim m_ZF As Short
    Dim m_ZoomX As Double
    Dim m_ZoomY As Double

    ''' <summary>
    ''' GVectors holds "nnnn mmmm" pairs of point numbers taken from the vector file, each with the
    ''' smaller number first.
    ''' </summary>
    Dim GVectors() As String
    ''' <summary>
    ''' PlotRatio is the drawing area's height divided by its width, recalculated on each paint; a
    ''' value of zero forces a full initialisation.
    ''' </summary>
    Dim PlotRatio As Double

    Private Sub frmPlot_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormLocationSize(Me)
    End Sub

    Private Sub frmPlot_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F1 opens the "Plot.htm" topic in the help file beside the
        ' executable.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Close()
        ElseIf e.KeyCode = Keys.F1 Then
            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Plot.htm")
        End If
    End Sub

    Private Sub frmPlot_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        m_blnInitial = True

        LoadFormLocationSize(Me)

        Me.WindowState = FormWindowState.Maximized

        ' The menu check states come back from the VB settings store as strings such as "True" and
        ' become Boolean on assignment. The defaults apply the first time, and each toggle handler
        ' below writes its value back under the same key.
        mnuPltNum.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotNum", "True")
        mnuPltPID.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotPid", "True")
        mnuPltDes.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotDes", "True")
        mnuPlotGridTks.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotGrid", "True")
        mnuPltTitle.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotTitle", "True")
        mnuPlotCities.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotCities", "False")
        mnuPltGVectors.Checked = GetSetting(My.Application.Info.Title, Me.Name, "PlotGVect", "False")

        ' The zoom level stays 0 until the first paint fits the project and sets it.
        m_ZF = 0

        ScrnRatio = Screen.PrimaryScreen.Bounds.Height / Screen.PrimaryScreen.Bounds.Width

        mnuEdit.Visible = True
        mnuGPPC.Visible = True

    End Sub

    Private Sub frmPlot_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        Dim Az, Dist As Double
        ' MouseButtons.Left is &H100000 and Right is &H200000, so integer division gives 1 for
        ' left and 2 for right; other buttons give values that neither branch handles.
        Dim Button As Short = e.Button \ &H100000
        Dim Shift As Short = Control.ModifierKeys \ &H10000
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        If Button = 1 Then
            'user clicked the left mouse button
            DragX1 = X
            DragY1 = Y
            DragX2 = X
            DragY2 = Y
            If Inversing Or blnStaListing Then
                ' In inverse or station-list mode the click snaps to the nearest plotted point,
                ' and clicking the point already held as the start is ignored.
                FindClosestPt(X, Y, SnapPt)
                InvToPt = SnapPt
                If InvToPt = InvFromPt Then Exit Sub
                If blnStaListing Then
                    ' Station listing appends this PID and makes the point the new start, so the
                    ' user can chain points until a right-click ends the mode.
                    strStaList = strStaList & Pid(SnapPt) & vbCrLf
                    InvFromPt = InvToPt
                Else
                    ' The labels treat Dist as metres. For example, Dist 2500 shows "2.5 Km" and
                    ' 2500 × 3.2808333 / 5280 ≈ 1.6 Miles; Dist 250 shows "250 Meters" and about
                    ' 820 Feet. The factor is US survey feet per metre.
                    InverseXY(East(InvToPt) - East(InvFromPt), North(InvToPt) - North(InvFromPt), Az, Dist)
                    Dim sDist As String
                    Dim sUom As String
                    Dim dUomConv As Double
                    If Dist >= 1000 Then
                        sDist = (Dist / 1000).ToString("####0.0")
                        sUom = " Km" & vbCrLf
                        dUomConv = Dist * 3.28083333333333 / 5280
                        MsgBox(sDist & sUom & dUomConv.ToString("####0.0") & " Miles")
                    Else
                        sDist = Dist.ToString("##0")
                        sUom = " Meters" & vbCrLf
                        dUomConv = Dist * 3.28083333333333
                        MsgBox(sDist & sUom & dUomConv.ToString("###0") & " Feet")
                    End If
                    ' Clearing the measurement state makes the next left click start a drag
                    ' instead of another inverse.
                    InvFromPt = 0
                    InvToPt = 0
                    InvToX = 0
                    InvToY = 0
                    Inversing = False
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                End If
            Else
                ' If a press arrives while a drag is still marked active, it cancels that drag
                ' instead of starting a new one.
                If Dragging Then
                    Dragging = False
                Else
                    Dragging = True
                End If
            End If
        ElseIf Button = 2 Then
            'user clicked the right mouse key
            Inversing = False
            blnStaListing = False
            ' The application title decides which context menu appears; both menus act on the
            ' SnapPt found here.
            If My.Application.Info.Title = "WinDesc" Then
                FindClosestPt(X, Y, SnapPt)
                ContextMenuStrip1.Show(Me, X, Y)
            ElseIf My.Application.Info.Title = "DSWorld" Then
                FindClosestPt(X, Y, SnapPt)
                ContextMenuStrip2.Show(Me, X, Y)
            End If
        End If
    End Sub

    Private Sub frmPlot_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Dim Button As Short = e.Button \ &H100000
        Dim Shift As Short = Control.ModifierKeys \ &H10000
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        ' While the form's Tag is "Edit", the mouse position is not reported and not used for
        ' dragging.
        If Me.Tag = "Edit" Then Exit Sub

        ' These locals hide the North and East arrays for the rest of this handler.
        Dim North As Double
        Dim East As Double

        ScrXYToUTM(X, Y, North, East)

        ' The title bar shows the grid position under the cursor, rounded by the format to whole
        ' units.
        Me.Text = "North = " & North.ToString("##,###,###") &
                  "  East = " & East.ToString("##,###,###") &
                  "  Zoom factor=" & Str(m_ZF)

        If Inversing Then
            If InvFromPt = 0 Then Exit Sub
            If Not InvToX = 0 Then
            End If
            InvToX = X
            InvToY = Y
        ElseIf Dragging Then
            DragX2 = X
            ' The box corner is clamped so it cannot go past the top or left edge.
            If DragX2 < 0 Then DragX2 = 0
            DragY2 = Y
            If DragY2 < 0 Then DragY2 = 0
            ' Refresh repaints the plot first, which erases the previous box, and then the box is
            ' drawn straight onto the form. It is not part of OnPaint, so the next repaint removes
            ' it.
            Refresh()
            Using P As New System.Drawing.Pen(System.Drawing.Color.Black, 1), G As System.Drawing.Graphics = CreateGraphics()
                P.DashStyle = Drawing2D.DashStyle.DashDotDot
                G.DrawRectangle(P, DragX1, DragY1, DragX2 - DragX1, (DragY2 - DragY1))
            End Using
        End If
    End Sub

    Private Sub frmPlot_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        Dim Button As Short = e.Button \ &H100000
        Dim URect As System.Drawing.Rectangle
        Dim URectF As New RectangleF
        Dim ULat, ULon As Double
        Dim Shift As Short = Control.ModifierKeys \ &H10000
        Dim Temp As Single
        Dim DragX As Double = e.X
        Dim DragY As Double = e.Y
        Dim w, H As Double           'screen dimensions

        ' A release in inverse mode, without an active drag, or from the right button changes
        ' nothing.
        If Inversing Then Exit Sub
        If Not Dragging Then Exit Sub
        If Button = 2 Then Exit Sub

        Dragging = False

        ' A click without movement recenters the view. For example, with m_URect.X 500000 and
        ' m_Res 10, a click at x 100 sets the centre easting to 501000, and a 20000-unit-wide view
        ' then gets a left edge of 491000; scale and zoom level stay the same.
        If DragX1 = DragX2 Then
            'just recenter display
            If Button = 1 Then     'left mouse button
                m_ZoomX = m_URect.X + (DragX * m_Res)
                m_ZoomY = m_URect.Y - (DragY * m_Res)
                w = m_URect.Width
                H = m_URect.Height
                ULon = m_ZoomX - (w / 2)
                ULat = m_ZoomY + (H / 2)
                m_URect = New System.Drawing.RectangleF(CType(ULon, Single), CType(ULat, Single), CType(w, Single), CType(H, Single))
                Refresh()
            End If
        Else

            'determine scale factor based on longitudinal zoom ratio
            If DragX1 > DragX2 Then
                'return lower left corner in x1,y1
                Temp = DragX1
                DragX1 = DragX2
                DragX2 = Temp
            End If
            ' A box with zero height beeps and leaves the view unchanged. The X swap above and the
            ' Y swap below put the smaller screen coordinates, the box's top-left corner, into
            ' DragX1/DragY1.
            If DragY1 = DragY2 Then
                'no change
                Beep()
            Else
                If DragY1 > DragY2 Then
                    'return lower left corner in x1,y1
                    Temp = DragY1
                    DragY1 = DragY2
                    DragY2 = Temp
                End If

                URectF.X = DragX1
                URectF.Y = DragY1
                URectF.Width = DragX2 - DragX1
                URectF.Height = DragY2 - DragY1
                ' URect is the drawing area: the client rectangle minus the 24-pixel strip at the
                ' top, the same area OnPaint uses.
                URect = Me.ClientRectangle

                URect.Height = URect.Height - 24
                URect.Y = URect.Top + 24

                'maintain window ratio width to height according to screen
                Dim rcRatio As Double = URect.Height / URect.Width

                ' The box is reshaped to the drawing area's proportions so the new view fills it
                ' without distortion. For example, a 1000×600 area gives rcRatio 0.6, so a box 200
                ' pixels wide becomes 120 pixels high whatever its dragged height.
                If rcRatio < 1 Then
                    'screen ratio is greater, scale width accordingly
                    URectF.Height = URectF.Width * rcRatio
                Else
                    URectF.Width = URectF.Height / rcRatio
                End If

                ' The box size is converted to grid units with the old m_Res, and ScrXYToUTM reads
                ' the corner with the old m_URect, so both must run before m_Res and m_URect are
                ' replaced. Continuing the example with m_Res 10: w is 2000, H is 1200, and the
                ' new m_Res is 2000 / 1000 = 2.
                H = URectF.Height * m_Res
                w = URectF.Width * m_Res
                ScrXYToUTM(DragX1, DragY1, ULat, ULon)
                m_Res = w / URect.Width
                m_URect = New System.Drawing.RectangleF(CType(ULon, Single), CType(ULat, Single), CType(w, Single), CType(H, Single))

                ' The zoom level comes from the new width, each level covering half the width of
                ' the one before: above 327680 units is level 1 and below 80 is level 14. A width
                ' of 2000 gives level 9. A width exactly on a boundary, such as 2560, matches no
                ' test and leaves m_ZF unchanged.
                If w > 327680 Then m_ZF = 1
                If w < 327680 And w > 163840 Then m_ZF = 2
                If w < 163840 And w > 81920 Then m_ZF = 3
                If w < 81920 And w > 40960 Then m_ZF = 4
                If w < 40960 And w > 20480 Then m_ZF = 5
                If w < 20480 And w > 10240 Then m_ZF = 6
                If w < 10240 And w > 5120 Then m_ZF = 7
                If w < 5120 And w > 2560 Then m_ZF = 8
                If w < 2560 And w > 1280 Then m_ZF = 9
                If w < 1280 And w > 640 Then m_ZF = 10
                If w < 640 And w > 320 Then m_ZF = 11
                If w < 320 And w > 160 Then m_ZF = 12
                If w < 160 And w > 80 Then m_ZF = 13
                If w < 80 Then m_ZF = 14
                Refresh()
            End If
        End If
    End Sub

    Public Sub mnuDelete_Click(sender As Object, e As EventArgs) Handles mnuDelete.Click
        On Error GoTo DiaErr1
        Dim Ans As Short
        Dim Temp As String = ""

        ' This acts only on a picked point, and the confirmation's default button is No.
        If SnapPt > 0 Then
            Ans = MsgBox("Warning-this will delete " & Des(SnapPt) & " from the .des file." & vbCrLf & "Continue?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "Delete Description")
            If Ans = MsgBoxResult.No Then Exit Sub

            ' The centre and zoom level are saved so they can be put back after the coordinate
            ' file is rebuilt.
            Dim tmpX As Double = m_ZoomX
            Dim tmpY As Double = m_ZoomY
            Dim tmpZF As Short = m_ZF

            'delete description record SnapPT
            DeleteRecord(DesFile, SnapPt, Temp)
            If Temp <> "" Then
                MsgBox(Temp)
            Else
                MsgBox("Description deleted!")
                Compress(DesFile, Temp)
                If Temp <> "" Then
                    MsgBox(Temp)
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                'create utm file for next update
                CreateUTMFile(Temp)
                m_ZF = 0
                m_ZoomX = tmpX
                m_ZoomY = tmpY
                m_ZF = tmpZF
            End If
        End If
        Exit Sub
DiaErr1:
        ' FileClose with no arguments closes every file opened with FileOpen, so a failure part
        ' way through leaves no file open.
        FileClose()
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, Temp, Me.Name,
                           sender.name)
    End Sub

    Public Sub mnuDSht_Click(sender As Object, e As EventArgs) Handles mnuDSht.Click
        On Error GoTo DiaErr1
        Dim DatFile As String
        Dim ErrMsg As String = ""
        Dim I As Short
        Dim J As Short
        Dim Temp As String = ""

        If SnapPt > 0 Then
            ' After ReadRecord, Desc.Pid supplies the PID for the datasheet export; a blank PID is
            ' passed as six spaces.
            ReadRecord(DesFile, I, SnapPt)
            J = FreeFile()
            FileOpen(J, gblAppDataFolder & "temp.$$$", OpenMode.Output)
            If Trim(Desc.Pid) = "" Then
                Temp = Space(6)
                Call ExportDsdata(Temp, 0, J, ErrMsg)
            Else
                Call ExportDsdata(Desc.Pid, 0, J, ErrMsg)
            End If

            FileClose(J)
            If ErrMsg <> "" Then GoTo DiaErr1

            ' The datasheet is written to temp.$$$ in the application data folder and then opened
            ' in the text viewer.
            ViewFile(gblAppDataFolder & "temp.$$$", True, 0, "Datasheet View", "N", False, False, False, "txt")
        End If
        Exit Sub
DiaErr1:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "View Datasheet")
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name,
                           sender.name)
    End Sub

    Public Sub mnuEdit_Click(sender As Object, e As EventArgs) Handles mnuEdit.Click
        ' The picked point goes to the main form's editor; nothing happens when no point is
        ' picked.
        If SnapPt <= 0 Then Exit Sub
        frmMain.EditDescription(SnapPt)
    End Sub

    Public Sub mnuFind_Click(sender As Object, e As EventArgs) Handles mnuFind.Click
        Dim DeltaX As Single            'width ULPER Rect
        Dim DeltaY As Single            'height ULPER Rect
        Dim FoundIt As String = ""      'clear error flag
        Dim I As Single
        Dim J As Short
        Dim K As Single
        Dim SrchStr As String = ""
        Dim TempPt As Short

        ' FoundIt starts as the failure message and any match clears it, so an empty value after
        ' the searches means the view can move.
        FoundIt = "Point not found!"

        'get point to search for
        SrchStr = InputBox("Enter point number, PID, or designation:", "Find Point")
        If SrchStr = "" Then Exit Sub

        ' Only inputs below 10000 are tried as point numbers. Text gives Val 0, and numbers of
        ' 10000 or more leave TempPt at 0, so both fall through to the PID and designation
        ' searches unless 0 lies in LowPt..HighPt.
        If Val(SrchStr) < 10000 Then
            TempPt = Val(SrchStr)
        End If

        If TempPt >= LowPt And TempPt <= HighPt Then
            'center displayed project on users point
            m_ZoomX = East(TempPt)
            m_ZoomY = North(TempPt)
            FoundIt = ""
        ElseIf Len(SrchStr) = 6 And Not IsNumeric(Microsoft.VisualBasic.Left(SrchStr, 2)) And IsNumeric(Mid(SrchStr, 3, 4)) And InStr(1, SrchStr, " ") = 0 Then
            SrchStr = UCase(SrchStr)
            For J = LowPt To HighPt
                If Pid(J) = SrchStr Then
                    'center displayed project on users point
                    m_ZoomX = East(J)
                    m_ZoomY = North(J)
                    FoundIt = ""
                    Exit For
                End If
            Next
        Else
            ' Any other input is upper-cased and compared whole with the designations, which were
            ' trimmed at load; a partial match does not count.
            SrchStr = UCase(SrchStr)
            For J = LowPt To HighPt
                If Des(J) = SrchStr Then
                    'center displayed project on users point
                    m_ZoomX = East(J)
                    m_ZoomY = North(J)
                    FoundIt = ""
                    Exit For
                End If
            Next
        End If

        If FoundIt <> "" Then
            MsgBox(FoundIt, MsgBoxStyle.OkOnly, "Find Point")
        Else
            ' The view is rescaled to zoom level 7 around the found point, and J is how many
            ' levels to move. From level 5, J is 2, so m_Res and both view sizes shrink by 2^2 =
            ' 4; from level 9, J is −2 and they grow by 4; at level 7 only the centre moves.
            K = m_URect.Left
            I = m_URect.Top
            DeltaX = m_URect.Width
            DeltaY = m_URect.Height
            J = 7 - m_ZF
            If J > 0 Then
                m_Res /= 2 ^ J
                DeltaX = CSng(DeltaX / (2 ^ J))
                K = CSng(m_ZoomX - (DeltaX / 2))
                DeltaY = CSng(DeltaY / (2 ^ J))
                I = CSng(m_ZoomY + (DeltaY / 2))
            ElseIf J < 0 Then
                m_Res *= System.Math.Pow(2, Math.Abs(J))    'restore previous scale exactly
                DeltaX = 2 ^ Math.Abs(J) * DeltaX
                K = CSng(m_ZoomX - (DeltaX / 2))
                DeltaY = 2 ^ Math.Abs(J) * DeltaY
                I = CSng(m_ZoomY + (DeltaY / 2))
            Else
                K = CSng(m_ZoomX - (DeltaX / 2))
                I = CSng(m_ZoomY + (DeltaY / 2))
            End If

            m_ZF = 7

            m_URect = New System.Drawing.RectangleF(K, I, DeltaX, DeltaY)
            Refresh()
        End If
    End Sub

    Public Sub mnuGPPC_Click(sender As Object, e As EventArgs) Handles mnuGPPC.Click
        ' The GPPC form opens with the picked point number as its source, and a Tab is sent so
        ' focus leaves that box as if the user had tabbed out.
        With frmGPPC
            .Show()
            .cboSource.Focus()
            .cboSource.Text = SnapPt.ToString
            SendKeys.Send("{tab}")
        End With
    End Sub

    Public Sub mnuHelp_Click(sender As Object, e As EventArgs) Handles mnuHelp.Click
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\Windesc.chm") Then
            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Plot.htm")
        Else
            MsgBox("Windesc.chm not found!")
        End If
    End Sub

    Public Sub mnuInverse_Click(sender As Object, e As EventArgs) Handles mnuInverse.Click
        ' The start point is SnapPt from the right-click that opened the menu. FindClosestPt
        ' returns at once for (0, 0), so the call below changes nothing.
        Inversing = True
        Cursor.Current = System.Windows.Forms.Cursors.Cross

        Dim InverseX As Single
        Dim InverseY As Single
        FindClosestPt(InverseX, InverseY, SnapPt)
        InvFromPt = SnapPt
    End Sub

    Public Sub mnuPhotoArea_Click(sender As Object, e As EventArgs) Handles mnuPhotoArea.Click
        ' The photo items pass the picked point's PID and designation to ViewPhoto with a number
        ' that selects the picture. The three area items pass the same number and so behave the
        ' same.
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 3, "", "", "")
    End Sub

    Public Sub mnuPhotoArea2_Click(sender As Object, e As EventArgs) Handles mnuPhotoArea2.Click
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 3, "", "", "")
    End Sub

    Public Sub mnuPhotoArea3_Click(sender As Object, e As EventArgs) Handles mnuPhotoArea3.Click
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 3, "", "", "")
    End Sub

    Public Sub mnuPhotoMark_Click(sender As Object, e As EventArgs) Handles mnuPhotoMark.Click
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 1, "", "", "")
    End Sub

    Public Sub mnuPhotoMon_Click(sender As Object, e As EventArgs) Handles mnuPhotoMon.Click
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 2, "", "", "")
    End Sub

    Public Sub mnuVisDiag_Click(sender As Object, e As EventArgs) Handles mnuVisDiag.Click
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 6, "", "", "")
    End Sub

    Public Sub mnuPhotoWeb_Click(sender As Object, e As EventArgs) Handles mnuPhotoWeb.Click
        Dim ErrMsg As String = ""
        If SnapPt > 0 Then
            ' ViewWebPhoto reports problems through ErrMsg, which is shown afterwards.
            ViewWebPhoto(Pid(SnapPt), ErrMsg)
        End If
        If ErrMsg <> "" Then MsgBox(ErrMsg)
    End Sub

    Public Sub mnuPlot_Click(sender As Object, e As EventArgs) Handles mnuPlot.Click
        On Error GoTo DiaErr1
        ' This leaves print layout and makes the next paint reload the file and refit the whole
        ' project, discarding any zoom and pan.
        blnPrintProj = False

        'always repaint display
        Me.Cursor = System.Windows.Forms.Cursors.Default
        m_blnInitial = True
        Refresh()

        Exit Sub
DiaErr1:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Public Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Public Sub mnuPlotCities_Click(sender As Object, e As EventArgs) Handles mnuPlotCities.Click
        ' Each plot-option handler flips its menu check and stores the new value under the key
        ' frmPlot_Load reads. None of them calls Refresh, so the change shows on the next repaint.
        If mnuPlotCities.Checked Then
            mnuPlotCities.Checked = False
        Else
            mnuPlotCities.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotCities", mnuPlotCities.Checked)
    End Sub

    Public Sub mnuPlotGridTks_Click(sender As Object, e As EventArgs) Handles mnuPlotGridTks.Click
        If mnuPlotGridTks.Checked Then
            mnuPlotGridTks.Checked = False
        Else
            mnuPlotGridTks.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotGrid", mnuPlotGridTks.Checked)

    End Sub

    Public Sub mnuPltDes_Click(sender As Object, e As EventArgs) Handles mnuPltDes.Click
        If mnuPltDes.Checked Then
            mnuPltDes.Checked = False
        Else
            mnuPltDes.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotDes", mnuPltDes.Checked)
    End Sub

    Public Sub mnuPltGVectors_Click(sender As Object, e As EventArgs) Handles mnuPltGVectors.Click
        If mnuPltGVectors.Checked Then
            mnuPltGVectors.Checked = False
        Else
            mnuPltGVectors.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotGVect", mnuPltGVectors.Checked)
    End Sub

    Public Sub mnuPltNum_Click(sender As Object, e As EventArgs) Handles mnuPltNum.Click
        ' Turning point numbers on turns PIDs off, and the PID handler does the reverse. If both
        ' are still on, as their defaults allow, OnPaint draws only the numbers.
        If mnuPltNum.Checked Then
            mnuPltNum.Checked = False
        Else
            mnuPltNum.Checked = True
            mnuPltPID.Checked = False
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotNum", mnuPltNum.Checked)
    End Sub

    Public Sub mnuPltPID_Click(sender As Object, e As EventArgs) Handles mnuPltPID.Click
        If mnuPltPID.Checked Then
            mnuPltPID.Checked = False
        Else
            mnuPltPID.Checked = True
            mnuPltNum.Checked = False
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotPid", mnuPltPID.Checked)
    End Sub

    Public Sub mnuPltTitle_Click(sender As Object, e As EventArgs) Handles mnuPltTitle.Click
        If mnuPltTitle.Checked Then
            mnuPltTitle.Checked = False
        Else
            mnuPltTitle.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, Me.Name,
                    "PlotTitle", mnuPltTitle.Checked)
    End Sub

    Public Sub mnuPrintView_Click(sender As Object, e As EventArgs) Handles mnuPrintView.Click
        ' Create a new PrinterSettings instance
        Dim ps As New System.Drawing.Printing.PrinterSettings

        ' Manually set the Landscape property to True
        ps.DefaultPageSettings.Landscape = True

        ' Manually set the Margins (optional)
        ps.DefaultPageSettings.Margins.Left = 50
        ' Margins are in hundredths of an inch, so 50 gives half an inch on each side.
        ps.DefaultPageSettings.Margins.Top = 50
        ps.DefaultPageSettings.Margins.Bottom = 50
        ps.DefaultPageSettings.Margins.Right = 50

        ' Set the PrinterSettings on the PrintDialog control
        frmMain.PD1.PrinterSettings = ps

        ' Show the PrintDialog
        If frmMain.PD1.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' Hiding the menu keeps it out of the printed image. Print errors are caught and shown,
        ' and Finally puts the menu back either way.
        Try
            ' hide the menu while the form is printed
            MainMenu1.Visible = False

            ' The settings chosen in the dialog, landscape unless the user changed it, go to the
            ' form printer.
            PrintForm1.PrinterSettings = frmMain.PD1.PrinterSettings
            PrintForm1.Print()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Print")
        Finally
            MainMenu1.Visible = True
        End Try
    End Sub

    Public Sub mnuZoomIn_Click(sender As Object, e As EventArgs) Handles mnuZoomIn.Click
        Dim H As Double
        Dim w As Double

        w = m_URect.Width
        H = m_URect.Height

        ' Zoom in keeps the centre at m_ZoomX/m_ZoomY and halves the scale and both view sizes, up
        ' to level 14. For example, a view 20000 units wide at m_Res 10 becomes 10000 units wide
        ' at m_Res 5.
        If m_ZF < 14 Then
            m_ZF += 1
            m_Res /= 2
            w = (w / 2)
            H = (H / 2)
            m_URect = New System.Drawing.RectangleF(CType(m_ZoomX - (w / 2), Single), CType(m_ZoomY + (H / 2), Single), CType(w, Single), CType(H, Single))
            Refresh()
        End If
    End Sub

    Public Sub mnuZoomOut_Click(sender As Object, e As EventArgs) Handles mnuZoomOut.Click
        Dim H As Double
        Dim w As Double

        w = m_URect.Width
        H = m_URect.Height

        ' Zoom out doubles them, but never goes below level 1 or past m_MaxZoom, the level that
        ' fits the whole project.
        If m_ZF > 1 And m_ZF > m_MaxZoom Then
            m_ZF -= 1
            m_Res *= 2
            w = w * 2
            H = H * 2
            m_URect = New System.Drawing.RectangleF(CType(m_ZoomX - (w / 2), Single), CType(m_ZoomY + (H / 2), Single), CType(w, Single), CType(H, Single))
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' ErrMsg is set only when the coordinate file is missing. Runtime errors go to the handler,
    ''' which logs them but leaves ErrMsg empty, so callers treat those cases as success with
    ''' whatever was read.
    ''' </summary>
    Private Sub LoadPlotFile(ByRef ErrMsg As String)
        'opens the utm file and reads a fixed length file into arrays
        'indexed by point number, keeping the range of point numbers in use.
        Dim pt, I As Short
        Dim J As Short
        Dim TempStr As String = ""

        On Error GoTo DiaErr1

        'get low and high limit line numbers
        LowPt = 10000 : HighPt = 0
        ErrMsg = ""
        J = FreeFile()
        If Not File.Exists(gblAppDataFolder & "UTMCoords.dat") Then
            ErrMsg = "File not found!"
            Exit Sub
        End If

        'clear arrays
        Array.Clear(blnLndMk, 0, blnLndMk.Length)
        Array.Clear(Des, 0, Des.Length)
        Array.Clear(Pid, 0, Pid.Length)
        Array.Clear(East, 0, East.Length)
        Array.Clear(North, 0, North.Length)
        ReDim CityN(0)
        ReDim CityE(0)
        ReDim CityName(0)
        Array.Clear(H, 0, H.Length)
        Array.Clear(V, 0, V.Length)

        FileOpen(J, gblAppDataFolder & "UTMCoords.dat", OpenMode.Input)

        While Not EOF(J)
            TempStr = LineInput(J)
            ' Record columns: 1-5 point number, 6-13 northing, 15-22 easting, 24-53 designation,
            ' 55 and 57 single codes kept in H and V, 59 "L" for a landmark, 61-66 PID. A repeated
            ' point number overwrites the earlier line. pt is Short, so a number above 32767
            ' raises an overflow that ends the load in the handler.
            pt = Val(Microsoft.VisualBasic.Left(TempStr, 5))
            If pt < LowPt Then LowPt = pt
            If pt > HighPt Then HighPt = pt

            North(pt) = Val(Mid(TempStr, 6, 8))
            East(pt) = Val(Mid(TempStr, 15, 8))
            Des(pt) = Trim(Mid(TempStr, 24, 30))
            H(pt) = Trim(Mid(TempStr, 55, 1))
            V(pt) = Trim(Mid(TempStr, 57, 1))
            ' blnLndMk was cleared above, so only records marked "L" are true.
            If Mid(TempStr, 59, 1) = "L" Then blnLndMk(pt) = True
            Pid(pt) = Trim(Mid(TempStr, 61, 6))
        End While

        FileClose(J)

        'open cities file to get lat-lonmnum cities
        FileOpen(J, gblAppDataFolder & "UTMCities.dat", OpenMode.Input)
        While Not EOF(J)
            TempStr = LineInput(J)
            ' pt carries on from the last point number read, so cities fill the slots after it and
            ' the city arrays grow to that size; lower slots stay zero and OnPaint skips them. For
            ' example, if the last record was point 120, the first city goes into slot 121.
            pt += 1

            'redimension city array
            ReDim Preserve CityN(pt)
            ReDim Preserve CityE(pt)
            ReDim Preserve CityName(pt)
            CityN(pt) = Val(Mid(TempStr, 6, 8))
            CityE(pt) = Val(Mid(TempStr, 15, 8))
            CityName(pt) = Trim(Mid(TempStr, 24))

        End While

        FileClose(J)

        Exit Sub
DiaErr1:
        FileClose()
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name, "LoadPlotFile")
    End Sub

    ''' <summary>
    ''' Draws a cross and degree-minute-second labels at the four corners of the project's
    ''' latitude/longitude limits, each moved inward to a whole tick interval. HighNorth and LowEast
    ''' are the view's top northing and left easting, used to place the crosses on screen.
    ''' </summary>
    Public Sub PlotLatLonTicks(HighNorth As Double, LowEast As Double, e As System.Windows.Forms.PaintEventArgs)

        'draws crosses at Latitude and Longitude ticks that fall within the display
        'to do this, lat and lon ranges will be found for the project.
        'once these are determined, the tick interval will be determined and the
        'ranges will be rounded to the nearest even interval (to act as a buffer.)
        Dim Temp As String = ""
        Dim TickE(9999) As Double
        Dim TickN(9999) As Double
        Dim P As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim F10 As New System.Drawing.Font("Courier New", CSng("10"))

        'get extents of current plot
        Dim HighYs As Integer
        Dim HighXs As Integer
        Dim IntervalSec As Short
        Dim LowYs As Integer
        Dim LowXs As Integer
        Dim RangeSec As Integer
        Dim LowYd, LowXd, HighYd, HighXd, LowYr As Double
        Dim LonTicks(4) As Double
        Dim LatTicks(4) As Double
        Dim SynRec As Rectangle
        Dim SF As System.Drawing.StringFormat
        Dim strCornerLat As String = ""
        Dim strCornerLon As String = ""
        Dim TempSize As SizeF
        Dim Conv, ScaleF As Double
        Dim Tlon, Tlat As Double
        Dim UTMZone As Short
        Dim x1 As Single
        Dim y1 As Single
        Dim ZoneStr As String = ""
        Dim x As Short

        ' GetLatLonLimits supplies the limits in decimal degrees. The UTM zone is taken from the
        ' first tick latitude and used for all four corner conversions.
        GetLatLonLimits(DesFile, LowYd, LowXd, HighYd, HighXd, LowYr, strCornerLat, strCornerLon, TickE, TickN)

        Tlat = DegToRad(TickN(0))
        UTMConst(ZoneStr, Tlat, UTMZone)

        ' The limits are converted to whole arcseconds so the interval arithmetic below can use
        ' integer Mod.
        LowYs = CInt(LowYd * 3600)
        HighYs = CInt(HighYd * 3600)
        LowXs = CInt(LowXd * 3600)
        HighXs = CInt(HighXd * 3600)

        'determine interval seconds depending on plot range
        'if plot is small then lat long crosses will be closer together
        If HighYs - LowYs < HighXs - LowXs Then
            RangeSec = HighYs - LowYs
        Else
            RangeSec = HighXs - LowXs
        End If

        Select Case RangeSec
            Case Is < 5
                IntervalSec = 1
            Case 5 To 15
                IntervalSec = 2
            Case 15 To 59
                IntervalSec = 15
            Case 60 To 149
                IntervalSec = 60
            Case 150 To 449
                IntervalSec = 150
            Case Else
                IntervalSec = 450
        End Select


        'round range to nearest even second rounded up
        If IntervalSec > 1 Then
            LowYs = LowYs + IntervalSec
            LowYs = LowYs - (LowYs Mod IntervalSec)
            LowXs = LowXs + IntervalSec
            LowXs = LowXs - (LowXs Mod IntervalSec)
            HighYs = HighYs - (HighYs Mod IntervalSec)
            HighXs = HighXs - (HighXs Mod IntervalSec)
        End If

        LowYd = LowYs / 3600
        LowXd = LowXs / 3600
        HighYd = HighYs / 3600
        HighXd = HighXs / 3600

        'convert longitude and latitude crossings to grid coords and save in arrays

        'high latitude, high longitude
        Tlat = DegToRad(HighYd)
        Tlon = DegToRad(HighXd)
        ' For each corner, GPPCTM returns the grid northing into LatTicks and the easting into
        ' LonTicks in the chosen zone.
        GPPCTM(ZoneStr, Tlat, Tlon, LatTicks(1), LonTicks(1), Conv, ScaleF)

        'high latitude, low longitude
        Tlat = DegToRad(HighYd)
        Tlon = DegToRad(LowXd)
        GPPCTM(ZoneStr, Tlat, Tlon, LatTicks(2), LonTicks(2), Conv, ScaleF)

        'low latitude, high longitude
        Tlat = DegToRad(LowYd)
        Tlon = DegToRad(HighXd)
        GPPCTM(ZoneStr, Tlat, Tlon, LatTicks(3), LonTicks(3), Conv, ScaleF)

        'low latitude, low longitude
        Tlat = DegToRad(LowYd)
        Tlon = DegToRad(LowXd)
        GPPCTM(ZoneStr, Tlat, Tlon, LatTicks(4), LonTicks(4), Conv, ScaleF)

        'now plot ticks that will fall within current bounds

        For x = 1 To 4
            ' A corner is drawn only when both grid values are positive and the scale is known. It
            ' maps to the screen the same way as the points: easting 501000 with LowEast 500000
            ' and m_Res 10 lands at x 100.
            If LatTicks(x) > 0 And LonTicks(x) > 0 And m_Res > 0 Then

                x1 = CSng((LonTicks(x) - LowEast) / m_Res)
                y1 = CSng((HighNorth - LatTicks(x)) / m_Res)

                'draw cross
                e.Graphics.DrawLine(P, x1 - 5, y1, x1 + 5, y1)
                e.Graphics.DrawLine(P, x1, y1 - 5, x1, y1 + 5)
            End If
        Next

        For x = 1 To 4
            If LatTicks(x) > 0 And LonTicks(x) > 0 And m_Res > 0 Then

                x1 = CSng((LonTicks(x) - LowEast) / m_Res)
                y1 = CSng((HighNorth - LatTicks(x)) / m_Res)

                'latitude label
                If x < 3 Then
                    Tlat = DegToRad(HighYd)
                    RadToDMS(Tlat, Temp, 5, 0, True, False)
                Else
                    Tlat = DegToRad(LowYd)
                    RadToDMS(Tlat, Temp, 5, 0, True, False)
                End If
                TempSize = e.Graphics.MeasureString(Temp, F10)
                SynRec = New Rectangle(x1 + 4, y1 - 15, TempSize.Width, TempSize.Height)
                SF = New System.Drawing.StringFormat
                SF.Alignment = System.Drawing.StringAlignment.Near
                e.Graphics.DrawString(Temp, F10, System.Drawing.Brushes.Black, SynRec, SF)

                'longitude label
                If x = 1 Or x = 3 Then
                    Tlon = DegToRad(HighXd)
                    RadToDMS(Tlon, Temp, 5, 0, True, True)
                Else
                    Tlon = DegToRad(LowXd)
                    RadToDMS(Tlon, Temp, 5, 0, True, True)
                End If

                TempSize = e.Graphics.MeasureString(Temp, F10)
                SynRec = New Rectangle(x1 + 4, y1, TempSize.Width, TempSize.Height)
                SF = New System.Drawing.StringFormat
                SF.Alignment = System.Drawing.StringAlignment.Near
                e.Graphics.DrawString(Temp, F10, System.Drawing.Brushes.Black, SynRec, SF)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Snaps a screen position to the nearest point within 500 grid units, measured in a straight
    ''' line in grid coordinates; on a tie the lower point number is kept. Point is left unchanged
    ''' when nothing is that close or when the position is (0, 0), so callers passing (0, 0) keep
    ''' the current pick.
    ''' </summary>
    Private Sub FindClosestPt(ByRef ApproxX As Single, ByRef ApproxY As Single, ByRef Point As Short)

        'FIND POINT NEAREST THAT POINTED TO.
        'NEED TO IGNORE POINTS WITH INVALID COORDINATES
        Dim E As Double
        Dim N As Double

        On Error GoTo DiaErr1

        If ApproxX = 0 And ApproxY = 0 Then Exit Sub
        ScrXYToUTM(ApproxX, ApproxY, N, E)

        'find closest point in array to approximate coordinates passed
        Dim dDeltaEast As Double
        Dim dDeltaNorth As Double
        Dim dDistFromCoords As Double
        Dim dDistFromClosetPoint As Double = 500
        Dim I As Short
        For I = LowPt To HighPt
            If North(I) > 0 And East(I) > 0 Then
                dDeltaNorth = North(I) - N
                dDeltaEast = East(I) - E
                dDistFromCoords = Math.Sqrt((dDeltaNorth ^ 2) + (dDeltaEast ^ 2))
                If dDistFromCoords < dDistFromClosetPoint Then
                    dDistFromClosetPoint = dDistFromCoords
                    Point = I
                End If
            End If
        Next I

        Exit Sub
DiaErr1:
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, "FindColsestPt")
    End Sub

    ''' <summary>
    ''' Redraws the whole plot on each paint. On an initial pass it reloads the data and fits the
    ''' view, then draws the title, grid ticks, cities, point symbols and labels, and vector lines,
    ''' and finally shows the view centre in the title bar. The pens, brush and fonts go through
    ''' DisposeAll before each return.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        MyBase.OnPaint(e)
        On Error Resume Next

        Dim BlackMapPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim BluePen As New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
        Dim RedPen As New System.Drawing.Pen(System.Drawing.Color.Red, 1)
        Dim PinkPen As New System.Drawing.Pen(System.Drawing.Color.Pink, 1)
        Dim GreenPen3 As New System.Drawing.Pen(System.Drawing.Color.Purple, 1)
        Dim PlotCities As Boolean
        Dim PlotNum As Boolean
        Dim PlotDes As Boolean
        Dim PlotPid As Boolean
        Dim URect As Rectangle
        Dim Brush1 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim Font7 As New System.Drawing.Font("Courier New", CSng("8"))
        Dim Font10 As New System.Drawing.Font("Courier New", CSng("10"))
        Dim Font12 As New System.Drawing.Font("Courier New", CSng("12"))
        Dim SF As New System.Drawing.StringFormat
        Dim Mile As Double

        Dim Temp As String = ""
        Dim NorthOffset As Short
        Dim MaxE, MaxN As Double
        Dim CityNo As Short
        Dim TempStr As String = ""
        Dim MinE, MinN As Double
        Dim I As Short
        Dim SR As Rectangle
        Dim Str14 As String = ""
        Dim strUTMDir As String = Path.GetDirectoryName(DesFile) & "\"
        Dim TempSize As SizeF
        Dim Temp2 As String = ""
        Dim X1, X2 As Single
        Dim Y1, Y2 As Single
        Dim EastOffset As Short


        On Error GoTo DiaErr1

        If mnuPltNum.Checked Then
            PlotNum = True
        Else
            PlotNum = False
        End If
        If mnuPltPID.Checked Then
            PlotPid = True
        Else
            PlotPid = False
        End If
        If mnuPltDes.Checked Then
            PlotDes = True
        Else
            PlotDes = False
        End If
        If mnuPlotCities.Checked Then
            PlotCities = True
        Else
            PlotCities = False
        End If

        ' A PlotRatio of zero means no paint has run yet, so the view must be built.
        If PlotRatio = 0 Then m_blnInitial = True

        'this program always fills client area of screen with plot window
        If blnPrintProj Then
            URect = m_CRect
        Else
            URect = Me.ClientRectangle
        End If

        ' The top 24 pixels are left out of the drawing area, the same offset MouseUp uses when
        ' fitting a drag box.
        URect.Height = URect.Height - 24
        URect.Y = URect.Top + 24

        '     maintains the user specified aspect ratio for the plot
        PlotRatio = URect.Height / URect.Width


        'initialize or load file depending on program state
        If m_blnInitial Then
            'first time being loaded
            'clear arrays
            Array.Clear(blnLndMk, 0, blnLndMk.Length)
            Array.Clear(Pid, 0, Pid.Length)
            Array.Clear(East, 0, East.Length)
            Array.Clear(H, 0, H.Length)
            Array.Clear(North, 0, North.Length)
            Array.Clear(V, 0, V.Length)

            'loads plot file
            LoadPlotFile(Temp)
            If Temp <> "" Then
                m_blnInitial = False
                MsgBox(Temp, , "Load Plot File")
                DisposeAll(BlackMapPen, BluePen, RedPen, PinkPen, GreenPen3, Brush1, Font7, Font10, Font12, SF)
                Exit Sub
            End If
            Me.BackColor = Color.White
            Me.ForeColor = Color.Black

            'initialize min max values
            MinN = 10000000
            MinE = 10000000
            MaxN = 0
            MaxE = 0
            For I = LowPt To HighPt
                If North(I) <> 0 Then
                    If North(I) > MaxN Then MaxN = North(I)
                    If North(I) < MinN Then MinN = North(I)
                    If East(I) > MaxE Then MaxE = East(I)
                    If East(I) < MinE Then MinE = East(I)
                End If
            Next I

            If PlotCities Then
                For CityNo = LBound(CityN) To UBound(CityN)
                    If CityN(CityNo) > 0 And CityE(CityNo) > 0 Then
                        If CityN(CityNo) > MaxN Then MaxN = CityN(CityNo)
                        If CityN(CityNo) < MinN Then MinN = CityN(CityNo)
                        If CityE(CityNo) > MaxE Then MaxE = CityE(CityNo)
                        If CityE(CityNo) < MinE Then MinE = CityE(CityNo)
                    End If
                Next CityNo
            End If

            'use the range to determine the screen scale factor
            'establish central coordinates
            m_ZoomX = (MinE + MaxE) / 2
            m_ZoomY = (MinN + MaxN) / 2
            MaxN = MaxN - MinN
            Mile = MaxE - MinE
            ' The larger span, judged against the drawing area's shape, sets the width. For
            ' example, spans of 10000 east and 8000 north in a 0.6 area give 10000 × 0.6 = 6000 <
            ' 8000, so the width becomes 8000 / 0.6 ≈ 13333 and the height stays 8000.
            If Mile * PlotRatio < MaxN Then
                Mile = MaxN / PlotRatio
            Else
                MaxN = Mile * PlotRatio
            End If

            If Mile > 0 And URect.Width > 0 Then
                ' m_Res makes that width plus 10% fill the pixel width: 13333 over 1000 pixels
                ' gives about 14.67. Mile then grows by the same 10% so the view rectangle's width
                ' equals pixels × m_Res.
                m_Res = Mile / URect.Width * 1.1    'm_Res is in UTM units/ pixel
            End If

            'extend the bottom and right of project by 10% of project
            'dimensions
            Mile *= 1.1
            MaxN *= 1.1
            ' MinE and MinN become the view's left easting and top northing, centred on the
            ' project.
            MinE = m_ZoomX - (Mile / 2)
            MinN = m_ZoomY + (MaxN / 2)
            m_URect = New System.Drawing.RectangleF(CType(MinE, Single), CType(MinN, Single), CType(Mile, Single), CType(MaxN, Single))

            ' This is the same table MouseUp uses, applied to the full-project width: 14667 falls
            ' between 10240 and 20480, giving level 6. Starting at m_MaxZoom means zoom out can
            ' never show more than this fit.
            If Mile > 327680 Then m_MaxZoom = 1
            If Mile < 327680 And Mile > 163840 Then m_MaxZoom = 2
            If Mile < 163840 And Mile > 81920 Then m_MaxZoom = 3
            If Mile < 81920 And Mile > 40960 Then m_MaxZoom = 4
            If Mile < 40960 And Mile > 20480 Then m_MaxZoom = 5
            If Mile < 20480 And Mile > 10240 Then m_MaxZoom = 6
            If Mile < 10240 And Mile > 5120 Then m_MaxZoom = 7
            If Mile < 5120 And Mile > 2560 Then m_MaxZoom = 8
            If Mile < 2560 And Mile > 1280 Then m_MaxZoom = 9
            If Mile < 1280 And Mile > 640 Then m_MaxZoom = 10
            If Mile < 640 And Mile > 320 Then m_MaxZoom = 11
            If Mile < 320 And Mile > 160 Then m_MaxZoom = 12
            If Mile < 160 And Mile > 80 Then m_MaxZoom = 13
            If Mile < 80 Then m_MaxZoom = 14   'max res is 25ft/pixel

            m_ZF = m_MaxZoom


            'now load lat-long vector arrays
            If Not File.Exists(GPSFile) Then

                If File.Exists(strUTMDir & "gfile") Then
                    GPSFile = strUTMDir & "gfile"
                ElseIf File.Exists(strUTMDir & "fnl.gfl") Then
                    GPSFile = strUTMDir & "fnl.gfl"
                ElseIf File.Exists(strUTMDir & "final.gfl") Then
                    GPSFile = strUTMDir & "final.gfl"
                ElseIf File.Exists(strUTMDir & "final.gfile") Then
                    GPSFile = strUTMDir & "final.gfile"
                ElseIf File.Exists(strUTMDir & "network-final.gfile") Then
                    GPSFile = strUTMDir & "network-final.gfile"
                End If

            End If

            If File.Exists(GPSFile) Then
                'load the g-file vectors as pairs of point numbers
                Call FTA(GPSFile, GVectors, Temp2, Temp, False)

                ' Only lines starting with "C" or "F" are kept. Columns 2-5 and 6-9 hold two point
                ' numbers, rewritten with the smaller first so a vector recorded in either
                ' direction gives the same string; "C00120005" becomes "0005 0012". Other lines
                ' are blanked before the array goes to RemDupsAndBlanksInArray.
                For CityNo = LBound(GVectors) To UBound(GVectors)
                    If Microsoft.VisualBasic.Left(GVectors(CityNo), 1) = "C" Or Microsoft.VisualBasic.Left(GVectors(CityNo), 1) = "F" Then
                        If Val(Mid(GVectors(CityNo), 2, 4)) < Val(Mid(GVectors(CityNo), 6, 4)) Then
                            GVectors(CityNo) = Mid(GVectors(CityNo), 2, 4) & " " & Mid(GVectors(CityNo), 6, 4)
                        Else
                            GVectors(CityNo) = Mid(GVectors(CityNo), 6, 4) & " " & Mid(GVectors(CityNo), 2, 4)
                        End If
                    Else
                        GVectors(CityNo) = ""
                    End If
                Next CityNo
                RemDupsAndBlanksInArray(GVectors, True, False)

            End If

            m_blnInitial = False
        Else
            ' Later paints reuse the stored view, taking the left easting and top northing from
            ' m_URect.
            MinE = m_URect.Left
            MinN = m_URect.Top
        End If

        'custom title
        If mnuPltTitle.Checked Then
            ' The title is centred horizontally and placed at the drawing-area height less 30
            ' pixels.
            X2 = URect.Width \ 2
            Y2 = URect.Height - 30
            TempSize = New SizeF
            TempSize = e.Graphics.MeasureString(gblProjTitle, Font12)
            SR = New Rectangle(X2 - (CLng(TempSize.Width) \ 2), Y2, TempSize.Width + 1, TempSize.Height)
            SF = New System.Drawing.StringFormat
            SF.Alignment = System.Drawing.StringAlignment.Center
            e.Graphics.DrawString(gblProjTitle, Font12, System.Drawing.Brushes.Black, SR, SF)
        End If

        If mnuPlotGridTks.Checked Then
            ' MinN and MinE here are the view's top northing and left easting, not minimums.
            Call PlotLatLonTicks(MinN, MinE, e)
        End If

        'first draw all the city locations on the plot
        If PlotCities Then
            For CityNo = LBound(CityN) To UBound(CityN)
                If CityName(CityNo) <> "" Then
                    'convert city coords to scr coords
                    UTMToScrXY(CityN(CityNo), CityE(CityNo), X1, Y1)

                    'draw the text
                    If X1 > 0 And Y1 > 0 Then
                        TempSize = New SizeF
                        TempSize = e.Graphics.MeasureString(CityName(CityNo).ToString, Font12)
                        SR = New Rectangle(X1, Y1, TempSize.Width + 1, TempSize.Height)
                        SF = New System.Drawing.StringFormat
                        SF.Alignment = System.Drawing.StringAlignment.Center
                        e.Graphics.DrawString(CityName(CityNo).ToString, Font12, System.Drawing.Brushes.Green, SR, SF)
                    End If
                End If
            Next
        End If

        'now draw each symbol, and point texts
        For I = LowPt To HighPt
            ' A point is drawn only when both coordinates are above 0.01. Its screen position is x
            ' = (east − left)/m_Res and y = (top − north)/m_Res; northing 4499500 with top 4500000
            ' and m_Res 10 gives y 50. The 10-pixel box SR centred there is reused by the symbols.
            If North(I) > 0.01 And East(I) > 0.01 Then

                'convert each easting and northing to screen coords
                X1 = CSng((East(I) - MinE) / m_Res)
                Y1 = CSng((MinN - North(I)) / m_Res)

                SR = New Rectangle(X1 - 5, Y1 - 5, 10, 10)

                'plot monuments with physical disturbance
                If H(I) <> "" And H(I) <> "X" And H(I) <> "W" And Not blnLndMk(I) And H(I) <> "4" Then
                    Select Case H(I)
                        Case "A", "0", "N"
                            'monument set attached
                            e.Graphics.DrawLine(PinkPen, X1 - 5, Y1 + 3, X1, Y1 - 5)
                            e.Graphics.DrawLine(PinkPen, X1, Y1 - 5, X1 + 5, Y1 + 3)
                            e.Graphics.DrawLine(PinkPen, X1 + 5, Y1 + 3, X1 - 5, Y1 + 3)
                        Case "1"
                            'monument screwed to bedrock
                            e.Graphics.DrawLine(BluePen, X1 - 5, Y1 + 3, X1, Y1 - 5)
                            e.Graphics.DrawLine(BluePen, X1, Y1 - 5, X1 + 5, Y1 + 3)
                            e.Graphics.DrawLine(BluePen, X1 + 5, Y1 + 3, X1 - 5, Y1 + 3)
                        Case "2"
                            'monument in lowercase t
                            e.Graphics.DrawLine(RedPen, X1 - 5, Y1 + 3, X1, Y1 - 5)
                            e.Graphics.DrawLine(RedPen, X1, Y1 - 5, X1 + 5, Y1 + 3)
                            e.Graphics.DrawLine(RedPen, X1 + 5, Y1 + 3, X1 - 5, Y1 + 3)
                        Case "3"
                            'unattached monument subject to removal
                            e.Graphics.DrawLine(BlackMapPen, X1 - 5, Y1 + 3, X1, Y1 - 5)
                            e.Graphics.DrawLine(BlackMapPen, X1, Y1 - 5, X1 + 5, Y1 + 3)
                            e.Graphics.DrawLine(BlackMapPen, X1 + 5, Y1 + 3, X1 - 5, Y1 + 3)
                    End Select
                End If

                'plot point symbols
                If blnLndMk(I) Then
                    e.Graphics.DrawEllipse(BlackMapPen, SR)
                ElseIf Trim(RemNull(V(I))) <> "" Then
                    Select Case V(I)
                        Case "1"
                            e.Graphics.DrawRectangle(BluePen, SR)
                        Case "2"
                            e.Graphics.DrawRectangle(RedPen, SR)
                        Case "3", "P", "?"
                            e.Graphics.DrawRectangle(BlackMapPen, SR)
                    End Select
                ElseIf Trim(RemNull(V(I))) = "" Then
                    If H(I) = "" Or H(I) = "W" Or H(I) = "X" Or H(I) = "4" Then
                        e.Graphics.DrawLine(BlackMapPen, X1 - 5, Y1 - 5, X1 + 5, Y1 + 5)
                        e.Graphics.DrawLine(BlackMapPen, X1 - 5, Y1 + 5, X1 + 5, Y1 - 5)
                    End If
                End If

                'write selected options
                If PlotNum Then
                    'draw the point number
                    TempSize = New SizeF
                    ' The number or PID is written 20 pixels above and just right of the symbol;
                    ' the designation goes below it.
                    TempSize = e.Graphics.MeasureString(I.ToString, Font7)
                    SR = New Rectangle(X1 + 4, Y1 - 20, TempSize.Width + 1, TempSize.Height)
                    SF = New System.Drawing.StringFormat
                    SF.Alignment = System.Drawing.StringAlignment.Near
                    e.Graphics.DrawString(I.ToString, Font7, System.Drawing.Brushes.Black, SR, SF)

                ElseIf PlotPid Then
                    'draw the pid
                    TempSize = New SizeF
                    TempSize = e.Graphics.MeasureString(Pid(I).ToString, Font7)
                    SR = New Rectangle(X1 + 4, Y1 - 20, TempSize.Width + 1, TempSize.Height)
                    SF = New System.Drawing.StringFormat
                    SF.Alignment = System.Drawing.StringAlignment.Near
                    e.Graphics.DrawString(Pid(I).ToString, Font7, System.Drawing.Brushes.Black, SR, SF)
                End If

                If PlotDes Then
                    'draw the designation
                    TempSize = New SizeF
                    TempSize = e.Graphics.MeasureString(Des(I).ToString, Font7)
                    SR = New Rectangle(X1 + 4, Y1 + 4, TempSize.Width + 1, TempSize.Height)
                    SF = New System.Drawing.StringFormat
                    SF.Alignment = System.Drawing.StringAlignment.Near
                    e.Graphics.DrawString(Des(I).ToString, Font7, System.Drawing.Brushes.Black, SR, SF)
                End If

            End If


        Next I

        'next draw each link in the g-file
        If File.Exists(GPSFile) And mnuPltGVectors.Checked Then
            ' Each pair is drawn as a line between its two points' screen positions; NorthOffset
            ' receives the first point number and EastOffset the second. An entry equal to the one
            ' before it is skipped, so adjacent repeats are drawn only once.
            For CityNo = LBound(GVectors) To UBound(GVectors)
                If GVectors(CityNo) <> TempStr Then
                    NorthOffset = Val(Microsoft.VisualBasic.Left(GVectors(CityNo), 4))
                    EastOffset = Val(Mid(GVectors(CityNo), 6, 4))
                    X1 = CSng((East(NorthOffset) - MinE) / m_Res)
                    Y1 = CSng((MinN - North(NorthOffset)) / m_Res)
                    X2 = CSng((East(EastOffset) - MinE) / m_Res)
                    Y2 = CSng((MinN - North(EastOffset)) / m_Res)
                    e.Graphics.DrawLine(BlackMapPen, X1, Y1, X2, Y2)
                End If
                TempStr = GVectors(CityNo)
            Next CityNo
        End If

        ' The title bar shows the view centre: the top less half the height and the left plus half
        ' the width, using integer division on the rounded sizes.
        Me.Text = "North = " & (m_URect.Top - (CLng(m_URect.Height) \ 2)).ToString("##,###,###") &
              "  East = " & (m_URect.Left + (CLng(m_URect.Width) \ 2)).ToString("##,###,###") &
              "  Zoom factor=" & Str(m_ZF)

        DisposeAll(BlackMapPen, BluePen, RedPen, PinkPen, GreenPen3, Brush1, Font7, Font10, Font12, SF)
        Exit Sub
DiaErr1:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Err.Description, , "Plot")
        Call SaveErrorInfo(Err.Description, Temp, Me.Name, "OnPaint")
        DisposeAll(BlackMapPen, BluePen, RedPen, PinkPen, GreenPen3, Brush1, Font7, Font10, Font12, SF)


    End Sub

    ''' <summary>
    ''' DisposeAll takes any number of disposables and skips Nothing, so callers can pass objects
    ''' that were never created.
    ''' </summary>
    Private Sub DisposeAll(ParamArray items() As IDisposable)
        For Each item As IDisposable In items
            If item IsNot Nothing Then item.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' For example, with top 4500000, left 500000 and m_Res 10, pixel (100, 50) is northing
    ''' 4499500, easting 501000. Single arguments from callers are rounded to Integer on the way in.
    ''' </summary>
    Private Sub ScrXYToUTM(X As Integer, Y As Integer, ByRef UTMNorth As Double, ByRef UTMEast As Double)

        UTMNorth = m_URect.Y - (Y * m_Res)
        UTMEast = m_URect.X + (X * m_Res)

    End Sub

    ''' <summary>
    ''' This is the reverse of ScrXYToUTM, rounded to whole pixels; dividing by −m_Res turns
    ''' northings below the top edge into positive y. When there is no scale yet it returns (0, 0).
    ''' </summary>
    Private Sub UTMToScrXY(UTMNorth As Double, UTMEast As Double, ByRef X As Integer, ByRef Y As Integer)

        'calculate the screen point (X,Y) from real world coordinates
        If m_Res > 0 Then
            X = CInt((UTMEast - m_URect.X) / m_Res)
            Y = CInt((UTMNorth - m_URect.Y) / -m_Res)
        Else
            X = 0
            Y = 0
        End If
    End Sub

    Private Sub frmPlot_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim H As Double
        Dim w As Double
        Dim X As Double = e.X
        Dim Y As Double = e.Y
        ' The grid point under the cursor becomes the new centre, so it moves to the middle of the
        ' window as the scale changes.
        m_ZoomX = m_URect.X + (X * m_Res)
        m_ZoomY = m_URect.Y - (Y * m_Res)

        'e.Delta reveals the vertical wheel movement
        w = m_URect.Width
        H = m_URect.Height

        ' A Delta above 1 zooms in with the same halving as the zoom-in menu. Any other Delta,
        ' including 0, zooms out under the zoom-out limits. Refresh runs in every case.
        If e.Delta > 1 Then
            'zoom in
            If m_ZF < 14 Then
                m_ZF += 1
                m_Res /= 2
                w = (w / 2)
                H = (H / 2)
                m_URect = New System.Drawing.RectangleF(CType(m_ZoomX - (w / 2), Single), CType(m_ZoomY + (H / 2), Single), CType(w, Single), CType(H, Single))
            End If

        Else
            'zoom out
            If m_ZF > 1 And m_ZF > m_MaxZoom Then
                m_ZF -= 1
                m_Res *= 2
                w = w * 2
                H = H * 2
                m_URect = New System.Drawing.RectangleF(CType(m_ZoomX - (w / 2), Single), CType(m_ZoomY + (H / 2), Single), CType(w, Single), CType(H, Single))
            End If
        End If

        Refresh()
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        On Error GoTo DiaErr1
        Dim ErrMsg As String = ""
        Dim fileNo1 As Short
        Dim Temp As String = ""
        Dim I As Short

        ' Both context-menu handlers ignore clicks when no point is picked and choose the action
        ' by the item's text.
        If SnapPt = 0 Then Exit Sub

        Select Case e.ClickedItem.ToString
            Case "Edit"
                frmMain.EditDescription(SnapPt)
            Case "D-Sheet"
                'read record of selected point
                ReadRecord(DesFile, I, SnapPt)
                fileNo1 = FreeFile()
                FileOpen(fileNo1, gblAppDataFolder & "temp.$$$", OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                If Trim(Desc.Pid) = "" Then
                    Temp = Space(6)
                    Call ExportDsdata(Temp, 0, fileNo1, ErrMsg)
                Else
                    Call ExportDsdata(Desc.Pid, 0, fileNo1, ErrMsg)
                End If

                FileClose(fileNo1)
                If ErrMsg <> "" Then GoTo DiaErr1
                ViewFile(gblAppDataFolder & "temp.$$$", True, 0, ("Preliminary Datasheet for " & Desc.Pid), "N", False, False, False, "txt")
            Case "GPPC"
                With frmGPPC
                    .Show()
                    .cboSource.Focus()
                    ' Format pads the point number to four digits, so 12 becomes "0012".
                    .cboSource.Text = Format(SnapPt, "0000")
                    SendKeys.Send("{tab}")
                End With
            Case "Inverse"
                ' Unlike mnuInverse_Click, no snap is tried; SnapPt from the right-click is the
                ' start point.
                Inversing = True
                InvFromPt = SnapPt
            Case "Delete"
                ' Hiding the menu first keeps it from covering the confirmation box.
                ContextMenuStrip1.Hide()
                'delete and compress file
                If MsgBox("Warning-this will delete " & Des(SnapPt) & " from the .des file." & vbCrLf &
                    "Continue?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle),
                          "Delete Description") = MsgBoxResult.No Then Exit Sub
                ' Delete runs as a chain: remove the record, compress, rebuild the coordinate
                ' file, then reload the arrays. Any non-empty ErrMsg stops the chain at the
                ' handler, which shows and logs the message.
                DeleteRecord(DesFile, SnapPt, ErrMsg)
                If ErrMsg <> "" Then GoTo DiaErr1
                MsgBox("Description deleted!")
                Compress(DesFile, ErrMsg)
                If ErrMsg <> "" Then GoTo DiaErr1
                CreateUTMFile(ErrMsg)
                If ErrMsg <> "" Then GoTo DiaErr1
                LoadPlotFile(ErrMsg)
                If ErrMsg <> "" Then GoTo DiaErr1
                ' The coordinate file is rebuilt and reloaded into the arrays, so Refresh repaints
                ' the new records in the current view.
                Refresh()
        End Select
        Exit Sub
DiaErr1:
        FileClose()
        MsgBox(Err.Description & vbCrLf & ErrMsg)
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name,
                           sender.name)
    End Sub

    Private Sub ContextMenuStrip2_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip2.ItemClicked
        On Error GoTo DiaErr1
        Dim TempStr As String = ""
        Dim ErrMsg As String = ""
        Dim X As Single
        Dim Y As Single

        If SnapPt = 0 Then Exit Sub

        ContextMenuStrip2.Hide()

        Select Case e.ClickedItem.ToString
            Case "Photo"
                ' The online actions run only when IsWebConnected reports a connection; otherwise
                ' they do nothing and show nothing.
                If IsWebConnected("https://www.google.com") Then
                    Call ViewWebPhoto(Pid(SnapPt), ErrMsg)
                End If
            Case "D-Sheet"
                ' Offline, the datasheet is read from the local data file through GetDsData and
                ' TempStr is shown. Online, a browser page opens, but only for a PID that passes
                ' isValidPID.
                If blnWorkOffline Then
                    GetDsData(frmMain.DatFile, Pid(SnapPt), TempStr, ErrMsg, False)
                    ViewFile(TempStr, False, 0, "Datasheet(s)", "N", False, False, False, "txt")
                Else
                    If isValidPID(Pid(SnapPt)) Then
                        frmBrowser.StartingAddress = BaseUrl & "/cgi-bin/ds_mark.prl?PidBox=" & Pid(SnapPt)
                        frmBrowser.Show()
                    End If
                End If
            Case "Inverse"
                ' X and Y are still 0 here, so FindClosestPt returns at once and the right-clicked
                ' point stays the start.
                Inversing = True
                Call FindClosestPt(X, Y, SnapPt)
                InvFromPt = SnapPt
            Case "Mark Data"
                If SnapPt > 0 Then
                    If IsWebConnected("https://www.google.com") Then
                        frmBrowser.StartingAddress = BaseUrl & "/neighbors41/discreps?PIDS=" & Pid(SnapPt)
                        frmBrowser.Show()
                    End If
                End If
            Case "Station List"
                'allows the user to click on a number of consecutive
                'points to be inserted into a field control sheet
                'clear station list text for any previous entries
                Inversing = True
                Call FindClosestPt(X, Y, SnapPt)
                InvFromPt = SnapPt
                strStaList = Pid(SnapPt) & vbCrLf
                blnStaListing = True
            Case "Text"
                If SnapPt > 0 Then
                    If IsWebConnected("https://www.google.com") Then
                        frmBrowser.StartingAddress = BaseUrl & "/piddesc/getdesc?PID=" & Pid(SnapPt)
                        frmBrowser.Show()
                    End If
                End If
            Case "Delete"
                If SnapPt > 0 Then
                    If MsgBox("Warning-this will delete this point from the .dat file." & vbCrLf &
                                        "Continue?", MsgBoxStyle.YesNo,
                                        "Delete Description") <> MsgBoxResult.Yes Then Exit Sub
                    ' The point is removed by PID from the main data file, which is then
                    ' compressed, followed by rebuilding the mark index and the coordinate file.
                    ' The sequence stops at the first reported error.
                    DeletePid(frmMain.DatFile, Pid(SnapPt), ErrMsg)
                    If ErrMsg <> "" Then
                        GoTo DiaErr1
                    End If
                    MsgBox("Description deleted!")

                    'compress changes
                    CompressDsdataFile(frmMain.DatFile, ErrMsg)
                    If ErrMsg <> "" Then GoTo DiaErr1
                    CreateMarkIndex(frmMain.DatFile, NdxFile, ErrMsg)
                    If ErrMsg <> "" Then GoTo DiaErr1
                    CreateUTMFile2(ErrMsg)
                    If ErrMsg <> "" Then GoTo DiaErr1

                    Refresh()

                End If
        End Select
        Exit Sub
DiaErr1:
        FileClose()
        MsgBox(Err.Description & vbCrLf & ErrMsg)
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub

    Private Sub Closeup_Click(sender As Object, e As EventArgs) Handles Closeup.Click
        ' On Error sends failures in ViewPhoto to a message box and the error log instead of an
        ' unhandled exception.
        On Error GoTo DiaErr1
        'call up the closeup photo
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 1, "", "", "")
        Exit Sub
DiaErr1:
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub Eyelevel_Click(sender As Object, e As EventArgs) Handles Eyelevel.Click
        On Error GoTo DiaErr1
        'call up the eyelevel photo
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 2, "", "", "")
        Exit Sub
DiaErr1:
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub Horizontal_Click(sender As Object, e As EventArgs) Handles Horizontal.Click
        On Error GoTo DiaErr1
        'call up the area(overview) photo
        If SnapPt > 0 Then Call ViewPhoto(Pid(SnapPt), Des(SnapPt), 3, "", "", "")
        Exit Sub
DiaErr1:
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Private Sub WebToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Web.Click
        On Error GoTo DiaErr1
        'call up the web photo
        Dim Temp As String = ""
        If SnapPt > 0 Then ViewWebPhoto(Pid(SnapPt), Temp)
        ' A message from ViewWebPhoto is treated as an error and is shown and logged.
        If Temp <> "" Then GoTo DiaErr1
        Exit Sub
DiaErr1:
        MsgBox(Err.Description & vbCrLf & Temp)
        Call SaveErrorInfo(Err.Description, Temp, Me.Name, sender.name)
    End Sub

    Private Sub mnuPrint85x11_Click(sender As Object, e As EventArgs) Handles mnuPrint85x11.Click
        ' In print layout, m_CRect at 1177 × 1570 pixels replaces the client area in OnPaint, and
        ' m_blnInitial forces the project to be refitted to it. blnPrintProj stays set until the
        ' Plot menu clears it. DoEvents then processes any pending window messages.
        blnPrintProj = True
        On Error GoTo DiaErr1

        'always repaint display
        Me.Cursor = System.Windows.Forms.Cursors.Default
        m_blnInitial = True
        m_CRect.Width = 1177
        m_CRect.Height = 1570
        Refresh()
        System.Windows.Forms.Application.DoEvents()


        Exit Sub
DiaErr1:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Err.Description)
        Call SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

End Class
