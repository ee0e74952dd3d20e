Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuConvGNISCsv_Click(sender As Object, e As EventArgs) Handles mnuConvGNISCsv.Click
        Dim intInFile, intOutFile As Short
        Dim strInBuffer As String = ""  'line read from input file
        Dim arrPieces() As String
        Dim strInFile As String = ""    'name of the in file
        Dim strOutFile As String = ""   'name of the output file
        Dim strErrLoc As String = ""    'location where error occured
        Dim by As Short

        On Error GoTo ErrHandler

        With OFD1
            .Filter = "Comma Sep Val Files (*.csv)|*.csv|All Files (*.*)|*.*"
            .Title = "Open Input File"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastTxtDirectory", "")
            .DefaultExt = "csv"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        SaveSetting(My.Application.Info.Title, "Settings", "LastTxtDirectory", Path.GetDirectoryName(OFD1.FileName))             'save path for future use
        SaveSetting(My.Application.Info.Title, "Settings", "LasttxtFullname", OFD1.FileName)                      'save path for future use

        strInFile = OFD1.FileName

        With OFD1           'open input file
            .Filter = "Towns.txt Files (*.txt)|*.txt"
            .Title = "Create Towns.txt File"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastTxtDirectory", "")
            .DefaultExt = "txt"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        SaveSetting(My.Application.Info.Title, "Settings", "LastTxtDirectory", Path.GetDirectoryName(OFD1.FileName))             'save path for future use
        SaveSetting(My.Application.Info.Title, "Settings", "LasttxtFullname", OFD1.FileName)                      'save path for future use
        If strInFile = strOutFile Then
            MsgBox("Invalid output file name!")
            Exit Sub
        End If

        strOutFile = OFD1.FileName

        If File.Exists(strOutFile) Then
            by = MsgBox("Warning!" & vbCrLf & "File exists.  Overwrite?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Convert GNIS File")
            If by = MsgBoxResult.No Then Exit Sub
        End If

        intInFile = FreeFile()  'reserve a file handle
        UTD(strInFile, strErrLoc)       'get path
        FileOpen(intInFile, strInFile, OpenMode.Input)

        ' The output handle is reserved only after the input file is open. Calling FreeFile twice
        ' before opening would return the same number for both.
        intOutFile = FreeFile()
        FileOpen(intOutFile, strOutFile, OpenMode.Output)

        While Not EOF(intInFile)       'read txt file
            strInBuffer = LineInput(intInFile)       'get complete record 
            strInBuffer = Replace(strInBuffer, Chr(34), "")       'remove quotes
            ' Any pipe on the line makes it pipe-delimited; otherwise it is split on commas.
            ' Quotes are already gone, so a comma inside a quoted field still splits it.
            If InStr(1, strInBuffer, "|", CompareMethod.Binary) > 0 Then
                arrPieces = Split(strInBuffer, "|")
            Else
                arrPieces = Split(strInBuffer, ",")
            End If
            ' Fixed-column record: the name is uppercased and cut to 28 characters, field 5 (6
            ' characters) starts at column 30 and field 6 (7 characters) follows it. A line with
            ' fewer than 7 fields raises an index error and jumps to the handler.
            Print(intOutFile, Microsoft.VisualBasic.Left(UCase(arrPieces(0)), 28), TAB(30), Microsoft.VisualBasic.Left(arrPieces(5), 6))
            ' PrintLine ends the record begun by Print above. Field 4 (2 characters) goes at
            ' column 46 and field 3, uppercased, at column 49.
            PrintLine(intOutFile, Microsoft.VisualBasic.Left(arrPieces(6), 7), TAB(46), Microsoft.VisualBasic.Left(arrPieces(4), 2), TAB(49), UCase(arrPieces(3)))
        End While

        ' FileClose with no arguments closes every open file, both input and output.
        FileClose()
        MsgBox("Done!")

        Exit Sub
