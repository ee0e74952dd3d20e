' Drives a form that solves the geodetic forward and inverse problems between two points and can
' save a computed point back to the description file. Leaving either point-number combo box reads
' that record through ReadRecord into the shared Desc structure, then fills the matching from or
' to fields, plus geocentric X, Y and Z when a height is present. Compute checks the required
' fields, converts degree strings with DMSToRad, calls GeoFwd2 or GeoInv2, and formats the results
' with RadToDMS. In forward mode, the end point can then be written as the to point, after which
' the file is reindexed.
Option Strict Off
Option Explicit On
Friend Class frmGeoInv
	Inherits System.Windows.Forms.Form

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Clearform()
    End Sub

    ''' <summary>
    ''' The option buttons pick the direction. Forward needs a start point, an azimuth and a
    ''' distance, and it produces the end point and back azimuth. Inverse needs both points and
    ''' produces both azimuths and the distance. A blank required field shows a message and stops
    ''' before anything is computed.
    ''' </summary>
    Private Sub cmdCompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompute.Click

        Dim Lat1, Lon1, Latitude, Longitude, FwdAz, BkAz As Double
        Dim Distance As Double
        Dim LatStr, ErrMsg, AzStr, B1, AzS, DistS As String
        Dim Result As Integer
        Dim CurDir, CmpFile As String
        ErrMsg = ""

        ' Any runtime error jumps to ErrHandler. That includes a distance that CDbl cannot parse
        ' and any failure raised inside the conversion or geodetic routines.
        On Error GoTo ErrHandler

        If OptForward.Checked Then
            If Trim(txtLatitude.Text) = "" Then
                Result = MsgBox("Starting latitude required!")
                Exit Sub
            End If

            If Trim(txtLongitude.Text) = "" Then
                Result = MsgBox("Starting longitude required!")
                Exit Sub
            End If

            If Trim(txtFdAz.Text) = "" Then
                Result = MsgBox("Forward azimuth required for geodetic forward!")
                Exit Sub
            End If

            If Trim(txtEllpDistM.Text) = "" Then
                Result = MsgBox("Ellipsoidal distance required for geodetic forward!")
                Exit Sub
            End If

            Lat1 = DMSToRad(txtLatitude.Text)
            Lon1 = DMSToRad(txtLongitude.Text)
            FwdAz = DMSToRad(txtFdAz.Text)
            ' Commas are removed before CDbl, so a distance shown by the inverse branch can be
            ' reused as forward input. For example, "12,345.679" becomes 12345.679.
            DistS = Trim(txtEllpDistM.Text)
            DistS = Replace(DistS, ",", "")
            Distance = CDbl(DistS)

            ' The entered longitude is negated before GeoFwd2 receives it, and the returned
            ' longitude is negated back on the next line. The form's longitude sign is therefore
            ' the opposite of the routine's.
            GeoFwd2(Lat1, -Lon1, Latitude, Longitude, FwdAz, BkAz, Distance)
            Longitude = -Longitude

            'Display results
            RadToDMS(Latitude, LatStr, 4, 5, False, False)
            txtToLat.Text = LatStr
            RadToDMS(Longitude, LatStr, 4, 5, True, True)
            txtToLon.Text = LatStr

            RadToDMS(BkAz, LatStr, 3, 1, True, False)
            txtBkAz.Text = LatStr
        Else 'Inverse computation

            If Trim(txtLatitude.Text) = "" Then
                Result = MsgBox("Starting latitude required!")
                Exit Sub
            End If

            If Trim(txtLongitude.Text) = "" Then
                Result = MsgBox("Starting longitude required!")
                Exit Sub
            End If

            If Trim(txtToLat.Text) = "" Then
                Result = MsgBox("Ending latitude required!")
                Exit Sub
            End If

            If Trim(txtToLon.Text) = "" Then
                Result = MsgBox("Ending longitude required!")
                Exit Sub
            End If

            Lat1 = DMSToRad(txtLatitude.Text)
            Lon1 = DMSToRad(txtLongitude.Text)
            Latitude = DMSToRad(txtToLat.Text)
            Longitude = DMSToRad(txtToLon.Text)
            ' Both longitudes get the same sign flip as in the forward branch. GeoInv2 reports
            ' problems through ErrMsg rather than by raising an error.
            GeoInv2(Lat1, -Lon1, Latitude, -Longitude, FwdAz, BkAz, Distance, ErrMsg)

            If ErrMsg <> "" Then
                Result = MsgBox(ErrMsg)
                Exit Sub
            End If

            'Display results
            RadToDMS(FwdAz, AzS, 3, 1, True, False)
            RadToDMS(BkAz, B1, 3, 1, True, False)
            txtFdAz.Text = AzS 'Convert forward azimuth to ddd.mmss and output
            txtBkAz.Text = B1
            ' The distance is shown with thousands separators and three decimals, so 12345.6789
            ' appears as "12,345.679".
            txtEllpDistM.Text = Distance.ToString("#,###,##0.000")
        End If

        Exit Sub

