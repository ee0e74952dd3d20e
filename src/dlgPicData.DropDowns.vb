' Fills the form's drop-down lists lazily: each handler runs when its combo box opens and adds
' items only while the list is empty, so the work is done once per form instance. Most lists are
' fixed in code, the agency list is read from Contrib.dat, and the tools list depends on blnInHse
' at first opening.
Partial Friend Class dlgPicData
    Inherits System.Windows.Forms.Form

    Private Sub cboFPRCode_DropDown(sender As Object, e As EventArgs) Handles cboFPRCode.DropDown
        With cboFPRCode
            If .Items.Count = 0 Then
                With .Items
                    .Clear()
                    .Add("F")
                    .Add("P")
                    .Add("R")
                End With
            End If
            ' This runs on every opening, not just the first, so the shown text is reset to
            ' Desc.RFP each time the list drops down.
            .Text = Desc.RFP
        End With
    End Sub

    Private Sub cboAgcyInsc_DropDown(sender As Object, e As EventArgs) Handles cboAgcyInsc.DropDown
        Dim ErrMsg As String = ""
        Dim sTestPath As String

        With cboAgcyInsc
            If .Items.Count = 0 Then
                ' SupportFilePath is joined with no separator, so it must already end with one.
                sTestPath = SupportFilePath & "Contrib.dat"
                modFU.LoadComboPart(sTestPath, cboAgcyInsc, 2, 80, ErrMsg)
                ' If the loader leaves a message, it is shown. If nothing was loaded, the list
                ' stays empty and the next opening tries again.
                If ErrMsg <> "" Then MsgBox(ErrMsg)
            End If
        End With
    End Sub

    Private Sub cboDirection_DropDown(sender As Object, e As EventArgs) Handles cboDirection.DropDown
        With cboDirection
            If .Items.Count = 0 Then
                ' These are sixteen compass points, clockwise from north and 22.5 degrees apart,
                ' so index 3 (ENE) is 67.5 degrees.
                With .Items
                    .Add("N")
                    .Add("NNE")
                    .Add("NE")
                    .Add("ENE")
                    .Add("E")
                    .Add("ESE")
                    .Add("SE")
                    .Add("SSE")
                    .Add("S")
                    .Add("SSW")
                    .Add("SW")
                    .Add("WSW")
                    .Add("W")
                    .Add("WNW")
                    .Add("NW")
                    .Add("NNW")
                End With
            End If
        End With
    End Sub

    Private Sub cboTools_DropDown(sender As Object, e As EventArgs) Handles cboTools.DropDown
        With cboTools
            If .Items.Count = 0 Then
                ' The blnInHse entries are decided at first fill only, so a later change to the
                ' flag does not alter the list.
                With .Items
                    If blnInHse Then .Add("Japex")
                    .Add("Datasheet")
                    .Add("Delete Photo")
                    .Add("GPS Projects")
                    .Add("Horizontal Projects")
                    .Add("Leveling Projects")
                    .Add("Magnetic Declination")
                    .Add("OPUS")
                    .Add("Parent Text")
                    .Add("Plot")
                    If blnInHse Then .Add("Reject")
                    .Add("Search")
                    .Add("Street Address")
                    .Add("Text")
                    .Add("Thumbnails")
                End With
            End If
        End With
    End Sub

    Private Sub cboFPRUnits_DropDown(sender As Object, e As EventArgs) Handles cboFPRUnits.DropDown
        With cboFPRUnits
            If .Items.Count = 0 Then
                .Items.Add("CM")
                .Items.Add("FT")
                .Items.Add("IN")
            End If
        End With
    End Sub


End Class
