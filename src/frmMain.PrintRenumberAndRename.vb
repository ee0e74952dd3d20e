' Menu handlers on the main form that print description records and renumber or repair the
' random-access description file named by DesFile. Each handler reads or writes the shared Desc
' record with FileGet/FilePut, sized by Len(Desc), and many map an SSN to a record position
' through RecordNumber. Printing builds a plain-text temp.$$$ in gblAppDataFolder and hands it to
' PrintFile. The renumbering handlers delegate to helper routines that report problems through a
' string argument, then reload frmDescription's SSN list. Error handlers close every open file
' number with FileClose().
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuPrintDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintDesc.Click
        ' *** PRINTS DESCRIPTION(S)
        ' *** NOTE: Utilizes frmSelectPoints to select descriptions to print

        Dim aDesRecNo As Short
        Dim aPointFile As Short
        Dim tmpDSLocal As String = ""
        Dim aTempFile As Short
        Dim intTotalNumOfRecs As Integer
        Dim strLine As String = ""
        Dim selItem As Object
        Dim strFields As String = ""
        Dim intI As Integer
        Dim intDesSize As Integer
        Dim tmpH1 As String = ""
        Dim tmpH2 As String = ""

        On Error GoTo ErrHandler

        ' Put all descriptions into listbox
        intDesSize = Len(Desc)
        ' The record count is the file length divided by the record size; with Option Strict Off
        ' the Double result is rounded into the Integer, so 1000 bytes at 300 bytes per record
        ' gives 3.
        intTotalNumOfRecs = (FileLen(DesFile) / intDesSize)
        If intTotalNumOfRecs Then
            aPointFile = FreeFile()
            FileOpen(aPointFile, DesFile, OpenMode.Random, , , intDesSize)

            ' Use listbox from select form
            frmSelectPoints.lstPoints.Items.Clear()
            ' Starts at record 2, skipping the first record, as the quad routine below also does.
            For intI = 2 To intTotalNumOfRecs
                FileGet(aPointFile, Desc, intI)
                frmSelectPoints.lstPoints.Items.Add(Desc.SSNum & "  " & Trim(Desc.Designation))
            Next intI
            FileClose(aPointFile)
        End If

        ' Display select form
        With frmSelectPoints
            .WindowState = FormWindowState.Normal
            .SizeForm()
            .Text = "Description(s) to Print"
            .cmdInsert.Visible = False
            .cmdDelete.Visible = False
            .cmdOkay.Text = "Okay"
            ' Places the two buttons at one third and two thirds of the form width, each shifted
            ' 32 to the left. A width of 300 gives Okay at 68 and Cancel at 168.
            .cmdOkay.Left = (.Width / 3) - 32
            .cmdCancel.Left = (.Width / 3) * 2 - 32

            .ShowDialog()
        End With

        ' Make sure something was selected
        If Not frmSelectPoints.Tag = "" Then
            ' Open file, temp file
            FileOpen(aPointFile, DesFile, OpenMode.Random, , OpenShare.Shared, intDesSize)
            aTempFile = FreeFile
            FileOpen(aTempFile, gblAppDataFolder & "temp.$$$", OpenMode.Output)

            ' Write each selected description to temp file
            For Each selItem In frmSelectPoints.lstPoints.SelectedItems
                ' Each list entry was built starting with SSNum, so the first four characters are
                ' parsed as the SSN. For example, "0012  NAME" gives 12, which RecordNumber turns
                ' into a record position.
                intI = RecordNumber(Val(Strings.Left(selItem.ToString(), 4)))
                FileGet(aPointFile, Desc, intI)
                ' A blank Pid is replaced with six spaces before exporting.
                If Trim(Desc.Pid) = "" Then
                    ExportDsdata(Space(6), aDesRecNo, aTempFile, tmpDSLocal)
                Else
                    ExportDsdata(Desc.Pid, aDesRecNo, aTempFile, tmpDSLocal)
                End If
            Next selItem
            FileClose(aTempFile)
            FileClose(aPointFile)

            ' Now print temp file
            PrintFile(gblAppDataFolder & "temp.$$$")
        End If

        Exit Sub

