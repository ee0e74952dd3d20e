' Menu handlers on the main form that work over the random-access .des file named by DesFile,
' reading each fixed-length record into the shared Desc structure. One handler lists positions
' parsed from each record's historical text in a viewer. Another rewrites mark categories through
' FixMarkCategory and reports how many changed. A third, shared by three menu items, gathers
' emails. Both file scans start at record 2. Every handler traps errors with On Error GoTo,
' closing all open files, showing the message and logging it through SaveErrorInfo.
Imports System.IO
Imports System.Math
Imports System.ComponentModel
Imports System.Management

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuListHHPosInHText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListHHPosInHText.Click
        Dim bOK As Boolean
        Dim NumDesBytes, NumDesigns, TotalLen, FileNum As Integer
        Dim TempStr, strHHPos, PdLoc, xLat, yLon As String

        On Error GoTo CRASH

        If Not (File.Exists(DesFile)) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        ' The record length is the size of Desc, so it must match the layout used when the file
        ' was written.
        NumDesBytes = Len(Desc)

        ' The record count is the file length divided by the record length, so a 5000-byte file
        ' with 500-byte records holds 10 records.
        NumDesigns = FileLen(DesFile) / NumDesBytes

        PB.Visible = True : PB.Maximum = NumDesigns : PB.Value = 1

        ' With one record or none there is nothing to list, and no viewer is opened.
        If NumDesigns > 1 Then
            Call ClearDescVariable() 'clean up variable

            FileNum = FreeFile()

            FileOpen(FileNum, DesFile, OpenMode.Random, , , NumDesBytes)

            For TotalLen = 2 To NumDesigns
                ' Each FileGet overwrites Desc with record TotalLen, so clearing it once before
                ' the loop is enough here.
                FileGet(FileNum, Desc, TotalLen)

                ' Double line breaks are collapsed before parsing, so GetLatLonFromText sees
                ' single-spaced text.
                Desc.HistoricalText = Replace(Desc.HistoricalText, vbCrLf & vbCrLf, vbCrLf)
                PdLoc = "" : yLon = "" : xLat = ""
                ' The latitude and longitude are returned through xLat and yLon, and bOK tells
                ' whether a position was found. Records where bOK is false add nothing to the
                ' list.
                Call GetLatLonFromText(Desc.HistoricalText, xLat, yLon, bOK, TempStr)

                If bOK = True Then

                    ' Each line reads Pid|Designation|lat|lon|tag.
                    strHHPos = strHHPos & Desc.Pid & "|" & Trim(Desc.Designation) & "|" & xLat & "|" & yLon & "|"
                    ' The tag is HH1 when NumDec returns 2 for the latitude, and HH2 for any other
                    ' result.
                    If NumDec(xLat, True) = 2 Then
                        strHHPos = strHHPos & "HH1" & vbCrLf
                    Else
                        strHHPos = strHHPos & "HH2" & vbCrLf
                    End If
                End If

                PB.Value = TotalLen
            Next

            FileClose(FileNum)

            PB.Visible = False

            Call ViewFile(strHHPos, False, 0, "HH Positions In Historical Text", "N", False, False, False, "txt")
        End If

        PB.Visible = False

        Exit Sub

CRASH:
        ' FileClose with no argument closes every file opened with FileOpen, so the .des file is
        ' not left open after an error.
        FileClose()

        PB.Visible = False

        MsgBox(Err.Description & vbCrLf & TempStr, vbExclamation)

        SaveErrorInfo(Err.Description, "", Me.Name, "mnuListHHPosInHText.Click")
    End Sub

    Private Sub mnuHelpRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRegister.Click

        Dim TempStr As String = ""

        On Error GoTo CRASH

        Call frmRegister.ShowDialog()

        Exit Sub
CRASH:
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & TempStr, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, TempStr, Me.Name, "mnuHelpRegister_Click")
    End Sub

    Private Sub mnuFixMTCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFixMTCat.Click
        'there was a miss in 53 groom where the MT was categorized as L vs. F

        Dim ChangeIt As Integer

        On Error GoTo CRASH

        If Not (File.Exists(DesFile)) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        ' ChangeIt starts at zero here, so the message shows only this run's changes.
        Call FixMarkCategory(ChangeIt)

        MsgBox(ChangeIt.ToString & " Categories changed.")

        Exit Sub
