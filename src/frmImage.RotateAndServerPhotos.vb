' Menu and form handlers for the image window: preset and custom crops, rotations, border
' trimming, and moving, renaming, uploading or deleting the photo on the server. They share the
' form's image state: m_Bitmap, m_PicWd, m_PicHt, PicSize and Picture2. After each change to the
' bitmap, a handler shows it again, recomputes PicSize and calls RSize. The crop commands do not
' cut anything; they store a centred rectangle in m_Rect, draw it in red and set m_Drawmode. Most
' handlers save TopMost, clear it so their message boxes and dialogs appear on top, and restore it
' afterwards.
#Region "Imports"

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

#End Region

Partial Class frmImage
    Inherits System.Windows.Forms.Form

#Region "Variables"

    'picture position variables

    'drawing variables

#End Region

#Region "Menu Routines"

    ''' <summary>
    ''' Marks a centred 800x600 area rather than cropping. For a 1024x768 image the rectangle starts
    ''' at (112, 84).
    ''' </summary>
    Private Sub mnuCrop800x600_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCrop800x600.Click

        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost
        On Error Resume Next

        ' With Or and <, each side must be at least the crop size: an 800x600 image passes, but 799x900
        ' is refused.
        If m_PicWd < 800 Or m_PicHt < 600 Then
            MsgBox("Image to small to crop to 800x600!")
            Exit Sub
        End If

        ' Without this, a topmost form could hide the message boxes and dialogs raised from here.
        Me.TopMost = False

        'Do the crop
        m_BufferBitmap = m_Bitmap
        ' The "/" operator gives a Double, which is rounded to even when converted for Rectangle.
        ' An odd difference of 1 gives 0.5 and becomes 0, while 3 gives 1.5 and becomes 2.
        m_Rect = New Rectangle((m_PicWd - 800) / 2, (m_PicHt - 600) / 2, 800, 600)

        'Show the selection
        Dim g As System.Drawing.Graphics = Me.Picture2.CreateGraphics
        ' The outline is drawn straight onto the control's surface, not into the bitmap, so the
        ' image itself is unchanged.
        g.DrawRectangle(System.Drawing.Pens.Red, m_Rect)
        g.Dispose()

        m_Drawmode = 5

        Me.TopMost = blnTopMost

    End Sub
    ''' <summary>
    ''' Portrait form of the preset crop, using the same centring and the same m_Drawmode value of
    ''' 5.
    ''' </summary>
    Private Sub mnuCrop600x800_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCrop600x800.Click

        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost
        On Error Resume Next

        If m_PicWd < 600 Or m_PicHt < 800 Then
            MsgBox("Image to small to crop to 600x800!")
            Exit Sub
        End If

        Me.TopMost = False

        'Do the crop
        m_BufferBitmap = m_Bitmap
        m_Rect = New Rectangle((m_PicWd - 600) / 2, (m_PicHt - 800) / 2, 600, 800)

        'Show the selection
        Dim g As System.Drawing.Graphics = Me.Picture2.CreateGraphics
        g.DrawRectangle(System.Drawing.Pens.Red, m_Rect)
        g.Dispose()

        m_Drawmode = 5

        Me.TopMost = blnTopMost

    End Sub
    ''' <summary>
    ''' Strips a label strip from the bottom of the image, turns on blnStretch, tells the user to
    ''' click the disk's left edge, and sets m_Drawmode to 9 once that prompt closes.
    ''' </summary>
    Private Sub mnuStretch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuStretch.Click

        Dim frmMsgTemp As dlgSplashMsg
        Dim ans, bw, topy As Integer
        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost

        'Remove outlabels before cropping
        topy = GetLabelHeight()

        ' A result of 0 or 1 falls back to the black-label search. Only a height of exactly 16 is
        ' accepted from that search; any other value becomes 0, so nothing is trimmed.
        If topy = 0 Or topy = 1 Then 'did not find an outer or black label
            topy = GetBlackLabelHeight()
            If topy <> 16 Then topy = 0
        End If

        Try
            If topy > 0 Then
                ' Cropping from (0,0) with a reduced height keeps the top rows, so the label is
                ' removed from the bottom. For example, an image 768 high with a label 40 high
                ' becomes 728 high.
                m_PicHt = m_PicHt - topy
                m_Bitmap = Me.Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                Picture2.Image = m_Bitmap
                PicSize = m_PicWd * m_PicHt
                RSize()
            End If
        Catch
            Me.TopMost = False
            MsgBox("Could not remove label!", MsgBoxStyle.Exclamation)
            Me.TopMost = blnTopMost
        End Try

        Me.TopMost = False

        'Do the crop
        blnStretch = True

        'Inform operator of what to do next
        frmMsgTemp = dlgSplashMsg
        frmMsgTemp.lblMsg.Height = 24
        frmMsgTemp.Height = 73
        frmMsgTemp.lblMsg.Text = "Click left edge of disk"

        'catpure left edge of disk
        frmMsgTemp.ShowDialog()
        frmMsgTemp = Nothing
        ' The mode changes only after the modal prompt is dismissed.
        m_Drawmode = 9
        Me.TopMost = blnTopMost

    End Sub
    ''' <summary>
    ''' Trims the bottom label as the stretch command does, then turns the image by 270 degrees.
    ''' </summary>
    Private Sub mnuRotLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRotLeft.Click

        Dim topy As Integer
        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost

        'Remove outlabels before cropping
        topy = GetLabelHeight()

        If topy = 0 Or topy = 1 Then 'did not find an outer or black label
            topy = GetBlackLabelHeight()
            If topy <> 16 Then topy = 0
        End If

        Try

            If topy > 0 Then
                m_PicHt = m_PicHt - topy
                m_Bitmap = Me.Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                Picture2.Image = m_Bitmap
                PicSize = m_PicWd * m_PicHt
                RSize()
            End If
        Catch
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not remove label.")
            Me.TopMost = blnTopMost
        End Try

        ' A label-removal failure does not stop the rotation; the rotation works on whatever
        ' bitmap is current.
        Try
            m_Rotation = 270
            m_Bitmap = RotateImg(m_Bitmap, 270)
            picture2.Image = m_Bitmap
            ' Width and height are read back from the result because a quarter turn swaps them:
            ' 1024x768 becomes 768x1024.
            m_PicWd = m_Bitmap.Width
            m_PicHt = m_Bitmap.Height
            PicSize = m_PicWd * m_PicHt
            RSize()
            Me.TopMost = blnTopMost
            ' Resets the mode, so any crop selection that was pending is dropped after a rotation.
            m_Drawmode = 0
        Catch
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not rotate image.")
            Me.TopMost = blnTopMost
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Same sequence as the left rotation, but the turn is 90 degrees.
    ''' </summary>
    Private Sub mnuRotRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRotRight.Click

        Dim topy As Integer
        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost

        'Remove outlabels before cropping
        topy = GetLabelHeight()

        If topy = 0 Or topy = 1 Then 'did not find an outer or black label
            topy = GetBlackLabelHeight()
            If topy <> 16 Then topy = 0
        End If

        Try
            If topy > 0 Then
                m_PicHt = m_PicHt - topy
                m_Bitmap = Me.Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                Picture2.Image = m_Bitmap
                PicSize = m_PicWd * m_PicHt
                RSize()
            End If
        Catch
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not remove label.")
            Me.TopMost = blnTopMost
        End Try

        Try
            m_Rotation = 90
            m_Bitmap = RotateImg(m_Bitmap, 90)
            picture2.Image = m_Bitmap
            m_PicWd = m_Bitmap.Width
            m_PicHt = m_Bitmap.Height
            PicSize = m_PicWd * m_PicHt
            RSize()
            Me.TopMost = blnTopMost
            m_Drawmode = 0
        Catch
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not rotate image.")
            Me.TopMost = blnTopMost
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Half turn. The size is still read back, although 180 degrees keeps the same width and
    ''' height.
    ''' </summary>
    Private Sub mnuRot180_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRot180.Click

        Dim topy As Integer
        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost

        'Remove outlabels before cropping
        topy = GetLabelHeight()

        Try

            ' This turn has no black-label fallback; a result of 1 means no label and trims nothing.
            If topy > 1 Then
                m_PicHt = m_PicHt - topy
                m_Bitmap = Me.Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
                Picture2.Image = m_Bitmap
                PicSize = m_PicWd * m_PicHt
                RSize()
            End If
        Catch
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not remove label.")
            Me.TopMost = blnTopMost
        End Try

        Try
            m_Rotation = 180
            m_Bitmap = RotateImg(m_Bitmap, 180)
            picture2.Image = m_Bitmap
            m_PicWd = m_Bitmap.Width
            m_PicHt = m_Bitmap.Height
            PicSize = m_PicWd * m_PicHt
            RSize()
            Me.TopMost = blnTopMost
            m_Drawmode = 0
        Catch
            Me.TopMost = False
            MsgBox(Err.Description & vbCrLf & "Could not rotate image.")
            Me.TopMost = blnTopMost
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Asks for a width and height, checks them against the current image, then marks a centred
    ''' selection the same way as the preset crops.
    ''' </summary>
    Private Sub mnuCropCustom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCropCustom.Click

        Dim height, width As Integer
        Dim input, pt() As String
        Dim blnTopMost As Boolean

        blnTopMost = Me.TopMost
        On Error GoTo PROC_ERR

        Me.TopMost = False 'turn off so the vbmsg appears on screen...

        'Inform operator of what to do next
        Do
            ' The prompt suggests 450,450 each time it repeats, not the last value the user
            ' entered.
            input = InputBox("Enter width,height in pixels", "Crop Custom", "450,450")
            If input = "" Then
                Me.TopMost = blnTopMost
                Exit Sub
            End If
            If InStr(input, ",") = 0 Then
                MsgBox("Invalid width,height!", MsgBoxStyle.Exclamation)
                Continue Do
            End If
            ' Val reads only the leading number of each part, so "450,450" gives 450 and 450.
            ' The empty string from Cancel leaves the prompt, and input without a comma asks
            ' again.
            width = Val(Strings.Left(input, InStr(input, ",") - 1))
            height = Val(Mid(input, InStr(input, ",") + 1))
            ' Checks run in order and report only the first problem. For example, on a 500x400
            ' image, "600,0" reports the width and asks again.
            If width > m_PicWd Then
                MsgBox("Width greater than original!", MsgBoxStyle.Exclamation)
            ElseIf width <= 0 Then
                MsgBox("Invalid width!", MsgBoxStyle.Exclamation)
            ElseIf height > m_PicHt Then
                MsgBox("Height greater than original!", MsgBoxStyle.Exclamation)
            ElseIf height <= 0 Then
                MsgBox("Invalid height!", MsgBoxStyle.Exclamation)
            Else
                Exit Do
            End If
        Loop

        'Do the crop
        m_BufferBitmap = m_Bitmap
        m_Rect = New Rectangle((m_PicWd - width) / 2, (m_PicHt - height) / 2, width, height)

        'Show the selection
        Dim g As System.Drawing.Graphics = Me.Picture2.CreateGraphics
        g.DrawRectangle(System.Drawing.Pens.Red, m_Rect)
        g.Dispose()
        m_Drawmode = 5

        Me.TopMost = blnTopMost

        Exit Sub