ErrHandler:
        FileClose()
        ' Error 32755 returns without a message or error log; every other error is shown with
        ' tmpDSLocal and saved.
        If Err.Number = 32755 Then Exit Sub
        MsgBox(Err.Description & vbNewLine & tmpDSLocal, vbExclamation)
        SaveErrorInfo(Err.Description, tmpDSLocal, Me.Name, sender.name)
    End Sub

    Public Sub mnuPrintSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintSummary.Click
        ' *** PRINTS KIND OF DESCRIPTIVE REVIEW OF SURVEY

        Dim aPointFile, aTempFile As Short
        Dim strFields, strHeader As String
        Dim wp As String = "STATION LISTING"

        On Error GoTo ErrHandler

        ' Standard Header
        wp = Space(40 - Len(wp) / 2) & wp
        strHeader = "SSN  DESIGNATION                              LAT        LON         D R Q C"

        ' Files
        aPointFile = FreeFile()
        FileOpen(aPointFile, DesFile, OpenMode.Random, , , Len(Desc))
        aTempFile = FreeFile()
        FileOpen(aTempFile, gblAppDataFolder & "temp.$$$", OpenMode.Output)

        ' Output
        PrintLine(aTempFile, wp)
        PrintLine(aTempFile, strHeader)

        ' Records
        For i As Short = 1 To 9999
            If RecordNumber(i) > 0 Then
                FileGet(aPointFile, Desc, RecordNumber(i))
                ' Print writes without ending the line, so the fields share one line until
                ' PrintLine writes Condition and the line break.
                Print(aTempFile, Desc.SSNum & " ")
                ' The designation is cut to 36 characters to keep the columns under the header
                ' aligned.
                Print(aTempFile, Strings.Left(Desc.Designation, 36) & " ")
                Print(aTempFile, Desc.Latitude & " ")
                Print(aTempFile, Desc.Longitude & " ")
                Print(aTempFile, Desc.DRCode & " ")
                Print(aTempFile, Desc.RecCode & " ")
                Print(aTempFile, Desc.StabOver & " ")
                PrintLine(aTempFile, Desc.Condition)
            End If
        Next

        ' Print file
        FileClose(aPointFile, aTempFile)
        PrintFile(gblAppDataFolder & "temp.$$$")

        Exit Sub

ErrHandler:
        FileClose()
        If Err.Number = 32755 Then Exit Sub
        MsgBox(Err.Description, vbCritical)
    End Sub

    Public Sub mnuProjProp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjProp.Click
        ' The address is set before Show so the browser form has it when it opens.
        frmBrowser.StartingAddress = BaseUrl & "/project_tracking/surveyproposal"
        frmBrowser.Show()
    End Sub

    Public Sub mnuQuadMaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuadMaps.Click
        ' *** FILLS MISSING QUAD NUMBERS IN DES FILE FOR 7.5 MINUTE QUADS
        ' *** CALLED FROM MENU ONLY

        Dim aMapFile As Short
        Dim intI, intTotalNumOfRecs As Integer
        Dim aDesFile As Short
        Dim decLatitude, decLongitude As Double
        Dim intDesSize As Integer
        Dim counter As Short

        On Error GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor

        ' Open description file
        intDesSize = Len(Desc)
        intTotalNumOfRecs = (FileLen(DesFile) / intDesSize)
        aDesFile = FreeFile()
        ' Open point files
        FileOpen(aDesFile, DesFile, OpenMode.Random, , , intDesSize)

        ' Start with first record past company identifier
        For intI = 2 To intTotalNumOfRecs
            ' Clears the shared Desc before each read so fields from the previous record do not
            ' carry over.
            ClearDescVariable()
            FileGet(aDesFile, Desc, intI)

            ' Only records with a state and an empty quad get a lookup; RemNull strips nulls first
            ' so a null-filled quad also counts as empty.
            If Trim(Desc.State) <> "" And Trim(RemNull(Desc.Quad)) = "" Then
                ' Find Quad
                decLatitude = DMSToRad(Desc.Latitude)
                decLongitude = DMSToRad(Desc.Longitude)
                Desc.Quad = GetQuad(decLatitude, decLongitude)
                ' For updating tally
                counter = counter + 1
            End If

            ' Every record is written back, changed or not, and counter tallies only those given a
            ' quad.
            FilePut(aDesFile, Desc, intI)
        Next
        ' Close description file
        FileClose(aDesFile)
        Cursor.Current = Cursors.Default

        ' Str puts a leading space before a non-negative number, so the message reads like " 3
        ' Changes made!".
        MsgBox(Str(counter) & " Changes made!")

        Exit Sub

