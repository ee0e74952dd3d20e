' Applies a bulk find-and-replace to one chosen field across the fixed-length records of the file
' DesFile. BackUpFile runs first, then dlgRepData supplies three things: the field name, the value
' to match (or "*" for any value) and the replacement. Each record from number 2 onward is read
' into the shared Desc structure, edited in place and written back to the same record slot. Some
' fields can only be edited for certain DRCode or RecCode values, and a few replacements also set
' related fields. A running count of edits is shown at the end, and any runtime error closes the
' file and is logged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
    Public Sub mnuRepData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRepData.Click
        ' Running edit count for the final message box; it starts at the Short default of zero.
        Dim Changes As Short
        Dim FileNmbr As Short
        Dim Cnt As Integer
        Dim TotDescs As Integer
        Dim DescLen As Integer
        Dim n As Integer
        Dim ChgFrom As String
        Dim ChgTo As String
        Dim sExtra As String
        Dim sHold As String
        ' Any runtime error from here on jumps to DiaErr1. Records already written by FilePut stay
        ' written.
        On Error GoTo DiaErr1
        sHold = ""
        sExtra = ""
        ChgFrom = ""
        ChgTo = ""
        ' BackUpFile runs before the dialog is shown, so it runs even when the user then cancels.
        BackUpFile(DesFile)
        dlgRepData.ShowDialog(Me)
        ' An empty Tag or an empty field choice ends the routine before the file is opened, so
        ' nothing is written.
        If dlgRepData.Tag = "" Then Exit Sub
        If dlgRepData.cboDataTypes.Text = "" Then Exit Sub
        ' ChgFrom and ChgTo are trimmed once here and reused by every record. A ChgFrom of "*"
        ' matches any stored value.
        ChgFrom = Trim(dlgRepData.cboChgFrom.Text)
        ChgTo = Trim(dlgRepData.cboChangeTo.Text)
        DescLen = Len(Desc)
        ' The record count is the file length divided by the size of Desc. For example, 10 records
        ' of length 200 give 2000 / 200 = 10, so the loop visits records 2 through 10.
        TotDescs = FileLen(DesFile) / DescLen
        FileNmbr = FreeFile()
        ' Random mode with record length DescLen lets FileGet and FilePut address each record by
        ' its number.
        FileOpen(FileNmbr, DesFile, OpenMode.Random, , , DescLen)
        ' The loop starts at record 2, so record 1 is never read or rewritten.
        For Cnt = 2 To TotDescs
            ' ClearDescVariable runs before each read so that nothing from the previous record is
            ' left in Desc.
            ClearDescVariable()
            FileGet(FileNmbr, Desc, Cnt)
            With Desc
                ' Fields in this block are only editable on records whose DRCode is "R". "Recovery
                ' Condition" is offered only here.
                If .DRCode = "R" Then
                    Select Case dlgRepData.cboDataTypes.Text
                        Case "Recovering Agency"
                            If ChgFrom = "*" Or ChgFrom = Trim(.RcvrAgcySymbol) Then
                                .RcvrAgcySymbol = ChgTo
                                Changes = Changes + 1
                            End If
                        Case "Recovery Condition"
                            If ChgFrom = "*" Or ChgFrom = .Condition Then
                                .Condition = ChgTo
                                Changes = Changes + 1
                            End If
                        Case "Recovery Date"
                            ' A date also matches when it is stored padded with four spaces. For
                            ' example, a ChgFrom of "1990" matches a stored "1990    ".
                            If (ChgFrom = "*") Or (ChgFrom = .RcvrDate) Or (ChgFrom & Space(4) = .RcvrDate) Then
                                .RcvrDate = ChgTo
                                Changes = Changes + 1
                            End If
                        Case "Recovery COP"
                            If ChgFrom = "*" Or ChgFrom = .RcvrCOP Then
                                .RcvrCOP = ChgTo
                                Changes = Changes + 1
                            End If
                        Case Else
                    End Select
                End If
                ' Records with DRCode "N" get the same recovery edits as "R", except for the
                ' condition field.
                If .DRCode = "N" Then
                    Select Case dlgRepData.cboDataTypes.Text
                        Case "Recovering Agency"
                            If ChgFrom = "*" Or ChgFrom = Trim(.RcvrAgcySymbol) Then
                                .RcvrAgcySymbol = ChgTo
                                Changes = Changes + 1
                            End If
                        Case "Recovery Date"
                            If (ChgFrom = "*") Or (ChgFrom = .RcvrDate) Or (ChgFrom & Space(4) = .RcvrDate) Then
                                .RcvrDate = ChgTo
                                Changes = Changes + 1
                            End If
                        Case "Recovery COP"
                            If ChgFrom = "*" Or ChgFrom = .RcvrCOP Then
                                .RcvrCOP = ChgTo
                                Changes = Changes + 1
                            End If
                        Case Else
                    End Select
                End If
                ' The fields in this Select are edited regardless of DRCode.
                Select Case dlgRepData.cboDataTypes.Text
                    Case "Position Source"
                        If ChgFrom = "*" Or ChgFrom = .HSource Then
                            .HSource = ChgTo
                            ' Setting the source to "S" also forces HOrder to "4" and HTech to
                            ' "M", and cuts the fractional part off the coordinates.
                            If .HSource = "S" Then
                                .HOrder = "4"
                                .HTech = "M"
                                n = InStr(.Latitude, ".")
                                ' The text is cut only when the dot is at position 3 or later. For
                                ' example, "4530.25" has its dot at n = 5 and becomes "4530",
                                ' while ".5" is left as it is.
                                If n > 2 Then .Latitude = Microsoft.VisualBasic.Left(.Latitude, n - 1)
                                n = InStr(.Longitude, ".")
                                If n > 2 Then .Longitude = Microsoft.VisualBasic.Left(.Longitude, n - 1)
                            End If
                            Changes = Changes + 1
                        End If
                    Case "Position Order"
                        If ChgFrom = "*" Or ChgFrom = .HOrder Then
                            .HOrder = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "Horiz Datum Code"
                        If ChgFrom = "*" Or ChgFrom = .HDat Then
                            .HDat = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "Position Technique"
                        ' Only the first character of each value is used, both for the match and
                        ' for the stored code.
                        If ChgFrom = "*" Or Microsoft.VisualBasic.Left(ChgFrom, 1) = .HTech Then
                            .HTech = Microsoft.VisualBasic.Left(ChgTo, 1)
                            Changes = Changes + 1
                        End If
                    Case "Country Code"
                        If ChgFrom = "*" Or ChgFrom = .Country Then
                            .Country = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "State Code"
                        If ChgFrom = "*" Or ChgFrom = .State Then
                            .State = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "SPCZ1"
                        If ChgFrom = "*" Or ChgFrom = .SPCSZone1 Then
                            ' The SPCS zone, transportation and pack cases re-read the trimmed
                            ' combo text, which is the same value as ChgTo.
                            .SPCSZone1 = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "SPCZ2"
                        If ChgFrom = "*" Or ChgFrom = .SPCSZone2 Then
                            .SPCSZone2 = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "SPCZ3"
                        If ChgFrom = "*" Or ChgFrom = .SPCSZone3 Then
                            .SPCSZone3 = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "SPCZ4"
                        If ChgFrom = "*" Or ChgFrom = .SPCSZone4 Then
                            .SPCSZone4 = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "SPCZ5"
                        If ChgFrom = "*" Or ChgFrom = .SPCSZone5 Then
                            .SPCSZone5 = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "Transportation Code"
                        If ChgFrom = "*" Or ChgFrom = .Trans Then
                            .Trans = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "Pack Time"
                        If ChgFrom = "*" Or ChgFrom = .Pack Then
                            .Pack = Trim(dlgRepData.cboChangeTo.Text)
                            Changes = Changes + 1
                        End If
                    Case "Surf mkr mag code"
                        If ChgFrom = "*" Or ChgFrom = .SurfMag Then
                            .SurfMag = Microsoft.VisualBasic.Left(ChgTo, 1)
                            Changes = Changes + 1
                        End If
                    Case "Surf mkr cat code"
                        If ChgFrom = "*" Or ChgFrom = .SurfCat Then
                            .SurfCat = Microsoft.VisualBasic.Left(ChgTo, 1)
                            Changes = Changes + 1
                        End If
                    Case "Surf mkr type code"
                        ' RemNull and Trim are applied to the stored type code before it is
                        ' compared. At most two characters of ChgTo are stored.
                        If ChgFrom = "*" Or ChgFrom = Trim(RemNull(Desc.SurfMkr)) Then
                            .SurfMkr = Microsoft.VisualBasic.Left(ChgTo, 2)
                            Changes = Changes + 1
                        End If
                    Case "Surf mkr setting code"
                        If ChgFrom = "*" Or ChgFrom = .SurfSet Then
                            .SurfSet = Microsoft.VisualBasic.Left(ChgTo, 2)
                            ' Code "07" clears the phrase and sets StabOver to "C", except for
                            ' records whose State is "MI". Only the "07" branch adds to Changes.
                            If .SurfSet = "07" Then
                                .SurfSetPhrase = ""
                                If .State <> "MI" Then .StabOver = "C"
                                Changes = Changes + 1
                            ' Code "09" clears the phrase and sets StabOver to "D", but does not
                            ' add to Changes.
                            ElseIf .SurfSet = "09" Then
                                .SurfSetPhrase = ""
                                .StabOver = "D"
                            End If
                        End If
                    Case "Surf mkr setting phrase"
                        If ChgFrom = "*" Or ChgFrom = Trim(RemNull(Desc.SurfSetPhrase)) Then
                            .SurfSetPhrase = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "Stability Code"
                        If ChgFrom = "*" Or ChgFrom = .StabOver Then
                            .StabOver = Microsoft.VisualBasic.Left(ChgTo, 1)
                            Changes = Changes + 1
                        End If
                    Case "Underground mark type"
                        ' Records whose underground mark type is blank after RemNull and Trim are
                        ' skipped, even when ChgFrom is "*".
                        sHold = Trim(RemNull(Desc.UdgMkr))
                        If sHold <> "" Then
                            If ChgFrom = "*" Or ChgFrom = sHold Then
                                .UdgMkr = ChgTo
                                Changes = Changes + 1
                            End If
                        End If
                    Case "Underground setting code"
                        sHold = Trim(RemNull(Desc.UdgSet))
                        If sHold <> "" Then
                            ' The stored setting code is passed through Fmt with the "00" pattern
                            ' before it is compared with ChgFrom.
                            sHold = Fmt(sHold, "00")
                            If ChgFrom = "*" Or ChgFrom = sHold Then
                                .UdgSet = ChgTo
                                Changes = Changes + 1
                            End If
                        End If
                    Case "Underground magnetic code"
                        sHold = Trim(RemNull(Desc.UdgMag))
                        If sHold <> "" Then
                            If ChgFrom = "*" Or ChgFrom = sHold Then
                                .UdgMag = ChgTo
                                Changes = Changes + 1
                            End If
                        End If
                    Case "Setting Agency Symbol"
                        ' The setting agency and setting COP are left alone on records whose
                        ' RecCode is "M".
                        If .RecCode <> "M" Then
                            If ChgFrom = "*" Or ChgFrom = Trim(.MonAgcySymbol) Then
                                .MonAgcySymbol = ChgTo
                                Changes = Changes + 1
                            End If
                        End If
                    Case "Setting COP"
                        If .RecCode <> "M" Then
                            If ChgFrom = "*" Or ChgFrom = Trim(.MonCOP) Then
                                .MonCOP = ChgTo
                                Changes = Changes + 1
                            End If
                        End If
                    Case "Logo"
                        If ChgFrom = "*" Or ChgFrom = Trim(.LogoAgcyCode) Then
                            .LogoAgcyCode = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "Spec App Code"
                        If ChgFrom = "*" Or ChgFrom = Trim(.Application) Then
                            .Application = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "County Name"
                        If ChgFrom = "*" Or ChgFrom = Trim(.County) Then
                            .County = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "Gravity"
                        If ChgFrom = "*" Or ChgFrom = Trim(.ModGrav) Then
                            .ModGrav = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "N/S Hemisphere"
                        If ChgFrom = "*" Or ChgFrom = Trim(.Hemi1) Then
                            .Hemi1 = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "E/W Hemisphere"
                        If ChgFrom = "*" Or ChgFrom = Trim(.Hemi2) Then
                            .Hemi2 = ChgTo
                            Changes = Changes + 1
                        End If
                    Case "GPS Suitability"
                        If ChgFrom = "*" Or ChgFrom = Trim(.Satellite) Then
                            .Satellite = ChgTo
                            Changes = Changes + 1
                        End If
                    Case Else
                End Select

                ' This check runs for every record, whichever field was chosen. A replacement text
                ' of "Checked" or "Unchecked" sets LoadThisDesc to "Y" or "N". It counts a change
                ' only when the flag actually flips: any value other than "N" counts as already
                ' checked.
                If dlgRepData.cboChangeTo.Text = "Checked" Then
                    If .LoadThisDesc = "N" Then Changes = Changes + 1
                    .LoadThisDesc = "Y"
                ElseIf dlgRepData.cboChangeTo.Text = "Unchecked" Then
                    If .LoadThisDesc <> "N" Then Changes = Changes + 1
                    .LoadThisDesc = "N"
                End If

                ' "Setting Date" is applied only to records whose DRCode is "D".
                If .DRCode = "D" Then
                    If dlgRepData.cboDataTypes.Text = "Setting Date" Then
                        If ChgFrom = "*" Or ChgFrom = Trim(.MonDate) Then
                            .MonDate = ChgTo
                            Changes = Changes + 1
                        End If
                    End If
                End If
            End With
            ' Every record visited is written back to its slot, whether or not it was edited.
            FilePut(FileNmbr, Desc, Cnt)
        Next Cnt
        FileClose(FileNmbr)
        ' Str puts a leading space before a non-negative count, which separates the number from
        ' the text.
        MsgBox(Str(Changes) & " changes made!")
        Exit Sub
DiaErr1:
        ' FileClose with no arguments closes every file opened with FileOpen, so the random-access
        ' file is released even when FileNmbr was never assigned.
        FileClose()
        MsgBox("Error replacing data!" & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
        ' SaveErrorInfo receives the form name and the name of the menu item that raised the
        ' click.
        SaveErrorInfo(Err.Description, "", Name, sender.name)
    End Sub

End Class
