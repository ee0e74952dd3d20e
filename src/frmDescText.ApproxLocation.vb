' Drives the editing tab of a station description form: typed or menu-chosen text goes into
' txtViewFile, and the status bar tracks caret, length and selection. ApproxLocation reads a
' fixed-width place file, keeps the places near the given point, sorts them by distance and builds
' a sentence naming them with compass directions. The snapshot strLastDTxt is taken before
' InsertTextString and ApproxLocation change the text, so mnuUndo can fall back to it. KeyPress
' and KeyUp share the form-level LastKey, and TextChanged compares the box with
' Desc.DescriptiveText, which Leave writes back.
Imports System.IO

Partial Friend Class frmDescText
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Phrase is ByRef, so the caller also sees the rewritten wording; the text is spliced around
    ''' the caret rather than using SelectedText.
    ''' </summary>
    Public Sub InsertTextString(ByRef Phrase As String)
        Dim strL As String = ""
        Dim strR As String = ""
        Dim LenR As Integer
        If blnUseMark = False Then
            ' Order matters: MARK to STATION also breaks MARKET and MARKER into STATIONET and
            ' STATIONER, which the next two lines turn back.
            Phrase = Replace(Phrase, "MARK", "STATION")
            Phrase = Replace(Phrase, "STATIONET", "MARKET")
            Phrase = Replace(Phrase, "STATIONER", "MARKER")
        End If
        ' Snapshot used by mnuUndo_Click when the TextBox itself cannot undo.
        strLastDTxt = txtViewFile.Text
        Dim CurPos As Integer = txtViewFile.SelectionStart
        ' The right part stops at the trimmed end, so trailing blanks are dropped: text "ABC  "
        ' with caret 1 gives LenR = 3 - 1 = 2 and strR "BC"; a caret past the trimmed end gives 0
        ' and an empty right part.
        LenR = Len(RTrim(txtViewFile.Text)) - CurPos
        If LenR < 0 Then LenR = 0
        strL = Strings.Left(txtViewFile.Text, CurPos)
        strR = Mid(txtViewFile.Text, CurPos + 1, LenR)
        txtViewFile.Text = strL & Phrase & strR
        ' Caret lands just after the inserted phrase so consecutive inserts run in order.
        txtViewFile.SelectionStart = CurPos + Len(Phrase)
        mnuUndo.Enabled = True
    End Sub


    ''' <summary>
    ''' Only tab index 1 shows the editing buttons and insert menus; every other tab is treated as
    ''' read-only.
    ''' </summary>
    Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SSTab1.SelectedIndexChanged
        If SSTab1.SelectedIndex = 1 Then 'text tab
            cmdClear.Visible = True
            cmdClose.Visible = True
            cmdFormat.Visible = True
            cmdChkSpell.Visible = True
            mnuInsert.Enabled = True
            mnuTemplate.Enabled = True
        Else 'view only
            cmdClear.Visible = False
            cmdClose.Visible = False
            cmdFormat.Visible = False
            cmdChkSpell.Visible = False
            mnuInsert.Enabled = False
            mnuTemplate.Enabled = False
        End If
    End Sub

    'count chars in textbox
    Private Sub txtViewFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtViewFile.Click
        ' Stored 1-based for display; this form-level CurPos is also what TextChanged shows, while
        ' InsertTextString uses its own local CurPos.
        CurPos = txtViewFile.SelectionStart + 1
        StatusBar1.Items(2).Text = "Char: " & CurPos.ToString & " of " & Len(txtViewFile.Text).ToString
    End Sub
    'count characters and display
    Private Sub txtViewFile_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtViewFile.TextChanged
        ' Any failure while updating the status bar or the other form is skipped silently.
        On Error Resume Next

        ' CurPos is the value left by the last click or key-up, so it can lag behind the caret
        ' until the next one.
        StatusBar1.Items(2).Text = "Char: " & CurPos.ToString & " of " & Len(txtViewFile.Text).ToString
        ' The 4900 limit goes negative when the text is longer, showing how far over it is.
        StatusBar1.Items(3).Text = "Free: " & (4900 - Len(txtViewFile.Text)).ToString
        txtViewFile.ForeColor = Color.Black
        Me.Tag = ""
        ' Only a length difference from the stored text resets the spell-check status; an edit of
        ' equal length leaves it as it was.
        If Len(Trim(Desc.DescriptiveText)) <> Len(txtViewFile.Text) Then
            frmDescription.ToolStripStatusLabel1.Text = "Spelling Checked: NO"
            Desc.FmtFlag = "N"
        End If
    End Sub

    'calculates location with officially defined country files
    Public Sub ApproxLocation(ByRef LatRad1 As Double, ByRef LonRad1 As Double, ByRef Phrase As String, ByRef NumTowns As Short, ByRef strCounty As String, ByRef strState As String, ByVal strCountryFile As String)
        ' OptNum: Num of towns to display
        Dim Azsa As Double
        Dim Pnt As Double
        Dim Ot(0) As Double, Ob(0) As String, Dr(0) As String
        Dim F(0) As String, Cnty(0) As String, MCD(0) As String
        Dim AZ As Double, AzDeg As Double, OtTemp As Double
        Dim InFile As String = "", t() As String
        Dim InFileX As Short, i As Short, j As Short, k As Short, LLen As Short
        Dim SLt1 As Double, SLn1 As Double, strState2 As String = ""
        Dim TmpD As String = ""
        Dim Tmp01 As String = ""
        Dim Tmp02 As String = ""
        Dim OtLat As Double, OtLon As Double
        Dim strCo1 As String = ""
        Dim strCty1 As String = ""

        Dim OptNum As Short
        Dim Seat As Short
        On Error GoTo L0
        ' NumTowns is ByRef and enlarged or capped below, so the requested count is kept here and
        ' put back at the end of the normal path.
        OptNum = NumTowns
        strLastDTxt = txtViewFile.Text

        ' A latitude or longitude of exactly zero is taken as no position, and an empty phrase is
        ' returned.
        If LatRad1 = 0 Or LonRad1 = 0 Then
            Phrase = ""
            Exit Sub
        End If

        If File.Exists(SupportFilePath & strCountryFile) = False Then
            Phrase = strCountryFile & " Not found!"
            Exit Sub
        End If

        InFileX = FreeFile()

        ' The whole file is read at once and split on CRLF, one fixed-width record per line.
        FileOpen(InFileX, SupportFilePath & strCountryFile, OpenMode.Input)
        InFile = InputString(InFileX, LOF(InFileX))
        FileClose(InFileX)
        t = Split(InFile, vbCrLf) 'array to split readings into
        For i = LBound(t) To UBound(t)
            ' Columns 76-77 hold the state code; only records of strState are measured.
            If Mid(t(i), 76, 2) = strState Then
                ' Latitude is DDMMSS in columns 60-65 with the sign in column 59, e.g. "401530"
                ' gives 40 + 15/60 + 30/3600 = 40.2583 degrees.
                OtLat = Val(Mid(t(i), 60, 2)) _
                      + (Val(Mid(t(i), 62, 2)) / 60) _
                      + (Val(Mid(t(i), 64, 2)) / 3600)
                If Mid(t(i), 59, 1) = "-" Then OtLat = -OtLat
                ' Longitude is DDDMMSS in columns 66-72 with no sign column; both this and the
                ' station longitude are negated for GeoInv2, so they stay consistent.
                OtLon = Val(Mid(t(i), 66, 3)) _
                      + (Val(Mid(t(i), 69, 2)) / 60) _
                      + (Val(Mid(t(i), 71, 2)) / 3600)
                SLt1 = DegToRad(OtLat)
                SLn1 = DegToRad(OtLon)
                GeoInv2(LatRad1, -LonRad1, SLt1, -SLn1, AZ, Azsa, Pnt, TmpD)

                ' Pnt is treated as meters by the conversion below, so only places within 200000 m
                ' (about 124 miles) are kept.
                If Pnt < 200000 Then
                    ' The six arrays are 1-based and grown together, one slot per kept place;
                    ' index 0 stays unused.
                    k = k + 1
                    ReDim Preserve Cnty(k)
                    ReDim Preserve Dr(k)
                    ReDim Preserve F(k)
                    ReDim Preserve Ot(k)
                    ReDim Preserve Ob(k)
                    ReDim Preserve MCD(k)
                    ' Place name is the first 58 columns, column 74 is the flag tested for "S" in
                    ' the county-seat search, and columns 79-103 hold the county name.
                    Cnty(k) = Strings.Left(t(i), 58)
                    MCD(k) = Mid(t(i), 74, 1)
                    Ob(k) = Mid(t(i), 76, 2)
                    Dr(k) = Mid(t(i), 79, 25)
                    AzDeg = RadToDeg(Azsa)
                    ' Sixteen sectors of 22.5 degrees centered on each compass point, with NORTH
                    ' split across both ends; 100 degrees gives "EAST OF ". An angle outside 0 to
                    ' 360 matches none, leaving F(k) Nothing, which joins as empty text.
                    If AzDeg >= 0 And AzDeg < 11.25 Then F(k) = "NORTH OF "
                    If AzDeg >= 11.25 And AzDeg < 33.75 Then F(k) = "NORTH-NORTHEAST OF "
                    If AzDeg >= 33.75 And AzDeg < 56.25 Then F(k) = "NORTHEAST OF "
                    If AzDeg >= 56.25 And AzDeg < 78.75 Then F(k) = "EAST-NORTHEAST OF "
                    If AzDeg >= 78.75 And AzDeg < 101.25 Then F(k) = "EAST OF "
                    If AzDeg >= 101.25 And AzDeg < 123.75 Then F(k) = "EAST-SOUTHEAST OF "
                    If AzDeg >= 123.75 And AzDeg < 146.25 Then F(k) = "SOUTHEAST OF "
                    If AzDeg >= 146.25 And AzDeg < 168.75 Then F(k) = "SOUTH-SOUTHEAST OF "
                    If AzDeg >= 168.75 And AzDeg < 191.25 Then F(k) = "SOUTH OF "
                    If AzDeg >= 191.25 And AzDeg < 213.75 Then F(k) = "SOUTH-SOUTHWEST OF "
                    If AzDeg >= 213.75 And AzDeg < 236.25 Then F(k) = "SOUTHWEST OF "
                    If AzDeg >= 236.25 And AzDeg < 258.75 Then F(k) = "WEST-SOUTHWEST OF "
                    If AzDeg >= 258.75 And AzDeg < 281.25 Then F(k) = "WEST OF "
                    If AzDeg >= 281.25 And AzDeg < 303.75 Then F(k) = "WEST-NORTHWEST OF "
                    If AzDeg >= 303.75 And AzDeg < 326.25 Then F(k) = "NORTHWEST OF "
                    If AzDeg >= 326.25 And AzDeg < 348.75 Then F(k) = "NORTH-NORTHWEST OF "
                    If AzDeg >= 348.75 And AzDeg < 360 Then F(k) = "NORTH OF "
                    ' Meters to miles through 3.2808333 ft per meter and 5280 ft per mile: 16093 m
                    ' gives about 10.0 mi.
                    Ot(k) = Pnt * 3.28083333333333# / 5280
                End If
            End If
        Next i

        ' No place of that state lay within range.
        If k = 0 Then
            Phrase = "No towns"
            Exit Sub
        End If

        ' Insertion sort by ascending distance, moving all six arrays in step; e.g. distances (5,
        ' 2) become (2, 5) after one shift. The LLen = 0 exit keeps the unused slot 0 out of the
        ' comparison.
        For j = 2 To k
            OtTemp = Ot(j)
            Tmp01 = F(j)
            Tmp02 = Cnty(j)
            strCo1 = Dr(j)
            strState2 = Ob(j)
            strCty1 = MCD(j)
            LLen = j - 1
            While OtTemp < Ot(LLen)
                Ot(LLen + 1) = Ot(LLen)
                F(LLen + 1) = F(LLen)
                Cnty(LLen + 1) = Cnty(LLen)
                Dr(LLen + 1) = Dr(LLen)
                Ob(LLen + 1) = Ob(LLen)
                MCD(LLen + 1) = MCD(LLen)
                LLen = LLen - 1
                If LLen = 0 Then Exit While
            End While

            Ot(LLen + 1) = OtTemp
            F(LLen + 1) = Tmp01
            Cnty(LLen + 1) = Tmp02
            Dr(LLen + 1) = strCo1
            Ob(LLen + 1) = strState2
            MCD(LLen + 1) = strCty1
        Next j

        If blnUseMark = True Then
            Phrase = "THE MARK IS LOCATED ABOUT "
        Else
            Phrase = "THE STATION IS LOCATED ABOUT "
        End If

        ' After sorting, the nearest place whose county and state match and whose flag is "S" is
        ' named first; blanking its name and recording Seat keep it out of the main list.
        If mnuIncCoSeat.Checked = True Then
            For i = 1 To UBound(Cnty)
                If Trim(Dr(i)) = Trim(strCounty) And Ob(i) = strState And MCD(i) = "S" Then
                    If gblUnits = "METERS" Then
                        ' METERS puts kilometers first; both forms use 1.61 km per mile.
                        Phrase = Phrase & (Ot(i) * 1.61).ToString("#####0.0") & " KM (" & Ot(i).ToString("#####0.0") & " MI) " & F(i) & Trim(Cnty(i))
                    Else
                        Phrase = Phrase & Ot(i).ToString("#####0.0") & " MI (" & (Ot(i) * 1.61).ToString("#####0.0") & " KM) " & F(i) & Trim(Cnty(i))
                    End If
                    Phrase = Phrase & ", "
                    Cnty(i) = ""
                    Seat = i
                    Exit For
                End If
            Next i
        End If

        'limit number of towns displayed; the county seat named above leaves room for one more
        If Seat > 0 And Seat <= NumTowns Then NumTowns = NumTowns + 1
        ' Capped at the number of places found.
        If UBound(Cnty) < NumTowns Then NumTowns = CShort(UBound(Cnty))
        ' Runs from farthest to nearest, so the sentence ends with the closest place.
        For i = NumTowns To 1 Step -1
            ' The county seat, named first, is not named again, and the places beyond it count one
            ' less where the commas and AND are placed.
            If i = Seat Then Continue For
            ' Places within 0.6 mi are phrased as being in the town instead of giving a distance
            ' and direction.
            If Ot(i) > 0.6 And Cnty(i) <> "" Then
                If gblUnits = "METERS" Then
                    Phrase = Phrase & (Ot(i) * 1.61).ToString("#####0.0") & " KM (" & Ot(i).ToString("#####0.0") & " MI) " & F(i) & Trim(Cnty(i))
                Else
                    Phrase = Phrase & Ot(i).ToString("#####0.0") & " MI (" & (Ot(i) * 1.61).ToString("#####0.0") & " KM) " & F(i) & Trim(Cnty(i))
                End If
            Else
                Phrase = Phrase & "IN THE TOWN OF " & Trim(Cnty(i)) & ", " & Ob(i)
            End If
            ' Example with NumTowns 4 and Seat 2: i = 4 counts as 3 and adds ", ", i = 3 counts as
            ' 2 and adds " AND ", i = 1 adds ".  ".
            Select Case If(Seat > 0 And Seat < i, i - 1, i)
                Case Is > 2
                    Phrase = Phrase & ", "
                Case 2
                    Phrase = Phrase & " AND "
                Case 1
                    Phrase = Phrase & ".  "
                Case Else
            End Select
        Next i
        ' Gives the caller back its original count.
        NumTowns = OptNum
        Exit Sub
