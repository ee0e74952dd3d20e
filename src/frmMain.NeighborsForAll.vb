Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuNeighborForAll_Click(sender As Object, e As EventArgs) Handles mnuNeighborForAll.Click
        Dim RVal As Double
        Dim fname As String = ""
        Dim incTBM As Boolean, Out As String = ""
        On Error GoTo ErrHand
        ' Val gives 0 for blank, cancelled or non-numeric input, so all of these select the
        ' 2000 m maximum.
        RVal = Val(InputBox("Enter the maximum radius (mts) or 0 for maximum:", "Neighbor For All", "400"))
        If RVal = 0 Then
            RVal = 2000
        End If
        Out = "Neighbor - Search radius: "
        ' An explicit entry of 2000 is also reported as "Maximum".
        If RVal = 2000 Then
            Out += "Maximum"
        Else
            Out += RVal.ToString
        End If
        'convert radius (in meters) to km.
        RVal = RVal / 1000
        If MsgBox("Include TBMs?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Neighbor For All") = MsgBoxResult.Yes Then
            'include TBMs
            incTBM = True
            Out = Out & "   Include TBMs: Yes"
        Else
            incTBM = False
            Out = Out & "   Include TBMs: No"
        End If
        If Not NeighborsForAll(RVal, incTBM, Out, fname) Then GoTo ErrHand
        Exit Sub
