' Manages the photo-data dialog's startup, keyboard shortcuts and picture preview. Load restores
' the saved window placement, fills the agency combo from a support file, and sets the shared
' blnOkay flag from the current user name or blnInHse. KeyDown handles Escape, F1 and Ctrl+C/V/X.
' Ctrl+H looks up a record for a typed parent PID, copies the position for txtPid into Desc, and
' appends the raw record to HHFile.txt. Clicking the image opens it in a stripped-down modal
' frmImage, and if the image was deleted from the server, its file name is removed from
' arrIDBData.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class dlgPicData
	Inherits System.Windows.Forms.Form
	
    Private Sub dlgPicData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim x As Short
        Dim strBoxScore As String = ""
        Dim intFile As Short
        Dim arrFields(0) As String
        Dim strHH As String = ""
        Dim strL As String = ""

        Dim ctlActive As Control

        ' Any failing step, such as a clipboard, lookup or file error, is skipped and the handler
        ' carries on with the next line.
        On Error Resume Next
        Dim blnCtl As Boolean
        ctlActive = Me.ActiveControl

        ' Modifiers equals Keys.Control only when Ctrl is the sole modifier, so Ctrl+Shift+C or
        ' Ctrl+Alt+V count as plain keys here.
        If e.Modifiers = Keys.Control Then
            blnCtl = True
        Else
            blnCtl = False
        End If


        Select Case e.KeyCode
            Case Keys.Escape
                ' Load sets Tag to "dlgPicData", so an empty Tag after hiding marks that the
                ' dialog was dismissed with Escape.
                Me.Tag = ""
                Me.Hide()

            Case Keys.F1
                ' TopMost is dropped so the help window can appear above this dialog.
                Me.TopMost = False
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\DSWorld.chm", HelpNavigator.Topic, "Photo.htm#Editing the Photograph")

            Case Keys.C
                If blnCtl Then
                    ' Only these control types are handled, and the whole Text is copied, not just
                    ' the selection. SuppressKeyPress keeps the control from also processing the
                    ' key.
                    If TypeOf ctlActive Is TextBox Or TypeOf ctlActive Is ComboBox Or TypeOf ctlActive Is ListBox Then
                        My.Computer.Clipboard.SetText(ctlActive.Text)
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.H
                If blnCtl Then
                    'Purpose:   To compute lat/long of radial monument
                    strL = UCase(InputBox("Enter parent pid: ", "Compute Position of RM"))

                    If isValidPID(strL) Then
                        ' Any non-empty strBoxScore after this call ends the handler without
                        ' changing Desc or writing the file.
                        HHFromBoxScore(strL, strHH, gblTimeOut, strBoxScore)
                        If strBoxScore <> "" Then
                            Exit Sub
                        End If

                        'DDS_DEP_SDS|CT3303|Lat68744910|Long592326274|WGS 1984UTMZone19N
                        'DDS_DEP_SDS|CT3302|Lat74744910|Long69236274|WGS 1984UTMZone19N
                        'DDS_DEP_SDS|CT3301|Lat64744910|Long69236274|WGS 1984UTMZone19N
                        If InStr(1, strHH, txtPid.Text) > 0 Then
                            ' In the pipe-split record, the fields two and three places after the
                            ' one equal to txtPid.Text hold the latitude and longitude. Their
                            ' first character becomes the hemisphere and the rest the value, so a
                            ' field "N4512" gives Hemi1 "N" and Latitude "4512".
                            arrFields = Split(strHH, "|")
                            For x = LBound(arrFields) To UBound(arrFields)
                                If arrFields(x) = txtPid.Text Then
                                    Desc.Latitude = Mid(arrFields(x + 2), 2)
                                    Desc.Hemi1 = Microsoft.VisualBasic.Left(arrFields(x + 2), 1)
                                    Desc.Longitude = Mid(arrFields(x + 3), 2)
                                    Desc.Hemi2 = Microsoft.VisualBasic.Left(arrFields(x + 3), 1)
                                End If
                            Next

                            ' Append mode creates HHFile.txt if it is absent and adds one line per
                            ' successful lookup. gblAppDataFolder is joined without a separator,
                            ' so it must already end with one.
                            intFile = FreeFile()
                            FileOpen(intFile, gblAppDataFolder & "HHFile.txt", OpenMode.Append)
                            PrintLine(intFile, strHH)
                            FileClose(intFile)
                        End If
                    End If

                End If

            Case Keys.V
                If blnCtl Then
                    If TypeOf ctlActive Is TextBox Or TypeOf ctlActive Is ComboBox Or TypeOf ctlActive Is ListBox Then
                        ' The pasted text replaces the control's entire Text rather than being
                        ' inserted at the caret.
                        ctlActive.Text = My.Computer.Clipboard.GetText()
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.X
                If blnCtl Then
                    If TypeOf ctlActive Is TextBox Or TypeOf ctlActive Is ComboBox Or TypeOf ctlActive Is ListBox Then
                        My.Computer.Clipboard.SetText(ctlActive.Text)
                        ' Cut copies and then clears the whole Text.
                        ctlActive.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If

        End Select
    End Sub

    Private Sub dlgPicData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strFldName As String = ""
        Dim strFldText As String = ""
        Dim arrRAs As Object
        Dim x As Short

        On Error Resume Next
        Me.Tag = "dlgPicData"
        LoadFormLocationSize(Me)

        txtCounty.BackColor = Me.BackColor
        txtState.BackColor = Me.BackColor
        txtLat.BackColor = Me.BackColor
        txtLon.BackColor = Me.BackColor

        strFldName = SupportFilePath & "Contrib.dat"
        ' Fills cboRecAgcy from Contrib.dat in SupportFilePath.
        LoadComboPart(strFldName, cboRecAgcy, 2, 6, strFldText)

        arrRAs = GetUserName()
        ' Select Case compares the name as a string, so only exact matches to the listed accounts
        ' set blnOkay. Any other user gets blnOkay only if blnInHse is set.
        Select Case arrRAs
            Case "HP_Administrator", "Jordan Whitfield", "jwhitfield", "Jordan", "sam.porter"
                blnOkay = True
            Case "Jordan.Whitfield"
                blnOkay = True
            Case Else
                If blnInHse Then
                    blnOkay = True
                Else
                    blnOkay = False
                End If
        End Select
    End Sub

    Private Sub Image1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Image1.Click
        Dim x As Integer
        Dim intAns As Short
        Dim frmPix As frmImage = New frmImage
        Dim strSrc As String
        Dim oldTopMost As Boolean

        ' The old TopMost is kept so that both the normal exit and the error path can restore it.
        oldTopMost = Me.TopMost
        On Error GoTo ErrHandler
        Me.TopMost = False
        strSrc = "LoadPic problem"

        ' PicFName must be set before LoadPic. The Name lets IsFormLoaded find this viewer
        ' afterwards.
        frmPix.PicFName = txtFileName.Text
        frmPix.Name = "frmImage3"
        frmPix.LoadPic()

        With frmPix
            ' Hiding every menu and the caption leaves the viewer as a plain preview.
            .mnuOptions.Visible = False
            .mnuFile.Visible = False
            .mnuEdit.Visible = False
            .mnuPrint.Visible = False
            .mnuHelp.Visible = False
            .Text = ""

            frmPix.Picture2.SizeMode = PictureBoxSizeMode.StretchImage
            ' ShowDialog blocks until the viewer closes, so blnDeletedFromServer is read only
            ' after the user is done.
            frmPix.ShowDialog()

            If .blnDeletedFromServer Then
                ' Only the first entry containing the file name is changed, and only that
                ' substring is removed; the rest of the entry stays.
                For x = LBound(arrIDBData) To UBound(arrIDBData)
                    If InStr(arrIDBData(x), txtFileName.Text) > 0 Then
                        arrIDBData(x) = Replace(arrIDBData(x), txtFileName.Text, "")
                        Exit For
                    End If
                Next
            End If

        End With

        If IsFormLoaded("frmImage3") Then
            frmPix.Picture2.Dispose()
            frmPix.Close()
            frmPix = Nothing
        End If

        Me.TopMost = oldTopMost
        Exit Sub

ErrHandler:
        ' FileClose with no arguments closes every file opened through FileOpen before the error
        ' is shown and logged.
        FileClose()
        MsgBox(Err.Description & vbCrLf & strSrc)
        SaveErrorInfo(Err.Description, strSrc, Me.Name, sender.name)
        If frmPix IsNot Nothing Then frmPix.Dispose()
        Me.TopMost = oldTopMost
    End Sub


End Class
