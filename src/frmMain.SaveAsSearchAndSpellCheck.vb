' Menu handlers for the open description (DES) file, a random-access file of fixed-length Desc
' records: backup and bulk edit, resetting every record's Restart flag, Save As, whole-file word
' search and a record-by-record spell check. The bulk handlers share one pattern: record count =
' file length / Len(Desc), then records 2 to that count are read into the shared Desc variable,
' changed and written back, leaving record 1 untouched. Save As repoints DesFile and its derived
' .inx/.ha names, so the other handlers then act on the copy.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuRepText_Click(sender As System.Object, e As System.EventArgs) Handles mnuRepText.Click
        Dim strCRID As String
        strCRID = ""
        'BackUp the original DES file.
        BackUpFile(DesFile)
        ' The DES file is backed up before ReIndex runs and before the editor opens, so any change
        ' made in frmDescEdit has a copy to return to.
        ReIndex(DesFile, strCRID)
        frmDescEdit.CurrentWord = ""
        ' Setting Tag to "All Descriptions" and clearing CurrentWord hands frmDescEdit its mode
        ' before ShowDialog.
        frmDescEdit.Tag = "All Descriptions"
        frmDescEdit.ShowDialog()

    End Sub

    Public Sub mnuRestartNo_Click(sender As System.Object, e As System.EventArgs) Handles mnuRestartNo.Click
        On Error GoTo Err_Handler
        Dim intFileLen As Integer
        Dim intDivisor As Integer
        Dim intInputFile As Short
        Dim ctr As Integer
        intFileLen = Len(Desc)
        ' With Option Strict Off the Double quotient is rounded into an Integer: a 5000-byte file
        ' with 1000-byte records gives 5, so records 2 to 5 are processed.
        intDivisor = FileLen(DesFile) / intFileLen
        intInputFile = FreeFile()
        FileOpen(intInputFile, DesFile, OpenMode.Random, , , intFileLen)
        For ctr = 2 To intDivisor
            ' The record buffer is cleared before each FileGet.
            ClearDescVariable()
            FileGet(intInputFile, Desc, ctr)
            Desc.Restart = "N"
            FilePut(intInputFile, Desc, ctr)
        Next
        FileClose(intInputFile)
        Exit Sub

Err_Handler:
        ' FileClose with no argument closes every file opened with FileOpen, so the random-access
        ' handle is released whichever step failed.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Call modFU.SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub

    Public Sub mnuSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles mnuSaveAs.Click
        Dim returnValue As Short
        On Error GoTo SaveError
        With SFD1
            .Filter = "Desc Files (*.des)|*.des"
            .Title = "Save Description File As..."
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "des"
            ' Any result other than OK (cancel or closing the dialog) leaves the current file
            ' unchanged.
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        End With

        ' An empty DesFile means no description file is open, so there is nothing to copy.
        If DesFile = "" Then
            Exit Sub
        End If

        ' Saving over the open file is refused; FileCopy onto itself would gain nothing.
        If DesFile = SFD1.FileName Then
            MsgBox("Filename same As original." + vbCrLf + "Operation aborted.", , "File Save As")
            Exit Sub
        End If
        If File.Exists(SFD1.FileName) Then
            returnValue = MsgBox("File exists.  Overwrite?", MsgBoxStyle.YesNo, "New DES FILE")
            If returnValue = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        SaveDesFileAs()
        Exit Sub

