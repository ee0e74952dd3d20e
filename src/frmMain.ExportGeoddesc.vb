' Exports the project's descriptions file as two fixed-column text files: an _ha.txt description
' file and a pos.txt position file. The menu handler shows the data-set dialog, then calls
' ExportGeoddescFiles, which reindexes the source and stops early if ReIndex reports a problem.
' Otherwise it reads RecordNumber(0) as a project header and writes header lines to both files. It
' then reads every later entry of RecordNumber as a station record, writing station, mark,
' setting, stamping and word-wrapped description lines to _ha.txt and hand-held position lines to
' pos.txt. Every output line begins with a six-digit sequence number that advances by 10 within
' its own file.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub mnuExportBbk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportBBK.Click
        Dim ReIndexFile As String
        Dim extinfo As String

        ' Any runtime error jumps to ErrorRoutine, which closes all open files, restores the
        ' cursor, shows the message and logs it through SaveErrorInfo.
        On Error GoTo ErrorRoutine

        ' The dialog is modal, so the export starts only after it is closed.
        frmDataSet.ShowDialog()

        Cursor.Current = Cursors.WaitCursor


        ' ReIndexFile comes back non-empty only when ReIndex reported a problem. In that case the
        ' export wrote nothing, and control goes to the error display instead of the completion
        ' message.
        ExportGeoddescFiles(ReIndexFile)
        If ReIndexFile <> "" Then
            GoTo ErrorRoutine
        End If
        Cursor.Current = Cursors.Default

        MsgBox("Blue Book File Complete!")

        If ReIndexFile <> "" Then
            GoTo ErrorRoutine
        End If
        Exit Sub

