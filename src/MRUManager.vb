Option Strict Off
Option Explicit On
''' <summary>
''' The File > Recent list: each item's text is the full path of a file; the last item clears the
''' list. The paths are kept in the settings under section "MRU".
''' </summary>
Friend Class MRUManager
    ''' <summary>
    ''' MaxFiles caps both the length of the list and the number of settings keys used, File0
    ''' through File9.
    ''' </summary>
    Private Const MaxFiles As Integer = 10
    Private ReadOnly mnuParent As ToolStripMenuItem
    Private ReadOnly strApp As String
    Private ReadOnly ClickHandler As EventHandler
    Private ReadOnly Files As New List(Of String)

    Public Sub New(ByVal parent As ToolStripMenuItem, ByVal appTitle As String, ByVal onClick As EventHandler)
        mnuParent = parent
        strApp = appTitle
        ClickHandler = onClick
        ' Empty values are skipped, so gaps close up on load. For example, File0 "a", File1 "" and
        ' File2 "b" give the list a, b.
        For i As Integer = 0 To MaxFiles - 1
            Dim f As String = GetSetting(strApp, "MRU", "File" & i, "")
            If f <> "" Then Files.Add(f)
        Next
        RefreshMenu()
    End Sub

    Public Sub AddRecentFile(ByVal strFile As String)
        If strFile = "" Then Exit Sub
        ' Any entry equal to the path, ignoring case, is removed before the path goes to the top.
        ' Re-adding the third path moves it to first rather than duplicating it, and an eleventh
        ' path pushes the oldest off the end.
        Files.RemoveAll(Function(f) String.Equals(f, strFile, StringComparison.OrdinalIgnoreCase))
        Files.Insert(0, strFile)
        If Files.Count > MaxFiles Then Files.RemoveRange(MaxFiles, Files.Count - MaxFiles)
        SaveList()
    End Sub

    Public Sub RemoveRecentFile(ByVal strFile As String)
        Files.RemoveAll(Function(f) String.Equals(f, strFile, StringComparison.OrdinalIgnoreCase))
        SaveList()
    End Sub

    Private Sub SaveList()
        For i As Integer = 0 To MaxFiles - 1
            ' All ten keys are written every time, and keys past Count are blanked, so removed
            ' paths do not come back on the next load.
            SaveSetting(strApp, "MRU", "File" & i, If(i < Files.Count, Files(i), ""))
        Next
        RefreshMenu()
    End Sub

    Private Sub RefreshMenu()
        ' The submenu is rebuilt from Files on every save, so it always mirrors the list and the
        ' settings.
        mnuParent.DropDownItems.Clear()
        For Each f As String In Files
            Dim item As New ToolStripMenuItem(f)
            If ClickHandler IsNot Nothing Then AddHandler item.Click, ClickHandler
            mnuParent.DropDownItems.Add(item)
        Next
        ' The "Clear list" item is always added last and never gets ClickHandler. It empties the
        ' list and saves, which rebuilds the menu with only this item.
        mnuParent.DropDownItems.Add("Clear list", Nothing, Sub(s As Object, e As EventArgs)
                                                               Files.Clear()
                                                               SaveList()
                                                           End Sub)
        ' The parent stays enabled even when the list is empty, because "Clear list" is still
        ' present.
        mnuParent.Enabled = True
    End Sub
End Class
