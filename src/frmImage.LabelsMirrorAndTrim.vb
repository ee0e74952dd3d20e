' Handles the photo window's menu commands for renaming, saving, printing, undoing, labeling,
' trimming and mirroring the photo. Most editing commands work on the shared state m_Bitmap,
' Picture2.Image, m_PicWd and m_PicHt: they replace the bitmap, update the stored size and then
' call RSize. Label commands either draw a white caption strip at once (the standard label) or
' only store text in m_Label and set m_Drawing and m_Drawmode for later placement. Saving writes
' whatever Picture2 shows as JPEG, sets blnSaved and hides the form. Several prompts lower TopMost
' first so the InputBox or MsgBox is not hidden behind the form.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Printing

Partial Friend Class frmImage
    Inherits System.Windows.Forms.Form

    'Changed picDirection to a string, because it is a string (N, SW, SE, etc) to allow blanking of direction label for landmarks


    Public Sub mnuFileRename_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuFileRename.Click
        Dim blnIsCritical As Boolean
        ' The Old* locals only receive the extra outputs of GetPhotodataFromFilename and are
        ' dropped when the method returns.
        Dim OldLocNoneDate As String = ""
        Dim OldLocNoneDesc As String = ""
        Dim OldLocNoneDir As String = ""
        Dim OldLocNumber As String = ""
        Dim OldLocNot As String = ""
        Dim OldLocPam As String = ""
        Dim OldLocV As String = ""
        Dim OldPhotoDate As String = ""
        Dim OldPhotoDesc As String = ""
        Dim OldPhotoDir As String = ""
        Dim OldPhotoNum As String = ""
        Dim OldPhotoPID As String = ""
        Dim OldLocNoneDirval As String = ""
        Dim OldLocNoneDescVal As String = ""
        Dim OldLocNumberVal As String = ""
        Dim strOldName As String = ""
        Dim strPhotoDir As String = ""
        Dim strNewName As String = ""
        ' TopMost is saved so the InputBox can appear above the form, and the saved value is put
        ' back on both the cancel path and the normal exit.
        Dim blnSave As Boolean = Me.TopMost
        On Error GoTo ErrorHandler
        Me.TopMost = False
        If File.Exists(PicFName) Then
            strPhotoDir = Path.GetDirectoryName(PicFName) & "\"
            ' Path.GetDirectoryName gives an empty string for a bare file name, which becomes just
            ' "\" here, so gblPhotoDir is used instead.
            If strPhotoDir = "\" Then strPhotoDir = gblPhotoDir
            strOldName = System.IO.Path.GetFileName(PicFName)

            strNewName = InputBox("Enter new name:", "Rename Photo", strOldName)
            ' InputBox returns an empty string both for Cancel and for a blank entry, so either
            ' one leaves the file untouched.
            If strNewName = "" Then Me.TopMost = blnSave : Exit Sub
            strNewName = FixPicName(strNewName)
            strNewName = strPhotoDir & strNewName
            ' Rename moves the file on disk before PicFName changes; if it raises an error, the
            ' handler runs and PicFName keeps the old path.
            Rename(PicFName, strNewName)
            PicFName = strNewName
            ' Parsing comes after the rename so that it reads the new name now held in PicFName.
            GetPhotodataFromFilename(PicFName, PicPid, picDesig, PicNumber, PicDirection, PicDate, OldPhotoDesc, OldPhotoDir, OldPhotoNum, OldPhotoDate, OldLocNot, OldLocV, OldLocNoneDirval, blnIsCritical, OldLocNoneDescVal, OldLocNumberVal, OldLocPam, OldLocNoneDate, OldLocNoneDesc)
        End If
        Me.TopMost = blnSave
        Exit Sub