ErrHandler:
        ' All open files are closed before the message appears, so a failure cannot leave the
        ' description file open.
        FileClose() 'Close all files
        Result = MsgBox(Err.Description & vbNewLine & ErrMsg)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        PrintForm1.Print()
    End Sub

    Private Sub CmdSavePos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSavePos.Click
        'Save computed position to desc file
        Dim SSn As Short
        Dim ExistRec As Boolean
        Dim ErrMsg As String = ""
        Dim FromSSN As Short
        Dim ToSSN As Short

        On Error GoTo ErrHandler

        ' Val reads the leading number from each combo box, and CShort keeps it within Short
        ' range. Text that is not a number gives 0.
        FromSSN = CShort(Val(cboSSN.Text))
        ToSSN = CShort(Val(cboToSSN.Text))
        ' Desc is cleared before the read. If no record exists for ToSSN, only the fields set
        ' below are filled in, and the rest stay blank.
        ClearDescVariable()
        ReadRecord(DesFile, SSn, ToSSN)
        ' A zero returned means a record exists for ToSSN, so WriteRecord is told to replace it
        ' rather than add one.
        If SSn = 0 Then
            ExistRec = False
        Else
            ExistRec = True
        End If

        With Desc

            ' The point number is stored zero-padded to four digits, so 12 becomes "0012".
            .SSNum = ToSSN.ToString("0000")
            ' Only non-blank fields overwrite Desc. An existing record keeps its stored
            ' designation, latitude or longitude wherever the form's field is empty.
            If Trim(txtToDesig.Text) <> "" Then .Designation = txtToDesig.Text
            If Trim(txtToLat.Text) <> "" Then .Latitude = txtToLat.Text
            If Trim(txtToLon.Text) <> "" Then .Longitude = txtToLon.Text
            ' HTech is always set to "E" for a position saved from this form.
            .HTech = "E"
        End With
        ' WriteRecord and ReIndex report failure through ErrMsg, which is sent to the same handler
        ' as a runtime error. The index is rebuilt only after a successful write.
        WriteRecord(DesFile, ToSSN, ExistRec, ErrMsg)
        If ErrMsg <> "" Then GoTo ErrHandler
        ReIndex(DesFile, ErrMsg)
        If ErrMsg <> "" Then GoTo ErrHandler
        ' The point list on frmDescription is reloaded so that it includes the newly saved point.
        ' Both combo boxes are then set back to the four-digit point numbers.
        frmDescription.LoadSSNBox()
        cboSSN.Text = FromSSN.ToString("0000")
        cboToSSN.Text = ToSSN.ToString("0000")
        MsgBox("Position saved to file!")

        Exit Sub

