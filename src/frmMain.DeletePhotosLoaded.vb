Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Report Writing Tools Programs "

#Region "Remove Photos already loaded"
    Sub mnuDelPhotos_Click(sender As Object, e As System.EventArgs) Handles mnuDelPhotos.Click
        Dim tElement As String = ""
        Dim tYN As Short
        Dim sFile As String = ""

        On Error GoTo SubError

        'Photo directory
        If gblPhotoDir = "" Then
            'Go set the Photo Directory
            Call frmDataSet.GetPhotoDirectory(tElement)
            ' A non-empty tElement means failure, even when Err holds no error.
            If tElement <> "" Then GoTo SubError
        Else
            'Ask the user if they want to continue or set a different photo directory
            tYN = MsgBox(gblPhotoDir & vbCrLf & "Is this the correct directory?", vbYesNoCancel, "Delete Photos Already Loaded")

            ' Cancel stops here without deleting anything.
            If tYN = vbCancel Then Exit Sub
            ' Only No picks a new directory; Yes goes on with the current one.
            If tYN = vbNo Then
                'Go set the Photo Directory
                Call frmDataSet.GetPhotoDirectory(tElement)
                If tElement <> "" Then GoTo SubError
            End If
        End If

        ' A missing directory falls through to SubError with only tElement set.
        If Not Directory.Exists(gblPhotoDir) Then
            'No photo DIRECTORY What to do?
            tElement = gblPhotoDir & " Directory not found!"
        Else
            'What to call the report
            sFile = gblPhotoDir & "Photos_Deleted-" & Format(Now, "yyyyMMdd") & "-" & Format(Now, "HHmm") & ".rpt"

            'Do the scan
            Call modPhoto.DelPhotosAlreadyLoaded(sFile, gblPhotoDir, tElement)

            If tElement <> "" Then GoTo SubError
            PB.Visible = False

            'View the results
            Call modFU.ViewFile(sFile, True, 0, "Photos Deleted", "N", False, False, False, "txt")
            ' Keeps the success path out of the error handler.
            Exit Sub
        End If

SubError:
        ' Closes any file the scan left open before reporting.
        FileClose()

        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        MsgBox(Err.Description & vbCrLf & tElement, vbExclamation)

        Call SaveErrorInfo(Err.Description, tElement, Me.Name, sender.name)
    End Sub
#End Region

#End Region

End Class
