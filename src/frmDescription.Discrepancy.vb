' Fetches the database record for a station from the web service and compares each reported data
' item with the values on this form and on frmPosition. The differences are shown side by side in
' a text viewer. The reply is upper-cased and split on table-row and cell tags, and each row gives
' an item name and its database value. Items whose trimmed values match are left out. A run with
' at least one difference sets Desc.DiscrepRun to "Y", updates the status label and clears
' blnSaved.
Imports System.Management
Imports System.Windows.Forms.CheckBox

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form

#Region "VARIABLES"

#End Region

    ''' <summary>
    ''' strPID is sent unchanged as the PIDS query value and is not modified here.
    ''' </summary>
    Private Sub Discrepancy(ByRef strPID As String)
        Dim strServerMsg As String = ""
        Dim i As Short
        Dim strTemp As String
        Dim strTerm As String
        Dim strFile As String
        Dim strURL As String
        Dim strDiscr As String

        ' Any runtime error, or a non-empty server message after the fetch, ends in ErrHandler,
        ' which shows both messages and logs the error.
        On Error GoTo ErrHandler

        strURL = BaseUrl & "/neighbors41/discreps?PIDS=" & strPID
        GetIntData(strURL, strDiscr, gblTimeOut, 3, strServerMsg)
        If strServerMsg <> "" Then
            GoTo ErrHandler
        End If

        strFile = ""
        ' Upper-casing the whole reply makes the tag splits and the item-name cases independent of
        ' the reply's letter case.
        strDiscr = UCase(strDiscr)

        Dim arrWebLines() As String
        Dim arrWebLine() As String
        Dim strDataItem As String

        arrWebLines = Split(strDiscr, "<TR>")

        ' Element 0 holds the text before the first <TR>, so rows start at 1. In each row, cell 1
        ' is the item name and cell 2 is the database value, and a row with fewer than two <TD>
        ' cells raises an index error.
        For i = 1 To UBound(arrWebLines)
            arrWebLine = Split(arrWebLines(i), "<TD>")
            strDataItem = RemoveHtmlCodes(arrWebLine(1))
            strTerm = Trim(RemoveHtmlCodes(arrWebLine(2)))
            ' The literal NULL becomes empty so that it matches a blank field.
            If strTerm = "NULL" Then strTerm = ""
            Select Case strDataItem

                Case "UID"
                    strTemp = ""

                Case "DESIGNATION"
                    strTemp = txtDesignation.Text

                Case "PID"
                    strTemp = txtPid.Text

                Case "ALIAS"
                    strTemp = txtAlias.Text

                Case "COUNTRY"
                    strTemp = cboCountry.Text

                Case "STATE"
                    strTemp = cboState.Text

                Case "COUNTY NAME"
                    strTemp = cboCounty.Text

                Case "SAT USE", "SAT_USE", "SATUSE"
                    strTemp = cboSatellite.Text

                Case "SETTING AGENCY"
                    strTemp = cboMonAgcy.Text

                Case "SETTING DATE"
                    strTemp = txtDateSet.Text

                Case "VM NO."
                    strTemp = txtVMNum.Text

                Case "RECOVERY DATE"
                    strTemp = txtDateRec.Text

                Case "RECOVERY AGENCY"
                    strTemp = cboRecAgcy.Text

                Case "CONDITION"
                    strTemp = cboCondition.Text
                    ' A database condition of "X" sets Desc.LoadThisDesc to "N", whatever the form
                    ' shows.
                    If strTerm = "X" Then Desc.LoadThisDesc = "N"

                Case "MARKER TYPE"
                    strTemp = cboSurfType.Text

                Case "MAGNETIC CODE"
                    strTemp = cboSurfMag.Text

                Case "STABILITY"
                    strTemp = cboStabOver.Text

                Case "SETTING CODE"
                    strTemp = cboSurfSet.Text
                    ' The database code is padded to two digits. For example, "5" becomes "05",
                    ' and if the form shows "5", Val gives 5, which equals "05" converted to a
                    ' number. The form text is then copied so the two sides match.
                    strTerm = Val(strTerm).ToString("00")
                    If Val(strTemp) = strTerm Then strTerm = strTemp

                Case "SPEC SET PHRASE"
                    strTemp = txtSetPhrase.Text

                Case "LOGO"
                    strTemp = cboAgcyInsc.Text

                Case "STAMPING"
                    strTemp = txtStamp.Text

                Case "UDG MARK TYPE"
                    strTemp = cboUMkType.Text

                Case "UDG MAG CODE"
                    strTemp = cboUMagCode.Text

                Case "UDG STABILITY"
                    strTemp = cboUStab.Text

                Case "UDG SET CODE"
                    strTemp = cboUSetCode.Text

                Case "UDG SET DATE"
                    strTemp = txtUdgSetDate.Text

                Case "ROD/PIPE DEPTH"
                    strTemp = txtDepth.Text
                    If cboDepthUnits.Text = "FT" Then
                        ' Feet are converted to metres at 3.28083333333333 feet per metre and
                        ' rounded to one decimal, so 10 FT gives "3.0". A zero result is blanked
                        ' so it matches an empty database value.
                        Dim sngDepth As Single = Val(txtDepth.Text) / 3.28083333333333
                        strTemp = sngDepth.ToString("##0.0")
                        If strTemp = "0.0" Then strTemp = ""
                    End If

                Case "SLEEVE DEPTH"
                    strTemp = txtSleve.Text
                    If cboSleeveUnits.Text = "FT" Then
                        Dim sngSleeve As Single = Val(txtSleve.Text) / 3.28083333333333
                        strTemp = sngSleeve.ToString("##0.0")
                        If strTemp = "0.0" Then strTemp = ""
                    End If

                Case "NAD 27 LAT"
                    ' Coordinates are compared only for the datum selected on frmPosition, with
                    ' the hemisphere letter prefixed. For the other datum both sides are blanked,
                    ' so that row never reports a difference.
                    If frmPosition.cboHDatum.Text = "27" Then
                        strTemp = frmPosition.txtHemi1.Text & frmPosition.txtLatitude.Text
                    Else
                        strTemp = ""
                        strTerm = ""
                    End If

                Case "NAD 27 LON"
                    If frmPosition.cboHDatum.Text = "27" Then
                        strTemp = frmPosition.txtHemi2.Text & frmPosition.txtLongitude.Text
                    Else
                        strTemp = ""
                        strTerm = ""
                    End If

                Case "NAD 83 LAT"
                    If frmPosition.cboHDatum.Text = "83" Then
                        strTemp = frmPosition.txtHemi1.Text & frmPosition.txtLatitude.Text
                    Else
                        strTemp = ""
                        strTerm = ""
                    End If

                Case "NAD 83 LON"
                    If frmPosition.cboHDatum.Text = "83" Then
                        strTemp = frmPosition.txtHemi2.Text & frmPosition.txtLongitude.Text
                    Else
                        strTemp = ""
                        strTerm = ""
                    End If

                Case "POS SOURCE"
                    strTemp = frmPosition.cboHSource.Text

                Case "POS QUALITY"
                    strTemp = frmPosition.cboHOrder.Text

                Case "POS TECH"
                    strTemp = frmPosition.cboHTech.Text

            End Select
            ' Each differing item is written as fixed-width columns of 15, 32 and 32 characters:
            ' item name, form value, database value.
            If Trim(strTemp) <> Trim(strTerm) Then
                strFile = strFile & Fmt3(strDataItem, 15) & "  " &
                    Fmt3(strTemp, 32) & "  " &
                    Fmt3(strTerm, 32) & vbCrLf
            End If
        Next

        ' An empty report gives the no-response message, and no report is shown.
        If Trim(strFile) = "" Then
            MsgBox("No response from NGSIDB!", vbOKOnly, My.Application.Info.Title)
            Exit Sub
        Else
            ToolStripStatusLabel3.Text = "Discrep Run: YES"
            Desc.DiscrepRun = "Y"
            strFile = Space(30) & "Discrepancies for " & txtPid.Text & "  " & txtDesignation.Text & vbCrLf & vbCrLf &
                     Fmt3("Data Item", 15) & "  " &
                     Fmt3("File", 32) & "  " &
                     Fmt3("Database", 32) & vbCrLf & vbCrLf & strFile

            ViewFile(strFile, False, 0, "Discrepancies", "P", False, False, False, "txt")

            blnSaved = False
        End If
        Exit Sub

ErrHandler:
        ' FileClose with no arguments closes every file opened with FileOpen.
        FileClose()
        MsgBox(Err.Description & vbCrLf & strServerMsg)
        SaveErrorInfo(Err.Description, "", Me.Name, "Discrepancy")

    End Sub

End Class