L0:
        ' On an error, all files opened with FileOpen are closed and Phrase keeps whatever was
        ' built so far.
        FileClose()
    End Sub


    Private Sub txtViewFile_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtViewFile.KeyPress
        Dim SpacePos As Short, PrevSpace As Short
        Dim KeyCod As Integer = Asc(e.KeyChar)
        Dim S As String = ""
        Dim SNew As String = ""
        Dim T As String = ""
        Dim j As Short, k As Short
        Dim Wrd2 As String = ""
        Dim Wrd1 As String = ""

        On Error GoTo L0

        ' Reformatting happens only when the previous key was not a space, so a run of spaces
        ' reformats the word once.
        If mnuAutoFormat.Checked = True And LastKey <> 32 Then
            Select Case KeyCod
                ' Space, Enter (13) and comma (44) end a word and trigger the reformat.
                Case 32, 13, 44
                    ' For "SET IN ROCK" with the caret at 11: j = 7, SpacePos = 4, Wrd2 = "IN",
                    ' PrevSpace = 0 so Wrd1 stays empty, and S = "ROCK".
                    k = CShort(txtViewFile.SelectionStart)  'last char pos (SHOULD BE SELECTION END)
                    T = Strings.Left(txtViewFile.Text, k)
                    j = InStrRev(T, " ")  'find blank
                    ' A line feed after the last blank also starts the current word, so a word at
                    ' the start of a line is found.
                    If InStrRev(T, vbLf) > j Then j = InStrRev(T, vbLf) 'locate last line feed
                    If j > 1 Then SpacePos = InStrRev(T, " ", j - 1)  'find previous blank
                    If SpacePos > 1 Then PrevSpace = InStrRev(T, " ", SpacePos - 1)
                    If SpacePos > 0 Then
                        Wrd2 = Mid(T, SpacePos + 1, j - 1 - SpacePos)
                        If PrevSpace > 0 Then Wrd1 = Mid(T, PrevSpace + 1, SpacePos - 1 - PrevSpace)
                    End If
                    If k > 0 Then
                        S = Trim(Mid(T, j + 1, k - j))
                        SNew = AutoFormat(S, Wrd1, Wrd2)
                        If SNew <> S Then
                            ' SelectionStart j is the 0-based spot right after the 1-based blank
                            ' at j, so exactly the word S is replaced.
                            txtViewFile.SelectionStart = j
                            txtViewFile.SelectionLength = Len(S)
                            txtViewFile.SelectedText = SNew
                        End If
                    End If
                Case Else
                    'do nothing
            End Select
        End If

        ' KeyUp later overwrites LastKey with the key code; for the space bar both values are 32.
        LastKey = CShort(KeyCod)
        GoTo L1

