' Menu handlers on the main form that read the open .des file as fixed-length random-access
' records and turn them into text reports, an SDF import, or a datasheet download. Each reader
' gets the record count as file length divided by Len(Desc), opens the file with FreeFile and
' FileOpen in Random mode, and reads records from 2 onward into the shared Desc variable before
' closing it. Errors jump to an On Error label that closes every open file, shows the message and
' logs it through SaveErrorInfo. Three toggle handlers flip a menu check mark and save it as a
' "True"/"False" string under the application's Settings section.
Imports System.ComponentModel
Imports System.IO
Imports System.Math
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the SSN and designation of each record whose MonDate is blank and whose HSource is
    ''' "A", then shows the list in ViewFile.
    ''' </summary>
    Private Sub mnuHzMksNoSetDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHzMksNoSetDate.Click
        Dim CellC(0) As String
        Dim Fnl As Integer
        Dim X99 As Integer
        Dim Fi As Short
        Dim Y1 As Integer

        Dim X1 As Integer
        Dim Tstr2 As String
        Tstr2 = ""
        On Error GoTo WTF

        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        Y1 = Len(Desc)
        ' Assigning the Double quotient to an Integer rounds it, so a 5000-byte file with 500-byte
        ' records gives 10, and records 2 to 10 are read.
        X99 = FileLen(DesFile) / Y1
        ' A file holding a single record, or none, shows no report and exits silently.
        If X99 > 1 Then
            Fi = FreeFile()

            FileOpen(Fi, DesFile, OpenMode.Random, , , Y1)

            Tstr2 = "SSN   DESIGNATION" + Chr(13) + Chr(10) + Chr(13) + Chr(10)

            For X1 = 2 To X99
                FileGet(Fi, Desc, X1)

                ReDim Preserve CellC(X1 - 2)


                ' RemNull and Trim are applied before the test so that a date field holding only
                ' nulls or spaces counts as blank.
                If Trim(RemNull(Desc.MonDate)) = "" And Desc.HSource = "A" Then
                    Tstr2 = Tstr2 + Desc.SSNum + "  " + Desc.Designation + Chr(13) + Chr(10)
                End If
            Next X1
            FileClose(Fi)

            ViewFile(Tstr2, False, 0, "Stations with no setting date", "N", False, False, False, "txt")

            Exit Sub
        End If

        Exit Sub

WTF:

        ' FileClose with no argument closes every file opened with FileOpen, so the handle from
        ' the loop is released even if the error happened partway through it.
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs the import as a chain: confirm, pick a file, ImportSDFFile into DesFile, ReIndex,
    ''' reload the SSN box on frmDescription, optionally GetMissingData, then FixMarkCategory.
    ''' ErrDesc is checked after each helper, and a non-empty value jumps to WTF1, so later steps
    ''' never run after a failed one.
    ''' </summary>
    Private Sub mnuImportSDFFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportSDFFile.Click
        Dim Msg As String
        Dim ErrDesc As String
        Dim ErrType As String
        Dim Msg1 As String
        Dim SDFFile As String
        Dim ErrText As String

        Msg1 = "This will import all descriptions from a SDF file.  If an SSN matches an SSN in the .des file, the one in the .des file will be overwritten.  Continue?"
        ErrType = "E"

        On Error GoTo WTF1

        Msg = MsgBox(Msg1, MsgBoxStyle.YesNo, "Import SDF File")

        If Msg = vbNo Then
            Exit Sub
        End If

        With OFD1
            .Filter = "SDF .json Files (*.json; *.sdf)|*.json;*.sdf|All Files (*.*)|*.*"
            .Title = "Open SDF File"
            ' The dialog opens in the directory stored as LastDesDirectory, or in the default
            ' location when no setting exists.
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "")
            .DefaultExt = "sdf"
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End With

        SDFFile = OFD1.FileName
        ImportSDFFile(SDFFile, DesFile, False, ErrDesc)

        If ErrDesc <> "" Then
            ErrType = "E"
            GoTo WTF1
        End If

        ' The re-index runs before LoadSSNBox, so the description form's list is reloaded only
        ' after the index is rebuilt.
        ReIndex(DesFile, ErrDesc)

        If ErrDesc <> "" Then
            ErrType = "E"
            GoTo WTF1
        End If

        frmDescription.LoadSSNBox()

        Msg1 = "Get missing mark data from NGS IDB?"
        Msg = MsgBox(Msg1, MsgBoxStyle.YesNo, "Import SDF File")

        If Msg = vbYes Then
            GetMissingData(ErrDesc)

            If ErrDesc <> "" Then
                ErrType = "E"
                GoTo WTF1
            End If
        End If

        Dim ChangeIt As Integer
        ' ChangeIt receives the number of records whose category FixMarkCategory changed, and that
        ' number is reported.
        FixMarkCategory(ChangeIt)
        MsgBox(ChangeIt.ToString & " Categories changed.")

        MsgBox("Done!")
        Exit Sub