ErrorHandler:
        FileClose()
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
    End Sub
    ''' <summary>
    ''' Overwrites the photo's own file with the current edits, then clears the rotation and buffer
    ''' state and hides the form.
    ''' </summary>
    Public Sub mnuSaveNExit_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuSaveNExit.Click
        On Error GoTo ErrorHandler

        If File.Exists(PicFName) = True Then
            ' This is only a notice; the delete below still runs even when dlgPicData still holds
            ' an image.
            If dlgPicData.Image1.Image IsNot Nothing Then
                MsgBox("File still loaded in dlgpicdata")
            End If
            ' The old file is sent to the Recycle Bin instead of being deleted outright, so the
            ' previous version stays in the bin.
            My.Computer.FileSystem.DeleteFile(PicFName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        End If

        ' Picture2.Image, not m_Bitmap, is what gets written, so every change shown on screen is
        ' included.
        Picture2.Image.Save(PicFName, ImageFormat.Jpeg)
        ' Clearing the buffer, rotation and spin flag means no pending rotation or buffered bitmap
        ' carries over after the save.
        m_BufferBitmap = Nothing
        m_Rotation = 0
        blnSpun = False

        blnSaved = True
        cboPicViewer.Items.Clear()
        cboPicViewer.Visible = False
        blnDeletedFromServer = False
        Me.Hide()
        Exit Sub
ErrorHandler:
        FileClose()
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
    End Sub
    Public Sub mnuHelpEditPhoto_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuHelpEditPhoto.Click
        ' Each help item opens the same Windesc.chm beside the executable, at a different anchor
        ' in Photo.htm.
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Photo.htm#Editing the Photo")
    End Sub
    Public Sub mnuHelpLabelPhoto_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuHelpLabelPhoto.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Photo.htm#Labeling the Photo")
    End Sub
    Public Sub mnuHelpNamPhoto_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuHelpNamPhoto.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Photo.htm#Naming the Photo")
    End Sub
    Public Sub mnuHelpTakingPhoto_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuHelpTakingPhoto.Click
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "Photo.htm#Taking Digital Photos")
    End Sub
    Public Sub mnuIncContrast_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuIncContrast.Click
        ' The menu item reuses the keyboard handler by passing a Ctrl+Right key event, so the menu
        ' and the shortcut share one code path.
        frmImage_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.Control Or Keys.Right))
    End Sub
    Public Sub mnuLableVM_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuLableVM.Click
        Dim strLabel As String
        On Error GoTo ErrorHandler
        ' The default text is built from Desc.VMNum, trimmed and upper-cased; the user may edit
        ' it, and clearing it cancels.
        strLabel = "NOS VM# " & UCase(Trim(Desc.VMNum))
        m_Label = InputBox("Enter VM label text:", "Insert VM label", strLabel)
        If m_Label = "" Then Exit Sub
        ' Nothing is drawn here: the current bitmap is kept in m_BufferBitmap, a snapshot is
        ' taken, and m_Label, m_Drawing and m_Drawmode hold the pending label until it is placed.
        m_BufferBitmap = m_Bitmap
        SaveSnapshot()
        m_Drawing = True
        Me.Text = "Place VM# Label"
        m_Drawmode = DrawMode.Label
        blnSaved = False
        Exit Sub