L0:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)

L1:
        ' The key is passed on unchanged, and a code of 0 is swallowed.
        e.KeyChar = Chr(KeyCod)
        If KeyCod = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtViewFile_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtViewFile.KeyUp

        Dim KeyCod As Short = CShort(e.KeyCode)
        ' Dividing KeyData by 65536 leaves the modifier bits: 1 Shift, 2 Ctrl, 4 Alt.
        Dim Shift As Short = CShort(e.KeyData \ 65536)
        On Error GoTo L0

        CurPos = txtViewFile.SelectionStart + 1
        StatusBar1.Items(2).Text = "Char: " & CurPos.ToString & " of " & Len(txtViewFile.Text).ToString

        ' Status item 1 mirrors the Num Lock state after every key.
        If Control.IsKeyLocked(Keys.NumLock) = True Then
            StatusBar1.Items(1).Text = "Num Lock"
        Else
            StatusBar1.Items(1).Text = ""
        End If

        LastKey = KeyCod
        Exit Sub
L0:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)

    End Sub

    Private Sub txtViewHist_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtViewHist.KeyDown
        Dim Key As Short = CShort(e.KeyData \ 65536)
        Dim Msg As String = ""
        On Error GoTo L0
        Select Case e.KeyCode
            Case Keys.C
                ' Key = 2 means Ctrl alone; Ctrl+Shift gives 3 and is ignored.
                If Key = 2 Then 'ctrl
                    My.Computer.Clipboard.Clear()
                    My.Computer.Clipboard.SetText(txtViewHist.SelectedText)
                    e.Handled = True
                End If
            Case Keys.I
                If Key = 2 Then 'ctrl
                    Dim s(0) As String
                    Dim Txt As String = txtViewHist.Text
                    Dim TxtO As String = ""
                    FormatTextTo70Char(Txt, s, "", "")
                    TxtO = Join(s, vbCrLf)
                    e.Handled = True  'do NOT REPEAT
                    ViewFile(TxtO, False, 0, "IDB View", "N", False, False, False, "txt")
                End If
            Case Else
        End Select
        Exit Sub
