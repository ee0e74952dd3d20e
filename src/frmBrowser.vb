Option Strict Off
Option Explicit On
''' <summary>
''' The built-in web browser: an address box over a WebBrowser. StartingAddress is opened when the
''' form is shown (or at once, when it is already open). Constructing it touches no network.
''' </summary>
Friend Class frmBrowser
    Inherits System.Windows.Forms.Form

    Public WithEvents cboAddress As ComboBox
    Public WithEvents brwWebBrowser As WebBrowser
    Public Pwd As String = ""
    Public PhotoName As String = ""
    ''' <summary>
    ''' Backing field for StartingAddress; it holds the address until the form is shown.
    ''' </summary>
    Private strStart As String = ""

    Public Sub New()
        cboAddress = New ComboBox With {.Dock = DockStyle.Top}
        brwWebBrowser = New WebBrowser With {.Dock = DockStyle.Fill}
        Controls.Add(brwWebBrowser)
        Controls.Add(cboAddress)
        Size = New Size(900, 700)
        Text = "Browser"
    End Sub

    Public Property StartingAddress As String
        Get
            Return strStart
        End Get
        Set(ByVal value As String)
            strStart = value
            ' While hidden, the address is only stored and the Shown handler opens it; while
            ' visible, it opens at once.
            If Visible Then Go(value)
        End Set
    End Property

    Private Sub Go(ByVal url As String)
        ' An empty address is ignored, so showing the form with no StartingAddress navigates
        ' nowhere.
        If url = "" Then Exit Sub
        cboAddress.Text = url
        ' Each new address goes to the top of the drop-down history, and a repeated one is not
        ' added again.
        If Not cboAddress.Items.Contains(url) Then cboAddress.Items.Insert(0, url)
        ' When PhotoName is set, it is put on the clipboard before every navigation, including
        ' typed and picked addresses.
        If PhotoName <> "" Then Clipboard.SetText(PhotoName)
        brwWebBrowser.Navigate(url)
    End Sub

    Private Sub frmBrowser_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Go(strStart)
    End Sub

    Private Sub cboAddress_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboAddress.KeyDown
        ' Enter opens whatever is typed in the address box.
        If e.KeyCode = Keys.Enter Then Go(cboAddress.Text)
    End Sub

    Private Sub cboAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAddress.SelectedIndexChanged
        Go(cboAddress.Text)
    End Sub

    Private Sub brwWebBrowser_Navigated(ByVal sender As Object, ByVal e As WebBrowserNavigatedEventArgs) Handles brwWebBrowser.Navigated
        ' The window caption follows the title of each loaded page.
        Text = brwWebBrowser.DocumentTitle
    End Sub
End Class