ErrorHandler:
        FileClose()
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
    End Sub
    Public Sub mnuSaveAs_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuSaveAs.Click
        Dim msg As Short
        Dim strDefault As String = ""

        Dim strSafeDesig As String
        ' Spaces in the designation become underscores so that this part of the default file name
        ' contains none.
        strSafeDesig = Replace(picDesig, " ", "_")
        On Error GoTo ErrorHandler
        ' The last save folder is read from the user's settings under the application title; a
        ' folder that no longer exists falls back to the current directory.
        gblPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "C:\")
        If Directory.Exists(gblPhotoDir) = False Then
            gblPhotoDir = My.Computer.FileSystem.CurrentDirectory & "\"
        End If

        ' When the current name does not start with a PID accepted by isValidPID, a default of
        ' PID-designation-number-date.jpg is offered; otherwise the current name is offered.
        If Not isValidPID(Strings.Left(PicFName, 6)) Then
            strDefault = PicPid & "-" & strSafeDesig & "-" & PicNumber & "-" & PicDate & ".jpg"
        Else
            strDefault = PicFName
        End If

        With frmMain.SFD1

            .Filter = "J Peg (*.jpg)|*.jpg"
            .Title = "Save File As..."
            .InitialDirectory = gblPhotoDir
            .FileName = strDefault
            .DefaultExt = "jpg"
            ' On Cancel, gblPhotoDir may already have been changed in memory, but the stored
            ' setting is written only after a successful save.
            If .ShowDialog() = DialogResult.Cancel Then Exit Sub
        End With

        ' Answering No to the overwrite prompt returns without saving and leaves the form open.
        If File.Exists(frmMain.SFD1.FileName) = True Then
            msg = (CShort(MsgBox("File exists.  Overwrite?", MsgBoxStyle.YesNo, "")))
            If msg = MsgBoxResult.No Then Exit Sub
        End If
        gblPhotoDir = (Path.GetDirectoryName(frmMain.SFD1.FileName)) & "\"

        PicFName = Replace(PicFName, ".JPG", ".jpg")
        ' This writes the image shown in Picture2, including any edits, as JPEG.
        Picture2.Image.Save(frmMain.SFD1.FileName, ImageFormat.Jpeg)

        blnSaved = True
        cboPicViewer.Items.Clear()
        cboPicViewer.Visible = False
        Me.Hide()
        ' After Save As, PicFName holds only the file name without its folder, while the folder is
        ' kept in gblPhotoDir and saved to the settings.
        PicFName = Path.GetFileName(frmMain.SFD1.FileName)
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)
        Exit Sub
