Imports System.IO
Imports System.Windows.Forms
Imports WinDesc
Imports Xunit

''' <summary>
''' Edit > Descriptive Data: frmDescription with frmPosition and the Text window, and its
''' Delete, Carry, Text and function-key commands.
''' </summary>
Public Class DescriptionEditorTests
    Implements IClassFixture(Of NgsServerFixture)
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test writes its .des and error files to a
    ''' new folder.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Public Sub New(ByVal srv As NgsServerFixture)
        ' Web lookups such as GetMarkFromWeb go to the fixture's server.
        BaseUrl = srv.Url
        gblTimeOut = 30
        ' The editor fills its code lists from the program's support files when it loads.
        UseProgramSupportFiles()
        ' Setting a My.Forms entry to Nothing disposes that form, so the next access builds a new
        ' editor and no field values carry over from an earlier test.
        WinDesc.My.MyProject.Forms.frmDescription = Nothing
    End Sub

    Private ReadOnly Property Pos As frmPosition
        Get
            ' The default instance is fetched on each use, so a form rebuilt after being closed is
            ' still the one found.
            Return WinDesc.My.MyProject.Forms.frmPosition
        End Get
    End Property

    Private ReadOnly Property Txt As frmDescText
        Get
            Return WinDesc.My.MyProject.Forms.frmDescText
        End Get
    End Property

    ''' <summary>Opens the editor as Edit > Descriptive Data does and loads mark 1 as leaving the SSN box does.</summary>
    Private Function OpenEditorOnMark1() As frmDescription
        MakeDes(Path.Combine(Dir, "site.des"), "1|AB1234|FIRST MARK", "2|AB1235|SECOND MARK")
        LastSSN = 0
        Dim m As New frmMain
        ' The editor is opened through the main-menu handler, so it loads its lists the way the
        ' program does.
        m.mnuEditDesc_Click(Nothing, EventArgs.Empty)
        Dim d As frmDescription = WinDesc.My.MyProject.Forms.frmDescription
        d.Tag = ""
        d.cboSSN.Text = "1"
        ' Leaving the SSN box is what loads the record; setting the text alone does not.
        Run(d, "cboSSN_Leave", d.cboSSN, EventArgs.Empty)
        Return d
    End Function

    <Fact>
    Public Sub EditedMarkIsCheckedSavedAndReadsBack()
        Dim d As frmDescription = OpenEditorOnMark1()
        Assert.Equal(2, d.cboSSN.Items.Count)
        Assert.Equal("FIRST MARK", d.txtDesignation.Text)
        Assert.Equal("AB1234", d.txtPid.Text)
        Assert.Contains("D-DESCRIPTION OF A NEW MARK", d.cboDRCode.Items.Cast(Of Object).Select(Function(o) CStr(o)))
        Assert.NotEqual(0, d.cboSurfSet.Items.Count)

        d.cboDRCode.Text = "D"
        d.txtDesignation.Text = "FIRST  MARK RENAMED"
        ' A blank country is saved as US.
        d.cboCountry.Text = ""
        d.cboState.Text = "MD"
        d.cboCounty.Text = "MONTGOMERY"
        d.cboSurfCat.Text = "D"
        d.cboSurfType.Text = "DD"
        d.cboSurfMag.Text = "M"
        d.cboStabOver.Text = "C"
        ' The setting code "7" is saved as two digits, "07".
        d.cboSurfSet.Text = "7"
        Pos.txtLatitude.Text = "390102.12345"
        Pos.txtHemi1.Text = "N"
        ' A six-digit longitude is saved padded to seven degree digits, "0770304.12345".
        Pos.txtLongitude.Text = "770304.12345"
        Pos.txtHemi2.Text = "W"
        Pos.cboHDatum.Text = "83"
        Pos.cboHSource.Text = "A"
        Txt.txtViewFile.Text = "THE MARK IS SET IN A CONCRETE POST."
        d.cmdSave_Click(d.cmdSave, EventArgs.Empty)

        Dim st As Short
        ReadRecord(DesFile, st, 1)
        Assert.Equal("FIRST MARK RENAMED", Trim(Desc.Designation))
        Assert.Equal("US", Desc.Country)
        Assert.Equal("MONTGOMERY", Trim(Desc.County))
        Assert.Equal("DD", Trim(Desc.SurfMkr))
        Assert.Equal("07", Trim(Desc.SurfSet))
        Assert.Equal("S", Desc.Condition)
        Assert.Equal("390102.12345", Trim(Desc.Latitude))
        Assert.Equal("0770304.12345", Trim(Desc.Longitude))
        Assert.Equal("THE MARK IS SET IN A CONCRETE POST.", Trim(RemNull(Desc.DescriptiveText)))
    End Sub

    <Fact>
    Public Sub SaveRefusedByACheckLeavesTheRecordUnsaved()
        ' A refused heading (empty designation, bad PID, setting code not allowed for the type)
        ' reaches the save only through CheckHeading's message box; the refusal below it is the
        ' same for the position check, whose blank latitude refuses without a message.
        Dim d As frmDescription = OpenEditorOnMark1()
        Pos.Hide()
        d.cboDRCode.Text = "D"
        d.txtDesignation.Text = "FIRST MARK RENAMED"
        d.cboState.Text = "MD"
        d.cboCounty.Text = "MONTGOMERY"
        d.cboSurfCat.Text = "D"
        d.cboSurfType.Text = "DD"
        d.cboSurfMag.Text = "M"
        d.cboStabOver.Text = "C"
        d.cboSurfSet.Text = "7"
        Pos.txtLatitude.Text = ""
        Txt.txtViewFile.Text = "THE MARK IS SET IN A CONCRETE POST."
        d.cmdSave_Click(d.cmdSave, EventArgs.Empty)

        Dim st As Short
        ReadRecord(DesFile, st, 1)
        Assert.Equal("FIRST MARK", Trim(Desc.Designation))
        Assert.True(Pos.Visible)
        ' blnErrors is private, so it is read through reflection.
        Assert.True(CBool(d.GetType().GetField("blnErrors", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(d)))
        ' The refused save keeps what was typed.
        Assert.Equal("FIRST MARK RENAMED", d.txtDesignation.Text)
    End Sub

    <Fact>
    Public Sub CarryStartsANewMarkWithTheCurrentFields()
        Dim d As frmDescription = OpenEditorOnMark1()
        d.cboState.Text = "MD"
        ' Carry clears SSN, PID and designation, keeps the other fields in red, and marks the Text
        ' window with Tag "Carry".
        Run(d, "cmdCarry_Click", d.cmdCarry, EventArgs.Empty)
        Assert.Equal("", d.cboSSN.Text)
        Assert.Equal("", d.txtPid.Text)
        Assert.Equal("", d.txtDesignation.Text)
        Assert.Equal("MD", d.cboState.Text)
        Assert.Equal(Drawing.Color.Red, d.cboState.ForeColor)
        Assert.Equal("Carry", CStr(Txt.Tag))
        ' The Text window is shared across tests, so its Tag is reset here.
        Txt.Tag = ""
    End Sub

    <Fact>
    Public Sub MarkChosenFromTheListIsLoadedWhenTheListCloses()
        Dim d As frmDescription = OpenEditorOnMark1()
        d.cboSSN.SelectedIndex = 1
        d.cboSSN.Focus()
        ' Closing the list loads the chosen mark and moves focus off the SSN box.
        Run(d, "cboDropDownClosed", d.cboSSN, EventArgs.Empty)
        Assert.Equal("SECOND MARK", d.txtDesignation.Text)
        Assert.False(d.cboSSN.Focused)
    End Sub

    <Fact>
    Public Sub DeletedMarkLeavesTheListAndTheFile()
        Dim d As frmDescription = OpenEditorOnMark1()
        Dim before As Long = FileLen(DesFile), status As String = ""
        DeleteRecord(DesFile, 2, status)
        ' DeleteRecord is followed by Compress, and the file gets smaller.
        Compress(DesFile, status)
        ' LoadSSNBox reloads the list from the file, leaving only mark 1.
        d.LoadSSNBox()
        Assert.Equal("", status)
        Assert.Equal(1, d.cboSSN.Items.Count)
        Assert.True(FileLen(DesFile) < before)
    End Sub

    <Fact>
    Public Sub DeletingEveryMarkEmptiesTheOtherWindowsStationLists()
        Dim d As frmDescription = OpenEditorOnMark1()
        Dim status As String = ""
        ' Opening the editor also filled frmGeoInv's station list.
        Assert.Equal(2, WinDesc.My.MyProject.Forms.frmGeoInv.cboSSN.Items.Count)
        DeleteRecord(DesFile, 1, status)
        DeleteRecord(DesFile, 2, status)
        Compress(DesFile, status)
        ' Reloading the editor's list also empties frmGeoInv's list once no marks are left.
        d.LoadSSNBox()
        Assert.Equal(0, WinDesc.My.MyProject.Forms.frmGeoInv.cboSSN.Items.Count)
    End Sub

    <Fact>
    Public Sub TextButtonAndFunctionKeysOpenTheOtherWindows()
        Dim d As frmDescription = OpenEditorOnMark1()
        Txt.Hide()
        Pos.Hide()
        Run(d, "cmdTextForm_Click", d.cmdTextForm, EventArgs.Empty)
        Assert.True(Txt.Visible)
        ' The menu item is found by its text, so renaming that text breaks this lookup.
        Dim item As ToolStripItem = d.ContextMenuStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "F2-Position")
        Run(d, "ContextMenuStrip1_ItemClicked", d.ContextMenuStrip1, New ToolStripItemClickedEventArgs(item))
        Assert.True(Pos.Visible)
    End Sub

    <Fact>
    Public Sub ShiftF6ShowsTheMarksErrorsAndFollowsTheMarks()
        Dim d As frmDescription = OpenEditorOnMark1()
        ErrFile = Path.Combine(Dir, "site.err")
        ' Each error line is followed by an SSN line, and the viewer shows only the errors whose
        ' SSN line matches the current mark.
        File.WriteAllLines(ErrFile, {"    ERROR: NO POSITION.", "          SSN: 0001", "    ERROR: NO COUNTY.", "          SSN: 0002"})
        ' Shift+F6 opens the errors viewer.
        d.FKP("F6", True, False)
        Dim v As frmEdit = CType(Application.OpenForms("frmErrors"), frmEdit)
        Assert.Equal("Errors for SSN: 0001", v.Text)
        Assert.Contains("NO POSITION", v.txtEdit.Text)
        d.cboSSN.Text = "2"
        ' Loading mark 2 refreshes the same open viewer; it does not open a new one.
        Run(d, "cboSSN_Leave", d.cboSSN, EventArgs.Empty)
        Assert.Equal("Errors for SSN: 0002", v.Text)
        Assert.Contains("NO COUNTY", v.txtEdit.Text)
        v.Close()
    End Sub

    <Fact>
    Public Sub TextWarningsAreReportedForTheSaveToAsk()
        Dim d As New frmDescription
        Dim msg As String = ""
        Txt.txtViewFile.Text = "THE MARK IS SET IN A POST."
        ' Upper-case text gives no message.
        d.CheckDescText(msg)
        Assert.Equal("", msg)
        Txt.txtViewFile.Text = "The mark is set in a post."
        d.CheckDescText(msg)
        ' Lower case is reported in msg, and the save can then ask about it.
        Assert.Contains("lower case", msg)
    End Sub

    <Fact>
    Public Sub PositionCheckRefusesABadLatitudeAndCancelsABlankOne()
        Dim msg As String = ""
        Pos.Clearform()
        ' A minutes field of 75 makes the latitude invalid.
        Pos.txtLatitude.Text = "397502.12345"
        Pos.txtHemi1.Text = "N"
        Pos.txtLongitude.Text = "0770304.12345"
        Pos.txtHemi2.Text = "W"
        Pos.cboHDatum.Text = "83"
        Pos.cboHSource.Text = "A"
        Pos.CheckPosition(msg)
        Assert.Contains("Invalid latitude!", msg)
        Pos.txtLatitude.Text = ""
        Pos.CheckPosition(msg)
        ' A blank latitude gives "Canceled", not an error message.
        Assert.Equal("Canceled", msg)
    End Sub

    <Fact>
    Public Sub PositionMenuShiftF3ItemOpensTheStatePlaneDialogAsShiftF3Does()
        Dim p As New frmPosition
        p.Show()
        Dim item As ToolStripItem = p.ContextMenuStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text.StartsWith("Shift F3"))
        Run(p, "ContextMenuStrip1_ItemClicked", p.ContextMenuStrip1, New ToolStripItemClickedEventArgs(item))
        Assert.True(WinDesc.My.MyProject.Forms.frmGPPC.Visible)
        WinDesc.My.MyProject.Forms.frmGPPC.Close()
        p.Close()
    End Sub

    <Fact>
    Public Sub CodeBoxesTakeOnlyTheirCodes()
        Dim d As New frmDescription
        Dim e As New KeyPressEventArgs("A"c)
        ' cboUSetCode refuses letters and takes digits.
        Run(d, "cboUSetCode_KeyPress", d.cboUSetCode, e)
        Assert.True(e.Handled)
        e = New KeyPressEventArgs("5"c)
        Run(d, "cboUSetCode_KeyPress", d.cboUSetCode, e)
        Assert.False(e.Handled)
        e = New KeyPressEventArgs("h"c)
        ' cboUMagCode changes a lower-case code letter to upper case and refuses letters that are
        ' not codes, such as g.
        Run(d, "cboUMagCode_KeyPress", d.cboUMagCode, e)
        Assert.Equal("H"c, e.KeyChar)
        e = New KeyPressEventArgs("g"c)
        Run(d, "cboUMagCode_KeyPress", d.cboUMagCode, e)
        Assert.True(e.Handled)
    End Sub

    <Fact>
    Public Sub HorizontalEpochTakesItsDecimalPoint()
        Dim p As New frmPosition
        Dim e As New KeyPressEventArgs("."c)
        ' Control.OnKeyPress is invoked through reflection, so the text box's KeyPress handlers
        ' run just as for typing. The period must not be marked handled.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(p.txtHEpoch, {e})
        Assert.False(e.Handled)
    End Sub

    <Fact>
    Public Sub PhotoButtonOpensTheMarksPhotoInThePhotoWindow()
        ' Button "3" finds PID-DESIG-3N-yyyyMMdd.jpg in the photo folder and shows it in frmImage
        ' with the direction of its name (close-ups, button "1", are found only as PID-DESIG-1-date).
        Dim d As frmDescription = OpenEditorOnMark1()
        Using b As New Drawing.Bitmap(48, 32)
            ' The photo name is PID-designation-3N-date, with the blank in the designation written
            ' as "_".
            b.Save(Path.Combine(Dir, "AB1234-FIRST_MARK-3N-20200102.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        gblPhotoDir = Dir & ""
        ' Photo button 3 finds the "3N" photo; the direction and the date are taken from the file
        ' name.
        Run(d, "cmdPhotoClick", d.cmdPhoto_3, EventArgs.Empty)
        Dim img As frmImage = WinDesc.My.MyProject.Forms.frmImage
        Assert.True(img.Visible)
        Assert.Equal(48, img.Picture2.Image.Width)
        Assert.Equal("20200102", img.PicDate)
        Assert.Equal("N", img.PicDirection)
        img.Close()
        ' The photo folder is reset so later tests do not find this photo.
        gblPhotoDir = ""
    End Sub

    <Fact>
    Public Sub EditorMarkIsWrittenAsADatasheet()
        ' The D-Sht button ends in a modal viewer; the Aerial button writes the same datasheet of
        ' the saved editor mark (SaveData, ReadRecord, ExportDsdata) to Dsdata.htm beside the .des.
        Dim d As frmDescription = OpenEditorOnMark1()
        ' Dsdata.htm is written to this folder.
        gblAppDataFolder = Dir & ""
        gblPhotoDir = ""
        d.cboState.Text = "MD"
        Pos.txtLatitude.Text = "390102.12345"
        Pos.txtHemi1.Text = "N"
        Pos.txtLongitude.Text = "770304.12345"
        Pos.txtHemi2.Text = "W"
        ' The Aerial button saves and exports the mark without opening a modal viewer, so the test
        ' can read the file.
        Run(d, "cmdGoogleView_Click", d.cmdGoogleView, EventArgs.Empty)
        Dim ds As String = File.ReadAllText(Path.Combine(Dir, "Dsdata.htm"))
        Assert.Contains("PRELIMINARY DATASHEET  SSN 0001", ds)
        Assert.Contains("DESIGNATION -  FIRST MARK", ds)
        Assert.Contains("PID         -  AB1234", ds)
        Assert.Contains("STATE/COUNTY-  MD/", ds)
    End Sub

    <Fact>
    Public Sub RecoveryTypedAfterDsdataWebIsSaved()
        ' After a new mark (D), a new SSN's mark HV0048 comes from Dsdata (web) as a recovery
        ' (R, M); the recovery typed then is saved as typed.
        Dim d As frmDescription = OpenEditorOnMark1()
        d.cboDRCode.Text = "D"
        ' Leaving the DR-code box applies the D code before the new SSN is entered.
        Run(d, "cboDRcode_Leave", d.cboDRCode, EventArgs.Empty)
        d.cboSSN.Text = "3"
        ' SSN 3 is not in the file, so this starts a new mark.
        Run(d, "cboSSN_Leave", d.cboSSN, EventArgs.Empty)
        d.txtPid.Text = "HV0048"
        ' With the fixture's server behind BaseUrl, the lookup of HV0048 succeeds.
        Assert.True(d.GetMarkFromWeb(True, True, True, True, ""))
        d.cboRcvrAgcyGrp.Text = "F"
        d.cboRecAgcy.Text = "NGS"
        ' The recovery date is typed as yyyyMMdd.
        d.txtDateRec.Text = "20260312"
        d.txtRecCOP.Text = "XYZ"
        d.cboCondition.Text = "G"
        Txt.txtViewFile.Text = "RECOVERED AS DESCRIBED."
        d.cmdSave_Click(d.cmdSave, EventArgs.Empty)
        Dim st As Short
        ReadRecord(DesFile, st, 3)
        ' The saved record keeps the recovery fields as typed.
        Assert.Equal({"R", "NGS", "20260312", "XYZ", "G"}, {Desc.DRCode, Trim(Desc.RcvrAgcySymbol), Desc.RcvrDate, Desc.RcvrCOP, Desc.Condition})
    End Sub

    <Fact>
    Public Sub DiscrepancyKeyListsWhereTheMarkDiffersFromItsIdbRecord()
        ' F6 (its right-click item) reads the mark's IDB record from the stand-in's discreps
        ' table and shows the fields that differ in a viewer.
        Dim d As frmDescription = OpenEditorOnMark1()
        ' The PID picks the IDB record. The designation is set so that it differs from that
        ' record.
        d.txtPid.Text = "HV0041"
        d.txtDesignation.Text = "MILL PONDS"
        Dim item As ToolStripItem = d.ContextMenuStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "F6-Discrepancies")
        Run(d, "ContextMenuStrip1_ItemClicked", d.ContextMenuStrip1, New ToolStripItemClickedEventArgs(item))
        Dim v As frmEdit = Application.OpenForms.OfType(Of frmEdit).Last(Function(f) f.Text = "Discrepancies")
        ' Each differing field is shown as its name, the editor's value and the IDB value,
        ' separated by runs of blanks.
        Assert.Matches("DESIGNATION +MILL PONDS +MILL POND ", v.txtEdit.Text)
        v.Close()
    End Sub
End Class