ErrHandler:
        ' Releases whichever handles were open when a read or format error stopped the loop.
        FileClose()
        MsgBox(Err.Description & vbCrLf & strErrLoc, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strErrLoc, Me.Name, sender.name)

    End Sub

    Sub UpdateFiles()

    End Sub

    Sub Renumlines()

    End Sub

    Sub SetupEditor(ByVal FileType As String)

    End Sub

    Public Sub InsertLine()

    End Sub

    Public Sub ExecSpec()

    End Sub
    Public Sub PrintDoc(ByRef arrPrtStr() As String)
        Dim max_len As Short
        Dim PF8 As Font
        Dim PF10 As Font
        Dim PF12 As Font

        PF8 = New System.Drawing.Font("Courier New", 8.0!, FontStyle.Regular)
        PF10 = New System.Drawing.Font("Courier New", 10.0!, FontStyle.Regular)
        PF12 = New System.Drawing.Font("Courier New", 12.0!, FontStyle.Regular)

        Try

            PD1.PrinterSettings = Me.PrintDocument1.PrinterSettings
            If PD1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.PrintDocument1.PrinterSettings = PD1.PrinterSettings 'also sets pagesettings. get the users printer name and settings
            Else
                Exit Sub    'user clicked cancel
            End If

            ' Copied into the form-level array because PrintPage reads it across separate events
            ' after this sub returns.
            ReDim arrPrint(UBound(arrPrtStr))
            For intArrayIndex = LBound(arrPrtStr) To UBound(arrPrtStr)         'dont use byref in this sub because it is harder to exit
                If Len(arrPrtStr(intArrayIndex)) > max_len Then max_len = Len(arrPrtStr(intArrayIndex))
                arrPrint(intArrayIndex) = arrPrtStr(intArrayIndex)
            Next intArrayIndex

            ' Font, lines per page and orientation follow the longest line. A longest line of 80
            ' gives 10 pt portrait at 55 lines; 100 gives 10 pt landscape at 40 lines.
            Select Case max_len
                Case Is <= 75
                    PF = PF12
                    intMaxLines = 50
                    Me.PrintDocument1.DefaultPageSettings.Landscape = False

                Case 76 To 90
                    PF = PF10
                    intMaxLines = 55
                    Me.PrintDocument1.DefaultPageSettings.Landscape = False

                Case 91 To 124
                    PF = PF10
                    intMaxLines = 40
                    Me.PrintDocument1.DefaultPageSettings.Landscape = True

                Case Is > 124
                    PF = PF8        'smallest font
                    intMaxLines = 51
                    Me.PrintDocument1.DefaultPageSettings.Landscape = True

            End Select
            ' Start from the first element and page 1. BeginPrint also resets these on each print
            ' job.
            intArrayIndex = 0
            intPgNum = 1
            Me.PrintDocument1.Print()
            ' intPgNum is advanced in PrintPage each time another page is requested, so it holds
            ' the count of pages printed.
            MsgBox(CStr(intPgNum) & " Pages sent to printer")
        Catch ex As Exception
            FileClose()
            Exit Sub
        End Try

    End Sub

    Private Sub PD_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        intArrayIndex = 0
        intPgNum = 1

    End Sub

    Private Sub PD_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim intXMargin As Integer = 50      'margins in points
        Dim intYMargin As Integer = 50
        Dim intXDefLeft As Integer = 50     'defaults if user inadvertenty enters values that are too big
        Dim intYDefLeft As Integer = 50
        Dim intPrintWidth, intPrintHeight As Integer        'usable width and depth of paper
        Dim intPaperWidth, intPaperDepth As Integer
        Dim intPLeft, intPTop As Integer                    'x and y of upper left corner in points
        Dim intPHeight, intPWidth As Integer                'heigth and width of box in points
        Dim blnLastDone As Boolean

        Dim intLineNum As Short

        On Error GoTo ErrorHandler

        With Me.PrintDocument1.DefaultPageSettings.Margins
            intXMargin = 50
            intXDefLeft = .Right        'used for case where left margin is too big
            intYMargin = 50
            intYDefLeft = .Bottom       'used for case where top margin is too big
        End With

        With Me.PrintDocument1.DefaultPageSettings.PaperSize        'paper size that matches the currently selected printer
            ' Left and top margins are fixed at 50. Right and bottom come from the page settings.
            intPrintWidth = .Width - intXMargin - intXDefLeft       'usable width of paper- these are paper properties in points
            intPrintHeight = .Height - intYMargin - intYDefLeft     'usable depth of paper using the default margins
            intPaperWidth = .Width                                  'full paper width and depth
            intPaperDepth = .Height
        End With

        ' PaperSize reports portrait dimensions, so landscape swaps width and height.
        If Me.PrintDocument1.DefaultPageSettings.Landscape Then       'if landscape
            With Me.PrintDocument1.DefaultPageSettings.PaperSize
                intPrintWidth = .Height - intYMargin - intYDefLeft
                intPrintHeight = .Width - intXDefLeft - intXMargin
                intPaperWidth = .Height         'swap width and depth
                intPaperDepth = .Width
            End With

        End If

        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias       'old - very sharp
        ' Mono draws text on a printer page in points where the page unit is 1/100 inch (text and
        ' its place came out 100/72 too large), and keeps one Graphics for all pages: each page's
        ' text is scaled back to 72/100.
        If Environment.OSVersion.Platform = PlatformID.Unix And Not Me.PrintDocument1.PrintController.IsPreview Then e.Graphics.Transform = New Drawing2D.Matrix(0.72!, 0!, 0!, 0.72!, 0!, 0!)
        If intArrayIndex = 0 And strHeader1 <> "" Then
            'print header, using PF header font, centered on page
            intPWidth = CInt(e.Graphics.MeasureString(strHeader1, PF).Width)    'width of string in pixels
            intPHeight = CInt(e.Graphics.MeasureString(strHeader1, PF).Height)  'height of string in pixels
            intPLeft = CInt((intPaperWidth - intPWidth) / 2)                   'horiz center on page
            intPTop = CInt(intYMargin + ((intPrintHeight - intPHeight) / 2))    'vert center on page
            e.Graphics.DrawString(strHeader1, PF, System.Drawing.Brushes.Black, intPLeft, intPTop)
            intLineNum = 3
            If strHeader2 <> "" Then
                intPWidth = CInt(e.Graphics.MeasureString(strHeader2, PF).Width)    'width of description
                intPHeight = CInt(e.Graphics.MeasureString(strHeader2, PF).Height)  'height of description
                intPLeft = CInt((intPaperWidth - intPWidth) / 2)                   'horiz center on page
                intPTop = intPTop + (intPHeight * 2)                                'two lines below the first header
                e.Graphics.DrawString(strHeader2, PF, System.Drawing.Brushes.Black, intPLeft, intPTop)
                intLineNum = 5
            End If
            intPTop = intPTop + (intPHeight * 2)        'top of 1st text line
        Else
            intLineNum = 0
        End If

        intPLeft = intXMargin           'left start position for printing
        If intPHeight = 0 Then intPHeight = CInt(e.Graphics.MeasureString(arrPrint(0), PF).Height)   'if headers aren't printed, height not ck to get val

        ' The loop runs from the start line to intMaxLines inclusive, so a page without headers
        ' holds intMaxLines + 1 lines.
        For intLineNum = intLineNum To intMaxLines
            If intPHeight = 0 Then          'get height of font from 1st line after header
                intPHeight = CInt(e.Graphics.MeasureString(arrPrint(intLineNum), PF).Height)   'height of font
            End If
            intPTop = intYMargin + (intLineNum * intPHeight)    'this is the spacing that the text will cover
            ' A line starting with a form feed ends the page and is not drawn. The index steps
            ' past it so the next page begins with the following line; a trailing form feed ends
            ' the job.
            If Microsoft.VisualBasic.Left(arrPrint(intArrayIndex), 1) = Chr(12) Then      'form feed
                If intArrayIndex < UBound(arrPrint) Then intArrayIndex += 1 Else blnLastDone = True 'next page starts after the form feed
                Exit For
            End If
            e.Graphics.DrawString(arrPrint(intArrayIndex), PF, System.Drawing.Brushes.Black, intPLeft, intPTop)     'print the string
            ' The last array element finishes the document, even in mid-page.
            If intArrayIndex = UBound(arrPrint) Then
                blnLastDone = True
                Exit For
            End If
            intArrayIndex += 1
        Next intLineNum

        If blnLastDone Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
            intPgNum += 1
        End If
        Exit Sub