' Errors are shown and logged under a fixed handler name.
PROC_ERR:

        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        modFU.SaveErrorInfo(Err.Description, "", Me.Name, "mnuCropCustom.click")

    End Sub
    ''' <summary>
    ''' Removes a bottom label, then trims white margins on all four sides using the values returned
    ''' in leftx, Rightx, topy and Bottomy.
    ''' </summary>
    Private Sub mnuTrimBdrWhtSpc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTrimBdrWhtSpc.Click

        Dim Bottomy, Rightx, topy, leftx, topy2 As Integer

        ' This call runs before the error handler is installed, so an error raised here is not
        ' handled in this method.
        topy2 = GetLabelHeight()

        On Error GoTo PROC_ERR

        If topy2 > 1 Then
            m_PicHt = m_PicHt - topy2
            m_Bitmap = Me.Cropit(m_Bitmap, 0, 0, m_PicWd, m_PicHt)
            Picture2.Image = m_Bitmap
            PicSize = m_PicWd * m_PicHt
            RSize()
        End If

        GetBorderWhiteSpace(leftx, Rightx, topy, Bottomy)
        ' If all four margins are 0, the image is left untouched.
        If leftx = 0 And Rightx = 0 And topy = 0 And Bottomy = 0 Then
            Exit Sub
        ElseIf Rightx = 0 Then
            ' A right or bottom margin of 0 is raised to 1 before trimming, so at least one column
            ' or row is always taken from that side.
            Rightx = 1
        End If
        If Bottomy = 0 Then Bottomy = 1

        Me.m_PicHt = Me.m_PicHt - (topy + Bottomy)
        Me.m_PicWd = Me.m_PicWd - (leftx + Rightx)
        ' The crop starts one pixel past the left and top margins. For example, a 1000x800 image
        ' with margins left 10, right 0→1, top 5, bottom 0→1 keeps 989x794 starting at (11, 6).
        m_Bitmap = Me.Cropit(m_Bitmap, leftx + 1, topy + 1, m_PicWd, m_PicHt)
        Picture2.Image = m_Bitmap
        PicSize = m_PicWd * m_PicHt
        RSize()

        Exit Sub

