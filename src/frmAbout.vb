' Shows the application's title and version and offers buttons that build a computer report,
' browse registry keys in a tree, delete the program's saved settings or open the troubleshooting
' dialog. The report is assembled as one text string; if DlgTrouble is visible it is stored in
' strSysInfo, otherwise it is displayed through ViewFile. Both registry buttons add a root node to
' frmTreeView's tree and let the recursive EnumRegKeys attach every readable subkey name beneath
' it. Form position and size are restored on load and saved on closing.
Option Strict Off
Option Explicit On
Imports System.Net
Imports Microsoft.Win32
Partial Friend Class frmAbout
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds a report only when DlgTrouble was visible at the time the report was built; otherwise
    ''' it keeps its previous value, initially empty.
    ''' </summary>
    Public strSysInfo As String = ""

    Sub cmdSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSysInfo.Click
        ' A failing lookup (DNS, BIOS query, settings read) skips just the statement it occurs in,
        ' so the report still completes but may lack that line or value.
        On Error Resume Next
        Dim i As Integer
        Dim sSysInfo As String = "Computer Information: " & ControlChars.NewLine

        Dim sLocalIPAddress As String
        Dim sExternalIPAddress As String = ""
        Dim sTemp As String = ""

        Dim sPortList As String = "Serial Ports: "
        ' Each name is followed by a space, for example "Serial Ports: COM1 COM3 "; with no ports
        ' only the label remains.
        For Each foundPort In My.Computer.Ports.SerialPortNames
            sPortList = sPortList & foundPort & " "
        Next

        sLocalIPAddress = ""
        Dim LocalComputerHostentry As String = Dns.GetHostName
        Dim LocalComputerIPAddresses() As System.Net.IPAddress = _
               Dns.GetHostEntry(LocalComputerHostentry).AddressList
        Dim iii As System.Net.IPAddress
        ' Only the first IPv4 address is used and IPv6 entries are passed over; if none exists the
        ' address stays empty.
        For Each iii In LocalComputerIPAddresses
            If iii.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                sLocalIPAddress = iii.ToString
                Exit For
            End If
        Next

        sSysInfo = sSysInfo & "Local IP Address: " & sLocalIPAddress & ControlChars.NewLine
        sSysInfo = sSysInfo & "User Name: " & GetUserName() & ControlChars.NewLine

        sSysInfo = sSysInfo & "User Profile: " & Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & ControlChars.NewLine
        sSysInfo = sSysInfo & "Application Data Folder: " & Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ControlChars.NewLine

        sSysInfo = sSysInfo & "Computer Name: " & My.Computer.Name & ControlChars.NewLine
        sSysInfo = sSysInfo & "Computer Make: " & GetBiosProperty("Manufacturer") & ControlChars.NewLine
        sSysInfo = sSysInfo & "Computer Serial Number: " & GetBiosProperty("SerialNumber") & ControlChars.NewLine
        sSysInfo = sSysInfo & "BIOS version: " & GetBiosProperty("Version") & ControlChars.NewLine

        sSysInfo = sSysInfo & "Operating System Version: " & My.Computer.Info.OSVersion & ControlChars.NewLine
        sSysInfo = sSysInfo & "Operating System Name: " & My.Computer.Info.OSFullName & ControlChars.NewLine
        sSysInfo = sSysInfo & "Operating System Platform: " & My.Computer.Info.OSPlatform & ControlChars.NewLine

        ' The # placeholders add digit grouping, so 8589934592 becomes "8,589,934,592"; a zero
        ' value formats as an empty string because every digit is optional.
        sSysInfo = sSysInfo & "Total Physical Memory: " & Format(My.Computer.Info.TotalPhysicalMemory, "###,###,###,###") & " bytes" & ControlChars.NewLine
        sSysInfo = sSysInfo & "Available Physical Memory: " & Format(My.Computer.Info.AvailablePhysicalMemory, "###,###,###,###") & " bytes" & ControlChars.NewLine
        sSysInfo = sSysInfo & "Total Virtual Memory: " & Format(My.Computer.Info.TotalVirtualMemory, "###,###,###,###") & " bytes" & ControlChars.NewLine
        sSysInfo = sSysInfo & "Available Virtual Memory: " & Format(My.Computer.Info.AvailableVirtualMemory, "###,###,###,###") & " bytes" & ControlChars.NewLine

        sSysInfo = sSysInfo & ".net Framework Version: " & System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion & ControlChars.NewLine
        ' Reads the legacy VB settings store under the application title, returning "30" when no
        ' Timeout value has been saved.
        sSysInfo = sSysInfo & "Internet Timeout: " & GetSetting(My.Application.Info.Title, "Settings", "Timeout", "30") & " Sec." & ControlChars.NewLine

        sSysInfo = sSysInfo & sPortList & ControlChars.NewLine

        sSysInfo = sSysInfo & "Number of Monitors: " & gblMonitors.ToString & ControlChars.NewLine
        ' gblMonitors sets the loop count while Screen.AllScreens is zero-based, hence i - 1; an
        ' index past the real screen count only drops that line under Resume Next.
        For i = 1 To gblMonitors
            sSysInfo = sSysInfo & "Monitor " & i.ToString & ": " & Screen.AllScreens(i - 1).WorkingArea.Width.ToString & "x" & Screen.AllScreens(i - 1).WorkingArea.Height.ToString & ControlChars.NewLine
        Next

        sSysInfo = sSysInfo & "Standard Time zone: " & TimeZone.CurrentTimeZone.StandardName & ControlChars.NewLine
        sSysInfo = sSysInfo & "Daylight Time zone: " & TimeZone.CurrentTimeZone.DaylightName & ControlChars.NewLine

        sSysInfo = sSysInfo & "IE Explorer/Edge Version: " & GetBrowserVersion.ToString & ControlChars.NewLine
        ' The branch decides whether the report is handed off through strSysInfo or shown
        ' directly.
        If DlgTrouble.Visible = True Then
            strSysInfo = sSysInfo
        Else
            ViewFile(sSysInfo, False, 0, "", "P", False, False, False, "txt")
        End If
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
    Private Sub frmAbout_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormLocationSize(Me)
    End Sub


    Private Sub frmAbout_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            Close()
        End If
    End Sub
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadFormLocationSize(Me)
        Me.Text = "About " & My.Application.Info.Title
        ' Major has no padding and Minor is padded to two digits, so version 2.5 with gblRevision
        ' 7 shows "Version 2.05.7".
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.Major.ToString("#0") & "." & My.Application.Info.Version.Minor.ToString("00") & "." & gblRevision
        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblDescription.Text = ""
    End Sub


    Private Sub btnRegistry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRegistry.Click
        On Error Resume Next
        ' Return a reference to HKEY_CURRENT_USER
        Dim currentUserKey As RegistryKey = Registry.CurrentUser

        ' This is the HKEY_CURRENT_USER path where GetSetting and SaveSetting keep this program's
        ' values.
        frmTreeView.strPath = "Software\VB and VBA Program Settings\" & My.Application.Info.Title
        ' The new root becomes the last node in the collection, which is why the following call
        ' picks Nodes.Count - 1 as the parent.
        frmTreeView.TreeView1.Nodes.Add(New TreeNode(My.Application.Info.Title))

        EnumRegKeys("Software\VB and VBA Program Settings\" & My.Application.Info.Title, frmTreeView.TreeView1.Nodes(frmTreeView.TreeView1.Nodes.Count - 1))

        frmTreeView.TreeView1.ExpandAll()
        frmTreeView.Show()
    End Sub
    ''' <summary>
    ''' Opens the key read-only and adds a child node for each subkey, recursing with the extended
    ''' path; exceptions other than SecurityException rise to the caller.
    ''' </summary>
    Private Sub EnumRegKeys(ByVal Path As String, ByVal node As TreeNode)
        Dim Key As RegistryKey = Nothing

        Try
            Key = Registry.CurrentUser.OpenSubKey(Path, False)
        Catch s As System.Security.SecurityException

            ' Only the last path segment is shown, for example "A\B\C" adds a node named "C".
            Dim index = Path.LastIndexOf("\"c)
            node.Nodes.Add(Path.Substring(index + 1))
            Return
        Finally
            ' Enumeration sits in Finally, so it runs after a successful open; after the Catch
            ' returns, Key is Nothing and this block does nothing.
            If Key IsNot Nothing AndAlso (Key.SubKeyCount > 0) Then

                For Each SubKey As String In Key.GetSubKeyNames()

                    node = node.Nodes.Add(SubKey)
                    EnumRegKeys(Path & "\" & SubKey, node)
                    ' Stepping back to the parent makes the next subkey a sibling rather than a
                    ' child of the one just visited.
                    node = node.Parent
                Next
            End If
            If Key IsNot Nothing Then Key.Close()
        End Try
    End Sub
    Private Sub btnClearReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClearReg.Click
        On Error GoTo L0
        Dim message As String

        message = "Warning " & ControlChars.NewLine & "This will clear window locations, sizes, MRU File list and program defaults!" & ControlChars.NewLine & _
         "   Continue?"

        ' DefaultButton2 makes No the default choice, so pressing Enter does not delete settings.
        If MsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Clear Program Registry Settings") = MsgBoxResult.No Then
            Exit Sub
        End If

        ClearRegistrySettings()

        Exit Sub
L0:
        ' Any failure, including a missing key in ClearRegistrySettings, is shown to the user and
        ' then logged with this form's name and handler.
        MsgBox(Err.Description)
        SaveErrorInfo(Err.Description, "", Me.Name, "btnClearReg.Click")
        Exit Sub
    End Sub

    ''' <summary>Clear Registry Settings: every setting of the program is deleted.</summary>
    Friend Sub ClearRegistrySettings()
        ' This removes the whole key with all subkeys. If the key does not exist, DeleteSubKeyTree
        ' throws and the error is shown and logged at the handler's L0.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\" & My.Application.Info.Title)
        ' Reached only when DeleteSubKeyTree did not throw, so "Done!" appears only after a
        ' successful delete.
        dlgSplashMsg.lblMsg.Text = "Done!"
        dlgSplashMsg.Show()
    End Sub

    Private Sub btnTrouble_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTrouble.Click
        ' Closing first runs FormClosing, so this form's location and size are saved before the
        ' troubleshooting dialog appears.
        Me.Close()
        DlgTrouble.Show()
    End Sub

    Private Sub btnRegInfo2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRegInfo2.Click
        On Error Resume Next
        ' Return a reference to HKEY_CURRENT_USER
        Dim currentUserKey As RegistryKey = Registry.CurrentUser

        Dim strPath As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl"

        frmTreeView.strPath = "Software\Microsoft\Internet Explorer\Main\FeatureControl"
        ' The root node is labelled with the application title even though the keys listed come
        ' from the Internet Explorer FeatureControl path.
        frmTreeView.TreeView1.Nodes.Add(New TreeNode(My.Application.Info.Title))

        EnumRegKeys(strPath, frmTreeView.TreeView1.Nodes(frmTreeView.TreeView1.Nodes.Count - 1))

        frmTreeView.TreeView1.ExpandAll()

        ' Sets the same path already assigned above, just before the tree form is shown.
        frmTreeView.strPath = strPath
        frmTreeView.Show()
    End Sub

End Class
