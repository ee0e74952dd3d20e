' Three menu handlers on the main form work with the open .des file, a random-access file of
' fixed-length Desc records whose data starts at record 2. The email check reads every record and
' lists those whose submitter email lacks the domain text expected for the recovering agency code,
' then shows that list through ViewFile. The RFP handler first gets the PIDs of the file from
' GetAllPids. It takes one pipe-delimited data line per PID from a recently created cached file or
' from GetIDBDataForAllJson, fills each matching record and writes it back in place, then saves
' the PIDs whose field 36 is "0". The AutoClip handler toggles a check mark and stores it as a
' setting. All of them share DesFile, the Desc variable and the progress bar PB.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.ApplicationServices
Imports Newtonsoft.Json.Linq

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuChkEmailRec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChkEmailRec.Click

        Dim Pos As Integer
        Dim i As Integer
        Dim RecLen As Integer
        Dim nRecs As Integer
        Dim Part1 As String = ""
        Dim SM As Boolean
        Dim eMessage As String = ""
        Dim ErrInfo As String = ""

        On Error GoTo ErrHnd

        If Not File.Exists(DesFile) Then
            MsgBox("Please open a .des file!")
            Exit Sub
        End If

        RecLen = Len(Desc)
        ' The record count comes from file length divided by record size. For example, 4000 bytes
        ' with Len(Desc) = 400 gives 10 records.
        nRecs = CInt(FileLen(DesFile) / RecLen)

        Me.PB.Visible = True
        Me.PB.Maximum = nRecs
        Me.PB.Value = 1

        ' The loop below starts at record 2, so a file with one record or none has nothing to
        ' check.
        If nRecs <= 1 Then Exit Sub
        Pos = FreeFile()
        FileOpen(Pos, DesFile, OpenMode.Random, , , RecLen)

        For i = 2 To nRecs

            ' SM is reset for each record so a flag from the previous record does not carry over.
            SM = False

            FileGet(Pos, Desc, i)

            ' InStr compares in binary mode by default, so the email is lowercased to match the
            ' lowercase domain strings regardless of case.
            Part1 = LCase(Trim(RemNull(Desc.SubmitEmail)))

            Dim RecAgcy = Trim(RemNull(Desc.RcvrAgcySymbol))

            ' Records missing either the email or the agency code are never reported.
            If Not Part1 = "" And Not RecAgcy = "" Then

                Select Case RecAgcy
                    Case "ADVGEO"
                        If InStr(Part1, "firm-a.example") = 0 Then SM = True
                    Case "APSC"
                        If InStr(Part1, "firm-b.example") = 0 Then SM = True
                    Case "BOSWEL"
                        If InStr(Part1, "firm-c.example") = 0 Then SM = True
                    Case "CADT"
                        If InStr(Part1, "dot.ca.gov") = 0 Then SM = True
                    Case "CCPWSD"
                        If InStr(Part1, "charlestoncounty.org") = 0 Then SM = True
                    Case "CO0600"
                        If InStr(Part1, "denvergov.org") = 0 Then SM = True
                    Case "CODOT"
                        If InStr(Part1, "state.co.us") = 0 Then SM = True
                    Case "EDHOLM"
                        If InStr(Part1, "firm-d.example") = 0 Then SM = True
                    Case "GADT"
                        If InStr(Part1, "dot.ga.gov") = 0 Then SM = True
                    Case "GEOPRO"
                        If InStr(Part1, "firm-e.example") = 0 Then SM = True
                    Case "ILDT"
                        If InStr(Part1, "illinois.gov") = 0 Then SM = True
                    Case "INDIV"
                        ' The rule is inverted for this code: the record is flagged when the email
                        ' does contain "dot" or "state".
                        If InStr(Part1, "dot") > 0 Or InStr(Part1, "state") > 0 Then SM = True
                    Case "INDT"
                        If InStr(Part1, "indot.in.gov") = 0 Then SM = True
                    Case "MDDNR"
                        If InStr(Part1, "maryland.gov") = 0 Then SM = True
                    Case "MDSHA"
                        ' Either of the two domains is accepted, and the record is flagged only
                        ' when both are absent.
                        If InStr(Part1, "sha.state.md.us") = 0 And
                                InStr(Part1, "mdot.maryland.gov") = 0 Then SM = True
                    Case "MDT"
                        If InStr(Part1, "mt.gov") = 0 Then SM = True
                    Case "NEGS"
                        If InStr(Part1, "nebraska.gov") = 0 Then SM = True
                    Case "NGS"
                        If InStr(Part1, "noaa.gov") = 0 Then SM = True
                    Case "NPS"
                        If InStr(Part1, "nps.gov") = 0 Then SM = True
                    Case "PADT"
                        If InStr(Part1, "pa.gov") = 0 And
                                InStr(Part1, "ptd.net") = 0 Then SM = True
                    Case "PSOMAS"
                        If InStr(Part1, "firm-f.example") = 0 Then SM = True
                    Case "SDDT"
                        If InStr(Part1, "state.sd.us") = 0 Then SM = True
                    Case "SUTESO"
                        If InStr(Part1, "firm-g.example") = 0 Then SM = True
                    Case "TXDOT"
                        If InStr(Part1, "txdot.gov") = 0 Then SM = True
                    Case "USACE"
                        If InStr(Part1, "usace.army") = 0 Then SM = True
                    Case "USGS"
                        If InStr(Part1, "usgs.gov") = 0 Then SM = True
                    Case "USPS"
                        ' This code is flagged for every record that has both an email and an
                        ' agency code.
                        SM = True
                    Case "WANTGP"
                        If InStr(Part1, "firm-h.example") = 0 Then SM = True
                End Select

                ' Each flagged record adds one line: SSNum, the agency code passed through Fmt3
                ' with 30, and the raw email.
                If SM Then eMessage = eMessage & Desc.SSNum & "  " & Fmt3(RecAgcy, 30) & "  " & Desc.SubmitEmail & vbNewLine

            End If

            Me.PB.Value = i

        Next i

        FileClose(Pos)

        Me.PB.Visible = False

        Call ViewFile(eMessage, False, 0, "Recovering Agency / Email Mismatch", "N", False, False, False, "txt")
