' Sets up the main window at startup and saves its placement at close. The Load handler reads the
' stored application settings for the font, window position, timeout, background picture, photo
' folder and the checked state of option menus. It also clears many menus' Enabled state, checks
' the support files, and may ask about updates, registration and, on some machines, the user type.
' The Load handler fills the globals gblTimeOut, gblPhotoDir, blnInHse and arrIgnored. FormClosing
' stores the window location and size through SaveFormLocationSize.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Once the handler is armed, any runtime error jumps to Error_Handler, which shows the message
    ''' and skips every later step, so menus and globals not yet set keep their defaults.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strProgramName As String
        Dim strActiveServer As String
        Dim strTitle As String
        Dim strMsg As String
        Dim nAns As Short
        Dim strUserName As String
        'Get user name for which we will display when starting up.
        Dim strTimeOfDay As String
        Dim s As Double
        'Checking for last update date to figure out if we should check online.
        Dim Last As Date
        Dim dtNow As Date
        Dim strDName As String
        Dim tUser As String
        Dim strLastPicture As String
        Dim tDate As String
        strProgramName = ""
        strActiveServer = ""
        strDName = ""
        nAns = 0
        strUserName = ""
        s = 0
        ' Last keeps its default date unless a valid LastUpdate value is read, so a stored but
        ' unparseable value gives a very large day difference and triggers the update prompt.
        Last = #12:00:00 AM#
        tUser = ""
        strLastPicture = ""
        tDate = ""
        'set up array for ignored stations.
        arrIgnored = New String(0) {}
        'added to allow error handler to receive errors.
        On Error GoTo Error_Handler
        'Set the Form font settings to layout design settings
        Dim locfont As String = GetSetting(My.Application.Info.Title, "Settings", "Font Name", "Courier New")
        ' Val turns non-numeric text into 0, and New Font rejects a size of 0, so a bad stored
        ' size ends loading through the error handler.
        Dim locsize As Integer = CInt(Val(GetSetting(My.Application.Info.Title, "Settings", "Font Size", "10")))
        Dim newfont As Font = New Font(locfont, locsize, FontStyle.Regular)
        Me.Font = newfont
        mruMan = New MRUManager(mnuRecent, My.Application.Info.Title, m_Recent)
        'set revision
        gblRevision = "06"
        modFU.Main()
        'check input files
        CheckLoadFiles(strProgramName)
        If strProgramName <> "" Then
            MsgBox("The following support files were not found:" & vbCrLf & strProgramName, MsgBoxStyle.Critical, My.Application.Info.Title)
        End If
        'Add Version Number to window caption.
        Me.Text = "WinDesc V " & My.Application.Info.Version.Major.ToString("#0") & "." & My.Application.Info.Version.Minor.ToString("00") & "." & gblRevision
        LoadFormLocationSize(Me)
        ' CInt raises an error on a non-numeric stored value, which ends loading early; a stored
        ' value such as 10 is raised to the minimum of 30.
        gblTimeOut = CInt(GetSetting(My.Application.Info.Title, "Settings", "Timeout", "100"))
        'check timeout value, reset if too low.
        If gblTimeOut < 30 Then
            gblTimeOut = 30
        End If
        'Get last background used
        strLastPicture = GetSetting(My.Application.Info.Title, "Settings", "LastPicture", SupportFilePath & "Monument.jpg")
        ' The picture is loaded only if the file exists, so a missing file leaves the form without
        ' a background image.
        If System.IO.File.Exists(strLastPicture) Then 'Set Background. 
            Me.BackgroundImage = System.Drawing.Image.FromFile(strLastPicture)
        End If
        mnuEdit.Enabled = False
        mnuPrint.Enabled = False
        mnuView.Enabled = False
        mnuChkLoadDates.Enabled = False
        mnuToolsOpt.Enabled = False
        mnuToolsMerge.Enabled = False
        mnuToolsMergedes.Enabled = False
        mnuSearchAllText.Enabled = False
        mnuGetPosFrom.Enabled = False
        mnuGetPIDsLd.Enabled = False
        mnuGetPIDSRst.Enabled = False
        mnuRenPhoto.Enabled = False
        mnuConvToRecvr.Enabled = False
        mnuViewGE.Enabled = False
        mnuViewSelMks.Enabled = False
        mnuAVTowns.Enabled = False
        mnuAerialViewNeighbors.Enabled = False
        mnuConv27To83.Enabled = False
        mnuDiscrepForAll.Enabled = False
        mnuGet.Enabled = False
        mnuListPhotosOnServer.Enabled = False
        mnuNeighborForAll.Enabled = False
        mnuDeveloperTools.Visible = False
        mnuImport.Enabled = False
        mnuExport.Enabled = False
        mnuCompressFile.Enabled = False
        mnuPlot.Enabled = False
        mnuSaveAs.Enabled = False
        mnuFormatAll.Enabled = False
        ' get settings.
        'get setting for list by SSN
        mnuBySSN.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "ListbySSN", CStr(True)))
        If mnuBySSN.Checked Then
            mnubyDesig.Checked = False
        Else
            mnubyDesig.Checked = True
        End If
        'Get setting for index photos sequence
        mnuInxQuad.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "InxQuad", CStr(False)))
        If mnuInxQuad.Checked Then
            mnuInxPos.Checked = False
        Else
            mnuInxPos.Checked = True
        End If
        'get usage distance for selecting NGS marks for bearings
        mnuOptUID.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "NeighborUID", CStr(False)))
        If mnuOptUID.Checked Then
            mnuOptDist.Checked = False
        Else
            mnuOptDist.Checked = True
        End If
        'check if using google earth
        mnuPlotInGoogleEarth.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "GooglePlot", CStr(False)))
        mnuSup9000Chk.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "Suppress9000Check", CStr(False)))
        mnuSupPhotoRename.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "SuppressPhotoRename", CStr(False)))
        mnuSupThreeParChk.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "SuppressThreeParagraphCheck", CStr(False)))
        mnuOptViewPIDMsg.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "ViewPIDsMsg", CStr(False)))
        mnuAutoClip.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "AutoClip", CStr(False)))
        mnuViewServerPhotos.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "ViewServerPhotos", CStr(False)))
        mnuViewPhotoList.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "ViewPhotoList", CStr(False)))
        'Get last photo directory. This is the location where photos will be looked for to validate their existence.
        gblPhotoDir = GetSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", "c:\")

        'Get user name without the domain
        strUserName = GetUserName()
        If InStr(strUserName, "\") > 0 Then
            strUserName = Mid(strUserName, InStrRev(strUserName, "\") + 1)
        End If
        'check for last update date
        dtNow = Now
        tDate = dtNow.ToShortDateString
        ' VB.Timer counts seconds since midnight, so dividing by 3600 gives hours; for example
        ' 50400 seconds is 14 hours, which selects "afternoon".
        s = VB.Timer / 3600
        ' til 12 = morning, til 18 = afternoon, 18 - midnight = evening
        If s < 12 Then
            strTimeOfDay = "morning"
        Else
            If s < 18 Then
                strTimeOfDay = "afternoon"
            Else
                strTimeOfDay = "evening"
            End If
        End If
        ' The default is today's date, so when nothing has been stored the difference is 0 days
        ' and no update prompt appears.
        tUser = GetSetting(My.Application.Info.Title, "Settings", "LastUpdate", tDate)
        If IsDate(tUser) Then
            Last = CDate(tUser)
        End If
        ' Answering No stores today's date so the prompt waits another week; answering Yes hands
        ' over to the update menu and leaves LastUpdate unchanged here.
        If DateDiff(DateInterval.Day, Last, dtNow) >= 7 Then
            strMsg = "Good " & strTimeOfDay & " " & strUserName & "." & vbCrLf & "It has been a week or more since you last checked for updates." & vbCrLf & "Would you like to check now?"
            nAns = MsgBox(strMsg, MsgBoxStyle.YesNo, My.Application.Info.Title)
            If nAns = vbYes Then
                mnuUpdateProgram.PerformClick()
            Else
                tUser = dtNow.ToShortDateString
                SaveSetting(My.Application.Info.Title, "Settings", "LastUpdate", tUser)
            End If
        End If
        ' An empty Registered value means this prompt appears at every start until some other code
        ' stores a value.
        If GetSetting(My.Application.Info.Title, "Settings", "Registered", "") = "" Then
            If MsgBox("If you register this product, you will be notified of" & vbCrLf &
                            "  any important updates and announcements." & vbCrLf &
                            "Your info will be kept confidential." & vbCrLf &
                            "Would you Like to register WinDesc?", MsgBoxStyle.YesNo, "Product Registration") = MsgBoxResult.Yes Then
                mnuHelpRegister.PerformClick()
            End If
        End If
        mnuNGSTools.Visible = False
        ' The test ignores case and looks only at the first three characters of the machine name;
        ' other machines leave mnuNGSTools hidden and blnInHse untouched.
        If UCase(VB.Left(My.Computer.Name, 3)) = "NGS" Then
            strDName = GetSetting(My.Application.Info.Title, "Settings", "TypeOfUser", "")
            ' The answer is saved under TypeOfUser, so the question is asked only once; No is the
            ' default button.
            If strDName = "" Then
                If MsgBox("Do you work in OAD?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Type of User") = MsgBoxResult.Yes Then
                    strDName = "OAD"
                    blnInHse = True
                    mnuNGSTools.Visible = True
                    SaveSetting(My.Application.Info.Title, "Settings", "TypeOfUser", strDName)
                Else
                    strDName = "OtherNGS"
                    blnInHse = False
                    mnuNGSTools.Visible = False
                    SaveSetting(My.Application.Info.Title, "Settings", "TypeOfUser", strDName)
                End If
            Else
                ' A stored value of "OtherNGS" keeps the tools menu hidden and does not assign
                ' blnInHse.
                If strDName = "OAD" Then
                    blnInHse = True
                    mnuNGSTools.Visible = True
                End If
            End If
        End If
        Exit Sub
Error_Handler:
        ' Only the error text is shown and the handler then ends, with no retry or cleanup.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub frmMain_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is read and written back unchanged, so this handler never stops the form from
        ' closing.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' The placement is saved while the form is still shown, and the form is hidden afterwards;
        ' DoEvents then processes pending messages so the hidden window is dealt with before
        ' closing goes on.
        SaveFormLocationSize(Me)
        Me.Hide()
        My.Application.DoEvents()
        eventArgs.Cancel = Cancel
    End Sub
End Class