PROC_ERR:

        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        ' The failing menu item's name is passed as the logging location.
        modFU.SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Only sets the drawing state; no pixel is read here.
    ''' </summary>
    Private Sub mnuMeasurePixelColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMeasurePixelData.Click
        m_Drawmode = 18
        m_Drawing = True
    End Sub

    ''' <summary>
    ''' Deletes the shown photo from the server using its PID and file name, without the path. On
    ''' success the picture is unloaded and the form hidden.
    ''' </summary>
    Private Sub mnuDelFromServer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDelFromServer.Click

        Dim resp, strMsg, fname As String
        resp = ""
        strMsg = ""
        fname = System.IO.Path.GetFileName(PicFName)

        On Error GoTo PROC_ERR

        DelPhotoOnServer(PicPid, fname, resp, strMsg)

        If strMsg = "" Then
            ' Either of these two reply strings counts as success. Any other reply with no message
            ' leaves the form as it is.
            If resp = "Success" Or resp = "Sucess" Then
                MsgBox("Photo deleted from Contoso file server!")
                blnDeletedFromServer = True
                UnloadPic()
                Me.Hide()
            End If
        Else
            blnDeletedFromServer = False
            ' A non-empty message from the server call is sent to the shared error display.
            GoTo PROC_ERR
        End If
        Exit Sub

PROC_ERR:
        MsgBox(Err.Description & vbCrLf & strMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub
    ''' <summary>
    ''' Parses the current file name into its parts, suggests a new name built from them, and sends
    ''' a rename request with each query value URI-escaped.
    ''' </summary>
    Private Sub mnuRenOnServer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRenOnServer.Click

        Dim strMsg, resp, r, PidNum, desig, filenum, txt, state, county, max5, archive As String
        Dim PageNum, DescPgNum, State2, ImageType As String
        Dim PhotoInArchive, bl As Boolean
        Dim PhotoUrl As Object
        Dim Item, temp As String

        PhotoUrl = BaseUrl & "/ImageTools/RenameImage?p="
        On Error GoTo PROC_ERR
        GetPhotodataFromFilename(PicFName, PicPid, picDesig, PicNumber, PicDirection, PicDate, PageNum, DescPgNum, PidNum, desig, county, max5, state, PhotoInArchive, filenum, State2, archive, ImageType, strMsg)

        ' The default has the form PID-designation-numberdirection-date.jpg, with no separator
        ' between the number and the direction.
        Item = PicPid & "-" & picDesig & "-" & PicNumber & PicDirection & "-" & PicDate & ".jpg"
        Item = InputBox("Enter new photo name:", "Rename Photo on Server", Item)

        If IsValidPhotoName(Item) Then
            'access the web and auto login by passing the necessary stuff
            PhotoUrl = PhotoUrl & Uri.EscapeDataString(PicPid) & "&o=" & Uri.EscapeDataString(Path.GetFileName(PicFName)) & "&n=" & Uri.EscapeDataString(Item) & "&c=" & "YOUR_API_KEY"
            GetIntData(PhotoUrl, resp, gblTimeOut, 0, strMsg)
            If strMsg <> "" Then GoTo PROC_ERR
            ' Only an exact reply of "Success" followed by a line feed is confirmed. Other replies
            ' pass silently.
            If resp = "Success" & vbLf Then 'success
                MsgBox("Photo file renamed!")
            End If
        Else
            MsgBox("Invalid photo name", MsgBoxStyle.Exclamation)
        End If
        Exit Sub

PROC_ERR:
        MsgBox(Err.Description & vbCrLf & strMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub
    ''' <summary>
    ''' Configures the browser form's start page, credential and photo path, then opens it modally
    ''' so this handler ends after the upload window closes.
    ''' </summary>
    Private Sub mnuUpldToServer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUpldToServer.Click

        Dim br As Object
        Dim strMsg As String
        br = frmBrowser.brwWebBrowser.Document
        strMsg = ""

        On Error GoTo PROC_ERR

        Dim vurl As String
        vurl = "https://photos.example/ImageTools/uploadImage.html"
        frmBrowser.StartingAddress = vurl
        frmBrowser.Pwd = "YOUR_API_KEY"
        ' The upload path is the photo directory joined directly with PicFName.
        frmBrowser.PhotoName = gblPhotoDir & PicFName
        frmBrowser.ShowDialog()
        Exit Sub

PROC_ERR:
        MsgBox(Err.Description & vbCrLf & strMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strMsg, Name, sender.name)

    End Sub
    ''' <summary>
    ''' Keeps a reference to the current bitmap and switches m_Drawmode to 19.
    ''' </summary>
    Private Sub mnuSelectArea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSelectArea.Click
        m_BufferBitmap = m_Bitmap
        m_Drawmode = 19
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCopy.Click

    End Sub
    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCut.Click

    End Sub
    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPaste.Click

    End Sub