WTF1:

        ' Err.Description is copied first because FileClose and On Error GoTo 0 can clear Err.
        ' When WTF1 is reached by GoTo, no runtime error exists, so only ErrDesc carries the
        ' message.
        ErrText = Err.Description
        FileClose()
        ' Turning the handler off means a failure while showing or logging the message is not
        ' trapped again by WTF1.
        On Error GoTo 0

        MsgBox(ErrText & vbNewLine & ErrDesc)
        SaveErrorInfo(ErrText, ErrDesc, Me.Name, sender.name, ErrType)
    End Sub
    ''' <summary>
    ''' The check mark is toggled, and its new state is stored as ViewServerPhotos.
    ''' </summary>
    Private Sub mnuViewServerPhotos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewServerPhotos.Click
        If mnuViewServerPhotos.Checked = False Then
            mnuViewServerPhotos.Checked = True
        Else
            mnuViewServerPhotos.Checked = False
        End If

        SaveSetting(My.Application.Info.Title, "Settings", "ViewServerPhotos", CStr(mnuViewServerPhotos.Checked))
    End Sub
    ''' <summary>
    ''' The check mark is toggled, and its new state is stored as GooglePlot.
    ''' </summary>
    Private Sub mnuPlotInGoogleEarth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlotInGoogleEarth.Click
        If mnuPlotInGoogleEarth.Checked = True Then
            mnuPlotInGoogleEarth.Checked = False
        Else
            mnuPlotInGoogleEarth.Checked = True
        End If

        SaveSetting(My.Application.Info.Title, "Settings", "GooglePlot", CStr(mnuPlotInGoogleEarth.Checked))
    End Sub

    Private Sub frmMain_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        PB.Visible = False
    End Sub

    Private Sub mnuViewPhotoList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewPhotoList.Click
        If mnuViewPhotoList.Checked = False Then
            mnuViewPhotoList.Checked = True
        Else
            mnuViewPhotoList.Checked = False
        End If

        SaveSetting(My.Application.Info.Title, "Settings", "ViewPhotoList", CStr(mnuViewPhotoList.Checked))
    End Sub

    ''' <summary>
    ''' Needs a .des file with at least two records. It delegates the scan to
    ''' ListHistoryDuplications and shows the result under "History Duplications:".
    ''' </summary>
    Private Sub mnuCheckNewText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckNewText.Click
        Dim RC As Integer
        Dim LD As Integer
        Dim Tstr As String
        Dim TstrPID As String

        Tstr = ""
        TstrPID = ""

        On Error GoTo WTF

        If My.Computer.FileSystem.FileExists(DesFile) = False Then
            MsgBox("No description file open!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        LD = Len(Desc)
        ' Same rounding as the other handlers: file length divided by record length, converted to
        ' Integer.
        RC = FileLen(DesFile) / LD

        If RC = 1 Then
            Exit Sub
        End If

        TstrPID = ListHistoryDuplications(RC, LD)

        ViewFile(TstrPID, False, 1, "History Duplications:", "P", False, False, False, "txt")
        Exit Sub

WTF:

        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    ''' <summary>The work of Check for history duplications: records 2 to RC (of length LD) whose
    ''' descriptive text equals a segment of their historical text, one line each.</summary>
    Friend Function ListHistoryDuplications(ByVal RC As Integer, ByVal LD As Integer) As String
        Dim I As Integer
        Dim ArrayC() As String
        Dim Fi As Short
        Dim X As Integer
        Dim HText As String
        Dim DText As String
        Dim TstrPID As String

        HText = ""
        DText = ""
        TstrPID = ""

        Fi = FreeFile()
        FileOpen(Fi, DesFile, OpenMode.Random, OpenAccess.ReadWrite, , LD)

        For X = 2 To RC
            ' Desc is cleared before each read, so no field carries over from the previous record.
            ClearDescVariable()

            FileGet(Fi, Desc, X)

            DText = Trim(RemNull(Desc.DescriptiveText))
            HText = Trim(RemNull(Desc.HistoricalText))

            ' Records are compared only when both texts are longer than 25 characters after nulls
            ' and spaces are removed.
            If Len(DText) > 25 And Len(HText) > 25 Then
                ' Each history line that starts with five dashes becomes a "|" marker. The lines
                ' are joined with spaces and then split on "|". For example, "A", "-----", "B C"
                ' gives "A | B C", which splits into segments that trim to "A" and "B C".
                ArrayC = Split(HText, vbNewLine)

                For I = LBound(ArrayC) To UBound(ArrayC)
                    If Strings.Left(ArrayC(I), 5) = "-----" Then
                        ArrayC(I) = "|"
                    End If
                Next I

                HText = Join(ArrayC, " ")
                ArrayC = Split(HText, "|")

                For I = LBound(ArrayC) To UBound(ArrayC)
                    ' Line breaks inside a history entry became spaces, so descriptive text that
                    ' still contains a line break cannot equal such a segment. A record that
                    ' matches several segments is listed once per match.
                    If DText = Trim(ArrayC(I)) Then
                        TstrPID = TstrPID & Desc.SSNum & " " & Desc.Pid & " " & Trim(Desc.Designation) & vbNewLine
                    End If
                Next I
            End If

        Next X

        FileClose(Fi)

        Return TstrPID
    End Function

    ''' <summary>
    ''' Gathers the PID of every record with a non-blank Pid whose Condition is not "X", sorts them,
    ''' and requests their datasheets through GetIntDsdata1. It strips anchor tags from the returned
    ''' lines, writes the lines with ATF and opens the result in ViewFile.
    ''' </summary>
    Private Sub ForAllPidsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForAllPidsToolStripMenuItem.Click
        Dim I3 As Integer
        Dim ArrayS() As String
        Dim Fi As Short
        Dim Tstr As String
        Dim TstrFile As String
        Dim RSS As String = ""
        Dim ErrMsg As String
        Dim ArrayPIDSheets() As String
        Dim ArrayT() As String
        Dim ArrayS2() As String
        Dim ArrayD() As String
        Dim I4 As Integer
        Dim I7 As Integer
        Dim LD As Integer
        Dim RC As Integer
        Dim I As Integer
        Dim jj As Integer
        Dim I2 As Integer
        Dim C2 As String
        Dim y As Integer

        Dim kk As Integer
        Dim PIDPhotos1 As String
        Dim PIDC As String

        ' Index 0 is left empty, because y is incremented before each store and PIDs therefore
        ' fill the array from index 1.
        ReDim ArrayPIDSheets(0)

        On Error GoTo WTF

        LD = Len(Desc)
        RC = FileLen(DesFile) / LD

        ' The output name is the .des path without its extension, followed by "-DSData.dat".
        TstrFile = GetPathFNameWOExt(DesFile) & "-DSData.dat"
        Fi = FreeFile()
        FileOpen(Fi, DesFile, OpenMode.Random, , , LD)

        For I = 2 To RC
            PIDC = ""
            FileGet(Fi, Desc, I)

            If Trim(Desc.Pid) <> "" And Desc.Condition <> "X" Then
                y = y + 1
                ReDim Preserve ArrayPIDSheets(y)
                ArrayPIDSheets(y) = Desc.Pid
            End If
        Next I

        FileClose(Fi)

        ' With no qualifying records, ErrMsg is set and WTF shows it, since Err.Description is
        ' empty here.
        If y = 0 Then
            ErrMsg = "No marks in .des file!"

            GoTo WTF
        End If

        ToolStripStatusLabel1.Text = "Getting datasheets for " & y.ToString & " pids"
        SortStringList(ArrayPIDSheets, )
        ToolStripStatusLabel1.Text = "Retrieving data from NGS IDB..."

        GetIntDsdata1(ArrayPIDSheets, RSS, PIDC, 300, ErrMsg)
        If ErrMsg <> "" Then
            GoTo WTF
        End If

        ArrayS2 = Split(RSS, vbNewLine)

        For y = LBound(ArrayS2) To UBound(ArrayS2)

            ' Unwraps a link. For "X <a href='u'>P1</a> y", I2 points at "<a", I3 points just past
            ' the first ">" after it, and the line becomes "X " plus "P1 y", which gives "X P1 y".
            If InStr(1, ArrayS2(y), "<a href") > 0 Then
                I2 = InStr(1, ArrayS2(y), "<a href")
                I3 = InStr(I2, ArrayS2(y), ">") + 1
                PIDC = Mid(ArrayS2(y), I3)
                PIDC = Replace(PIDC, "</a>", "")

                ArrayS2(y) = Strings.Left(ArrayS2(y), (I2 - 1)) & PIDC
            End If
        Next y
        ToolStripStatusLabel1.Text = ""
        ATF(TstrFile, ArrayS2, "DOS", ErrMsg)

        If ErrMsg <> "" Then
            GoTo WTF
        End If

        ViewFile(TstrFile, True, 0, "Datasheets", "P")

        Exit Sub
WTF:

        ' Clears the status text left by the retrieval steps, along with PB, before reporting the
        ' error.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbNewLine & ErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub


    ''' <summary>
    ''' Works the same way as the all-PIDs handler, but it also requires NumDec to return 5 for the
    ''' record's latitude. It writes to the same -DSData.dat file name.
    ''' </summary>
    Private Sub ForHorizPidsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForHorizPidsToolStripMenuItem.Click
        Dim I3 As Integer
        Dim ArrayS() As String
        Dim Fi As Short
        Dim TstrFile As String
        Dim RSS As String = ""
        Dim ErrMsg As String
        Dim ArrayPIDSheets() As String
        Dim ArrayT() As String
        Dim ArrayS2() As String
        Dim ArrayD() As String
        Dim I4 As Integer
        Dim I7 As Integer
        Dim LD As Integer
        Dim RC As Integer
        Dim I As Integer
        Dim jj As Integer
        Dim I2 As Integer
        Dim C2 As String
        Dim y As Integer

        Dim kk As Integer
        Dim PIDPhotos1 As String
        Dim PIDC As String

        ReDim ArrayPIDSheets(0)

        On Error GoTo WTF

        LD = Len(Desc)
        RC = FileLen(DesFile) / LD

        TstrFile = GetPathFNameWOExt(DesFile) & "-DSData.dat"
        Fi = FreeFile()
        FileOpen(Fi, DesFile, OpenMode.Random, , , LD)

        For I = 2 To RC
            PIDC = ""
            FileGet(Fi, Desc, I)

            ' Adds the NumDec latitude test to the non-blank Pid and Condition "X" filter. Records
            ' that fail the test are left out of the request.
            If Trim(Desc.Pid) <> "" And NumDec(Desc.Latitude, True) = 5 And Desc.Condition <> "X" Then
                y = y + 1
                ReDim Preserve ArrayPIDSheets(y)
                ArrayPIDSheets(y) = Desc.Pid
            End If
        Next I

        FileClose(Fi)

        If y = 0 Then
            ErrMsg = "No marks in .des file!"

            GoTo WTF
        End If

        ToolStripStatusLabel1.Text = "Getting datasheets for " & y.ToString & " pids"
        SortStringList(ArrayPIDSheets,)
        ToolStripStatusLabel1.Text = "Retrieving data from NGS IDB..."

        GetIntDsdata1(ArrayPIDSheets, RSS, PIDC, 300, ErrMsg)
        If ErrMsg <> "" Then
            GoTo WTF
        End If

        ArrayS2 = Split(RSS, vbNewLine)

        ' Uses the same anchor-tag removal as the all-PIDs handler. Only the text from the first
        ' "<a href" on each line onward is rewritten.
        For y = LBound(ArrayS2) To UBound(ArrayS2)

            If InStr(1, ArrayS2(y), "<a href") > 0 Then
                I2 = InStr(1, ArrayS2(y), "<a href")
                I3 = InStr(I2, ArrayS2(y), ">") + 1
                PIDC = Mid(ArrayS2(y), I3)
                PIDC = Replace(PIDC, "</a>", "")

                ArrayS2(y) = Strings.Left(ArrayS2(y), (I2 - 1)) & PIDC
            End If
        Next y
        ToolStripStatusLabel1.Text = ""
        ATF(TstrFile, ArrayS2, "DOS", ErrMsg)

        If ErrMsg <> "" Then
            GoTo WTF
        End If

        ViewFile(TstrFile, True, 0, "Datasheets", "P")

        Exit Sub
WTF:

        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbNewLine & ErrMsg, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub
End Class