ErrHandler:
        FileClose()
        Cursor.Current = Cursors.Default
        ' Any error, not only a failure to open, shows this same message, then the real
        ' description is saved.
        MsgBox("Error opening file!", , My.Application.Info.Title)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Public Sub mnuRemNulls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemNulls.Click
        ' *** REMOVES PROBLEM NULLS - PRECEEDING WD2.1
        Dim aDesFile, aRecNum As Short
        Dim strL1, strL2, strL3 As String
        Dim aDesSize, counter As Integer

        On Error GoTo ErrHandler

        ' All the work happens in RemNullInDesFile; this handler only reports success or the
        ' error.
        RemNullInDesFile()

        MsgBox(" Nulls replaced.")
        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, vbExclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    Public Sub mnuRenNR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenNR.Click
        ' *** RENUMBERS DESCRIPTIONS TO THE 9000 SERIES

        Dim tmpHighSSN, tmpOf As String
        tmpHighSSN = ""
        tmpOf = ""

        On Error GoTo L1

        ' Make sure a des file is open
        If DesFile = "" Then
            MsgBox("No des file open.")
            Exit Sub
        End If

        ' Set output files

        tmpOf = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"

        ' First check to make sure number available
        GetHighestSSN(tmpHighSSN)

        If tmpHighSSN = "" Then 'no error
        Else 'error encountered
            ' Jumping here when no runtime error is active leaves Err.Description empty, so the
            ' message shows only tmpHighSSN.
            GoTo L1
        End If

        ' Now renunber to next series
        RenumTo9000(tmpHighSSN, tmpOf)

        ' Reload list
        frmDescription.LoadSSNBox()

        ' tmpHighSSN should equal "" if successful
        If tmpHighSSN = "" Then
            ' Open output file
            ViewFile(tmpOf, True, 0, "Renumbered Marks", "N", False, False, False, "txt")
        Else
            GoTo L1
        End If

        Exit Sub
