' Two menu handlers rewrite the open designation file in place, walking it as a random-access file
' whose record length is the size of the shared Desc record. Each one reads records 2 through the
' last into Desc after ClearDescVariable, applies its rules, and writes a record back only when a
' rule flagged a change. When the pass ends, each builds a text report and shows it through
' ViewFile. Any error, including the missing-file guard, jumps to ErrHandler, which closes all
' files, hides the progress bar, shows the message and logs it with SaveErrorInfo.
Imports System.IO
Imports Newtonsoft.Json
Imports System.Configuration
Imports System.Windows.Forms
Imports System.Management

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces a DD or DO underground marker with the surface marker when the surface marker is
    ''' DE, DH, DS, DR or DZ and the designation has no RESET. It also fills a blank underground
    ''' stability code from the underground setting.
    ''' </summary>
    Private Sub mnuNGSToolsChangeUdgMk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNGSToolsChangeUdgMk.Click
        Dim RecsChg As Integer
        Dim ChgDesc As Boolean
        Dim ErrMsg As String = ""

        Dim DesFileNum As Short
        Dim Num As Integer
        Dim F As Integer
        Dim size As Integer
        ' In this report, Orig is the old underground marker and New is the surface marker copied
        ' over it.
        Dim DesRpt As String = "SSN  Designation                                        Orig  New" & vbCrLf
        On Error GoTo ErrHandler

        If DesFile = "" Then
            ErrMsg = "Open des file!"
            GoTo ErrHandler
        End If
        size = Len(Desc)
        ' The division yields a Double that is rounded into the Integer count, so a 30000-byte
        ' file with 300-byte records gives 100 records.
        Num = FileLen(DesFile) / size
        DesFileNum = FreeFile()
        PB.Maximum = Num
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Changing Udg Mks..."
        ' Opening with record length size lets FileGet and FilePut address whole records by number
        ' F.
        FileOpen(DesFileNum, DesFile, OpenMode.Random, , , size)
        ' The loop starts at 2, so record 1 is never read or rewritten.
        For F = 2 To Num
            ChgDesc = False
            ' Clearing Desc first keeps fields from the previous record from carrying over into
            ' this one.
            Call ClearDescVariable()
            FileGet(DesFileNum, Desc, F)
            If Desc.UdgMkr = "DD" Or Desc.UdgMkr = "DO" Then
                If InStr(Desc.Designation, "RESET") = 0 Then
                    If Desc.SurfMkr = "DE" Or Desc.SurfMkr = "DH" Or Desc.SurfMkr = "DS" Or Desc.SurfMkr = "DR" Or Desc.SurfMkr = "DZ" Then
                        ' The report line is built before the overwrite, so it still shows the
                        ' original marker beside the new one.
                        DesRpt = DesRpt & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & Desc.UdgMkr & "  " & Desc.SurfMkr & vbCrLf
                        Desc.UdgMkr = Desc.SurfMkr
                        ChgDesc = True
                    End If
                End If
            End If
            ' Val accepts padded or zero-led text, so "4" and "04" both give D. "66" must match
            ' exactly as text to give A.
            If Trim(RemNull(Desc.UdgStab)) = "" Then
                If Val(Desc.UdgSet) = 4 Then
                    Desc.UdgStab = "D"
                    ChgDesc = True
                ElseIf Desc.UdgSet = "66" Then
                    Desc.UdgStab = "A"
                    ChgDesc = True
                End If
            End If
            ' Only flagged records are written back. RecsChg counts them.
            If ChgDesc = True Then
                FilePut(DesFileNum, Desc, F)
                RecsChg = RecsChg + 1
            End If
        Next F
        FileClose(DesFileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""


        ' The report lists marker replacements only; records changed just by the stability fill do
        ' not appear.
        Call ViewFile(DesRpt, False, 0, "Change Underground Mark Type", "N", False, False, False, "txt")
        Exit Sub

ErrHandler:
        ' Closing every open file releases DesFileNum whether or not the error came before FileOpen.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        ' On the "Open des file!" path no error was raised, so Err.Description is empty and only
        ' ErrMsg shows.
        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub

    ''' <summary>
    ''' Clears aliases that only repeat the short designation, then reclassifies setting class 30
    ''' into more specific classes from the setting phrase and the historical text. It also gives
    ''' blank, condition-Z records class 00 and sets the stability override from the final class.
    ''' </summary>
    Private Sub mnuNGSToolsChg30Codes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNGSToolsChg30Codes.Click
        Dim RecsChg As Integer
        Dim ChgDesc As Boolean
        Dim ErrMsg As String = ""
        Dim Aname As String = ""
        Dim sdesig As String = ""
        Dim abrev As String = ""
        Dim struc As String = ""
        Dim SurfClass As String = ""
        Dim state As String = ""
        Dim Stamp As String = ""
        Dim DesFileNum As Short
        Dim Musym As Integer
        Dim Num As Integer
        Dim Y As Integer
        Dim F As Integer
        Dim size As Integer
        Dim DesRpt As String = "SSN  Designation                                        Orig  New" & vbCrLf
        Dim Temp As String = ""
        Dim MonDate As String = ""
        Dim SurfPhrase As String = ""

        On Error GoTo ErrHandler

        If DesFile = "" Then
            ErrMsg = "Open des file!"
            GoTo ErrHandler
        End If
        size = Len(Desc)
        Num = FileLen(DesFile) / size
        DesFileNum = FreeFile()
        PB.Maximum = Num
        PB.Visible = True
        ToolStripStatusLabel1.Text = "Changing 30 codes..."
        FileOpen(DesFileNum, DesFile, OpenMode.Random, , , size)
        For F = 2 To Num
            ChgDesc = False
            ' Y and Musym are reset for each record. SurfClass is not reset and is assigned only
            ' inside the class-30 text branch.
            Y = 0
            Musym = 0
            Call ClearDescVariable()
            FileGet(DesFileNum, Desc, F)
            sdesig = Trim(RemNull(Desc.Designation))
            state = Trim(RemNull(Desc.County))
            Aname = Trim(RemNull(Desc.Alias_Renamed))
            abrev = Trim(RemNull(Desc.MonAgcySymbol))
            ' Only the first four characters of MonDate, the year, go into the short designation
            ' and the alias patterns.
            MonDate = Strings.Left(Desc.MonDate, 4)
            Stamp = Trim(RemNull(Desc.Stamping))
            sdesig = ShortDesi(sdesig, MonDate, state, abrev, Stamp, abrev, False, False)
            ' Select Case takes the first matching pattern, and every pattern has the same effect.
            ' For example, with sdesig "A 12", MonDate "1934" and abrev "XYZ", an alias of "A 12
            ' 1934" or "A 12,A 12 XYZ" becomes "!".
            Select Case Aname
                Case sdesig
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
                Case sdesig & " " & MonDate
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
                Case sdesig & " " & MonDate & "," & sdesig & " " & abrev
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
                Case sdesig & "," & sdesig & " " & abrev
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
                Case sdesig & "," & sdesig & " " & MonDate
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
                Case sdesig & "," & sdesig & " " & abrev & " " & MonDate
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
                Case sdesig & " " & abrev & "," & sdesig & " " & abrev & " " & MonDate
                    Desc.Alias_Renamed = "!"
                    ChgDesc = True
            End Select

            ' For RESET designations, the alias needs only to contain the short designation, not
            ' to equal one of the exact forms above.
            If InStr(sdesig, "RESET") > 0 And InStr(Aname, sdesig) > 0 Then
                Desc.Alias_Renamed = "!"
                ChgDesc = True
            End If
            ' SurfPhrase keeps the phrase as read, while checks against Desc.SurfSetPhrase see any
            ' rewrites already made by earlier rules in this pass.
            SurfPhrase = Trim(RemNull(Desc.SurfSetPhrase))
            ' A record with no setting class, condition Z and no historical text becomes class 00
            ' with override D.
            If Trim(RemNull(Desc.SurfSet)) = "" And Desc.Condition = "Z" And Trim(RemNull(Desc.HistoricalText)) = "" Then
                Desc.SurfSet = "00"
                Desc.StabOver = "D"
                ChgDesc = True
            End If
            ' The rules below run in sequence without ElseIf, so when several match, the last one
            ' decides the class and phrase.
            If Desc.SurfSet = "30" Then
                Temp = Trim(RemNull(Desc.HistoricalText))
                If SurfPhrase = "UNDERGROUND TILE" Or SurfPhrase = "UNDERGROUND SLAB" Or SurfPhrase = "UNDERGROUND STONE" Then
                    Desc.SurfSet = "31"
                    Desc.StabOver = "D"
                    ChgDesc = True
                End If
                If SurfPhrase = "SYPHON" Then
                    Desc.SurfSetPhrase = "SYPHON HEADWALL"
                    Desc.SurfSet = "32"
                    Desc.StabOver = "C"
                    ChgDesc = True
                End If
                If SurfPhrase = "FLOODGATE" Then
                    Desc.SurfSet = "32"
                    Desc.StabOver = "C"
                    ChgDesc = True
                End If
                If Desc.SurfSetPhrase = "WOOD POST" Then
                    Desc.SurfSet = "33"
                    ChgDesc = True
                End If
                If SurfPhrase = "SEMAPHORE" Or SurfPhrase = "SEMAPHORE BASE" Or SurfPhrase = "WIND SOCK BASE" Then
                    Desc.SurfSet = "35"
                    Desc.StabOver = "C"
                    ChgDesc = True
                End If
                If SurfPhrase = "CATTLE GUARD" Then
                    Desc.SurfSet = "32"
                    Desc.StabOver = "C"
                    ChgDesc = True
                End If
                If Temp <> "" Then
                    ' SurfClass is taken after the phrase rules above may already have changed
                    ' SurfSet, and it feeds the report's Orig column.
                    SurfClass = Trim(RemNull(Desc.SurfSet))
                    Y = InStr(Temp, "Set In")
                    If Y = 0 Then Y = InStr(1, Temp, "In THE TOP Of")
                    If Y = 0 Then Y = InStr(1, Temp, "In TOP Of")
                    If Y = 0 Then Y = InStr(1, Temp, "In DRILLHOLE")

                    ' The text rules also run in order. For example, "SET IN CONCRETE SLAB OF
                    ' CATCH BASIN" first becomes 31 CATCH BASIN, then the slab rule turns it into
                    ' 31 SLAB.
                    If InStr(Temp, "In THE TOP Of A SIDEWALK") > 0 Then
                        ' Assigning the number 31 to the string field stores it as "31", so later
                        ' string comparisons still match.
                        Desc.SurfSet = 31
                        Desc.SurfSetPhrase = "SIDEWALK"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "In CONCRETE BASE Of WATER TANK") > 0 Or InStr(Temp, "FOOTING Of THE TOWN WATER TANK") > 0 Or InStr(Temp, "In THE TOP Of THE CONCRETE BASE Of THE WATER TANK") > 0 Then
                        Desc.SurfSet = 36
                        Desc.SurfSetPhrase = "WATER TANK FOOTING"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "CONCRETE Step") > 0 Or InStr(Desc.SurfSetPhrase, "Step") > 0 Then
                        Desc.SurfSet = 31
                        Desc.SurfSetPhrase = "Step"
                        ChgDesc = True
                    End If
                    If Desc.SurfSetPhrase = "WATER TABLE" Then
                        Desc.SurfSet = "36"
                        Desc.SurfSetPhrase = "BUILDING"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "FLAGPOLE BASE") > 0 Or InStr(Desc.SurfSetPhrase, "FLAGPOLE") > 0 Then
                        Desc.SurfSet = "35"
                        Desc.SurfSetPhrase = "FLAGPOLE BASE"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "LIGHTPOLE BASE") > 0 Or InStr(Desc.SurfSetPhrase, "LIGHTPOLE") > 0 Then
                        Desc.SurfSet = "35"
                        Desc.SurfSetPhrase = "LIGHTPOLE BASE"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "SIGNAL BASE") > 0 Or InStr(Desc.SurfSetPhrase, "SIGNAL BASE") > 0 Then
                        Desc.SurfSet = "35"
                        Desc.SurfSetPhrase = "SIGNAL BASE"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "In CONCRETE BASE Of SEMAPHORE") > 0 Or InStr(Desc.SurfSetPhrase, "SEMAPHORE") > 0 Then
                        Desc.SurfSet = "35"
                        Desc.SurfSetPhrase = "SEMAPHORE BASE"
                        ChgDesc = True
                    End If
                    ' Curb text is taken only when the history does not mention an overpass.
                    If InStr(Temp, "OVERPASS") = 0 And InStr(Temp, "In THE CURB") > 0 Then
                        Desc.SurfSet = "31"
                        Desc.SurfSetPhrase = "CURB"
                        ChgDesc = True
                    End If
                    ' The class becomes 32, and a phrase already reading CULVERT HEADWALL is kept
                    ' instead of being shortened to CULVERT.
                    If InStr(Temp, "In THE TOP Of A CULVERT HEAD WALL") > 0 Or SurfPhrase = "CONCRETE CULVERT" Or SurfPhrase = "CULVERT" Or SurfPhrase = "PIPE CULVERT" Or SurfPhrase = "CULVERT HEADWALL" Then
                        Desc.SurfSet = "32"
                        If Desc.SurfSetPhrase <> "CULVERT HEADWALL" Then
                            Desc.SurfSetPhrase = "CULVERT"
                        End If
                        ChgDesc = True
                    End If
                    If Desc.SurfSetPhrase = "AQUEDUCT LINING" Then
                        Desc.SurfSet = "32"
                        ChgDesc = True
                    End If
                    If Desc.SurfSetPhrase = "LINING AQUEDUCT" Then
                        Desc.SurfSet = "32"
                        Desc.SurfSetPhrase = "AQUEDUCT LINING"
                        ChgDesc = True
                    End If
                    If Desc.SurfSetPhrase = "SYPHON" Then
                        Desc.SurfSet = "32"
                        Desc.SurfSetPhrase = "SYPHON HEADWALL"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "BOX CULVERT") > 0 Then
                        Desc.SurfSet = "34"
                        Desc.SurfSetPhrase = "BOX CULVERT"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "CATCH BASIN") > 0 Or SurfPhrase = "CATCH BASIN" Then
                        Desc.SurfSet = "31"
                        Desc.SurfSetPhrase = "CATCH BASIN"
                        ChgDesc = True
                    End If
                    If InStr(Temp, "CONCRETE SLAB") > 0 Or InStr(Desc.SurfSetPhrase, "SLAB") > 0 Then
                        Desc.SurfSet = "31"
                        Desc.SurfSetPhrase = "SLAB"
                        ChgDesc = True
                    End If
                    If InStr(Desc.SurfSetPhrase, "APRON") > 0 Then
                        Desc.SurfSet = "31"
                        Desc.SurfSetPhrase = "APRON"
                        ChgDesc = True
                    End If
                End If
            Else
                ' This Else belongs to the class-30 test, so only records that were already 31
                ' when read reach it. BRIDGE is tested before ABUTMENT and wins when both appear.
                If Desc.SurfSet = "31" Then
                    If InStr(Desc.SurfSetPhrase, "BRIDGE") > 0 Then
                        Desc.SurfSet = "36"
                        Desc.StabOver = "B"
                        ChgDesc = True
                    ElseIf InStr(Desc.SurfSetPhrase, "ABUTMENT") > 0 Then
                        Desc.SurfSet = "38"
                        Desc.StabOver = "B"
                        ChgDesc = True
                    End If
                End If
            End If
            ' BOX CULVERT is tested first because that text also contains CULVERT. This rename
            ' does not set ChgDesc, so it is saved only when another rule flagged the record.
            If Desc.SurfSet = "32" Or Desc.SurfSet = "34" Then
                If Desc.SurfSetPhrase = "HEADWALL" Then
                    If InStr(Desc.HistoricalText, "BOX CULVERT") > 0 Then
                        Desc.SurfSetPhrase = "BOX CULVERT HEADWALL"
                    ElseIf InStr(Desc.HistoricalText, "CULVERT") > 0 Then
                        Desc.SurfSetPhrase = "CULVERT HEADWALL"
                    End If
                End If
            End If
            If ChgDesc = True Then
                ' The final class sets the override and replaces any StabOver chosen earlier: 00
                ' and 31 give D, 32, 34 and 35 give C, 36 and 38 give B. Other classes, such as
                ' 33, keep their current value.
                Select Case Desc.SurfSet
                    Case "00"
                        Desc.StabOver = "D"
                    Case "31"
                        Desc.StabOver = "D"
                    Case "32", "34", "35"
                        Desc.StabOver = "C"
                    Case "36", "38"
                        Desc.StabOver = "B"
                End Select
                FilePut(DesFileNum, Desc, F)
                RecsChg = RecsChg + 1
                ' New is the class after the override table has run. Orig is SurfClass, which may
                ' come from an earlier record when this one never reached the text branch.
                DesRpt = DesRpt & Desc.SSNum & "  " & Fmt3(Desc.Designation, 50) & "  " & SurfClass & "  " & Desc.SurfSet & vbCrLf
            End If

        Next F
        FileClose(DesFileNum)
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""

        Call ViewFile(DesRpt, False, 0, "Change 30 Setting Class", "N", False, False, False, "txt")
        ' RecsChg counts records written back, whether the change was to the alias, the class or
        ' both.
        MsgBox(RecsChg.ToString & " setting Class(es) changed.")
        Exit Sub

ErrHandler:
        ' As in the handler above, closing all files releases DesFileNum however far the routine
        ' had got.
        FileClose()
        PB.Visible = False
        ToolStripStatusLabel1.Text = ""
        MsgBox(Err.Description & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation)
        Call SaveErrorInfo(Err.Description, ErrMsg, Me.Name, sender.name)
    End Sub
End Class