ErrorRoutine:
        ' FileClose with no arguments closes every file opened with FileOpen, including any left
        ' open by a failure partway through the export.
        FileClose()
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description & vbCrLf & ReIndexFile, MsgBoxStyle.Exclamation)
        ' For a ReIndex failure no runtime error is raised, so Err.Description may be empty and
        ' the logged detail is carried by ReIndexFile.
        Call SaveErrorInfo(Err.Description, ReIndexFile, Me.Name, sender.name)
    End Sub

    ''' <summary>The work of Export > GEODDESC (.ha) after the project data window: writes <name>_ha.txt
    ''' and <name>pos.txt from DesFile; a ReIndex error comes back in ReIndexFile.</summary>
    Friend Sub ExportGeoddescFiles(ByRef ReIndexFile As String)
        Dim Blk, PosFile As String
        Dim intFile As Short
        Dim posfilen As Short, posfileb As Short
        Dim rnum As Integer
        Dim cPreiousHorzOrder As String
        Dim ilen As Integer
        Dim iq As Short
        Dim pwrd, pwrdln As String
        Dim ls, ln As Integer
        Dim linein As String, itxt As String
        Dim di As Short
        Dim AgencySymbolGroup As String
        Dim AgencyGroup As String
        Dim LastChr As String

        ' All three names replace the last four characters of DesFile, so DesFile must end in a
        ' four-character extension such as ".des". For example, "proj.des" becomes "proj_ha.txt",
        ' "proj.inx" and "projpos.txt".
        Blk = Strings.Left(DesFile, Len(DesFile) - 4) & "_ha.txt"
        InxFile = Strings.Left(DesFile, Len(DesFile) - 4) & ".inx"
        PosFile = Strings.Left(DesFile, Len(DesFile) - 4) & "pos.txt"
        intFile = FreeFile()

        ' The length of the Desc structure is the fixed record length used to open DesFile for
        ' random access. Records must therefore match that layout exactly.
        ilen = Len(Desc)
        rnum = FileLen(DesFile) / ilen
        ' Both files number their lines from 10 in steps of 10. Each file keeps its own counter,
        ' so the numbers drift apart as soon as one file gets lines the other does not.
        ls = 10
        ln = 10
        ' LastChr is set once here, not per record, so the digit test in the wrap loop can see the
        ' last character of the previous station's text.
        LastChr = " "
        ' ReIndex runs before any file is opened, so an early return leaves nothing open and no
        ' output files created.
        ReIndex(DesFile, ReIndexFile)
        If ReIndexFile <> "" Then
            Exit Sub
        End If
        FileOpen(intFile, DesFile, OpenMode.Random, , , ilen)
        posfileb = FreeFile()
        FileOpen(posfileb, Blk, OpenMode.Output)
        posfilen = FreeFile()
        FileOpen(posfilen, PosFile, OpenMode.Output)

        di = 0
        Do
            ' Index 0 is the project header. Its DescriptiveText is read at fixed character
            ' positions: order at 50-51, station-set number at 53-58, designation at 59 onward,
            ' datum at 35, epoch at 38-44, ellipsoid at 46-49.
            If di = 0 Then
                FileGet(intFile, Desc, RecordNumber(di))
                ' This order code is kept for the whole run because the closing line of both files
                ' repeats it.
                cPreiousHorzOrder = Mid(Desc.DescriptiveText, 50, 2)
                Print(posfileb, (ls.ToString("000000")))   'line seq
                Print(posfilen, (ln.ToString("000000")))
                Print(posfileb, ("*" & cPreiousHorzOrder & "*GEODDESC"))
                Print(posfilen, ("*" & cPreiousHorzOrder & "*HZTLOBS "))
                Print(posfileb, (Trim(Mid(Desc.DescriptiveText, 53, 6)))) 'ssnum
                Print(posfilen, (Trim(Mid(Desc.DescriptiveText, 53, 6)))) 'ssnum
                Print(posfileb, TAB(25), (Trim(Mid(Desc.DescriptiveText, 59, 80)))) 'designation
                Print(posfilen, TAB(25), (Trim(Mid(Desc.DescriptiveText, 59, 80)))) 'designation
                ' Column 73 of the first header line carries today's date as yyyyMMdd, so two
                ' exports of the same data on different days differ here.
                PrintLine(posfileb, TAB(73), Date.Today.ToString("yyyyMMdd"))     'date
                PrintLine(posfilen, TAB(73), Date.Today.ToString("yyyyMMdd"))     'date
                ls = ls + 10
                ln = ln + 10
                Print(posfileb, (ls.ToString("000000")) & "*00*")
                Print(posfilen, (ln.ToString("000000")) & "*00*")
                Print(posfileb, (Mid(Desc.DescriptiveText, 35, 1))) 'datum
                Print(posfilen, (Mid(Desc.DescriptiveText, 35, 1))) 'datum
                Print(posfileb, (Mid(Desc.DescriptiveText, 38, 7))) 'epoch
                Print(posfilen, (Mid(Desc.DescriptiveText, 38, 7))) 'epoch
                PrintLine(posfileb, TAB(19), (Trim(Mid(Desc.DescriptiveText, 46, 4)))) 'ellipsoid
                PrintLine(posfilen, TAB(19), (Trim(Mid(Desc.DescriptiveText, 46, 4)))) 'ellipsoid
                ls = ls + 10
                ln = ln + 10
                Print(posfileb, (ls.ToString("000000")) & "*01*")
                Print(posfilen, (ln.ToString("000000")) & "*10*")
                PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 140, 70)))) 'line
                PrintLine(posfilen, (Trim(Mid(Desc.DescriptiveText, 140, 70)))) 'line
                If Trim(Mid(Desc.DescriptiveText, 211, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*02*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 211, 70)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 281, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*03*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 281, 70)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 351, 69)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*04*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 351, 69)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 421, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*05*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 421, 70)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 492, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*06*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 492, 70)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 562, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*07*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 562, 70)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 632, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*08*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 632, 70)))) 'line
                End If
                If Trim(Mid(Desc.DescriptiveText, 701, 70)) <> "" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*09*")
                    PrintLine(posfileb, (Trim(Mid(Desc.DescriptiveText, 701, 70)))) 'line
                End If
                ' pos.txt always gets these four fixed *11* remark lines after its header,
                ' whatever the header text holds.
                ln = ln + 10
                Print(posfilen, (ln.ToString("000000")) & "*11*")
                PrintLine(posfilen, ("THE POSITIONS IN THIS DATASET WERE OBTAINED BY HAND-HELD")) 'line
                ln = ln + 10
                Print(posfilen, (ln.ToString("000000")) & "*11*")
                PrintLine(posfilen, ("GPS RECEIVERS AND ARE EXPECTED TO BE ACCURATE TO +- 0.2")) 'line
                ln = ln + 10
                Print(posfilen, (ln.ToString("000000")) & "*11*")
                PrintLine(posfilen, ("SECONDS FOR AGPS RECEIVERS (ONE DECIMAL PLACE) AND +- 0.03")) 'line
                ln = ln + 10
                Print(posfilen, (ln.ToString("000000")) & "*11*")
                PrintLine(posfilen, ("SECONDS FOR DGPS RECEIVERS (TWO DECIMAL PLACES).")) 'line
            End If
            ' An entry of 0 or 1 is skipped, so the loop visits all 10000 indexes but only exports
            ' entries greater than 1. Index 0 is also read as a station here if its entry exceeds
            ' 1.
            If RecordNumber(di) > 1 Then
                FileGet(intFile, Desc, RecordNumber(di)) 'Contents of record number RecNumber1
                ' A set code of "08" is exported as "07". Only the in-memory record changes;
                ' nothing is written back to DesFile.
                If Trim(Desc.SurfSet) = "08" Then Desc.SurfSet = "07"
                ls = ls + 10
                Print(posfileb, ls.ToString("000000") & "*10*") 'sequence
                Print(posfileb, (Desc.SSNum)) 'ssnum
                Print(posfileb, (Desc.DRCode)) 'DR code
                Print(posfileb, (Desc.RecCode))  'rec code
                Print(posfileb, (Desc.Hemi1)) 'hemisph
                Print(posfileb, (Strings.Left(Desc.Latitude, 6))) 'latitude
                Print(posfileb, (Desc.Hemi2)) 'hemisph
                Print(posfileb, (Fmt3(Desc.Longitude, 7))) 'longitude
                Print(posfileb, (Fmt3(Desc.OHt, 5)) & "M ")
                Print(posfileb, TAB(47), (Desc.State)) 'state alpha
                Print(posfileb, (Fmt3(Desc.County, 20))) 'county alpha
                If Desc.Satellite = "Y" Then Print(posfileb, "P")
                Print(posfileb, (Fmt3(Desc.Application, 3))) '? FINE #
                ' Column 73 gets the Pid unless RecCode is "N". Either way, PrintLine ends the
                ' *10* line.
                If Desc.RecCode <> "N" Then
                    PrintLine(posfileb, TAB(73), (Desc.Pid)) 'pid
                Else
                    PrintLine(posfileb, "")
                End If

                'high tech positions
                If Desc.HTech = "W" Then
                    ln = ln + 10
                    Print(posfilen, ln.ToString("000000") & "*80*") 'sequence
                    Print(posfilen, (Desc.SSNum)) 'ssnum
                    Print(posfilen, (Strings.Left(Desc.Designation, 30))) 'designation
                    Print(posfilen, TAB(45), (Strings.Left(Desc.Latitude, 6))) 'latitude
                    Print(posfilen, (Mid(Desc.Latitude, 8, 2))) 'latitude
                    Print(posfilen, TAB(56), (Desc.Hemi1)) 'hemi
                    Print(posfilen, (Strings.Left(Desc.Longitude, 7))) 'longitude
                    Print(posfilen, (Mid(Desc.Longitude, 9, 2))) 'longitude
                    Print(posfilen, TAB(69), (Desc.Hemi2)) 'hemi
                    PrintLine(posfilen, TAB(79), "4B") 'line
                ElseIf Desc.HTech = "X" Then
                    ln = ln + 10
                    Print(posfilen, ln.ToString("000000") & "*80*") 'sequence
                    Print(posfilen, (Desc.SSNum)) 'ssnum
                    Print(posfilen, (Strings.Left(Desc.Designation, 30))) 'designation
                    Print(posfilen, TAB(45), (Strings.Left(Desc.Latitude, 6))) 'latitude
                    Print(posfilen, (Mid(Desc.Latitude, 8, 1))) 'latitude
                    Print(posfilen, TAB(56), (Desc.Hemi1)) 'hemi
                    Print(posfilen, (Strings.Left(Desc.Longitude, 7))) 'longitude
                    Print(posfilen, (Mid(Desc.Longitude, 9, 1))) 'longitude
                    Print(posfilen, TAB(69), (Desc.Hemi2)) 'hemi
                    PrintLine(posfilen, TAB(79), "4B") 'line
                End If
                'end high tech

                ls = ls + 10
                Print(posfileb, ls.ToString("000000") & "*13*") 'sequence order
                Print(posfileb, (Fmt3(Desc.Designation, 40))) 'designation
                Print(posfileb, TAB(52), (Fmt3(Desc.UdgMkr, 2))) 'udg mkr
                Print(posfileb, TAB(55), (Fmt3(Desc.UdgMag, 1))) 'udg mag
                ' The underground set column is written only when the field is not blank after
                ' RemNull. Otherwise the *13* line ends after the magnitude.
                If Trim(RemNull(Desc.UdgSet)) <> "" Then Print(posfileb, TAB(57), (Fmt3(Desc.UdgSet, 2))) 'udg set
                PrintLine(posfileb, "")
                ' The alias line is skipped when the field is blank or holds the text form of
                ' DBNull.
                If Trim(Desc.Alias_Renamed) <> "" And Desc.Alias_Renamed IsNot DBNull.Value.ToString Then
                    ls = ls + 10
                    Print(posfileb, ls.ToString("000000") & "*15*") 'sequence
                    PrintLine(posfileb, (Fmt3(Desc.Alias_Renamed, 40))) 'alias
                End If
                ls = ls + 10
                Print(posfileb, ls.ToString("000000") & "*20*") 'sequence
                'agencysymbol
                AgencySymbolGroup = ""
                ' GetAgcyGrpCode fills AgencyGroup from the symbol. A group of "M" or a blank
                ' symbol suppresses that agency block.
                GetAgcyGrpCode(Desc.MonAgcySymbol, AgencyGroup, AgencySymbolGroup)
                ' The monumenting block does not end the line. The recovery block below either
                ' continues it from column 42 or closes it with an empty PrintLine, so the *20*
                ' line is always terminated.
                If Trim(AgencyGroup) <> "M" And Trim(Desc.MonAgcySymbol) <> "" Then
                    Print(posfileb, AgencyGroup & "/")
                    Print(posfileb, (Desc.MonAgcySymbol))
                    Print(posfileb, TAB(33), (Strings.Left(Desc.MonDate, 4)))
                    Print(posfileb, (Desc.MonCOP))
                End If

                AgencySymbolGroup = ""
                GetAgcyGrpCode(Desc.RcvrAgcySymbol, AgencyGroup, AgencySymbolGroup)
                If Trim(AgencyGroup) <> "M" And Trim(Desc.RcvrAgcySymbol) <> "" Then
                    Print(posfileb, TAB(42), (AgencyGroup & "/"))
                    Print(posfileb, (Desc.RcvrAgcySymbol))
                    Print(posfileb, TAB(64), (Desc.RcvrDate))
                    Print(posfileb, (Desc.RcvrCOP))
                    PrintLine(posfileb, TAB(77), (Desc.Condition))
                Else
                    PrintLine(posfileb, "")
                End If

                'setting
                If Trim(Desc.SurfSet) <> "" And Desc.Condition <> "N" And Desc.Condition <> "X" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*26*")
                    Print(posfileb, Desc.SurfSet & "/")
                    ' Only the listed set codes print their phrase. Every other code tabs to
                    ' column 46, so the marker that follows lands in a fixed column.
                    Select Case Desc.SurfSet
                        Case "00", "30", "31", "32", "34", "35", "36", "38"
                            Print(posfileb, Desc.SurfSetPhrase)
                        Case Else
                            Print(posfileb, TAB(46))
                    End Select
                    Print(posfileb, (Desc.SurfMkr))
                    Print(posfileb, TAB(49), (Desc.SurfMag))
                    Print(posfileb, TAB(51), (Desc.StabOver))
                    PrintLine(posfileb, TAB(54), (Desc.LogoAgcyCode))
                End If

                'stamping
                If Trim(Desc.Stamping) <> "" And Desc.Condition <> "N" And Desc.Condition <> "X" Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*28*")
                    PrintLine(posfileb, (Desc.Stamping))
                End If

                'rp/fp
                If Trim(Desc.RPDepth) <> "" And Desc.RPDepth IsNot DBNull.Value.ToString Then
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*29*")
                    Print(posfileb, (Desc.RPUnits))
                    Print(posfileb, (Desc.SurfSet))
                    Print(posfileb, (Desc.RPDepth))
                    Print(posfileb, (Desc.SleeveDepth))
                    Print(posfileb, (Desc.RFP))
                    PrintLine(posfileb, (Desc.RFPHeight))
                End If

                If Trim(Desc.DescriptiveText) <> "" Then
                    linein = Desc.DescriptiveText
                    'strip out some unwanted characters
                    linein = Replace(linein, "    ", "  ")
                    linein = Replace(linein, "   ", "  ")
                    linein = Replace(linein, "|", "")
                    pwrd = ""
                    pwrdln = ""
                    linein = Trim(linein) & " "
                    'get rid of the leg
                    'apc
                    iq = InStr(1, linein, "AGPS POSITION")
                    ' The text is cut at the first "AGPS POSITION", "DGPS POSITION" or
                    ' "POSITION:", applied in that order. A match at character 1 is not cut,
                    ' because iq must exceed 1.
                    If iq > 1 Then
                        linein = Strings.Left(linein, iq - 1)
                    End If
                    'dpos
                    iq = InStr(1, linein, "DGPS POSITION")
                    If iq > 1 Then
                        linein = Strings.Left(linein, iq - 1)
                    End If
                    'pos
                    iq = InStr(1, linein, "POSITION:")
                    If iq > 1 Then
                        linein = Strings.Left(linein, iq - 1)
                    End If
                    For iq = 1 To Len(linein)
                        itxt = Mid(linein, iq, 1)
                        ' A line feed forces a break. The pending word either joins the current
                        ' line or, if too long, starts the next one. The result is printed at
                        ' once, so each hard line break in the text produces its own *30* line.
                        If itxt = vbLf Then
                            'line end
                            If Len(pwrdln & " " & pwrd) < 71 Then
                                pwrdln = LTrim(pwrdln & " " & pwrd)
                                pwrd = ""
                            Else
                                ls = ls + 10
                                PrintLine(posfileb, (ls.ToString("000000")) & "*30*" & pwrdln)
                                pwrdln = pwrd
                            End If
                            ls = ls + 10
                            PrintLine(posfileb, (ls.ToString("000000")) & "*30*" & pwrdln)
                            pwrdln = ""
                            pwrd = ""
                            ' Clearing itxt keeps LastChr unchanged across a line feed.
                            itxt = ""
                        Else
                            ' Spaces and carriage returns end a word, unless the previous
                            ' character was a digit. In that case they are kept inside the word,
                            ' so "12 FT" stays together on one line.
                            If itxt <> " " And itxt <> vbCr Then
                                pwrd = pwrd & itxt
                            ElseIf Asc(LastChr) > 47 And Asc(LastChr) < 58 Then
                                pwrd = pwrd & itxt
                            Else
                                If Len(pwrdln & " " & pwrd) < 71 Then
                                    pwrdln = LTrim(pwrdln & " " & pwrd)
                                    pwrd = ""
                                Else
                                    ls = ls + 10
                                    Print(posfileb, (ls.ToString("000000")) & "*30*")
                                    PrintLine(posfileb, (pwrdln))
                                    pwrdln = pwrd
                                    pwrd = ""
                                End If
                            End If
                        End If
                        If itxt <> "" And itxt <> vbCrLf Then LastChr = itxt

                    Next
                    ' The last *30* line flushes whatever text remains in pwrdln. It is written
                    ' even when pwrdln is empty.
                    ls = ls + 10
                    Print(posfileb, (ls.ToString("000000")) & "*30*")
                    PrintLine(posfileb, (pwrdln))
                End If
            End If
            di = di + 1
        Loop While di <= 9999
        ' The closing record takes the next sequence number.
        ls = ls + 10
        Print(posfileb, (ls.ToString("000000")))
        PrintLine(posfileb, ("*" & cPreiousHorzOrder & "*"))
        ln = ln + 10
        ' The position file's closing record takes the next sequence number.
        Print(posfilen, (ln.ToString("000000")))
        PrintLine(posfilen, ("*" & cPreiousHorzOrder & "*")) 'line
        ' All three files are closed only on this normal path. After an error, the handler's
        ' FileClose closes them instead.
        FileClose(intFile, posfileb, posfilen)
    End Sub

End Class