ErrorHandler:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Print")
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
        Exit Sub
    End Sub

    Private Sub mnuViewPhotoAttrib_Click(sender As Object, e As EventArgs) Handles mnuViewPhotoAttrib.Click
        Dim arrExifData() As String
        Dim files() As System.IO.FileInfo
        Dim dirInfo As System.IO.DirectoryInfo   'structure to hold info about a file
        Dim datTaken As Date

        Dim strPhotoList As String = ""
        Dim strErrLoc As String = ""
        Dim intFileCount As Integer
        Dim strFName As String = ""
        Dim strFileName As String = ""
        Dim strExifData As String = ""
        Dim strOutfile As String = ""
        Dim strLat As String = ""
        Dim strLon As String = ""
        Dim strAzim As String = ""
        Dim strPhotoDir As String = ""
        Dim strRename As String = ""
        Dim strAlt As String = ""
        Dim strDate As String = ""
        Dim intAns As Short

        On Error GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor
        Refresh()
        My.Application.DoEvents()
        ' An empty directory skips the question and goes straight to the dialog.
        If Trim(gblPhotoDir) = "" Then
            intAns = MsgBoxResult.No      'force file dialog
        Else
            intAns = MsgBox(gblPhotoDir & vbCrLf & "Is this the correct photo directory?", vbYesNo, "Rename Photos")
        End If
        If intAns = MsgBoxResult.No Then      'get from user
            With OFD1
                .Filter = "Photo Files |*.jpg;*.gif"
                .Title = "Photo Files"
                .InitialDirectory = gblPhotoDir
                .DefaultExt = "jpg"
                .ShowDialog()
            End With
            If OFD1.FileName = "" Then Exit Sub
            ' The trailing backslash is needed because file patterns are appended directly below.
            gblPhotoDir = Path.GetDirectoryName(OFD1.FileName) & "\"
            frmDataSet.txtPhotoDir.Text = gblPhotoDir
        End If

        strPhotoDir = gblPhotoDir
        strOutfile = "Photo_Ren_W_des.txt"
        intFileCount = 0
        strPhotoList = Dir(gblPhotoDir & "*.jpg")
        If strPhotoList = "" Then
            Cursor.Current = Cursors.Default
            MsgBox("No photos found in " & gblPhotoDir)
            Exit Sub
        End If

        ' GetExif is passed only the bare file name, not the full path, so the photo folder is
        ' made the working directory first.
        ChDir(gblPhotoDir)     'set this as the working directory
        dirInfo = New System.IO.DirectoryInfo(gblPhotoDir)  'initialize a directory info variable
        files = dirInfo.GetFiles()    'get all files in this dir
        strPhotoList = "Filename                                                 UTC        Photo Lat  Photo Lon   Alt    Direction" & vbCrLf

        For intFileCount = LBound(files) To UBound(files)
            ' The extension test is case-insensitive, so .JPG files are included as well.
            If LCase(Microsoft.VisualBasic.Right(files(intFileCount).Name, 4)) <> ".jpg" Then Continue For        'only want jpg
            GetExif(files(intFileCount).Name, strExifData, strErrLoc)
            arrExifData = Split(strExifData, vbCrLf)
            ' Each EXIF line holds its value from character 31 on, and the fields are taken from
            ' fixed line positions.
            strLat = Fmt3(Mid(arrExifData(2), 31), 8)
            strLon = Fmt3(Mid(arrExifData(4), 31), 9)
            strAlt = Fmt3(Mid(arrExifData(15), 31), 3)
            strAzim = Fmt3(Mid(arrExifData(6), 31), 4)
            ' An undated photo gets 8 spaces so the following columns stay aligned with the
            ' header.
            If IsDate(Mid(arrExifData(35), 31)) Then      'date other than 8888/88/88  EXIFDateTimeOriginal as date
                datTaken = CDate(Mid(arrExifData(35), 31))
                strDate = Format(datTaken, "yyyyMMdd")
            Else
                strDate = Space(8)
            End If
            strPhotoList = strPhotoList & Fmt3(files(intFileCount).Name, 55) & "  " & strDate & "   " & strLat & "   " & strLon & "   " & strAzim & "   " & strAlt & vbCrLf
        Next intFileCount

        ViewFile(strPhotoList, False, 0, "Photo data", "P", False, False, False, "txt")
        Exit Sub