ErrHandler:
        FileClose() 'Close all files
        MsgBox(Err.Description & vbNewLine & ErrMsg)
    End Sub

    Private Sub frmGeoInv_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveFormLocationSize(Me)
    End Sub

    Private Sub frmGeoInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim ActW As Windows.Forms.Control
        Dim CTRL As Boolean

        On Error GoTo ErrHandler

        ActW = ActiveControl
        ' Only Ctrl pressed alone counts. Combinations such as Ctrl+Shift leave CTRL False, so
        ' those keys are not treated as copy, cut or paste.
        If e.Modifiers = Keys.Control Then
            CTRL = True
        Else
            CTRL = False
        End If

        Select Case e.KeyCode

            Case Keys.Escape
                Me.Close()

            Case Keys.F1 'Help
                ' Opens the help topic for this form from the help file in the application's
                ' folder.
                Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", HelpNavigator.Topic, "GeoFwdInv.htm")

            Case Keys.C 'Ctrl-C - copy
                If CTRL Then
                    If TypeOf ActW Is System.Windows.Forms.TextBox Or TypeOf ActW Is System.Windows.Forms.ComboBox _
                     Or TypeOf ActW Is System.Windows.Forms.ListBox Then
                        My.Computer.Clipboard.SetText(ActW.Text)
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.V 'Ctrl-V paste
                If CTRL Then
                    If TypeOf ActW Is System.Windows.Forms.TextBox Or TypeOf ActW Is System.Windows.Forms.ComboBox _
                    Or TypeOf ActW Is System.Windows.Forms.ListBox Then
                        ActW.Text = My.Computer.Clipboard.GetText()
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.X 'Ctrl-X Cut
                If CTRL Then
                    If TypeOf ActW Is System.Windows.Forms.TextBox Or TypeOf ActW Is System.Windows.Forms.ComboBox _
                     Or TypeOf ActW Is System.Windows.Forms.ListBox Then
                        My.Computer.Clipboard.SetText(ActW.Text)
                        ActW.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If

        End Select
        ' Every key reaching this handler is marked handled, not just the shortcuts matched above.
        e.Handled = True
        Exit Sub

ErrHandler:
        FileClose() 'Close all files
        MsgBox(Err.Description)
    End Sub

    Private Sub frmGeoInv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        CheckKeyPress(e, 8)
    End Sub

    Private Sub frmGeoInv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormLocationSize(Me)
    End Sub

    Private Sub cbo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboToSSN.KeyPress, cboSSN.KeyPress
        CheckKeyPress(e, 1)
    End Sub

    Private Sub cbo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSSN.Leave, cboToSSN.Leave
        Dim Result As Short
        Dim Latitude, Longitude As String
        Dim SSN As Short
        Dim X1, Y1, Z1 As Double
        Dim X2, Y2, Z2 As Double
        Dim MsgStr As String = ""
        Dim Lat1, Lon1, Ht1 As Double
        Dim Lat2, Lon2, Ht2 As Double
        Dim CurDir As String = ""

        On Error GoTo ErrHandler

        ' The combo box text is cut to its first four characters, and those are read as the point
        ' number. A number of 0 or non-numeric text leaves the form unchanged.
        sender.text = Microsoft.VisualBasic.Left(sender.text, 4)
        SSN = CStr(Val(Microsoft.VisualBasic.Left(sender.Text, 4)))
        If SSN > 0 Then
            ReadRecord(DesFile, Result, SSN)
            ' A Result of 1 from ReadRecord is treated as "point not found", and the fields are
            ' not touched.
            If Result = 1 Then
                Result = MsgBox("Point " & Str(SSN) & " not found!", , "Compute Geodetic Inverse")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        If sender Is cboSSN Then
            txtFromDesig.Text = Trim(Desc.Designation)
            txtLatitude.Text = Trim(Desc.Latitude)
            txtLongitude.Text = Trim(Desc.Longitude)
            txtFromSource.Text = Trim(Desc.HSource)
            txtEHt1.Text = Trim(Desc.EHt)
            Ht1 = Val(txtEHt1.Text)
            Latitude = Trim(txtLatitude.Text)
            ' Stored latitudes are packed without separators, so spaces are added after the
            ' degrees and minutes before conversion. For example, "384530.12345" becomes "38 45
            ' 30.12345".
            Latitude = Microsoft.VisualBasic.Left(Latitude, 2) & " " & Mid(Latitude, 3, 2) & " " & Mid(Latitude, 5)
            Lat1 = DMSToRad(Latitude)
            Longitude = Trim(txtLongitude.Text)
            ' Longitudes have three degree digits, so "0771530.5" becomes "077 15 30.5".
            Longitude = Microsoft.VisualBasic.Left(Longitude, 3) & " " & Mid(Longitude, 4, 2) & " " & Mid(Longitude, 6)
            Lon1 = DMSToRad(Longitude)
            ' Geocentric coordinates are computed only when the height is non-zero and the height
            ' source is "A". Otherwise the X, Y and Z boxes are cleared, so they cannot show
            ' values from an earlier point.
            If Ht1 <> 0 And txtFromSource.Text = "A" Then
                GeoToXYZ(Lat1, Lon1, Ht1, X1, Y1, Z1)
                ' Y is negated here to match the opposite longitude sign that the form uses with
                ' the geodetic routines.
                Y1 = -1 * Y1
                txtX1.Text = X1.ToString("#######0.000")
                txtY1.Text = Y1.ToString("#######0.000")
                txtZ1.Text = Z1.ToString("#######0.000")
            Else
                txtX1.Text = ""
                txtY1.Text = ""
                txtZ1.Text = ""
            End If
        ElseIf sender Is cboToSSN Then
            txtToDesig.Text = Desc.Designation
            txtToLat.Text = Trim(Desc.Latitude)
            txtToLon.Text = Trim(Desc.Longitude)
            txtToSource.Text = Trim(Desc.HSource)
            txtEHt2.Text = Trim(Desc.EHt)
            Ht2 = Val(txtEHt2.Text)
            Latitude = Trim(txtToLat.Text)
            Latitude = Microsoft.VisualBasic.Left(Latitude, 2) & " " & Mid(Latitude, 3, 2) & " " & Mid(Latitude, 5)
            Lat2 = DMSToRad(Latitude)
            Longitude = Trim(txtToLon.Text)
            Longitude = Microsoft.VisualBasic.Left(Longitude, 3) & " " & Mid(Longitude, 4, 2) & " " & Mid(Longitude, 6)
            Lon2 = DMSToRad(Longitude)
            If Ht2 <> 0 And txtToSource.Text = "A" Then
                GeoToXYZ(Lat2, Lon2, Ht2, X2, Y2, Z2)
                Y2 = -1 * Y2
                txtX2.Text = X2.ToString("#######0.000")
                txtY2.Text = Y2.ToString("#######0.000")
                txtZ2.Text = Z2.ToString("#######0.000")
            Else
                txtX2.Text = ""
                txtY2.Text = ""
                txtZ2.Text = ""
            End If
        End If

        Exit Sub

