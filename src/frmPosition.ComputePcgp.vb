' Converts the two numbers typed in the latitude and longitude boxes into geographic coordinates
' for the chosen SPC zone, and writes the results back into the same boxes as DMS text.
' ComputePCGP looks up the zone's parameter text and picks one of three projection routines by a
' two-letter code inside it. The rest of the form handles keys: the transaction code box accepts
' only a few letters, the form maps F1 to F11 and Ctrl+C/V/X, and Close or closing the form saves
' its location and size.
Option Strict Off
Option Explicit On

Partial Friend Class frmPosition
	Inherits System.Windows.Forms.Form

    Public WithEvents cboVCode As System.Windows.Forms.ComboBox
    Public WithEvents lblVCode As System.Windows.Forms.Label

    Private Sub ComputePCGP()
        Dim PCL As Double
        Dim PCG As Double
        Dim ErrorMsg As String = ""

        ' Only errors 16 and 6 get a specific message, so any other error shows an empty message
        ' box before it is logged.
        On Error GoTo EndError

        Dim Longtxt, Latxt As String
        Dim DMStxt As String = ""
        Dim LatRad, LongRad As Double
        Dim Hemis, Format, Temp, Layout As String
        Dim Lat, Lon As Double
        Dim ZoneParamTxt, Zone As String

        ' Empty coordinates end the method without any message, while a missing zone warns the
        ' user.
        If Trim(txtLatitude.Text) = "" Or Trim(txtLongitude.Text) = "" Then Exit Sub
        If Trim(cboZone_1.Text) = "" Then
            MsgBox("SPC zone required!")
            Exit Sub
        End If

        Latxt = txtLatitude.Text
        ' Val stops at the first comma, so "1,234.5" would give 1; removing the commas first gives
        ' 1234.5.
        Latxt = Replace(Latxt, ",", "")
        Lat = Val(Latxt)

        Longtxt = txtLongitude.Text
        Longtxt = Replace(Longtxt, ",", "")
        Lon = Val(Longtxt)

        Zone = UCase(cboZone_1.Text)

        GetZonePar(Zone, Temp, ZoneParamTxt)

        ' Characters 225 to 226 of the zone parameters select the projection. For any other code
        ' no routine runs, so LatRad and LongRad stay 0 and both boxes get the DMS text for zero.
        Select Case Mid(ZoneParamTxt, 225, 2)
            Case "LC"
                ' Each routine takes the raw Lat and Lon, fills LatRad and LongRad, and also
                ' returns PCL and PCG, which this method does not use.
                PCGPLC(ZoneParamTxt, LatRad, LongRad, Lat, Lon, PCL, PCG)
            Case "TM", "UT"
                PCGPTM(ZoneParamTxt, LatRad, LongRad, Lat, Lon, PCL, PCG)
            Case "OM"
                PCGPOM(ZoneParamTxt, LatRad, LongRad, Lat, Lon, PCL, PCG)
        End Select

        ' The two RadToDMS calls differ only in the last flag, and they reuse DMStxt as their
        ' output buffer.
        RadToDMS(LatRad, DMStxt, 4, 1, False, False)
        txtLatitude.Text = DMStxt

        RadToDMS(LongRad, DMStxt, 4, 1, False, True)

        txtLongitude.Text = DMStxt

        Exit Sub

EndError:
        If Err.Number = 16 Or Err.Number = 6 Then
            ErrorMsg = "Invalid Zone or Lat/Lon"
        End If
        MsgBox(ErrorMsg, MsgBoxStyle.OkOnly, Me.Text)
        SaveErrorInfo(Err.Description, ErrorMsg, Me.Name, "ComputePCGP")
    End Sub

    Private Sub cboTransCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboTransCode.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Select Case KeyAscii
            ' Keys.Back is 8, so backspace passes through unchanged.
            Case 0, System.Windows.Forms.Keys.Back
                'OK
            Case 13
                ' Enter moves focus to the next control, and the key itself is then swallowed.
                System.Windows.Forms.SendKeys.Send("{tab}")
                KeyAscii = 0
            Case System.Windows.Forms.Keys.A To System.Windows.Forms.Keys.C, _
            System.Windows.Forms.Keys.F, System.Windows.Forms.Keys.H, System.Windows.Forms.Keys.O, System.Windows.Forms.Keys.P, _
            System.Windows.Forms.Keys.T, System.Windows.Forms.Keys.W, _
            System.Windows.Forms.Keys.X
                'OK
            Case 97 To 99, 102, 104, 111, 112, 116, 119, 120
                ' Lowercase codes are 32 above the uppercase Keys values allowed above, so 'f'
                ' (102) becomes 'F' (70).
                KeyAscii = KeyAscii - 32
            Case Else
                Beep()
                KeyAscii = 0
        End Select

        ' KeyChar is reassigned so that the uppercase conversion takes effect, and code 0 marks
        ' the key as handled.
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        ' The form is hidden rather than closed, so its instance and this Tag stay available.
        Me.Tag = "Okay"

        SaveFormLocationSize(Me)

        Me.Hide()

    End Sub

    Private Sub frmPosition_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormLocationSize(Me)
    End Sub

    Public Sub frmPosition_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim ActCtrl As Control
        Dim Ctrl, Shift As Boolean

        ActCtrl = Me.ActiveControl

        ' The modifiers are compared for equality, so Ctrl+Shift sets neither flag.
        If e.Modifiers = Keys.Control Then Ctrl = True Else Ctrl = False
        If e.Modifiers = Keys.Shift Then Shift = True Else Shift = False

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Escape
                Me.Close()
            Case System.Windows.Forms.Keys.F1 To System.Windows.Forms.Keys.F11
                ' The key's name, such as "F5", is passed to FKP with the Shift flag.
                FKP(e.KeyCode.GetName(GetType(System.Windows.Forms.Keys), e.KeyCode), Shift)
            Case System.Windows.Forms.Keys.C
                If Ctrl Then
                    If TypeOf ActCtrl Is System.Windows.Forms.TextBox Or _
                    TypeOf ActCtrl Is System.Windows.Forms.ComboBox Or _
                    TypeOf ActCtrl Is System.Windows.Forms.ListBox Then
                        If ActCtrl.Text <> "" Then My.Computer.Clipboard.SetText(ActCtrl.Text)
                        e.SuppressKeyPress = True
                    End If
                End If
            Case System.Windows.Forms.Keys.V
                If Ctrl Then
                    If TypeOf ActCtrl Is System.Windows.Forms.TextBox Or _
                    TypeOf ActCtrl Is System.Windows.Forms.ComboBox Or _
                    TypeOf ActCtrl Is System.Windows.Forms.ListBox Then
                        ' A paste replaces the control's whole text, not just the selection.
                        ActCtrl.Text = My.Computer.Clipboard.GetText
                        e.SuppressKeyPress = True
                    End If
                End If
            Case System.Windows.Forms.Keys.X
                If Ctrl Then
                    If TypeOf ActCtrl Is System.Windows.Forms.TextBox Or _
                    TypeOf ActCtrl Is System.Windows.Forms.ComboBox Or _
                    TypeOf ActCtrl Is System.Windows.Forms.ListBox Then
                        If ActCtrl.Text <> "" Then My.Computer.Clipboard.SetText(ActCtrl.Text)
                        ' A cut copies the whole text and then clears it. SuppressKeyPress keeps
                        ' the control from also handling the key.
                        ActCtrl.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If
        End Select


    End Sub

End Class