ErrHandler:
        MsgBox(Err.Description & vbCrLf & strErrLoc, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strErrLoc, Me.Name, sender.name)
    End Sub

    Private Sub mnuChgFont_Click(sender As Object, e As EventArgs) Handles mnuChgFont.Click
        With FtD1
            If .ShowDialog() = DialogResult.OK Then SetTextFont(.Font)
        End With

    End Sub

    ''' <summary>The font chosen in Change Text Font: the window takes its name and whole size as the
    ''' start sets them, and they are kept in the settings "Font Name" and "Font Size" the start reads.</summary>
    Friend Sub SetTextFont(ByVal fnt As Font)
        Me.Font = New Font(fnt.Name, CInt(fnt.Size), FontStyle.Regular)
        SaveSetting(My.Application.Info.Title, "Settings", "Font Name", fnt.Name)
        SaveSetting(My.Application.Info.Title, "Settings", "Font Size", CInt(fnt.Size))
    End Sub

    Private Sub mnuFTPTimeout_Click(sender As Object, e As EventArgs) Handles mnuFTPTimeout.Click
        Dim strTime As String = ""

        Try
            strTime = GetSetting(My.Application.Info.Title, "Settings", "Timeout", "100")
            strTime = InputBox("Enter timeout time in seconds:", "Change Timeout Setting", strTime)
            If strTime = "" Then Exit Sub

            ' Accepts more than 0 and up to 180 seconds. An empty entry or Cancel leaves the
            ' setting unchanged, and 100 is used when none was ever saved.
            If Val(strTime) > 0 And Val(strTime) <= 180 Then
                SaveSetting(My.Application.Info.Title, "Settings", "Timeout", strTime)
                MsgBox("Timeout changed.")
                gblTimeOut = CInt(Val(strTime))
                Exit Sub
            Else
                MsgBox("Invalid setting, try again!")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(Err.Description)
        End Try

    End Sub

    Private Sub mnuPosAcc_Click(sender As Object, e As EventArgs) Handles mnuPosAcc.Click
        Dim intMatchCount As Short
        Dim strErrLoc As String = ""

        On Error GoTo errexit
        If Not UpdatePosAndAcc(intMatchCount, strErrLoc) Then GoTo errexit

        MsgBox(intMatchCount.ToString & " marks updated.")
        Exit Sub