ErrHandler:
        Result = MsgBox(Err.Description)
    End Sub

    Private Sub OptForward_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptForward.CheckedChanged
        ' The save button appears only in forward mode, because only the forward computation
        ' produces a new end position.
        If sender.Checked Then
            CmdSavePos.Visible = True
        End If
    End Sub

    Private Sub OptInverse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptInverse.CheckedChanged
        If sender.Checked Then
            CmdSavePos.Visible = False
        End If
    End Sub

    Private Sub Clearform()
        Dim ctl As Windows.Forms.Control
        Dim grctl As Windows.Forms.Control

        'Blank all text boxes and combo boxes
        For Each ctl In Me.Controls
            ' Text, combo and list boxes are cleared both directly on the form and one level down
            ' inside group boxes. Controls nested any deeper are not reached.
            If TypeOf ctl Is System.Windows.Forms.GroupBox Then
                For Each grctl In ctl.Controls
                    If TypeOf grctl Is System.Windows.Forms.TextBox Or TypeOf grctl Is System.Windows.Forms.ComboBox _
                            Or TypeOf grctl Is System.Windows.Forms.ListBox Then
                        grctl.Text = ""
                    End If
                Next
            ElseIf TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox _
             Or TypeOf ctl Is System.Windows.Forms.ListBox Then
                ctl.Text = ""
            End If
        Next ctl
    End Sub

    Private Sub cbo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboToSSN.SelectionChangeCommitted, cboSSN.SelectionChangeCommitted
        ' Sending Tab moves focus off the combo box, which raises its Leave event. Picking an item
        ' from the list therefore loads that point right away.
        SendKeys.Send("{TAB}")
    End Sub
End Class