SaveError:
        FileClose()
        MsgBox("Error copying description file." & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
        Call modFU.SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub

    ''' <summary>File > Save As after its dialogs: copies DesFile to the name chosen in SFD1, which becomes DesFile.</summary>
    Friend Sub SaveDesFileAs()
        ' Only the DES file is copied. The .inx and .ha names are derived by cutting the last four
        ' characters: "C:\Data\a.des" gives "C:\Data\a.inx" and "C:\Data\a.ha".
        Dim strNewDesFile As String
        strNewDesFile = ""
        FileCopy(DesFile, SFD1.FileName)
        DesFile = SFD1.FileName
        mruMan.AddRecentFile(DesFile)
        Text = "WINDESC - " & DesFile
        InxFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".inx"
        BbkFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".ha"
        ' The directory is stored with a trailing backslash and becomes the InitialDirectory of
        ' the next Save As dialog.
        strNewDesFile = System.IO.Path.GetDirectoryName(DesFile) & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", strNewDesFile)
        SaveSetting(My.Application.Info.Title, "Settings", "LastDesFullName", SFD1.FileName)
    End Sub

    Public Sub mnuSearchAllText_Click(sender As System.Object, e As System.EventArgs) Handles mnuSearchAllText.Click
        Dim strSearchWord As String
        Dim strFoundList() As String
        Dim intSortField As Short
        Dim StrFoundFile As String
        strSearchWord = ""
        StrFoundFile = ""
        On Error GoTo SearchError
        ' The word is uppercased before FindAWord; a cancelled InputBox also returns "" and ends
        ' the search.
        strSearchWord = UCase(InputBox("Enter word To search For", My.Application.Info.Title))
        If strSearchWord = "" Then Exit Sub
        ' Element 0 is reserved, so a list whose upper bound is still 0 after FindAWord means no
        ' match.
        ReDim strFoundList(0)
        Call FindAWord(strSearchWord, strFoundList)

        If UBound(strFoundList) = 0 Then
            MsgBox("Word Not found!", , My.Application.Info.Title)
            Exit Sub
        End If
        ' Sort field 6 is used when the designation ordering is checked, otherwise field 1.
        If mnubyDesig.Checked Then
            intSortField = 6
            Call SortStringList(strFoundList, intSortField)
        Else
            intSortField = 1
            Call SortStringList(strFoundList, intSortField)
        End If
        StrFoundFile = "MARK DESCRIPTIONS THAT CONTAIN THE WORD '" & strSearchWord & "':" & vbCrLf & Join(strFoundList, vbCrLf)
        Call ViewFile(StrFoundFile, False, 1, "Search All Text", "N", False, False, False, "txt")
        Exit Sub

SearchError:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Search All Text")
        Call modFU.SaveErrorInfo(Err.Description, "", Name, sender.name)

    End Sub

    Public Sub mnuSpellCheckAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuSpellCheckAll.Click
        Dim intDescLen As Integer
        Dim intRecCount As Integer
        Dim intDescFile As Short
        Dim intDesRec As Integer
        Dim strReview As String
        strReview = ""
        Dim strCanceled As String
        strCanceled = ""

        On Error GoTo SpellError
        If Not My.Computer.FileSystem.FileExists(DesFile) Then
            MsgBox("No description file open!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        intDescLen = Len(Desc)
        ' Count 1 means the file holds only record 1, which is never checked.
        intRecCount = FileLen(DesFile) / intDescLen

        If intRecCount = 1 Then
            Exit Sub
        End If

        intDescFile = FreeFile()

        FileOpen(intDescFile, DesFile, OpenMode.Random, OpenAccess.ReadWrite, , intDescLen)
        For intDesRec = 2 To intRecCount
            ClearDescVariable()
            FileGet(intDescFile, Desc, intDesRec)
            ' The two attribution sentences, each preceded by two spaces, are removed and the text
            ' trimmed again, so a stock phrase followed by an attribution still matches a Case
            ' below.
            strReview = Trim(RemNull(Desc.DescriptiveText))
            strReview = Replace(strReview, "  REPORT BY DORIAN VELLACOTT.", "")
            strReview = Replace(strReview, "  REPORT BY PETER L. HOLLOWAY.", "")
            strReview = Trim(strReview)

            ' Whole-text matches against stock phrases are marked checked without opening the
            ' dialog. A record already saved with SpellCheck "Y" also skips the dialog, so a rerun
            ' resumes where a cancelled run stopped.
            Select Case strReview
                Case "", "RECOVERED AS DESCRIBED.", "RECOVERED AS DESCRIBED IN GOOD CONDITION.", "RECOVERED IN GOOD CONDITION AS DESCRIBED."
                    Desc.SpellCheck = "Y"
                Case "MARK NOT FOUND.", "NOT RECOVERED.", "THE STATION WAS NOT FOUND.", "STATION NOT RECOVERED.", "THE STATION WAS NOT RECOVERED."
                    Desc.SpellCheck = "Y"
                Case "STATION WAS NOT RECOVERED.", "THE MARK WAS NOT RECOVERED.", "THE MARK WAS SEARCHED FOR AND NOT FOUND.", "NOT FOUND."
                    Desc.SpellCheck = "Y"
                Case "THE STRUCTURE INTO WHICH THE MARK WAS SET HAS BEEN REPLACED.", "THE STRUCTURE INTO WHICH THE MARK WAS SET HAS BEEN REMOVED."
                    Desc.SpellCheck = "Y"
                Case "A THOROUGH SEARCH REVEALED NO EVIDENCE OF THE MARK.", "THE AREA HAS BEEN COMPLETELY REGRADED."
                    Desc.SpellCheck = "Y"
                Case "REPORT BY DORIAN VELLACOTT.", "PHOTO VERIFIED."
                    Desc.SpellCheck = "Y"
                Case "THE SURVEY MARK WAS DESTROYED, SURVEY MARK WAS RESET.  PHOTO VERIFIED."
                    Desc.SpellCheck = "Y"
                Case "THE SURVEY MARK WAS DESTROYED, SURVEY MARK WAS RESET."
                    Desc.SpellCheck = "Y"
                Case "THE SURVEY MARK WAS DESTROYED BY ROAD CONSTRUCTION."
                    Desc.SpellCheck = "Y"
                Case "AFTER A THOROUGH FIELD SEARCH, MARK WAS DETERMINED TO BE DESTROYED."
                    Desc.SpellCheck = "Y"
                Case "AFTER A THOROUGH FIELD SEARCH, THE MARK WAS DETERMINED TO BE DESTROYED."
                    Desc.SpellCheck = "Y"
                Case "THE DISK WAS RETURNED TO THE OFFICE.  THE MARK WAS DESTROYED."
                    Desc.SpellCheck = "Y"
                Case "THE MARK IS DESTROYED."
                    Desc.SpellCheck = "Y"
                Case "THE MARK WAS DESTROYED."
                    Desc.SpellCheck = "Y"
                Case "THE ROAD HAS BEEN WIDENED."
                    Desc.SpellCheck = "Y"
                Case "THE AREA HAS BEEN REGRADED."
                    Desc.SpellCheck = "Y"
                Case "FOUND WITH GPS."
                    Desc.SpellCheck = "Y"
                Case "AFTER A THOROUGH FIELD SEARCH MARK WAS NOT FOUND."
                    Desc.SpellCheck = "Y"
                Case "REPORT BY EDGAR T. FENWICK."
                    Desc.SpellCheck = "Y"
                Case "THE MARK WAS NOT FOUND."
                    Desc.SpellCheck = "Y"
                Case "BRIDGE REPLACED."
                    Desc.SpellCheck = "Y"
                Case "BRIDGE REMOVED."
                    Desc.SpellCheck = "Y"
                Case "THE MARK WAS DESTROYED BY ROAD CONSTRUCTION."
                    Desc.SpellCheck = "Y"
            End Select

            If Desc.SpellCheck <> "Y" Then
                'No Spell Check
                With frmSpellIt
                    .blnMultiDesc = True
                    ' Tag is preset to "Okay"; the dialog leaves "" or "Canceled" there to stop
                    ' the run.
                    .Tag = "Okay"
                    .Text = "Descriptive text For  " & Desc.SSNum & " " & Desc.Designation
                    ' Carriage returns are stripped before the text goes into the rich text box.
                    .rtfSpell.Text = Replace(Desc.DescriptiveText, vbCr, "")
                    .cmdAdd.Enabled = False
                    .cmdIgnore.Enabled = False
                    .cmdChange.Enabled = False
                    frmSpellIt.ShowDialog(Me)
                End With
                If frmSpellIt.Tag = "" Or frmSpellIt.Tag = "Canceled" Then
                    ' Exit For skips the FilePut, so the current record keeps its old text and
                    ' flag, while all earlier records stay written.
                    Exit For
                Else
                    strReview = frmSpellIt.rtfSpell.Text
                    ' Edited text that has line feeds but no carriage returns is rebuilt with
                    ' CRLF: "A" & vbLf & "B" becomes "A" & vbCrLf & "B".
                    If InStr(strReview, vbLf) > 0 And InStr(strReview, vbCr) = 0 Then 'If has Line Feeds
                        strReview = Replace(strReview, vbCrLf, vbLf)
                        strReview = Replace(strReview, vbLf, vbCrLf)
                    End If
                    Desc.DescriptiveText = strReview
                    Desc.SpellCheck = "Y"

                End If
            End If

            ' Every record in the range is written back, including those whose stock-phrase or
            ' stored "Y" flag needed no dialog.
            FilePut(intDescFile, Desc, intDesRec)
        Next
        FileClose(intDescFile)
        ' The Tag is read before the form is closed and disposed, so the final message can still
        ' tell a cancel apart.
        strCanceled = frmSpellIt.Tag
        My.Application.DoEvents()
        ' SpDoc is closed and SpellIt quit before the form is closed and disposed, with DoEvents
        ' letting pending messages run between the steps.
        If Not frmSpellIt.SpellIt Is Nothing Then
            frmSpellIt.SpDoc.Close()
            frmSpellIt.SpellIt.Quit()

            My.Application.DoEvents()

            frmSpellIt.Close()
            frmSpellIt.Dispose()
        End If

        ' The completion message is shown unless the Tag is exactly "Canceled"; a Tag of "" still
        ' shows it.
        If strCanceled <> "Canceled" Then
            MsgBox("The spelling Of all mark descriptions has been checked.")
        End If

        Exit Sub

SpellError:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Call modFU.SaveErrorInfo(Err.Description, "", Name, sender.name)
        ' The spell form is closed and disposed on error too, after all files are closed and the
        ' error is logged.
        frmSpellIt.Close()
        frmSpellIt.Dispose()

    End Sub

End Class