#End Region

#Region "Form Control"

    ''' <summary>
    ''' Runs on every activation. In view-only mode it hides the editing and server menus, and
    ''' nothing here shows them again.
    ''' </summary>
    Private Sub frmImage_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        If blnViewOnly = True Then
            mnuFileDelete.Visible = False
            mnuFileRename.Visible = False
            mnuRenOnServer.Visible = False
            mnuEdit.Visible = False
            mnuUpldToServer.Visible = False
            mnuSave.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Saves the window position under the form name plus the picture number, so each picture
    ''' number keeps its own position.
    ''' </summary>
    Private Sub frmImage_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        If Me.WindowState = FormWindowState.Normal Then
            ' Only a normal window with non-negative coordinates is saved, so minimized or
            ' maximized positions are not stored.
            If Me.Top >= 0 Then SaveSetting(My.Application.Info.Title, Me.Name & Me.PicNumber, "Top", CStr(Me.Top))
            If Me.Left >= 0 Then SaveSetting(My.Application.Info.Title, Me.Name & Me.PicNumber, "Left", CStr(Me.Left))
        End If
    End Sub
    ''' <summary>
    ''' Copies the photo from the app data folder into a folder the user picks, removes the local
    ''' copy, then deletes the photo from the server.
    ''' </summary>
    Private Sub mnuMovePhoto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMovePhoto.Click

        Dim PicPathFromIRIS, FnameNoPath, LastPhotoDirectory As String
        Dim strMsg As String
        Dim ans As String

        FnameNoPath = ""
        PicPathFromIRIS = ""
        ' If the setting is missing, the dialog starts at C:\.
        LastPhotoDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "C:\")
        strMsg = ""
        ans = ""

        'show load picture dlg for user
        If IsValidPhotoLoader() = False Then
            strMsg = "You do not have permission to delete a file from the sever!"
            GoTo POC_ERR
        End If

        FnameNoPath = System.IO.Path.GetFileName(PicFName)

        With frmMain.SFD1
            .Filter = "J Peg (*.jpg)|*.jpg"
            .Title = "Move photo to local folder"
            .InitialDirectory = LastPhotoDirectory
            .FileName = FnameNoPath
            .DefaultExt = "jpg"
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
        End With

        'set the new save dir and change the filename path
        If File.Exists(frmMain.SFD1.FileName) Then
            ans = MsgBox("File exists.  Overwrite?", MsgBoxStyle.YesNo, "")
            If ans = vbNo Then Exit Sub
        End If

        ' Later photo loads use the chosen folder, and it is remembered as LastPhotoDir below.
        gblPhotoDir = Path.GetDirectoryName(frmMain.SFD1.FileName) & "\"

        PicFName = Path.GetFileName(PicFName)
        ' change an uppercase ext to lowercase
        PicFName = Replace(PicFName, ".JPG", ".jpg")

        Try
            ' The overwrite flag is set because the user has already confirmed or the file does
            ' not exist. The source is deleted only after the copy succeeds.
            File.Copy(gblAppDataFolder & PicFName, frmMain.SFD1.FileName, True)
            File.Delete(gblAppDataFolder & PicFName)
        Catch ex As Exception
            strMsg = ex.ToString
            GoTo POC_ERR
        End Try

        blnSaved = True

        ' The form is cleared and hidden before the server call, so a server failure is reported
        ' after the local move has already happened.
        cboPicViewer.Items.Clear()
        cboPicViewer.Visible = False
        Me.Hide()

        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)

        'delete from server
        DelPhotoOnServer(PicPid, FnameNoPath, ans, strMsg)

        If strMsg = "" Then
            If ans = "Success" Or ans = "Sucess" Then
                blnDeletedFromServer = True
                UnloadPic()
                Me.Hide()
            End If
        Else
            strMsg = "Photo not deleted from server!"
            GoTo POC_ERR
        End If

        Exit Sub

POC_ERR:
        MsgBox(strMsg)

    End Sub

#End Region

End Class