ErrHand:
        FileClose()
        MsgBox(Err.Description & vbCrLf & fname, vbExclamation)
        Call SaveErrorInfo(Err.Description, fname, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of WebTools > Neighbor for all Marks after its questions (RVal the radius
    ''' in km, incTBM, Out the report's first line): the neighbors of each mark of DesFile are read
    ''' from the NGS IDB and listed under the mark's own row in the .nbr report, which is shown in
    ''' the viewer; False where it stops for the handler's error report (fname).</summary>
    Friend Function NeighborsForAll(ByVal RVal As Double, ByVal incTBM As Boolean, ByVal Out As String, ByRef fname As String) As Boolean
        Dim v1 As String = ""
        Dim Inf() As String
        Dim st1 As String = "", co1 As String = ""
        Dim TempLat() As String, TempLong() As String, p() As Integer
        Dim RecNum As Integer, Id As Integer, J As Integer, K As Integer, NumRec As Integer
        Dim RecSize As Integer, IDes As String = ""
        Dim l1 As Double
        Dim Az1 As Double, Az2 As Double, dist As Double, Pdist As Double, bDist As Double
        Dim CLat As Double, CLong As Double, NLong As Double
        'Create a string of neighbors for each point in survey.
        Dim temp() As String, kount As Integer
        Dim Temp1() As String, inOb As Object
        Dim NbrFile As String = GetPathFNameWOExt(DesFile) & ".nbr"
        Dim Desc1 As String = "", NLongStr As String = ""
        Out = Out & "   Report Date: " & Now.ToString("HH:mm:ss") & " " & Today.ToString("ddd dd MMMM yyyy") & ControlChars.NewLine
        RecSize = Len(Desc)
        ' The record count is the file length divided by the fixed structure size, and CInt
        ' rounds any partial record.
        NumRec = CInt(FileLen(DesFile) / RecSize)
        Id = FreeFile()
        PB.Maximum = NumRec
        PB.Value = 0
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Retrieving data..."
        Call frmDescription.LoadSSNBox()
        FileOpen(Id, DesFile, OpenMode.Random, , , RecSize)
        For Each inOb In frmDescription.cboSSN.Items
            ' The record number comes from the first four characters of each combo item.
            RecNum = CInt(Val(Microsoft.VisualBasic.Left(inOb.ToString, 4)))
            FileGet(Id, Desc, RecordNumber(RecNum))
            ReDim Preserve TempLat(kount)
            ReDim Preserve TempLong(kount)
            ReDim Preserve p(kount)
            p(kount) = RecNum

            PB.Value = kount + 1
            TempLat(kount) = Trim$(Desc.Latitude)
            TempLong(kount) = Trim$(Desc.Longitude)
            ' Southern latitudes get a minus sign. Longitudes are kept unsigned.
            If Desc.Hemi1 = "S" Then TempLat(kount) = "-" & TempLat(kount)
            kount += 1
        Next
        ReDim temp(kount - 1)

        ' fname returns error text. When it is set, the handler is reached with no runtime
        ' error, so the message shows fname.
        Call GetNeighborsForAllJSON(TempLat, TempLong, temp, fname, True)
        PB.Visible = False
        If fname <> "" Then
            Return False
        End If

        'display results to user:
        For K = LBound(TempLat) To UBound(TempLat)
            CLat = DMSToRad(TempLat(K))
            CLong = DMSToRad(TempLong(K))
            ClearDescVariable()
            'Read in the description record of the central point
            FileGet(Id, Desc, RecordNumber(p(K)))
            st1 = Desc.State
            co1 = Strings.Trim(Desc.County)
            v1 = ""
            Call GetStateCo(st1, co1, v1)
            If mnuOptUID.Checked = False Then
                Out = Out & "Neighbors of ssn:  " & Desc.SSNum & ControlChars.NewLine
                Out = Out & "PID   | KM  |DIRECTION|" & Fmt3("DESIGNATION", 50) & "|SET BY|DATE SET|" & "M |S |C|" & "REC_BY|DATE REC|ST|CNT|" & "STAMPING" & ControlChars.NewLine
                Out = Out & New String(CChar("-"), 132) & ControlChars.NewLine
                Out = Out & Fmt3(Desc.Pid, 6) & "|" & Space(5) & "|" & Space(9) & "|"
            Else
                Out = Out & "Neighbors of ssn:  " & Desc.SSNum & ControlChars.NewLine
                Out = Out & "PID   |VMNUM |UID     |" & Fmt3("DESIGNATION", 50) & "|SET BY|DATE SET|" & "M |S |C|" & "REC_BY|DATE REC|ST|CNT|" & "STAMPING" & ControlChars.NewLine
                Out = Out & New String(CChar("-"), 132) & ControlChars.NewLine
                Out = Out & Fmt3(Desc.Pid, 6) & "|" & Fmt3(Desc.VMNum, 6) & "|" & Fmt3(Desc.UID, 8) & "|"
            End If
            Out = Out & Fmt3(Desc.Designation, 50) & "|" & Fmt3(Desc.MonAgcySymbol, 6) & "|" & Fmt3(Desc.MonDate, 8) & "|" & Fmt3(Desc.SurfMkr, 2) & "|" & Fmt3(Desc.SurfSet, 2) & "|" & Fmt3(Desc.Condition, 1) & "|" & Fmt3(Desc.RcvrAgcySymbol, 6) & "|" & Fmt3(Desc.RcvrDate, 8) & "|" & Fmt3(Desc.State, 2) & "|" & Fmt3(v1, 3) & "|" & Fmt3(Desc.Stamping, 30) & ControlChars.NewLine & New String(CChar("-"), 132) & ControlChars.NewLine
            Temp1 = Strings.Split(temp(K), ControlChars.NewLine, -1, CompareMethod.Binary)
            For J = LBound(Temp1) To UBound(Temp1)
                Inf = Strings.Split(Temp1(J), "|", -1, CompareMethod.Binary)
                'make sure there is something in the string
                If UBound(Inf) = 16 Then
                    'there is a comma after the Pid; remove it.
                    If InStr(Inf(2), ",") > 0 Then Inf(2) = Strings.Left(Inf(2), InStr(Inf(2), ",") - 1)

                    ' The neighbour latitude carries a leading hemisphere letter. It is
                    ' stripped, and S becomes a minus sign to match how TempLat was built.
                    Desc1 = Mid$(Inf(15), 2)
                    If Strings.Left(Inf(15), 1) = "S" Then Desc1 = "-" & Desc1
                    ' The longitude's leading character is always dropped, with no sign
                    ' applied, like TempLong.
                    NLongStr = Mid$(Inf(16), 2)
                    'convert lat long portions of Inf() to rads for geoinv()
                    l1 = DMSToRad(Desc1)
                    NLong = DMSToRad(NLongStr)

                    If mnuOptUID.Checked = False Then
                        'convert values to km and write PID info section
                        bDist = -CLong
                        Pdist = -NLong
                        GeoInv2(CLat, bDist, l1, Pdist, Az1, Az2, dist, fname)
                        'compute azimuth and assign comment based on value
                        RadToDMS(Az1, IDes, 3, 0, False, True)
                        ' Under one metre the azimuth has no meaning, so a fixed zero
                        ' direction is shown.
                        If dist < 1 Then
                            IDes = "000-00-00"
                        End If
                        ' dist comes back in metres and is written in km with three decimals.
                        ' Its width and position fix the columns read by the sort, the radius
                        ' filter and the TBM test.
                        Temp1(J) = Fmt3(Inf(1), 6) & "|" & (dist / 1000).ToString("0.000") & "|" & Fmt3(IDes, 9) & "|"
                    Else
                        Temp1(J) = Fmt3(Inf(1), 6) & "|" & Fmt3(Inf(2), 6) & "|" & Fmt3(Inf(3), 8) & "|"
                    End If
                    'write rest of information:
                    Temp1(J) = Temp1(J) & Fmt3(Inf(4), 50) & "|" & Fmt3(Inf(5), 6) & "|" & Fmt3(Inf(6), 8) & "|" & Fmt3(Inf(7), 2) & "|" & Fmt3(Inf(8), 2) & "|" & Fmt3(Inf(9), 1) & "|" & Fmt3(Inf(10), 6) & "|" & Fmt3(Inf(11), 8) & "|" & Fmt3(Inf(12), 2) & "|" & Fmt3(Inf(13), 3) & "|" & Fmt3(Inf(14), 30)

                End If
            Next

            If mnuOptUID.Checked = False Then
                ' Column 8 is where the distance text starts; neighbours are ordered by its value
                ' (padded for the comparison only), so 12.345 comes after 2.000.
                Array.Sort(Temp1, Function(a As String, b As String) String.CompareOrdinal(Format(Val(Mid(a, 8)), "00000.000") & Mid(a, 8), Format(Val(Mid(b, 8)), "00000.000") & Mid(b, 8)))

                For J = LBound(Temp1) To UBound(Temp1)
                    ' The km text starts at column 8 and Val reads it up to the next "|". For
                    ' example, 400 m gives RVal 0.4, and a neighbour at "0.405" reads as 0.405,
                    ' so it is left out. Distances of 10 km or more are six characters wide and
                    ' shift the later columns.
                    If Temp1(J) <> "" And Val(Mid(Temp1(J), 8)) <= RVal Then
                        'check for TBM criteria:

                        If incTBM = False And Mid$(Temp1(J), 24, 4) = "TBM " Then
                            'dont add to output
                        Else
                            'add to string
                            Out = Out & Temp1(J) & ControlChars.NewLine
                            ' Re-split the reformatted line, not the raw one: from here index
                            ' 3 is the designation and 13 the stamping. The raw indexes (4 and
                            ' 14) no longer apply.
                            Inf = Strings.Split(Temp1(J), "|", -1, CompareMethod.Binary)
                            'on Descleanup, Rec_bys that are duplicates are flagged with DRCode="D"
                            If Desc.DRCode = "D" Or (Desc.DRCode = "R" And Desc.RecCode = "F") Then
                                'If current point and neighbor both have a stamping, compare stampings;
                                'otherwise compare designations.
                                If Trim(Desc.Stamping) <> "" And Trim(Inf(13)) <> "" Then
                                    'see if description stamping matches neighbor stamping
                                    If Trim(Desc.Stamping) = Trim(Inf(13)) Then
                                        Out = Out & Space$(20) & "*** Possible match found.  Mark may already be in IDB! ***" & ControlChars.NewLine
                                    End If
                                Else
                                    'see if description designation matches neighbor designation
                                    If Trim(Desc.Designation) = Trim(Inf(3)) Then
                                        Out = Out & Space$(20) & "*** Possible match found.  Mark may already be in IDB! ***" & ControlChars.NewLine
                                    End If
                                End If
                            End If

                        End If


                    End If
                Next
            Else
                ' The UID layout has no km column, so the radius is not applied and every
                ' neighbour returned is listed, sorted from column 24 (designation).
                SortStringList(Temp1, 24)

                For J = LBound(Temp1) To UBound(Temp1)
                    'check for TBM criteria:

                    If incTBM = False And Mid$(Temp1(J), 24, 4) = "TBM " Then
                        'dont add to output
                        Continue For
                    Else
                        'add to string
                        Out = Out & Temp1(J) & ControlChars.NewLine
                        If Temp1(J) <> "" Then
                            Inf = Strings.Split(Temp1(J), "|", -1, CompareMethod.Binary)
                            'on Descleanup, Rec_bys that are duplicates are flagged with DRCode="D"
                            If Desc.DRCode = "D" Or (Desc.DRCode = "R" And Desc.RecCode = "F") Then
                                'If current point and neighbor both have a stamping, compare stampings;
                                'otherwise compare designations.
                                If Trim(Desc.Stamping) <> "" And Trim(Inf(13)) <> "" Then
                                    'see if description stamping matches neighbor stamping
                                    If Trim(Desc.Stamping) = Trim(Inf(13)) Then
                                        Out = Out & Space$(20) & "*** Possible match found.  Mark may already be in IDB! ***" & ControlChars.NewLine
                                    End If
                                Else
                                    'see if description designation matches neighbor designation
                                    If Trim(Desc.Designation) = Trim(Inf(3)) Then
                                        Out = Out & Space$(20) & "*** Possible match found.  Mark may already be in IDB! ***" & ControlChars.NewLine
                                    End If
                                End If

                            End If

                        End If
                    End If

                Next
            End If

            Out = Out & New String(CChar("="), 132) & ControlChars.NewLine
            ' Each station is flagged and written back as its section is built. This happens
            ' before the report file is saved, so a later STF failure still leaves the records
            ' marked.
            Desc.NeighborRun = "Y"
            FilePut(Id, Desc, RecordNumber(p(K)))
        Next K
        ' FileClose with no argument closes every file opened through FileOpen.
        FileClose()

        STF(NbrFile, Out, fname)
        If fname <> "" Then Return False

        ViewFile(NbrFile, True, 0, "Neighbors", "N", False, False, False, "txt")
        Return True
    End Function

    ''' <summary>
    ''' Distance and UID layouts are mutually exclusive. Clicking either item swaps both, and
    ''' only the UID state is saved; the distance option is its inverse.
    ''' </summary>
    Public Sub mnuOptDist_Click(sender As Object, e As EventArgs) Handles mnuOptDist.Click
        If mnuOptDist.Checked = False Then
            mnuOptDist.Checked = True
            mnuOptUID.Checked = False
        Else
            mnuOptDist.Checked = False
            mnuOptUID.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, "Settings", "NeighborUID", mnuOptUID.Checked)
    End Sub
    ''' <summary>
    ''' Same swap as mnuOptDist_Click, so clicking the already-checked item unchecks it.
    ''' </summary>
    Public Sub mnuOptUID_Click(sender As Object, e As EventArgs) Handles mnuOptUID.Click
        If mnuOptDist.Checked = False Then
            mnuOptDist.Checked = True
            mnuOptUID.Checked = False
        Else
            mnuOptDist.Checked = False
            mnuOptUID.Checked = True
        End If
        SaveSetting(My.Application.Info.Title, "Settings", "NeighborUID", mnuOptUID.Checked)
    End Sub
    Public Sub mnuOptViewPIDMsg_Click(sender As Object, e As EventArgs) Handles mnuOptViewPIDMsg.Click
        If mnuOptViewPIDMsg.Checked = True Then
            mnuOptViewPIDMsg.Checked = False
        Else
            mnuOptViewPIDMsg.Checked = True
        End If
        ' The saved value is the new checked state after the toggle.
        SaveSetting(My.Application.Info.Title, "Settings", "ViewPIDsMsg", mnuOptViewPIDMsg.Checked)
    End Sub


    Public Sub mnuOrthoDynGrav_Click(sender As Object, e As EventArgs) Handles mnuOrthoDynGrav.Click
        Dim sp() As String, fname As String = "", RecNum As Short, RecSize As Integer, i As Integer, NumRec As Integer
        On Error GoTo ErrHand
        RecSize = Len(Desc)
        NumRec = CInt(FileLen(DesFile) / RecSize)
        ' Listing starts at record 2, so at least two records are needed. Otherwise sp is
        ' never allocated and nothing is shown.
        If NumRec > 1 Then
            'open file and populate array
            RecNum = CShort(FreeFile())
            FileOpen(RecNum, DesFile, OpenMode.Random, , , RecSize)
            ' Here fname holds the report header and text, not a file name. ViewFile gets
            ' False, where the neighbour report passes a path with True.
            fname = "SSN" & Space(3) & "DESIGNATION" & Space(43) & "ORTH HT    DYNAM HT   GRAVITY  SIGMA  GEOID HT  ELLIP HT  " & ControlChars.NewLine & ControlChars.NewLine
            For i = 2 To NumRec
                FileGet(RecNum, Desc, i)
                ' Null characters are removed from the fixed-length field before Fmt formats
                ' it.
                Desc.GravSigma = Strings.Trim(RemNull(Desc.GravSigma))
                ' Record i goes to slot i-2, because record 1 is not listed.
                ReDim Preserve sp(i - 2)
                sp(i - 2) = Desc.SSNum & "  " & Desc.Designation & "  " & Fmt4(Desc.OHt, "###0.#####") & "  " & Fmt4(Desc.DynHt, "####0.###") & "  " & Fmt4(Desc.ModGrav, "#####0.#") & "  " & Fmt(Desc.GravSigma, "0.000") & "  " & Fmt4(Desc.GHt, "###.###") & "  " & Fmt4(Desc.EHt, "####.#####")
            Next
            FileClose(RecNum)
            ' The menu check chooses the sort column: designation or SSN.
            If mnubyDesig.Checked = True Then
                Call SortStringList(sp, 6)
            Else
                Call SortStringList(sp, 1)
            End If
            fname = fname & Join(sp, ControlChars.NewLine)
            ViewFile(fname, False, 0, "Orthometric, Dynamic, Geoid Heights and Gravity", "N", False, False, False, "txt")
        End If
        Exit Sub
ErrHand:
        FileClose()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, "", Me.Name, sender.name)
    End Sub
    Public Sub mnuPlot_Click(sender As Object, e As EventArgs) Handles mnuPlot.Click
        Dim Fname As String = ""

        On Error GoTo errHandler
        Me.Cursor = Cursors.WaitCursor
        With frmDataSet
            ' The data-set form is prepared for the description file before the UTM file is
            ' built.
            .SetUpForm("des")
        End With

        ' CreateUTMFile returns error text in Fname. The plot form is shown only when Fname
        ' comes back empty.
        Call CreateUTMFile(Fname)
        If Fname <> "" Then
            MsgBox(Fname, MsgBoxStyle.Critical, "Plot Points")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If Fname <> "" Then
            MsgBox(Fname, MsgBoxStyle.Critical, My.Application.Info.Title)
        Else
            frmPlot.Show()
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
errHandler:
        FileClose()

        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, Fname, Me.Name, sender.name)
    End Sub
End Class