L0:
        FileClose()
        MsgBox(Err.Description & vbCrLf & Msg)
    End Sub

    Private Sub mnuRemovableDisk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemovableDisk.Click
        Dim Txt As String
        Txt = "THE STATION MARK CONSISTS OF A 3/4 INCH (19 MM) DIAMETER ALUMINUM ROD DRIVEN TO REFUSAL WITH A STANDARD MNDT CONTROL MARK REMOVABLE DISK SET ON A THREE FT (0.9 M) STABILIZER FIN SURROUNDED BY A SIX-INCH PVC PIPE BACK FILLED WITH WASHED SAND."
        ' Goes through InsertTextString, so the MARK/STATION wording rule applies to this text as
        ' well.
        InsertTextString(Txt)
    End Sub

    Private Sub mnuUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUndo.Click
        ' ClearUndo after Undo stops a second click from redoing the edit; that click falls back
        ' to the snapshot in strLastDTxt instead.
        If txtViewFile.CanUndo Then
            txtViewFile.Undo()
            txtViewFile.ClearUndo()
        Else
            txtViewFile.Text = strLastDTxt
        End If
    End Sub
    Private Sub mnuMagDec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMagDec.Click
        Dim strMagD As String = ""
        Dim Mag As Double
        Dim MagHemi As String
        Dim LatX As Double, LonX As Double
        ' Position comes from frmPosition as DMS text with separate hemisphere boxes; S and W make
        ' the value negative.
        LatX = DMSToDeg(frmPosition.txtLatitude.Text)
        LonX = DMSToDeg(frmPosition.txtLongitude.Text)
        If frmPosition.txtHemi1.Text = "S" Then LatX = -LatX
        If frmPosition.txtHemi2.Text = "W" Then LonX = -LonX
        ' Longitudes below -180 are wrapped, e.g. -190 becomes 170.
        If LonX < -180.0 Then LonX = 360.0 + LonX
        Mag = MagneticDeclination(LatX, LonX)
        ' A negative declination is reported as west, a positive or zero one as east.
        If Mag < 0 Then
            MagHemi = " W"
            Mag = Math.Abs(Mag)
        Else
            MagHemi = " E"
        End If
        DegToDMS(Mag, strMagD, 7, 0, False, False)
        MsgBox(strMagD & MagHemi, MsgBoxStyle.OkOnly, "Magnetic Declination")
    End Sub

    Private Sub mnuFlipDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFlipDir.Click
        Dim Mag As Double
        Dim Txt As String = ""
        Dim LatX As Double, LonX As Double
        LatX = DMSToDeg(frmPosition.txtLatitude.Text)
        LonX = DMSToDeg(frmPosition.txtLongitude.Text)
        On Error GoTo L0
        If frmPosition.txtHemi1.Text = "S" Then LatX = -LatX
        If frmPosition.txtHemi2.Text = "W" Then LonX = -LonX
        If LonX < -180.0 Then LonX = 360.0 + LonX
        Mag = MagneticDeclination(LatX, LonX)
        ' The current text and the declination at the frmPosition point are handed to
        ' FlipDirection.
        FlipDirection(txtViewFile.Text, Mag)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub


    Private Sub mnuAposToFT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAposToFT.Click
        Dim Msg As String = ""
        Dim Txt0 As String = txtViewFile.Text
        Dim Txt1 As String = ""
        On Error GoTo L0
        ' The converted text replaces the box only when FormatText returns no message; otherwise
        ' the message is shown through the L0 branch.
        ApostropheToFt(Txt0)
        Dim X As String = ""
        FormatText(X, Txt0, Txt1, Msg, "")
        If Msg = "" Then
            txtViewFile.Text = Txt1
            Exit Sub
        End If
