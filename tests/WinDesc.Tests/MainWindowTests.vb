Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>The jobs of the main window's File and Edit menus, run through the program's own forms.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so each test gets its own fresh
    ''' folder from NewDir for the files it writes.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Public Sub New()
        UseProgramSupportFiles()
    End Sub

    <Fact>
    Public Sub StartReadsIniAndDefaults()
        Dim f As New frmMain
        Dim msg As String = ""
        ' CheckLoadFiles reports problems through its by-reference msg; an empty string afterwards
        ' is the only success signal here, so it is checked before the globals.
        f.CheckLoadFiles(msg)
        Assert.Equal("", msg)
        Assert.Equal("HTTP://127.0.0.1:8085", BaseUrl)
        Assert.Equal("83", gblHorzDatum)
        Assert.Equal("METERS", gblUnits)
        Assert.Equal("W", gblHemi2)
    End Sub

    <Fact>
    Public Sub NewFileWritesProjectDataThatReadsBack()
        DesFile = Path.Combine(Dir, "new.des")
        Dim ds As New frmDataSet
        ds.Clearform()
        ds.txtProjTitle.Text = "BRIDGE SURVEY"
        ds.txtJobCode.Text = "AB"
        ds.cboAgency.Text = "NGS"
        ds.txtMaxLat.Text = "N390000"
        ds.txtMaxLon.Text = "W0760000"
        ds.txtMinLat.Text = "N380000"
        ' Button.PerformClick raises Click only when the button can be selected, which needs the
        ' form shown; without Show the OK handler would not run.
        ds.Show()
        ds.cmdOkay.PerformClick()
        Assert.Equal("Okay", CStr(ds.Tag))
        ' A new file holds exactly one record, the header, so its length equals Len(Desc), the
        ' size of one record.
        Assert.Equal(CLng(Len(Desc)), FileLen(DesFile))
        Assert.Equal("BRIDGE SURVEY", gblProjTitle)

        Dim st As Short
        ReadRecord(DesFile, st, 0)
        Assert.Equal("0000", Desc.SSNum)
        ' The project bounds live at fixed offsets in the header's DescriptiveText: maximum
        ' latitude at 1191 for 7 characters, maximum longitude at 1204 for 8.
        Assert.Equal("N390000", Mid(Desc.DescriptiveText, 1191, 7))
        Assert.Equal("W0760000", Mid(Desc.DescriptiveText, 1204, 8))
        ' The minimum latitude typed as N380000 is stored in Latitude without its hemisphere
        ' letter, so the trimmed field reads 380000.
        Assert.Equal("380000", Trim(Desc.Latitude))

        Dim edit As New frmDataSet
        ' A second form loaded with SetUpForm("des") must show the values read back from the
        ' header just written.
        edit.SetUpForm("des")
        Assert.Equal("BRIDGE SURVEY", edit.txtProjTitle.Text)
        Assert.Equal("AB", edit.txtJobCode.Text)
        Assert.Equal("NGS", edit.cboAgency.Text)
    End Sub

    <Fact>
    Public Sub OpenSetsTheFileNamesAndMenusAndKeepsItInRecent()
        Dim f As New frmMain
        ' SetField puts an MRUManager under the name WinDesc.Tests into the private mruMan field,
        ' so the recent list is kept apart from the program's own.
        SetField(f, "mruMan", New MRUManager(f.mnuRecent, "WinDesc.Tests", Nothing))
        Dim file As String = MakeDes(Path.Combine(Dir, "site.des"), "3|AA0003|THREE")
        ' Run calls OpenFile by name with this array; its second element is the message argument
        ' and is read back after the call.
        Dim args() As Object = {file, ""}
        ' Cleared first so that the DesFile assert below can only pass if OpenFile set it.
        DesFile = ""
        Run(f, "OpenFile", args)
        Assert.Equal("", args(1))
        Assert.Equal(file, DesFile)
        ' The error and index file names come from the .des name with its extension swapped, in
        ' the same folder.
        Assert.Equal(Path.Combine(Dir, "site.err"), ErrFile)
        Assert.Equal(Path.Combine(Dir, "site.inx"), InxFile)
        Assert.True(f.mnuEdit.Enabled)
        Assert.Equal(3S, HighSSN)
        Assert.Equal(file, f.mnuRecent.DropDownItems(0).Text)

        args = {Path.Combine(Dir, "none.des"), ""}
        Run(f, "OpenFile", args)
        Assert.Equal("File not found.", args(1))
    End Sub

    <Fact>
    Public Sub SaveAsCopiesTheFileAndWorksOnTheCopy()
        Dim f As New frmMain
        SetField(f, "mruMan", New MRUManager(f.mnuRecent, "WinDesc.Tests", Nothing))
        Dim old As String = MakeDes(Path.Combine(Dir, "old.des"), "4|AA0004|FOUR")
        Dim copy As String = Path.Combine(Dir, "copy.des")
        f.SFD1.FileName = copy
        f.SaveDesFileAs()
        Assert.Equal(copy, DesFile)
        Assert.Equal(Path.Combine(Dir, "copy.inx"), InxFile)
        Assert.Equal(Path.Combine(Dir, "copy.ha"), BbkFile)
        Assert.Equal("WINDESC - " & copy, f.Text)
        Assert.Equal(copy, f.mnuRecent.DropDownItems(0).Text)
        Assert.Equal(copy, GetSetting(WinDesc.My.MyProject.Application.Info.Title, "Settings", "LastDesFullName", ""))
        Assert.Equal(System.IO.File.ReadAllBytes(old), System.IO.File.ReadAllBytes(copy))
    End Sub

    <Fact>
    Public Sub EmptyOrTornFileIsReportedCorrupted()
        Dim file As String = Path.Combine(Dir, "empty.des")
        System.IO.File.WriteAllText(file, "")
        Dim msg As String = ""
        ReadFile(file, msg)
        Assert.Contains("corrupted", msg)
        MakeDes(file, "1|AA0001|ONE")
        ' One byte appended to a valid file leaves a torn trailing record, which ReadFile must
        ' also report as corrupted.
        Using s As New FileStream(file, FileMode.Append)
            s.WriteByte(32)
        End Using
        ReadFile(file, msg)
        Assert.Contains("corrupted", msg)
    End Sub

    <Fact>
    Public Sub RecentListKeepsPathsNewestFirstAndClears()
        Dim item As New ToolStripMenuItem
        Dim title As String = "WinDesc.Tests." & Guid.NewGuid().ToString("N")
        Dim mru As New MRUManager(item, title, Nothing)
        mru.AddRecentFile("/data/a.des")
        mru.AddRecentFile("/data/b.des")
        ' Adding a path already in the list moves it to the top rather than adding it twice.
        mru.AddRecentFile("/data/a.des")
        ' A second manager with the same title starts from the saved settings, so its items show
        ' that the list was kept, newest first.
        Dim again As New MRUManager(New ToolStripMenuItem, title, Nothing)
        mru = again
        Dim parent As ToolStripMenuItem = CType(GetType(MRUManager).GetField("mnuParent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(mru), ToolStripMenuItem)
        Assert.Equal({"/data/a.des", "/data/b.des", "Clear list"}, parent.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray)
        mru.RemoveRecentFile("/data/a.des")
        Assert.Equal("/data/b.des", parent.DropDownItems(0).Text)
        ' After the removal, index 1 is the Clear list item; clicking it leaves a single item.
        parent.DropDownItems(1).PerformClick()
        Assert.Equal(1, parent.DropDownItems.Count)
    End Sub

    <Fact>
    Public Sub ExitKeepsTheLastMarkInTheHeader()
        Dim f As New frmMain
        MakeDes(Path.Combine(Dir, "exit.des"), "12|AA0012|TWELVE")
        ' LastSSN is the SSN that exit writes into the header's BoxScore, zero-padded to four
        ' digits.
        LastSSN = 12
        f.mnuExit_Click(Nothing, EventArgs.Empty)
        Dim st As Short
        ReadRecord(DesFile, st, 0)
        Assert.Equal("0012", Desc.BoxScore)
        Assert.Equal("PROJECT", Trim(RemNull(Desc.DescriptiveText)))
    End Sub

    <Fact>
    Public Sub DeleteTemporaryFilesEmptiesTheAppDataFolder()
        Dim f As New frmMain
        gblAppDataFolder = Dir & "/"
        System.IO.File.WriteAllText(Path.Combine(Dir, "temp.txt"), "x")
        Run(f, "mnuDelTempFiles_Click", Nothing, EventArgs.Empty)
        Assert.Empty(Directory.GetFiles(Dir))
    End Sub

    <Fact>
    Public Sub ListOrderOptionIsKeptInTheSettings()
        Dim f As New frmMain
        ' Starting from checked, one click flips the order to by designation and saves False under
        ' ListbySSN.
        f.mnuBySSN.Checked = True
        f.mnubySSN_Click(Nothing, EventArgs.Empty)
        Assert.False(f.mnuBySSN.Checked)
        Assert.True(f.mnubyDesig.Checked)
        Assert.Equal("False", GetSetting(WinDesc.My.MyProject.Application.Info.Title, "Settings", "ListbySSN", ""))
    End Sub

    <Fact>
    Public Sub ChosenTextFontIsSetAndKeptForTheNextStart()
        ' Tools > Options > Change Text Font, after OK in the font dialog.
        Dim f As New frmMain
        Dim title As String = WinDesc.My.MyProject.Application.Info.Title
        f.SetTextFont(New Drawing.Font("DejaVu Serif", 11))
        Assert.Equal("DejaVu Serif", f.Font.Name)
        Assert.Equal(11.0!, f.Font.Size)
        Assert.Equal({"DejaVu Serif", "11"}, {GetSetting(title, "Settings", "Font Name", ""), GetSetting(title, "Settings", "Font Size", "")})
        ' The saved font settings are removed so later tests and starts do not inherit them.
        DeleteSetting(title, "Settings", "Font Name")
        DeleteSetting(title, "Settings", "Font Size")
    End Sub
End Class