CRASH:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub

    ''' <summary>Fix Mk Type Cat: the mark type category of records 2 on follows from the
    ''' mark type; ChangeIt counts the changes.</summary>
    Friend Sub FixMarkCategory(ByRef ChangeIt As Integer)
        Dim NumDesigns, NumDesBytes, X As Integer
        Dim tFN As Short

        NumDesBytes = Len(Desc)

        NumDesigns = FileLen(DesFile) / NumDesBytes

        If NumDesigns > 1 Then
            tFN = FreeFile() 'use the temp file number

            ' Random mode lets FilePut write a changed record back in place at the same record
            ' number.
            FileOpen(tFN, DesFile, OpenMode.Random, , , NumDesBytes)

            For X = 2 To NumDesigns
                ' Desc is cleared before every read, so no field from the previous record carries
                ' over.
                Call ClearDescVariable()

                FileGet(tFN, Desc, X)

                ' Clearing the height and units on an F record is written back but not added to
                ' ChangeIt.
                If Desc.RFP = "F" Then
                    If Desc.RFPHeight <> "" Or Desc.RFPUnits <> "" Then
                        Desc.RFPHeight = ""
                        Desc.RFPUnits = ""

                        FilePut(tFN, Desc, X) 'put the changed record into the record area
                    End If
                End If
                ' Null characters and spaces are stripped before matching, so padded fixed-length
                ' values still match the cases.
                Dim xFixMkr As String = Trim(RemNull(Desc.SurfMkr))

                Select Case xFixMkr
                    ' Each change is written at once with FilePut, so a record may be written more
                    ' than once in a pass.
                    Case "DA", "DB", "DD", "DE", "DG", "DH", "DJ", "DK", "DM", "DO", "DQ", "DR", "DS", "DT", "DU", "DV", "DW", "DZ"
                        If Desc.SurfCat <> "D" Then
                            Desc.SurfCat = "D"

                            ChangeIt = ChangeIt + 1

                            FilePut(tFN, Desc, X)
                        End If
                    Case "F", "I"
                        If Desc.SurfCat <> "R" Then
                            Desc.SurfCat = "R"

                            ChangeIt = ChangeIt + 1

                            FilePut(tFN, Desc, X)
                        End If

                    ' The single-letter list leaves out D, F and I. A bare "D" therefore falls to
                    ' Case Else, where Val("D") is 0 and nothing changes.
                    Case "A", "B", "C", "E", "G", "H", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                        If Desc.SurfCat <> "O" Then
                            Desc.SurfCat = "O"

                            ChangeIt = ChangeIt + 1

                            FilePut(tFN, Desc, X)

                        End If

                        ' A U marker with the phrase PEDESTAL is also turned into a Z record and
                        ' counted again. One record can add 2 to ChangeIt.
                        If Trim(RemNull(Desc.SurfMkr)) = "U" Then
                            If Trim(Desc.SurfSetPhrase) = "PEDESTAL" Then
                                Desc.SurfMkr = "Z" 'add in U-Z change
                                Desc.SurfSet = "07"
                                Desc.SurfSetPhrase = "" 'add in U-Z change
                                Desc.RFP = "P" 'add in U-Z change
                                Desc.RFPUnits = "CM" 'add in U-Z change
                                Call GetFPRFromRecHistory(Desc.RFPHeight) 'add in U-Z change
                                ChangeIt = ChangeIt + 1
                                FilePut(tFN, Desc, X) 'put the changed record into the random file 'add in U-Z change
                            End If
                        End If
                    Case Else
                        ' Only numeric markers reach L, so "12" gives Val 12 and becomes L, while
                        ' an empty marker gives 0 and is left as it is.
                        If Val(Desc.SurfMkr) > 0 Then
                            If Desc.SurfCat <> "L" Then
                                Desc.SurfCat = "L"

                                ChangeIt = ChangeIt + 1

                                FilePut(tFN, Desc, X)
                            End If
                        End If

                End Select
            Next

            FileClose(tFN)
        End If
    End Sub

    Private Sub mnuGetEmailsDSWorldUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetEmailsDSWorldUsers.Click, mnuGetEmailsWebUsers.Click, mnuGetPBUsers.Click

        Dim Email As String = ""
        Dim Ema As String = ""
        Dim strPth As String = ""

        On Error GoTo CRASH

        ' One handler serves three menus. The menu name picks the code passed to GetEmails, and
        ' any other name leaves strPth empty.
        Select Case sender.name
            Case "mnuGetEmailsDSWorldUsers"
                strPth = "D"
            Case "mnuGetEmailsWebUsers"
                strPth = "O"
            Case "mnuGetPBUsers"
                strPth = "P"
        End Select

        Call GetEmails(strPth, Email, Ema)

        ' The viewer title is built from the menu item's name.
        Call ViewFile(Email, False, 0, sender.name & " Emails", "N", False, False, False, "txt")

        Exit Sub
CRASH:
        FileClose()
        ' Ema is shown with the error so the message carries what GetEmails returned in it.
        MsgBox(Err.Description & vbCrLf & Ema, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, Ema, Me.Name, sender.name)
    End Sub
End Class