L0:
        MsgBox(Err.Description & vbCrLf & Msg)
    End Sub

    'nbr selected chars
    Private Sub txtViewFile_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtViewFile.MouseMove
        ' Updated on every mouse move, so the count follows drag selections.
        Dim Sel As Integer = Len(txtViewFile.SelectedText)
        StatusBar1.Items(4).Text = "Sel:" & Sel.ToString
    End Sub

    Private Sub txtViewHist_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtViewHist.MouseMove
        Dim Sel As Integer = Len(txtViewHist.SelectedText)
        StatusBar1.Items(4).Text = "Sel:" & Sel.ToString
    End Sub

    'view full history
    Private Sub txtViewHist_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtViewHist.DoubleClick, txtViewFile.DoubleClick
        Dim s(0) As String
        ' Shared by both text boxes, so the text is read from whichever one was double-clicked.
        Dim Txt0 As String = sender.Text
        Dim Txt1 As String
        FormatTextTo70Char(Txt0, s, "", "")
        Txt1 = Join(s, vbCrLf)
        ViewFile(Txt1, False, 0, "IDB View", "N", False, False, False, "txt")
    End Sub

    Private Sub txtViewFile_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtViewFile.Leave
        ' Writes the edit back to Desc, which TextChanged compares against for the spell-check
        ' status.
        Desc.DescriptiveText = txtViewFile.Text
    End Sub

    Private Sub txtViewFile_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtViewFile.MouseUp
        Dim Pic As Boolean
        Dim Txt As String
        Dim S As String = Clipboard.GetText
        ' Dividing MouseButtons by 1048576 gives 1 for left and 2 for right, so cb = 2 is a right
        ' click.
        Dim cb As Short = CShort(e.Button \ 1048576)
        Dim sh As Short = CShort(Control.ModifierKeys \ 65536)
        On Error Resume Next
        ' A right click with clipboard text replaces the whole box with the cleaned clipboard, but
        ' only when it holds "*40*" or its characters 2-7 pass isValidPID.
        If cb = 2 And S <> "" Then
            Pic = InStr(S, "*40*") > 0
            Txt = Mid(S, 2, 6)
            If Pic = True Or isValidPID(Txt) = True Then txtViewFile.Text = CleanText(S)
        End If
    End Sub

End Class  'description text