L1:
        FileClose()
        MsgBox(Err.Description & vbNewLine & tmpHighSSN, vbExclamation)
        SaveErrorInfo(Err.Description, tmpHighSSN, Me.Name, sender.name)
    End Sub

    Public Sub mnuRenPhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenPhoto.Click
        'renumbers photo dsdata file to start at 9001 - see modPhoto

        On Error GoTo ErrHandler

        Dim ErrorMessage As String = ""
        ' RenPhotoDes returns problems in ErrorMessage; a non-empty value is sent to the handler
        ' for display.
        RenPhotoDes(ErrorMessage)
        If ErrorMessage = "" Then
        Else
            GoTo ErrHandler
        End If
        Exit Sub

ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbNewLine & ErrorMessage, vbExclamation)
    End Sub

    Public Sub mnuRenSer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenSer.Click
        ' *** RENUMBERS ALL DES MARKS BY AN OFFSET
        ' *** CALLED FROM MENU ONLY

        Dim tmpHighSSN, tmpOutFile, tmpNewSSN As String
        Dim X As Short
        Dim introffset As Short

        On Error GoTo L1

        tmpHighSSN = ""
        tmpOutFile = ""
        tmpNewSSN = ""

        ' Set output file
        tmpOutFile = Strings.Left(DesFile, Len(DesFile) - 4) & "_Renum.txt"

        ' First make sure they want to do this
        X = MsgBox("Warning!" & vbNewLine _
                    & "This will renumber all descriptions in this file." & vbNewLine _
                    & "Continue?", vbYesNo + vbDefaultButton2 + vbCritical, "Renumber Descriptions")

        If X = vbNo Then Exit Sub

        ' Input offset
        introffset = Val(InputBox("Enter number to add to all SSNs:", "Renumber all descriptions", "0"))
        If introffset = 0 Then Exit Sub
        ' Offsets beyond ±9990 are rejected before the range is checked against the file's own
        ' SSNs.
        If introffset < -9990 Or introffset > 9990 Then MsgBox("Invalid number!", vbExclamation, "Renumber Descriptions") : Exit Sub

        ' First check to make sure number available
        GetHighestSSN(tmpHighSSN)
        If tmpHighSSN = "" Then 'no error
        Else 'error encountered
            GoTo L1
        End If

        ' Test for space available
        If HighSSN + introffset > 9999 Then
            MsgBox("Number is too high!", vbExclamation, "Renumber Descriptions")
            Exit Sub
        End If
        If LowSSN + introffset < 1 Then
            MsgBox("Number is too low!", vbExclamation, "Renumber Descriptions")
            Exit Sub
        End If

        ' Now renumber by offset
        RenumberSSNByOffset(introffset, tmpHighSSN, tmpOutFile)

        ' Reload list
        frmDescription.LoadSSNBox()

        ' tmpHighSSN should equal "" if successful
        If tmpHighSSN = "" Then
            ' Open output file
            ViewFile(tmpOutFile, True, 0, "Renumbered Descriptions", "N", False, False, False, "txt")
        Else
            GoTo L1
        End If

        Exit Sub

L1:
        FileClose()
        MsgBox(Err.Description & vbNewLine & tmpHighSSN, vbExclamation)
        SaveErrorInfo(Err.Description, tmpHighSSN, Me.Name, sender.name)
    End Sub

    Public Sub mnuRenWODes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenWODes.Click
        'renumbers photo dsdata files starting at 9001
        On Error GoTo ErrHandler

        Dim ErrorMessage As String
        ErrorMessage = ""
        ' RenPhotoWODes reports problems through ErrorMessage; unlike the other handlers, this
        ' handler does not call FileClose.
        RenPhotoWODes(ErrorMessage)

        If ErrorMessage = "" Then
        Else
            GoTo ErrHandler
        End If

        Exit Sub
ErrHandler:
        MsgBox(Err.Description & vbNewLine & ErrorMessage, vbCritical)
        SaveErrorInfo(Err.Description, ErrorMessage, Me.Name, sender.name)
    End Sub

    Public Sub mnuRenInd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenInd.Click
        ' *** LETS YOU SELECT ANY PT SINGLY AND RENUM IT TO AN AVAIL NUMBER
        ' *** CALLED FROM MENU ONLY

        On Error GoTo ErrHandler

        With frmListView
            ' strFunction selects which behaviour frmListView sets up, and it must be set before
            ' SetUpForm.
            .strFunction = "RenumberSSN"
            .SetUpForm()
            .ShowDialog()
            ' The list form sets Tag to "Okay" on acceptance; only then is the SSN list reloaded
            ' and the form closed.
            If .Tag = "Okay" Then
                ' Reload list
                frmDescription.LoadSSNBox()
                .Close()
            End If
        End With

        Exit Sub
ErrHandler:
        FileClose()
        MsgBox(Err.Description, vbExclamation, My.Application.Info.Title)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub
End Class
