' Three menu handlers work on the open .des file, which holds fixed-length records read one at a
' time into the shared Desc variable. Record 1 is never processed, since the loops start at record
' 2. One handler backs up the file and then runs DeleteVMNum. Another lists stations that match a
' text pattern in a viewer. The third blanks records whose SurfSet code is paired with a given
' StabOver letter, then passes the file to Compress.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuDelVMNum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelVMNum.Click

        ''delete version number from rod marks and horizontal correction sectin
        On Error GoTo ErrHandler
        ' The backup is taken before DeleteVMNum changes anything in the file.
        BackUpFile(DesFile)

        If DeleteVMNum() = True Then
            MsgBox("Done!")
        Else
            MsgBox("Could Not delete vm numbers", MsgBoxStyle.Exclamation)
        End If
        Exit Sub
ErrHandler:
        ' FileClose with no argument closes every file opened with FileOpen, so a handle left open
        ' by the failed step is released.
        FileClose()
        MsgBox(Err.Description)
    End Sub

    Private Sub mnuFindHzNoText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindHzNoText.Click
        Dim i As Short
        Dim j As Integer
        Dim M As Integer
        Dim Q As Integer
        Dim Res As String = ""

        On Error GoTo ErrHandler

        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        Q = Len(Desc)
        ' This is the record count: for example, a 10,000-byte file with 200-byte records gives
        ' 50.
        j = FileLen(DesFile) / Q
        PB.Visible = True
        PB.Maximum = j

        ' A file with one record or fewer has nothing after record 1, so the handler returns
        ' without showing the viewer.
        If j <= 1 Then Exit Sub

        i = FreeFile()
        FileOpen(i, DesFile, OpenMode.Random, , , Q)

        For M = 2 To j
            ClearDescVariable()
            FileGet(i, Desc, M)
            ' A record is a candidate when its source is "A", its trimmed text is shorter than 85
            ' characters, and it is neither surface category "L" nor marker "W".
            If Desc.HSource = "A" And Len(Trim(Desc.HistoricalText)) < 85 And Trim(RemNull(Desc.SurfCat)) <> "L" And Trim(RemNull(Desc.SurfMkr)) <> "W" Then
                ' RTrim strips only spaces, so the CR/LF pairs remain, and the last five
                ' characters are "-" followed by two line breaks.
                If Strings.Right(RTrim(Desc.HistoricalText), 5) = "-" & vbCrLf & vbCrLf Then
                    Res = Res & Desc.SSNum & "  " & Desc.PID & vbCrLf
                End If
            End If
            PB.Value = M
        Next M

        FileClose(i)
        PB.Visible = False
        ViewFile(Res, False, 0, "Adjusted Horizontal Stations With No Text", "N", False, False, False, "txt")
        Exit Sub
ErrHandler:
        FileClose()
        PB.Visible = False
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuFindHzNoText.click")

    End Sub

    Private Sub mnuDelMksCorrStab_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelMksCorrStab.Click
        Dim Res As String = ""
        Dim NPts As Integer
        Dim OK As Boolean
        Dim Q As Integer
        Dim I As Integer
        Dim X As Integer
        Dim FNum As Short

        On Error GoTo ErrHandler

        If File.Exists(DesFile) = False Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        Q = Len(Desc)
        I = FileLen(DesFile) / Q

        If I > 1 Then
            FNum = FreeFile()
            FileOpen(FNum, DesFile, OpenMode.Random, , , Q)

            For NPts = 2 To I
                ClearDescVariable()
                OK = False
                FileGet(FNum, Desc, NPts)
                ' Codes are compared as text, so both "7" and "07" are listed to match either
                ' form.
                Select Case Trim(RemNull(Desc.SurfSet))
                    Case "40", "41", "66"
                        If Desc.StabOver = "A" Then OK = True
                    ' Codes are matched as text, so each code from "46" to "65" is listed
                    ' separately.
                    Case "36", "37", "38", "39", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60", "61", "62", "63", "64", "65"
                        If Desc.StabOver = "B" Then OK = True
                    Case "7", "07", "32", "34", "35", "45", "80"
                        If Desc.StabOver = "C" Then OK = True
                    Case "0", "00", "2", "02", "4", "04", "9", "09", "15", "16", "17", "21", "30", "31", "33"
                        If Desc.StabOver = "D" Then OK = True
                End Select

                ' X counts the records blanked here for the final message.
                If OK = True Then
                    X = X + 1
                    ClearDescVariable()
                    ' The cleared record is written back at the same position, so later record
                    ' numbers do not shift during the loop.
                    FilePut(FNum, Desc, NPts)
                End If
            Next NPts
            FileClose()
        End If

        ' Compress runs even when nothing was blanked. An empty Res afterwards is treated as
        ' success, and any other text is reported as the error.
        Compress(DesFile, Res)
        If Res = "" Then
            MsgBox(X.ToString & " Marks deleted!")
            Exit Sub
        Else
            MsgBox(Res, MsgBoxStyle.Exclamation)
            SaveErrorInfo(Res, "", Me.Name, "mnuDelMksCorrStab.click")
            Exit Sub
        End If
ErrHandler:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        SaveErrorInfo(Err.Description, "", Me.Name, "mnuDelMksCorrStab.click")
    End Sub
End Class