ErrorHandler:
        FileClose()
        MsgBox("Error saving file." & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
    End Sub
    Public Sub mnuInsLbl_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuInsLbl.Click
        Dim strPrevVal As String
        Dim blnTop As Boolean
        Dim strPID As String
        On Error GoTo ErrorHandler

        ' When Desc.Pid is blank, the PID part is left out together with its comma, so the default
        ' reads designation, number plus direction, date.
        If Trim(Desc.Pid) <> "" Then
            strPID = Desc.Pid & ", "
        Else
            strPID = ""
        End If
        ' For example, designation A with a blank PID, number 3 and direction N gives "A, 3N, "
        ' followed by the date.
        strPrevVal = Trim(picDesig) & ", " & strPID & PicNumber & PicDirection & ", " & PicDate
        blnTop = Me.TopMost
        Me.TopMost = False
        m_Label = InputBox("Enter label text:", "Insert Label", strPrevVal)
        Me.TopMost = blnTop
        If m_Label = "" Then Exit Sub

        'Update PicDirection and picDate if removed from label
        If InStr(1, m_Label, ",") > 0 Then
            ' Fields separated by commas can refill PicDirection (the third field, only if
            ' isValidDir accepts it) and PicDate (the fourth field), but each one only when it is
            ' currently empty.
            Dim arr() As String
            arr = Split(m_Label, ",")
            ' A UBound above 1 means at least three fields and a UBound above 2 means at least
            ' four, which keeps arr(2) and arr(3) in range.
            If UBound(arr) > 1 Then
                If PicDirection = "" And isValidDir(Trim(arr(2))) Then
                    PicDirection = Trim(arr(2))
                End If
            End If
            If UBound(arr) > 2 Then
                If PicDate = "" Then
                    PicDate = Trim(arr(3))
                End If
            End If
        End If

        ' As with the VM label, only the pending-label state is set here; blnSaved is cleared
        ' because the photo is about to change.
        m_BufferBitmap = m_Bitmap
        SaveSnapshot()
        m_Drawing = True
        Me.Text = "Place Custom Label"
        m_Drawmode = DrawMode.Label
        blnSaved = False
        Exit Sub

ErrorHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
    End Sub

    ''' <summary>
    ''' Printing goes through prntDoc: the printer chosen in the dialog is copied onto it before
    ''' Print, and Cancel prints nothing.
    ''' </summary>
    Public Sub mnuPrint_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuPrint.Click
        Dim printDia As PrintDialog
        Dim result As DialogResult

        On Error GoTo ErrorHandler
        printDia = New PrintDialog()
        printDia.Document = prntDoc
        result = (printDia.ShowDialog())
        With printDia
            If result = DialogResult.OK Then
                prntDoc.PrinterSettings = .PrinterSettings
                prntDoc.Print()
            End If
        End With


        Exit Sub
ErrorHandler:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)
    End Sub

    ''' <summary>
    ''' Draws the standard caption as black text on a white strip at the bottom of the photo, first
    ''' trimming an earlier strip and growing the image to fit.
    ''' </summary>
    Public Sub mnuStdLabel_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuStdLabel.Click
        Dim Bitmap As Bitmap
        Dim strErr As String = ""
        Dim Graphic1 As Graphics
        Dim intLblHt As Short        'Label Height
        Dim strPID As String
        Dim Font1 As Font = New Font("MS Sans Serif", 12, FontStyle.Regular)
        Dim RectangleFrame1 As Rectangle
        Dim strLabel As String = ""
        Dim strLabel2 As String = ""
        Dim sfFormat As StringFormat
        Dim gl As Single = 0
        Dim Y As Single

        On Error GoTo ErrorHandler
        ' Photos larger than 1024 by 768 (or 768 by 1024 when taller than wide) are refused;
        ' strErr carries the reason to the handler, where Err.Description is empty.
        If m_PicHt > m_PicWd Then blnPortrait = True Else blnPortrait = False
        If blnPortrait Then
            If m_PicWd > 768 Or m_PicHt > 1024 Then
                strErr = "Unable to label." & vbCrLf & "Check photo dimensions"
                GoTo ErrorHandler
            End If
        Else
            If m_PicWd > 1024 Or m_PicHt > 768 Then
                strErr = "Unable to label." & vbCrLf & "Check photo dimensions"
                GoTo ErrorHandler
            End If
        End If

        ' The PID comes from Desc first, then from PicPid if isValidPID accepts it; otherwise it
        ' is left out of the label.
        If Trim(RemNull(Desc.Pid)) <> "" Then                                'Get PID from Desc file
            strPID = Desc.Pid
        Else
            If isValidPID(PicPid) Then                                'Get PID from other photos
                strPID = PicPid
            Else
                strPID = ""
            End If
        End If

        ' Photo numbers 1 and 2 never show a direction, and PicDirection itself is cleared, not
        ' just the label text.
        If PicNumber = "1" Or PicNumber = "2" Then
            PicDirection = ""
        End If
        If strPID <> "" Then
            strLabel = picDesig & ", " & strPID & ", " & PicNumber & PicDirection & ", " & PicDate
        Else
            strLabel = picDesig & ", " & PicNumber & PicDirection & ", " & PicDate
        End If

        ' An earlier strip is recognised only by these exact heights: 0 or 1 from GetLabelHeight
        ' defers to GetBlackLabelHeight, where 15 or 16 trims 16 rows, and 33 or 49 trims that
        ' many rows; each of these paths then leaves intLblHt at 0.
        intLblHt = CShort(GetLabelHeight())
        If intLblHt = 0 Or intLblHt = 1 Then
            intLblHt = CShort(GetBlackLabelHeight())
            If intLblHt = 16 Or intLblHt = 15 Then
                m_PicHt -= 16                                         'Trim off previous label
                Picture2.Height = m_PicHt
                RSize()
            End If
            intLblHt = 0
        ElseIf intLblHt = 33 Then
            m_PicHt -= 33                                             'Trim off previous label
            Picture2.Height = m_PicHt
            RSize()
            intLblHt = 0
        ElseIf intLblHt = 49 Then
            m_PicHt -= 49                                             'Trim off previous label
            Picture2.Height = m_PicHt
            RSize()
            intLblHt = 0
        End If
        'If Label is at least 20 pixels higher than picture wide and less than 40, Do nothing
        If intLblHt >= 20 And intLblHt <= 40 Then
        Else
            'Add extra label height to allow for wide or tall photos with no label
            If blnPortrait Then
                ' The 20-row strip is added only while the photo stays within the size limit: a
                ' 600-row landscape photo grows to 620 rows, but a 768-row photo keeps its height
                ' and the strip covers its bottom 20 rows.
                intLblHt = 20
                ' For portrait photos the limit is 1004, so the grown height never passes 1024.
                If m_PicHt <= 1004 Then
                    m_PicHt += 20                                           'added 10-5-06 for portrait photos
                    Picture2.Height = m_PicHt
                    RSize()
                End If
            Else
                intLblHt = 20
                If m_PicHt <= 748 Then
                    m_PicHt += 20
                    Picture2.Height = m_PicHt
                    RSize()
                End If
            End If

        End If
        ' Long labels go on two lines. An 800-pixel-wide photo allows 64 characters; past that the
        ' strip doubles to 40 rows, and the text is split at the first comma into the designation
        ' and the rest.
        If Len(strLabel) > (m_PicWd * 0.08) Then
            If intLblHt = 20 Then m_PicHt += 20
            intLblHt = 40                                                   'Double height of label

            strLabel2 = Mid(strLabel, InStr(1, strLabel, ",") + 1)              'Create second line of text
            strLabel = Strings.Left(strLabel, InStr(1, strLabel, ",") - 1)

            Picture2.Height = m_PicHt                                   'Increase height of Picture 2 to show label (per top of routine)
            RSize()
        End If
        ' The new bitmap takes its size from m_PicWd and m_PicHt, and the old image is drawn at
        ' the origin. A grown height adds empty rows at the bottom, and a trimmed height drops the
        ' bottom rows.
        Bitmap = New Bitmap(m_PicWd, m_PicHt)                                   'Create bitmap of new size
        Graphic1 = Graphics.FromImage(Bitmap)                                   'Draw Bitmap
        Graphic1.DrawImage(Picture2.Image, 0, 0)                                'Populate with original source

        ' The strip covers the last intLblHt rows. With a 40-row strip, the second line is drawn
        ' 20 rows lower in the same rectangle.
        Y = m_PicHt - intLblHt
        RectangleFrame1.Y = CInt(Y)
        RectangleFrame1.X = 0
        RectangleFrame1.Height = intLblHt
        RectangleFrame1.Width = m_PicWd
        Graphic1.FillRectangle(Brushes.White, RectangleFrame1)
        sfFormat = New StringFormat
        sfFormat.Alignment = StringAlignment.Center
        Graphic1.DrawString(strLabel, Font1, Brushes.Black, RectangleFrame1, sfFormat)
        If intLblHt = 40 Then
            RectangleFrame1.Y = RectangleFrame1.Y + 20                      'Offset second line
            Graphic1.DrawString(strLabel2, Font1, Brushes.Black, RectangleFrame1, sfFormat)
        End If
        ' The old image is disposed only after it has been copied into the new bitmap, which
        ' Picture2 and m_Bitmap then share.
        If Not (Picture2.Image Is Nothing) Then
            Picture2.Image.Dispose()
        End If
        Picture2.Image = Bitmap
        m_Bitmap = Bitmap
        RSize()
        Picture2.Refresh()
        Graphic1.Dispose()
        sfFormat.Dispose()
        Font1.Dispose()

        ' Yes runs the Save and Exit command, which writes the labelled image over the photo's own
        ' file.
        If MsgBox("Save and Exit?", MsgBoxStyle.YesNo, "Label") = MsgBoxResult.Yes Then
            mnuSaveNExit.PerformClick()
        End If

        Exit Sub
ErrorHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strErr)
        SaveErrorInfo(Err.Description, strErr, Me.Name, Sender.name)
        ' The size check jumps here before Graphic1 and sfFormat exist, hence the Nothing checks;
        ' Font1 is always created first.
        If Graphic1 IsNot Nothing Then Graphic1.Dispose()
        If sfFormat IsNot Nothing Then sfFormat.Dispose()
        Font1.Dispose()
    End Sub
    Private Sub mnuEditMirror_Click(sender As Object, e As EventArgs) Handles mnuEditMirror.Click
        Dim blnTop As Boolean = Me.TopMost
        Dim intLabelHt As Integer
        Dim intThick As Integer
        ' Any caption strip is cut off before mirroring so that it is not reflected into the
        ' border; a black strip height of 15 is treated as 16.
        intLabelHt = GetLabelHeight()
        If intLabelHt = 0 Or intLabelHt = 1 Then
            intLabelHt = GetBlackLabelHeight()
            If intLabelHt = 15 Then intLabelHt = 16
        End If
        Try
            ' The Else branch calls GetBlackLabelHeight again, so it acts only when the first
            ' height reading was not positive.
            If intLabelHt > 0 Then
                m_PicHt -= intLabelHt                                         'Trim off previous label
                m_Bitmap = Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                Picture2.Image = m_Bitmap
                ' PicSize is kept equal to the pixel count after each crop.
                PicSize = m_PicWd * m_PicHt
                RSize()
            Else
                intLabelHt = GetBlackLabelHeight()
                If intLabelHt = 16 Or intLabelHt = 15 Then
                    m_PicHt -= 16                                         'Trim off previous black label
                    m_Bitmap = Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                    Picture2.Image = m_Bitmap
                    PicSize = m_PicWd * m_PicHt
                    RSize()
                End If
            End If
        Catch
            Me.TopMost = False
            MsgBox("Could not remove label!", MsgBoxStyle.Exclamation)
            Me.TopMost = blnTop
        End Try

        Me.TopMost = False
        ' Val turns non-numeric input into 0, which gives a zero-width border.
        intThick = Val(InputBox("Enter number of pixels:", "Mirror Edges", "100"))
        Me.TopMost = True
        MirrorEdges(intThick)
    End Sub

    ''' <summary>Widens the photo by intThick on every side with mirror images of its edges.</summary>
    Friend Sub MirrorEdges(ByVal intThick As Integer)
        Try
            ' Only intThick < m_PicHt is checked; when it fails, nothing changes and no message is
            ' shown.
            If intThick < m_PicHt Then
                Dim Bitmap As Bitmap
                ' For example, an 800 by 600 photo with intThick 100 becomes 1000 by 800, with the
                ' original drawn at (100, 100).
                Bitmap = New Bitmap(m_PicWd + (2 * intThick), m_PicHt + (2 * intThick))                                    'Create bitmap of new size
                Dim Graphic1 As Graphics = Graphics.FromImage(Bitmap)                                                       'Draw Bitmap
                Graphic1.DrawImage(Picture2.Image, intThick, intThick)                                                      'Populate with original source

                Dim RectangleFrame1 As Rectangle
                ' Mono's GDI+ flips only when both source sizes are negative (one negative size
                ' reads forward or nothing) and leaves a bitmap as it is on a plain flip
                ' (RotateNoneFlipX/Y), so the bands come from copies flipped by a transposition
                ' (Rotate90FlipX) and a quarter turn.
                Dim FlipY As New Bitmap(Picture2.Image), FlipX As New Bitmap(Picture2.Image)
                FlipY.RotateFlip(RotateFlipType.Rotate90FlipX) : FlipY.RotateFlip(RotateFlipType.Rotate270FlipNone)
                FlipX.RotateFlip(RotateFlipType.Rotate90FlipX) : FlipX.RotateFlip(RotateFlipType.Rotate90FlipNone)
                'Again follow this rule: reflect pixels within the image; copy pixels from image edges into the expansion.
                RectangleFrame1 = New Rectangle(intThick, 1, m_PicWd, intThick)
                ' The last intThick rows of the upside-down copy are the photo's first intThick
                ' rows mirrored, so the top band is a mirror image of the photo's top.
                Graphic1.DrawImage(FlipY, RectangleFrame1, 0, m_PicHt - intThick, m_PicWd, intThick, GraphicsUnit.Pixel) 'top 

                ' The first intThick rows of the upside-down copy are the photo's last rows
                ' mirrored, so the bottom band reflects the photo's bottom edge.
                RectangleFrame1 = New Rectangle(intThick, m_PicHt + intThick - 1, m_PicWd, intThick)
                Graphic1.DrawImage(FlipY, RectangleFrame1, 0, 0, m_PicWd, intThick, GraphicsUnit.Pixel) 'bottom

                RectangleFrame1 = New Rectangle(0, intThick, intThick, m_PicHt)
                ' Likewise the left band mirrors the photo's first intThick columns.
                Graphic1.DrawImage(FlipX, RectangleFrame1, m_PicWd - intThick, 0, intThick, m_PicHt, GraphicsUnit.Pixel) 'left

                ' Likewise, the first intThick columns of the left-right copy are the photo's last
                ' columns mirrored, which gives the right band.
                RectangleFrame1 = New Rectangle(m_PicWd + intThick - 1, intThick, intThick, m_PicHt)
                Graphic1.DrawImage(FlipX, RectangleFrame1, 0, 0, intThick, m_PicHt, GraphicsUnit.Pixel) 'right
                FlipY.Dispose()
                FlipX.Dispose()

                'The corners above (top left, top right, bottom, left, bottom right) were stretched, but need to be flips
                'Two corners will be "inverted" and flipped,two typically rotated
                ' 1) begin with upper left corner
                RectangleFrame1 = New Rectangle(0, 1, intThick, intThick)
                ' Corners use negative source sizes on both axes, which the note above says flips
                ' in both directions. Here the photo's top-left intThick square, read back from
                ' (intThick, intThick) toward (0, 0), lands turned half round in the top-left
                ' corner.
                Graphic1.DrawImage(Picture2.Image, RectangleFrame1, intThick, intThick, -intThick, -intThick, GraphicsUnit.Pixel) 'top left

                'upper right
                RectangleFrame1 = New Rectangle(m_PicWd + intThick - 1, 1, intThick, intThick)
                ' The other corners read back from the matching photo corner in the same way, for
                ' example from (m_PicWd, intThick) toward (m_PicWd - intThick, 0) for the top
                ' right.
                Graphic1.DrawImage(Picture2.Image, RectangleFrame1, m_PicWd, intThick, -intThick, -intThick, GraphicsUnit.Pixel) 'top right

                'bottom right
                RectangleFrame1 = New Rectangle(m_PicWd + intThick - 1, m_PicHt + intThick - 1, intThick, intThick)
                Graphic1.DrawImage(Picture2.Image, RectangleFrame1, m_PicWd, m_PicHt, -intThick, -intThick, GraphicsUnit.Pixel)

                'bottom left
                RectangleFrame1 = New Rectangle(0, m_PicHt + intThick - 1, intThick, intThick)
                Graphic1.DrawImage(Picture2.Image, RectangleFrame1, intThick, m_PicHt, -intThick, -intThick, GraphicsUnit.Pixel) ' bottom left

                ' Picture2.Image is disposed only now because every band and corner was read from
                ' it.
                If Not (Picture2.Image Is Nothing) Then
                    Picture2.Image.Dispose()
                End If
                Picture2.Image = Bitmap
                ' The new size is written back so later trims, labels and RSize work on the
                ' bordered image.
                m_PicWd = Bitmap.Width
                m_PicHt = Bitmap.Height
                m_Bitmap = Bitmap
                RSize()
                Picture2.Refresh()
                Graphic1.Dispose()
            End If
        Catch
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    Public Sub mnuTrimBottom_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuTrimBottom.Click
        Dim intTrimAmt As Short
        Dim intTrimWidth As Short
        Dim dblRatio As Double

        ' The height-to-width ratio is taken before the prompt. For a 1024 by 768 photo trimmed by
        ' 20 rows, the ratio is 0.75 and the width cut is 20 / 0.75 = 26.67, which rounds to 27
        ' and leaves 997 columns. Half of 27 is 13.5, which rounds to 14 as the left offset, so 14
        ' columns go from the left and 13 from the right.
        dblRatio = m_PicHt / m_PicWd
        ' Under On Error Resume Next a failed conversion or crop is skipped silently; non-numeric
        ' input becomes 0 through Val, and a trim of 0 removes nothing.
        On Error Resume Next
        Me.TopMost = False
        intTrimAmt = CShort(Val(InputBox("Enter number of pixels:", "Trim From Bottom", "20")))
        Me.TopMost = True
        If blnMaintainRatio And intTrimAmt < m_PicHt Then
            intTrimWidth = CShort(intTrimAmt / dblRatio)
            m_PicWd -= intTrimWidth
            intTrimWidth = CShort(intTrimWidth / 2)
        End If
        ' Without blnMaintainRatio, intTrimWidth stays 0 and the crop starts at the left edge; the
        ' check keeps at least one row.
        If intTrimAmt < m_PicHt Then
            m_PicHt -= intTrimAmt
            m_Bitmap = Cropit(m_Bitmap, intTrimWidth, 0, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            PicSize = m_PicWd * m_PicHt
            RSize()
        End If
    End Sub
    Public Sub mnuTrimLeft_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuTrimLeft.Click
        Dim intTrimAmt As Short

        On Error Resume Next
        Me.TopMost = False
        intTrimAmt = CShort(Val(InputBox("Enter number of pixels:", "Trim From Left", "20")))
        Me.TopMost = True
        If intTrimAmt < m_PicWd Then
            m_PicWd -= intTrimAmt
            ' Starting the crop intTrimAmt columns in drops the left columns, while the right trim
            ' starts at 0 and simply keeps fewer columns.
            m_Bitmap = Cropit(m_Bitmap, intTrimAmt, 0, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            PicSize = m_PicWd * m_PicHt
            RSize()
        End If

    End Sub
    Public Sub mnuTrimRight_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuTrimRight.Click
        Dim intTrimAmt As Short

        On Error Resume Next
        Me.TopMost = False
        intTrimAmt = CShort(Val(InputBox("Enter number of pixels:", "Trim From Right", "20")))
        Me.TopMost = True
        If intTrimAmt < m_PicWd Then
            m_PicWd -= intTrimAmt
            m_Bitmap = Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            PicSize = m_PicWd * m_PicHt
            RSize()
        End If
    End Sub
    Public Sub mnuTrimTop_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuTrimTop.Click
        Dim intTrimAmt As Short

        On Error Resume Next
        Me.TopMost = False
        intTrimAmt = CShort(Val(InputBox("Enter number of pixels:", "Trim From Top", "20")))
        Me.TopMost = True
        If intTrimAmt < m_PicHt Then
            m_PicHt -= intTrimAmt
            ' The top trim starts the crop intTrimAmt rows down and keeps the reduced height.
            m_Bitmap = Cropit(m_Bitmap, 0, intTrimAmt, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            PicSize = m_PicWd * m_PicHt
            RSize()
        End If
    End Sub

    Public Sub mnuUndo_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuUndo.Click
        On Error GoTo ErrorHandler
        ' Undo calls LoadPic for the file at PicFName and resets blnSpun; if the file is missing,
        ' nothing happens.
        If File.Exists(PicFName) Then
            LoadPic()
            RSize()
            blnSpun = False
        End If


        Exit Sub
ErrorHandler:
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, Sender.name)

    End Sub

End Class
