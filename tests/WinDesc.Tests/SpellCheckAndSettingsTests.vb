Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>Spell check (Word stand-in), program defaults, trouble report, help, about and
''' registration, run through the program's own forms on files written here and against the NGS
''' stand-in started by the fixture.</summary>
Public Class SpellCheckAndSettingsTests
    Implements IClassFixture(Of NgsServerFixture)
    Private ReadOnly Dir As String = NewDir()
    ''' <summary>
    ''' The application title is the app name under which every SaveSetting and GetSetting in these
    ''' tests stores its values.
    ''' </summary>
    Private ReadOnly T As String = WinDesc.My.MyProject.Application.Info.Title

    Public Sub New(ByVal srv As NgsServerFixture)
        BaseUrl = srv.Url
        gblAppDataFolder = Dir & "/"
    End Sub

    ''' <summary>A spell form on a support folder of its own (empty user dictionary and abbreviations).</summary>
    Private Function SpellForm(ByVal text As String) As frmSpellIt
        ' Resets the ignored-word list to a single empty slot so words ignored in an earlier test
        ' do not carry over. It also writes a fresh user dictionary and an abbreviation file with
        ' word and replacement in fixed-width columns.
        SupportFilePath = Dir & "/"
        arrIgnored = New String(0) {}
        File.WriteAllText(Dir & "/UserDictionary.txt", "")
        File.WriteAllText(Dir & "/Abbreviations.txt", "ABT                 ABOUT" & vbCrLf)
        File.Copy(WinDesc.My.MyProject.Application.Info.DirectoryPath & "/Spell.doc", Dir & "/spell.doc", True)
        Dim f As New frmSpellIt With {.blnMultiDesc = True}
        f.rtfSpell.Text = text
        f.Show()
        ' A Tag of "Okay" right after Show means the form loaded its support files. After a Change
        ' the Tag carries the corrected text instead; after Cancel it reads "Canceled".
        Assert.Equal("Okay", CStr(f.Tag))
        Return f
    End Function

    <Fact>
    Public Sub SpellCheckOffersTheRightWordAndKeepsTheChange()
        SaveSetting(T, "Settings", "Learn", "True")
        Dim f As frmSpellIt = SpellForm("THE MARK IS 3 METERS NORHT OF THE ROAD.")
        f.cmdStart.PerformClick()
        Assert.Equal("NORHT", f.lblFind.Text)
        Assert.Contains("NORTH", f.lstCorrect.Items.Cast(Of String))
        f.lstCorrect.SelectedItem = "NORTH"
        f.cmdChange.PerformClick()
        Assert.Equal("THE MARK IS 3 METERS NORTH OF THE ROAD.", CStr(f.Tag))
        f.blnMultiDesc = False
        f.Close()
        Assert.Contains("NORHT               NORTH", File.ReadAllLines(Dir & "/Abbreviations.txt"))
    End Sub
    <Fact>
    Public Sub SpellCheckChangesOnlyTheWordAfterAPeriodAndSpace()
        ' The word after ". " was taken with its leading space, so Change ate the space and left a letter.
        Dim f As frmSpellIt = SpellForm("NORTH OF THE STATION. RECIEVED WITH THE DISK.")
        f.cmdStart.PerformClick()
        Assert.Equal("RECIEVED", f.lblFind.Text)
        f.lstCorrect.SelectedItem = "RECEIVED"
        f.cmdChange.PerformClick()
        Assert.Equal("NORTH OF THE STATION. RECEIVED WITH THE DISK.", CStr(f.Tag))
        f.blnMultiDesc = False
        f.Close()
    End Sub
    <Fact>
    Public Sub AUserDictionaryOfMoreThan32767WordsIsSortedWhole()
        Dim f As String = Dir & "/UserDictionary.txt", err As String = ""
        ' Writes 40000 lines, more than a Short can count (32767), in descending order. The
        ' five-digit zero padding makes ordinal string order match numeric order, so the sorted
        ' file must equal W00001 through W40000.
        File.WriteAllLines(f, Enumerable.Range(1, 40000).Reverse().Select(Function(n) "W" & n.ToString("00000")))
        SortFile(f, err)
        Assert.Equal("", err)
        Assert.Equal(Enumerable.Range(1, 40000).Select(Function(n) "W" & n.ToString("00000")), File.ReadAllLines(f))
    End Sub

    <Fact>
    Public Sub SpellCheckCtrlCAndCtrlXOnAnEmptyBoxDoNotThrow()
        Dim f As frmSpellIt = SpellForm("THE MARK.")
        ' The empty txtSpell is made the active control, then the form's KeyDown handler named
        ' here is called through Run with Ctrl+C and Ctrl+X. The test passes if neither call
        ' throws and the box stays empty.
        f.ActiveControl = f.txtSpell
        Run(f, "frmSpellIt_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.C))
        Run(f, "frmSpellIt_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.X))
        Assert.Equal("", f.txtSpell.Text)
        f.blnMultiDesc = False
        f.Close()
    End Sub
    <Fact>
    Public Sub SpellCheckSkipsUserWordsAndIgnoredWordsAndSavesAddedOnes()
        Dim f As frmSpellIt = SpellForm("SET IN A MONEL ROD NEAR THE TRANSFORMR AND THE WELLHED.")
        f.cmdStart.PerformClick()
        Assert.Equal("MONEL", f.lblFind.Text)
        ' Each of Add and Ignore moves to the next unknown word. The added word is saved in lower
        ' case as "monel", and the ignored one goes into arrIgnored in lower case, even though the
        ' text is upper case.
        f.cmdAdd.PerformClick()
        Assert.Equal("TRANSFORMR", f.lblFind.Text)
        f.cmdIgnore.PerformClick()
        Assert.Equal("WELLHED", f.lblFind.Text)
        f.cmdCancel.PerformClick()
        Assert.Equal("Canceled", CStr(f.Tag))
        f.blnMultiDesc = False
        f.Close()
        Assert.Equal({"monel"}, File.ReadAllLines(Dir & "/UserDictionary.txt"))
        Assert.Contains("transformr", arrIgnored)
    End Sub

    <Fact>
    Public Sub ProgramDefaultsAreWrittenAndReadBack()
        Dim prog As String = WinDesc.My.MyProject.Application.Info.DirectoryPath & "/"
        ' The program's own Windesc.ini and Defaults.txt are rewritten by this test, so their text
        ' is saved here and put back in Finally.
        Dim ini As String = File.ReadAllText(prog & "Windesc.ini"), def As String = File.ReadAllText(prog & "Defaults.txt")
        Dim url As String = BaseUrl
        Dim m As New frmMain, msg As String = ""
        m.CheckLoadFiles(msg)
        Try
            Dim s As New frmSetup
            s.SetupDefaults(msg)
            Assert.Equal("", msg)
            For Each r As DataGridViewRow In s.dgvDefaults.Rows
                ' STATE is entered in lower case and read back as "MD". The BASE URL row must show
                ' the fixture's address.
                If CStr(r.Cells(0).Value) = "STATE" Then r.Cells(1).Value = "md"
                If CStr(r.Cells(0).Value) = "NEWMARKSETCODE" Then r.Cells(1).Value = "66"
                If CStr(r.Cells(0).Value) = "BASE URL" Then Assert.Equal("http://127.0.0.1:8085", CStr(r.Cells(1).Value))
            Next
            s.CreateIniFile(msg)
            Assert.Equal("", msg)
            ' Clearing these globals before reloading proves the values come from the ini file
            ' just written, not from memory.
            gblState = "" : gblMkSetCode = "" : gblUnits = ""
            m.CheckLoadFiles(msg)
            Assert.Equal("", msg)
            Assert.Equal({"MD", "66", "METERS", "83", "HTTP://127.0.0.1:8085", "FTP://127.0.0.1:2121"}, {gblState, gblMkSetCode, gblUnits, gblHorzDatum, BaseUrl, BaseFtp})
            Assert.Contains("HELP FILE=Windesc.chm", File.ReadAllLines(prog & "Windesc.ini"))
        Finally
            File.WriteAllText(prog & "Windesc.ini", ini)
            File.WriteAllText(prog & "Defaults.txt", def)
            m.CheckLoadFiles(msg)
            BaseUrl = url
        End Try
    End Sub

    <Fact>
    Public Sub TroubleReportCarriesSystemInfoAndLastErrorAndIsSent()
        ' The last error description and procedure stored under ErrorInfo must appear in the
        ' report text. The user's note must reach TroubleReport.txt in the app data folder once
        ' SendReport returns True.
        SaveSetting(T, "ErrorInfo", "LastErrDesc", "File not found")
        SaveSetting(T, "ErrorInfo", "LastErrProc", "mnuOpen_Click")
        Dim d As DlgTrouble = WinDesc.My.MyProject.Forms.DlgTrouble
        d.Show()
        Assert.Contains("Computer Information:", d.txtReport.Text)
        Assert.Contains("File not found", d.txtReport.Text)
        Assert.Contains("mnuOpen_Click", d.txtReport.Text)
        d.txtNote.Text = "THE PLOT WINDOW STAYS EMPTY"
        Assert.True(d.SendReport())
        Assert.Contains("THE PLOT WINDOW STAYS EMPTY", File.ReadAllText(Dir & "/TroubleReport.txt"))
        d.Close()
    End Sub

    <Fact>
    Public Sub SystemInfoShowsTheMachineAndRegistryInfoListsTheSettings()
        SaveSetting(T, "Settings", "Timeout", "45")
        Dim a As New frmAbout
        a.cmdSysInfo_Click(Nothing, EventArgs.Empty)
        ' System Info opens its text in a frmEdit, taken here as the most recently opened one. It
        ' must show the saved timeout as "Internet Timeout: 45 Sec.".
        Dim v As frmEdit = Application.OpenForms.OfType(Of frmEdit).Last
        Assert.Contains("Internet Timeout: 45 Sec.", v.txtEdit.Text)
        Assert.Contains("Operating System Name: ", v.txtEdit.Text)
        v.Close()
        Run(a, "btnRegistry_Click", Nothing, EventArgs.Empty)
        Dim tv As frmTreeView = WinDesc.My.MyProject.Forms.frmTreeView
        Assert.Contains("Settings", tv.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), StringComparer.OrdinalIgnoreCase)
        tv.Close()
    End Sub

    <Fact>
    Public Sub RegistryInfoClickedAgainFillsItsOwnRoot()
        SaveSetting(T, "Settings", "Timeout", "45")
        Dim a As New frmAbout
        Run(a, "btnRegistry_Click", Nothing, EventArgs.Empty)
        ' A second click must add a second root holding its own copy of the settings, with the
        ' same child count as the first, rather than adding to the first root.
        Run(a, "btnRegistry_Click", Nothing, EventArgs.Empty)
        Dim tv As frmTreeView = WinDesc.My.MyProject.Forms.frmTreeView
        Assert.Contains("Settings", tv.TreeView1.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), StringComparer.OrdinalIgnoreCase)
        Assert.Equal(tv.TreeView1.Nodes(0).Nodes.Count, tv.TreeView1.Nodes(1).Nodes.Count)
        tv.Close()
    End Sub

    <Fact>
    Public Sub RegistrationIsKeptOnlyWhenTheServerTakesIt()
        SaveSetting(T, "Settings", "Registered", "")
        Dim r As New frmRegister
        r.txtName.Text = "PAT SURVEYOR" : r.txtEmail.Text = "pat@example.org" : r.txtAgency.Text = "COUNTY"
        Dim url As String = BaseUrl
        ' An unknown path on the server makes registration fail. Registered must then stay empty
        ' and be set only once the real URL accepts the request.
        BaseUrl = url & "/nothing-here"
        Assert.False(r.SendRegistration())
        Assert.Equal("", GetSetting(T, "Settings", "Registered", ""))
        BaseUrl = url
        Assert.True(r.SendRegistration())
        Assert.NotEqual("", GetSetting(T, "Settings", "Registered", ""))
    End Sub

    <Fact>
    Public Sub HelpFileHoldsEveryTopicTheProgramOpens()
        ' Code page 28591 maps each byte to one character, so the binary help file can be searched
        ' for topic paths without decoding errors.
        Dim chm As String = File.ReadAllText(WinDesc.My.MyProject.Application.Info.DirectoryPath & "/Windesc.chm", Text.Encoding.GetEncoding(28591))
        For Each page As String In {"Index", "About", "DescriptiveText", "Discrep", "Photo", "Plot", "Position", "Renumber", "SupportingFiles", "Tools", "ToolsPositionsDelimited", "ReplaceData", "Replacingtext", "GeoFwdInv"}
            Assert.Contains("/" & page & ".htm", chm)
        Next
    End Sub

    <Fact>
    Public Sub HelpMenuHandsTheHelpFileToTheViewer()
        ' Mono's Help.ShowHelp starts the program named by MONO_HELP_VIEWER with the file.
        Dim viewer As String = Dir & "/viewer.sh", got As String = Dir & "/viewer.txt"
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & got & "'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Dim old As String = Environment.GetEnvironmentVariable("MONO_HELP_VIEWER")
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Try
            Dim m As New frmMain
            m.mnuWinDescHelp_Click(m.mnuWinDescHelp, EventArgs.Empty)
            Dim t As Date = Now.AddSeconds(10)
            While Not File.Exists(got) AndAlso Now < t
                Threading.Thread.Sleep(50)
            End While
            Assert.EndsWith("/Windesc.chm", File.ReadAllText(got).Trim())
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", old)
        End Try
    End Sub

    <Fact>
    Public Sub OptionPairsKeepOneCheckedAndSaveTheStateReadAtStart()
        Dim m As New frmMain
        m.mnuOptDist.Checked = True : m.mnuOptUID.Checked = False
        ' Clicking one item of a pair checks it and unchecks its partner, then saves NeighborUID
        ' as True for UID and False for distance.
        m.mnuOptUID_Click(m.mnuOptUID, EventArgs.Empty)
        Assert.Equal({False, True}, {m.mnuOptDist.Checked, m.mnuOptUID.Checked})
        Assert.True(CBool(GetSetting(T, "Settings", "NeighborUID", "")))
        m.mnuOptDist_Click(m.mnuOptDist, EventArgs.Empty)
        Assert.Equal({True, False}, {m.mnuOptDist.Checked, m.mnuOptUID.Checked})
        Assert.False(CBool(GetSetting(T, "Settings", "NeighborUID", "")))
        m.mnuInxPos.Checked = True : m.mnuInxQuad.Checked = False
        m.mnuInxQuad_Click(m.mnuInxQuad, EventArgs.Empty)
        Assert.Equal({False, True}, {m.mnuInxPos.Checked, m.mnuInxQuad.Checked})
        Assert.True(CBool(GetSetting(T, "Settings", "InxQuad", "")))
        ' A second click on the quad option saves InxQuad as False again.
        m.mnuInxQuad_Click(m.mnuInxQuad, EventArgs.Empty)
        Assert.False(CBool(GetSetting(T, "Settings", "InxQuad", "")))
    End Sub

    <Fact>
    Public Sub ClearRegistrySettingsLeavesNoSettingBehind()
        SaveSetting(T, "Settings", "AutoClip", "True")
        SaveSetting(T, "MRU", "File1", Dir & "/a.des")
        Dim a As New frmAbout
        a.ClearRegistrySettings()
        ' After clearing, GetSetting falls back to its default and GetAllSettings returns Nothing
        ' for the removed MRU section. The splash dialog reports "Done!".
        Assert.Equal("gone", GetSetting(T, "Settings", "AutoClip", "gone"))
        Assert.Null(GetAllSettings(T, "MRU"))
        Dim d As dlgSplashMsg = WinDesc.My.MyProject.Forms.dlgSplashMsg
        Assert.Equal("Done!", d.lblMsg.Text)
        d.Close()
    End Sub
End Class