errexit:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strErrLoc, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strErrLoc, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of WebTools > Get > Pos &amp; Acc for GPS PIDs: the positions, ellipsoid
    ''' heights and network accuracies of the marks with a PID are read from the NGS IDB into
    ''' DesFile (intMatchCount marks updated), which is reindexed and reloaded in the SSN box;
    ''' False where it stops for the caller's error report (strErrLoc).</summary>
    Friend Function UpdatePosAndAcc(ByRef intMatchCount As Short, ByRef strErrLoc As String) As Boolean
        Dim arrSSNS(), arrPID() As String
        Dim strInputStr As String = ""

        ReDim arrPID(0)
        ReDim arrSSNS(0)
        ' Each step signals failure by a non-empty strErrLoc. The order is: collect PIDs, fetch
        ' positions, reindex, and only then reload the serial-number box so it shows the updated
        ' file.

        GetAllPids(DesFile, arrSSNS, arrPID, strInputStr, strErrLoc, False)
        If strErrLoc <> "" Then Return False

        GetPosElevAcc(DesFile, arrPID, strInputStr, intMatchCount, gblTimeOut, strErrLoc)
        If strErrLoc <> "" Then Return False

        ReIndex(DesFile, strErrLoc)
        If strErrLoc <> "" Then Return False

        frmDescription.LoadSSNBox()
        Return True
    End Function

    Private Sub mnuFileExpBBK_Click(sender As Object, e As EventArgs) Handles mnuFileExpBBK.Click
        'create a BBK file from the H and V tables
        Dim strStaList() As String
        Dim e1stPid As Long
        Dim strErrLoc As String = ""
        Dim objListItem As Object
        Dim intItemCount As Integer
        Dim intAns As MsgBoxResult
        Dim strOutFile As String = ""

        On Error GoTo ErrHandler
        ' The des file is compressed before export; a non-empty strErrLoc aborts.
        Compress((DesFile), strErrLoc)            'must be compressed
        If strErrLoc <> "" Then GoTo ErrHandler              'could not create des file

        strOutFile = GetPathFNameWOExt(DesFile) & "_bbk.txt"
        With SFD1
            .FileName = strOutFile
            .Filter = "Text Files (*.txt)|*.txt"
            .Title = "Create BBK of H/V Positions"
            .InitialDirectory = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "") 'last dir used
            .DefaultExt = "txt"
            ' The built-in prompt is off because the existence check below asks instead.
            .OverwritePrompt = False
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With
        If System.IO.File.Exists(SFD1.FileName) Then
            intAns = MsgBox("File exists.  Overwrite?", vbYesNo, "")
            If intAns = MsgBoxResult.No Then Exit Sub
        End If
        strOutFile = SFD1.FileName
        frmDescription.LoadSSNBox()         'load mark serial numbers
        Me.Cursor = Cursors.Default
        With frmListings
            .lstChoices.SelectionMode = SelectionMode.MultiExtended 'gives user the option of more than one choice
            .WindowState = FormWindowState.Normal
            .Width = 352
            .SizeForm()
            .cmdOkay.Top = .lstChoices.Height + 1     'move ok button in case user wants to drag form
            .Text = "Select Mark(s) to Export"
        End With

        frmListings.ShowDialog(Me)        'Modal 
        With frmListings
            .WindowState = FormWindowState.Normal
            .Height = CInt(e1stPid)
        End With
        ' An empty Tag or an empty list both mean the selection was cancelled.
        If frmListings.Tag = "" Or frmListings.lstChoices.Items.Count = 0 Then         '2 ways to select cancel
            strErrLoc = "No marks selected."
        Else
            intItemCount = 0
            For Each objListItem In frmListings.lstChoices.SelectedItems
                ' The list grows by one slot per selected item, keeping earlier entries.
                ReDim Preserve strStaList(intItemCount)         'keep values from previous loop
                ' The first four characters of each list entry are taken as the mark's PID.
                strStaList(intItemCount) = Microsoft.VisualBasic.Left(objListItem, 4)    'add this pid to the list
                intItemCount += 1       'first loop will be 0
            Next
            If intItemCount = 0 Then
                strErrLoc = "No marks selected."
            Else
                If Not ExportBBKRecs(strOutFile, strStaList, MsgBox("Get positions, ellipsoid heights, and network acc from the NGS IDB?", MsgBoxStyle.YesNo, "Export GPS Project Files") = vbYes, strErrLoc) Then GoTo ErrHandler
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox("BBK File created!", , My.Application.Info.Title)
                Exit Sub
            End If
        End If

' Also reached by falling through when no marks were selected; strErrLoc then carries that
' message.
ErrHandler:
        FileClose()
        MsgBox(Err.Description & vbCrLf & strErrLoc, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, strErrLoc, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of File > Export > BBK File of *80*, *86* Recs after its question
    ''' (blnGetIDB: Yes): the positions, ellipsoid heights and network accuracies are first read
    ''' from the NGS IDB, then the *80* and *86* records of the listed SSNs (strStaList) are
    ''' written to strOutFile; False where it stops for the handler's error report (strErrLoc).</summary>
    Friend Function ExportBBKRecs(ByVal strOutFile As String, ByVal strStaList() As String, ByVal blnGetIDB As Boolean, ByRef strErrLoc As String) As Boolean
        Dim intMatchCount As Short

        If blnGetIDB Then
            If Not UpdatePosAndAcc(intMatchCount, strErrLoc) Then Return False 'subrt to retrieve pos, ellav, netacc from IDB
            ' Reindexed after retrieval because the download can add serial numbers.
            ReIndex(DesFile, strErrLoc)  'in case ssns added
            If strErrLoc <> "" Then Return False
        End If
        ExportBfl(strOutFile, strStaList, False, strErrLoc)  'create a BBK that has just H/V table positions and SSNs as notes
        If strErrLoc <> "" Then Return False
        Return True
    End Function
    Public Sub CompleteActions(ByRef strDLFileName As String, blnX As Boolean, blnY As Boolean, blnZ As Boolean)


    End Sub

    Public Sub RefreshDescTextForm()

        Dim blnSet As Boolean
        Dim strErrLoc As String = ""
        Dim strDateSet As String
        Dim strHist As String = ""

        ' Any error in this sub is ignored and execution continues with the next statement.
        On Error Resume Next    'error can occur if user not ready in form
        If frmDescText.Visible Then
            GetIntHistTextForOne(Desc.Pid, strHist, gblTimeOut, blnSet, strDateSet, strErrLoc)    'int hist text
            ' Only the last 4900 characters are kept. A 6000-character history loses its first
            ' 1100.
            If Len(strHist) > 4900 Then
                Desc.HistoricalText = Microsoft.VisualBasic.Right(strHist, 4900)
            Else
                Desc.HistoricalText = strHist
            End If
            frmDescText.txtViewHist.Text = Desc.HistoricalText
            ' When setting dates are found, the monumentation fields are filled. Surface setting
            ' defaults to "00" only if it is still blank.
            If blnSet Then      'setting dates found
                frmDescription.txtDateSet.Text = strDateSet
                frmDescription.txtSetCOP.Text = ""
                frmDescription.cboMonAgcyGrp.Text = "A"
                frmDescription.cboMonAgcy.Text = "CGS"
                If frmDescription.cboSurfSet.Text = "" Then frmDescription.cboSurfSet.Text = "00"
            End If
        End If
    End Sub

End Class