Exit Sub

ErrHnd:

        ' FileClose with no argument closes every file opened with FileOpen, so the .des file is
        ' released even when the error comes in the middle of the loop.
        FileClose()
        Me.PB.Visible = False

        MsgBox(Err.Description & vbNewLine & ErrInfo, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, "", Me.Name, "mnuChkEmailRec.Click")

    End Sub

    ''' <summary>
    ''' Fills empty mark fields, coordinates and RFP from the survey data and writes the matched
    ''' records back in place. It then saves the PIDs whose RFP field is "0".
    ''' </summary>
    Private Sub mnuGetFPR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGetFPR.Click

        Dim idbLine() As String

        Dim i As Integer
        Dim j As Integer
        Dim recLen As Integer
        Dim nRecs As Integer
        Dim Pos As Short

        Dim fpr As String = ""
        Dim ftaInfo As String = ""
        Dim desDir As String

        Dim ACSPid() As String
        Dim TmpFRPFile() As String
        Dim ZeroFRPFile() As String
        Dim UpdatedFile() As String
        Dim chgFlag As Boolean
        Dim updCntr As Short
        Dim pidCntr As Integer
        Dim lowBound As Integer
        Dim uppBound As Integer

        Dim srcFileDate As Date
        Dim currDate As Date = Now
        Dim errMsg As String = ""
        Dim ACWebSearchString As String = ""

        ' The zero-RFP list is written to this folder. The value is joined directly to the file
        ' name, so it must end with a path separator, as the "C:\" default does.
        desDir = GetSetting(My.Application.Info.Title, "Settings", "LastDesDirectory", "C:\")

        On Error GoTo errHnd

        recLen = Len(Desc)
        nRecs = CInt(FileLen(DesFile) / recLen)

        Pos = FreeFile()

        Me.PB.Visible = True
        Me.ToolStripStatusLabel1.Text = "Loading data ..."

        ' ACSPid receives the PIDs. Its index is later used to index UpdatedFile, so both arrays
        ' must keep the same order.
        Call GetAllPids(DesFile, TmpFRPFile, ACSPid, ACWebSearchString, errMsg, False)
        If Not errMsg = "" Then GoTo errHnd

        If File.Exists(gblAppDataFolder & "NGS_IDB_Data.txt") Then
            srcFileDate = File.GetCreationTime(gblAppDataFolder & "NGS_IDB_Data.txt")
            ' The cached file is reused only when it was created less than 10 minutes ago. For
            ' example, one created at 10:00 is read at 10:07 (7 < 10), but at 10:12 the data is
            ' fetched again.
            If DateDiff(DateInterval.Minute, srcFileDate, currDate) < 10 Then
                Call FTA(gblAppDataFolder & "NGS_IDB_Data.txt", UpdatedFile, ftaInfo, errMsg, False)
                If Not errMsg = "" Then GoTo errHnd
            Else
                Call GetIDBDataForAllJson(ACSPid, UpdatedFile, gblTimeOut, errMsg, True)
                If Not errMsg = "" Then GoTo errHnd
            End If
        Else
            Call GetIDBDataForAllJson(ACSPid, UpdatedFile, gblTimeOut, errMsg, True)
            If Not errMsg = "" Then GoTo errHnd
        End If

        Me.PB.Maximum = nRecs

        'Open the des file
        FileOpen(Pos, DesFile, OpenMode.Random, , , recLen)

        For i = 2 To nRecs

            Me.PB.Value = i
            chgFlag = False
            Call ClearDescVariable()
            FileGet(Pos, Desc, i)

            If Not Trim(Desc.Pid) = "" Then

                lowBound = LBound(ACSPid)
                uppBound = UBound(ACSPid)

                'Find the PID from the aproptiate file
                For pidCntr = lowBound To uppBound
                    ' On a match, Exit For leaves pidCntr at the matching index, and that index
                    ' selects the data line.
                    If Desc.Pid = ACSPid(pidCntr) Then Exit For
                Next pidCntr

                idbLine = Split(UpdatedFile(pidCntr), "|")

                ' Field 4 of the data line holds its PID. This check confirms the line belongs to
                ' this record; otherwise the record is neither changed nor written.
                If idbLine(4) = Desc.Pid Then

                    ' Only empty fields are filled.
                    If Trim(RemNull(Desc.Country)) = "" Then
                        Desc.Country = idbLine(6)
                    End If
                    If Trim(RemNull(Desc.State)) = "" Then
                        Desc.State = idbLine(7)
                    End If
                    If Trim(RemNull(Desc.County)) = "" Then
                        Desc.County = idbLine(8)
                    End If

                    If Trim(RemNull(Desc.SurfMkr)) = "" Then
                        Desc.SurfMkr = idbLine(15)
                    End If
                    If Trim(RemNull(Desc.StabOver)) = "" Then
                        Desc.StabOver = idbLine(17)
                    End If
                    If Trim(RemNull(Desc.SurfSet)) = "" Then
                        Desc.SurfSet = idbLine(18)
                    End If
                    If Trim(RemNull(Desc.SurfSetPhrase)) = "" Then
                        Desc.SurfSetPhrase = idbLine(19)
                    End If
                    If Trim(RemNull(Desc.LogoAgcyCode)) = "" Then
                        Desc.LogoAgcyCode = idbLine(20)
                    End If
                    If Trim(RemNull(Desc.Stamping)) = "" Then
                        Desc.Stamping = idbLine(21)
                    End If

                    'Check the coordinates
                    If Trim(RemNull(Desc.Latitude)) = "" Or idbLine(33) = "A" Then
                        ' Fields 31 and 32 start with a hemisphere letter followed by the value,
                        ' so "N39.5" becomes Hemi1 "N" and Latitude "39.5". Coordinates are
                        ' replaced even when present if field 33 is "A".
                        Desc.Hemi1 = Strings.Left(idbLine(31), 1)
                        Desc.Latitude = Mid(idbLine(31), 2)
                        Desc.Hemi2 = Strings.Left(idbLine(32), 1)
                        Desc.Longitude = Mid(idbLine(32), 2)
                        Desc.HSource = idbLine(33)
                        Desc.HOrder = idbLine(34)
                        Desc.HTech = idbLine(35)
                        Desc.HDat = "83"
                    End If

                    If Trim(RemNull(Desc.RFP)) = "" Then

                        If idbLine(36) <> "" Then
                            Desc.RFP = idbLine(36)
                            ' A height is copied only for "P" or "R", always in "CM"; other codes
                            ' set RFP alone.
                            If idbLine(36) = "P" Or idbLine(36) = "R" Then
                                Desc.RFPHeight = idbLine(37)
                                Desc.RFPUnits = "CM"
                            End If
                            chgFlag = True
                        Else
                            ' When the data line has no RFP, the value from GetFPRFromRecHistory
                            ' is used, if any, and stored as type "P".
                            Call GetFPRFromRecHistory(fpr)
                            If Not fpr = "" Then
                                Desc.RFP = "P"
                                Desc.RFPHeight = fpr
                                Desc.RFPUnits = "CM"
                                chgFlag = True
                            End If
                        End If

                    End If

                    ' Condition "X" clears RFP and SurfCat after any filling above and still
                    ' counts as a change.
                    If Desc.Condition = "X" Then
                        Desc.RFP = ""
                        Desc.RFPHeight = ""
                        Desc.RFPUnits = ""
                        Desc.SurfCat = ""
                        chgFlag = True
                    End If

                    ' Overwrites record i in place, so the fills above are kept too; only RFP
                    ' changes are counted.
                    FilePut(Pos, Desc, i)
                    If chgFlag Then
                        ' updCntr counts records with an RFP change or an "X" clear and is
                        ' reported at the end.
                        updCntr += 1S
                    End If

                End If

            End If

            Me.PB.Value = i

        Next i

        ' The .des file is closed before the zero-RFP list is built; the loop below reads only
        ' UpdatedFile.
        FileClose(Pos)

        'Write a file of empty FRPs PIDs
        pidCntr = 0

        For j = LBound(UpdatedFile) To UBound(UpdatedFile)
            idbLine = Split(UpdatedFile(j), "|")
            ' Lines with fewer than 37 fields are skipped so idbLine(36) is never read past the
            ' end.
            If UBound(idbLine) > 35 Then
                If Trim(idbLine(36)) = "0" Then
                    ' The array grows by one for each match, and pidCntr serves as both the next
                    ' index and the final count.
                    ReDim Preserve ZeroFRPFile(pidCntr)
                    ZeroFRPFile(pidCntr) = idbLine(4)
                    pidCntr += 1
                End If
            End If
        Next j

        ' ATF is called only when at least one PID was found, so no file is written when the list
        ' is empty.
        If pidCntr > 0 Then Call ATF(desDir & "ZeroFRPPids.txt", ZeroFRPFile, "DOS", errMsg, 30)
        If Not errMsg = "" Then GoTo errHnd

        Me.PB.Visible = False
        Me.ToolStripStatusLabel1.Text = ""

        Me.Refresh()

        Cursor.Current = Cursors.Default

        MsgBox(updCntr.ToString & " RFPs added")

Exit Sub

errHnd:
        ' Also reached by GoTo when a helper fills errMsg; that text is saved along with
        ' Err.Description.
        FileClose()
        Me.PB.Visible = False
        Me.ToolStripStatusLabel1.Text = ""
        Me.Refresh()
        Cursor.Current = Cursors.Default
        MsgBox("Error getting RFPs! " & vbNewLine & Err.Description, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, errMsg, Me.Name, "mnuGetFPR.Click")

    End Sub

    Private Sub mnuAutoClip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAutoClip.Click
        ' The check mark is flipped on each click.
        If mnuAutoClip.Checked Then
            mnuAutoClip.Checked = False
        Else
            mnuAutoClip.Checked = True
        End If
        ' The new state is stored under "AutoClip" so it persists between runs.
        SaveSetting(My.Application.Info.Title, "Settings", "AutoClip", mnuAutoClip.Checked)
    End Sub

End Class
