' Sets up and guards the position-entry form: the Load handler fills every code combo box, from
' fixed lists or from support files under SupportFilePath, and adds the context-menu entries and
' tooltips. A set of KeyPress handlers limits each code field to its allowed characters. Lowercase
' letters are folded to uppercase, and Enter moves focus to the next control. The Leave handlers
' on the latitude, longitude and hemisphere boxes normalize what was typed and flip an east
' longitude to its west equivalent. When leaving longitude, the form also derives default
' horizontal codes, quad, state, county and SPC zones, writing some of them onto frmDescription.
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmPosition
	Inherits System.Windows.Forms.Form

	Private Sub frmPosition_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
		Dim z As String
        Dim t As String = ""
        ' Restores the saved window placement before any controls are filled, then seeds the
        ' hemisphere boxes from the global defaults.
        Call LoadFormLocationSize(CType(Me, System.Windows.Forms.Form))
        txtHemi1.Text = gblHemi1
        txtHemi2.Text = gblHemi2
		For i = 1 To 5
            ' The "0" format gives the plain digits "1" to "5" as the ellipsoid order choices.
            cboEOrder.Items.Add(i.ToString("0"))
        Next i
        cboEClass.Items.Add("1")
		cboEClass.Items.Add("2")

        z = SupportFilePath & "Vertical_Datum.dat"
		' The same receiving string t is passed to every LoadCombo and LoadComboPart call in this
		' handler.
		LoadCombo(z, cboVDatum, 2, t)


		cboVOrder.Items.Add("1")
		cboVOrder.Items.Add("2")
		cboVOrder.Items.Add("3")
		cboVOrder.Items.Add("4")
		cboVOrder.Items.Add("W-Weak, less than 4th order")

		cboVClass.Items.Add("0")
		cboVClass.Items.Add("1")
		cboVClass.Items.Add("2")
		cboVClass.Items.Add("N-Not determined")

        z = SupportFilePath & "Elevation_Source.dat"
		LoadCombo(z, cboVSource, 1, t)
		'Load combobox for interpolated elevation method
        z = SupportFilePath & "Elevation_Technique.dat"
		LoadCombo(z, cboVTech, 1, t)

        z = SupportFilePath & "OrthoHtCode.dat"
		LoadCombo(z, cboVCode, 1, t)

        z = SupportFilePath & "Position_Order.dat"
		LoadCombo(z, cboHOrder, 1, t)
		cboHClass.Items.Add("A")
		cboHClass.Items.Add("0")
		cboHClass.Items.Add("1")
		cboHClass.Items.Add("2")
        z = SupportFilePath & "Position_Source.dat"
		'Loads horizontal source combo
		LoadCombo(z, cboHSource, 1, t)
        ' Position_Source.dat is read a second time so the ellipsoidal source combo gets the same
        ' code list as the horizontal one.
        z = SupportFilePath & "Position_Source.dat"
		'Loads ellipsoidal source combo
		LoadCombo(z, cboESource, 1, t)

        z = SupportFilePath & "Horizontal_Datum.dat"
        LoadCombo(z, cboHDatum, 2, t)
        ' Horizontal_Datum.dat likewise feeds both the horizontal and the ellipsoidal datum
        ' combos.
        z = SupportFilePath & "Horizontal_Datum.dat"
        LoadCombo(z, cboEDatum, 2, t)
        z = SupportFilePath & "Position_Technique.dat"
        LoadCombo(z, cboHTech, 1, t)

		'Load combobox for geoid height source
		cboGeoidSource.Items.Add("A-Adjusted")
		cboGeoidSource.Items.Add("S-Scaled")
        z = SupportFilePath & "GeoidModel.dat"
		'Load combobox for geoid height model
		LoadCombo(z, cboGeoidModel, 1, t)

		' The list is cleared first, so after load the ellipsoid technique combo offers only "G".
		cboETech.Items.Clear()
		cboETech.Items.Add("G")
        ' All five state plane zone combos are filled from the same Zones.txt file with identical
        ' arguments, so each offers the same zone list.
        z = SupportFilePath & "Zones.txt"
		'loads zones combos for state plane coordinates information
		LoadComboPart(z, cboZone_1, 1, 4, t)
        z = SupportFilePath & "Zones.txt"
		LoadComboPart(z, cboZone_2, 1, 4, t)
        z = SupportFilePath & "Zones.txt"
		LoadComboPart(z, cboZone_3, 1, 4, t)
        z = SupportFilePath & "Zones.txt"
		LoadComboPart(z, cboZone_4, 1, 4, t)
        z = SupportFilePath & "Zones.txt"
		LoadComboPart(z, cboZone_5, 1, 4, t)

		cboTransCode.Items.Add("A-Airplane")
		cboTransCode.Items.Add("B-Boat")
		cboTransCode.Items.Add("C-Car")
		cboTransCode.Items.Add("F-Float Airplane")
		cboTransCode.Items.Add("H-Helicopter")
		cboTransCode.Items.Add("O-Other")
		cboTransCode.Items.Add("P-Light truck")
		cboTransCode.Items.Add("T-Large truck")
		cboTransCode.Items.Add("W-Tracked vehicle")
		cboTransCode.Items.Add("X-Four wheel drive")
		' Only the code letter is written as the starting text, not the full "C-Car" list entry.
		cboTransCode.Text = "C"
		' These entries name the function-key commands and make up the menu that the right-click
		' handler below pops up.
		With ContextMenuStrip1.Items
			.Add("F1-Help")
			.Add("F2-Get Position from NGS IDB")
			.Add("F3-State Plane to Geographic")
			.Add("Shift F3-SPC-GP Popup Dialog")
			.Add("F4-Get Elevation from NGS IDB")
			.Add("F5-Convert NAD27 to NAD83(HPGN)")
			.Add("F6-Modeled NAVD88 Gravity")
			.Add("F7-Get Position from OPUS Solution")
			.Add("F8-Get Interpolated Geoid Height")
			.Add("F9-Get NAD 27 Position from NGS IDB")
			.Add("F10-Get Position from Parent Box Score")
			.Add("F11-Get SPC zone")
		End With
		With ToolTip1
			.SetToolTip(txtLatitude, "Req-Latitude of mark (DDMMSS.sssss)")
			.SetToolTip(txtHemi1, "Req-N-North Latitude, S-South Latitude")
			.SetToolTip(cboHSource, "Req")
			.SetToolTip(txtHEpoch, "YYYY.yyyy")
			.SetToolTip(cboHOrder, "Req")
			.SetToolTip(txtLongitude, "Req-Longitude of mark (DDDMMSS.sssss)")
			.SetToolTip(txtHemi2, "Req-W-West Longitude, E-East Longitude")
			.SetToolTip(cboHDatum, "Req")
			.SetToolTip(txtHAdjDt, "Date of adjustment if applicable (YYYYMMDD)")
			.SetToolTip(cboHTech, "Req")
			.SetToolTip(txtCorrSn, "+ or -")
			.SetToolTip(txtOrthoHt, "Orthometric Height (elevation) of Mark (meters)")
			.SetToolTip(cboVSource, "Source of Orthometric Height")
			.SetToolTip(txtVEpoch, "Year")
			.SetToolTip(txtVObsDt, "Date observations were made")
			.SetToolTip(cboVDatum, "Vertical datum")
			.SetToolTip(txtVAdjDt, "Date of adjustment (YYYYMMDD)")
			.SetToolTip(txtGravity, "Modeled gravity (milligals)")
			.SetToolTip(txtGravSigma, "Uncertainty (milligals)")
			.SetToolTip(txtDynHt, "Dynamic Height of mark (meters)")
			.SetToolTip(txtEHt, "Ellipsoidal Height of mark (meters)")
			.SetToolTip(cboESource, "Source of Ellipsoidal Height")
			.SetToolTip(txtEEpoch, "Year")
			.SetToolTip(txtEAdjDt, "Date of adjustment (YYYYMMDD)")
			.SetToolTip(txtGeoidHt, "Geoid Height (meters)")
		End With
	End Sub
	''' <summary>
	''' One handler serves the form and its frames, so a right click anywhere on the form's
	''' background opens the same context menu.
	''' </summary>
	Private Sub frmPosition_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, FraGPS.MouseDown, fraLagacy.MouseDown, fraZones.MouseDown, fraGeoid.MouseDown, fraEllipsoid.MouseDown, fraVert.MouseDown, fraHoriz.MouseDown
		Const RIGHT_BUTTON As Short = 2
		' MouseButtons values sit in the high bits, so integer division by &H100000 maps them to
		' small codes: Right is &H200000, which gives 2, and Left is &H100000, which gives 1.
		Dim Button As Short = CShort(eventArgs.Button \ &H100000)
		' Division by &H10000 reduces the modifier flags in the same way: Shift gives 1, Control
		' gives 2 and Alt gives 4.
		Dim shift As Short = CShort(System.Windows.Forms.Control.ModifierKeys \ &H10000)
		Dim xPos As Integer
		Dim yPos As Integer
		If Button <> RIGHT_BUTTON Then Exit Sub
		If eventSender Is Me Then
			xPos = Me.Left + eventArgs.X
			yPos = Me.Top + eventArgs.Y
		Else
			' A frame reports mouse coordinates relative to itself, so its own Left and Top are
			' added to place the menu where the frame was clicked.
			xPos = Me.Left + eventArgs.X + eventSender.left
			yPos = Me.Top + eventArgs.Y + eventSender.top
		End If

		' The position is the form's Left and Top plus the click offset, so the menu appears near
		' the pointer.
		ContextMenuStrip1.Show((xPos), (yPos))
	End Sub
	''' <summary>
	''' Each KeyPress handler below follows one pattern: it compares the character code with Keys
	''' values, which equal the ASCII codes for digits, uppercase letters, Back (8) and Return (13).
	''' A code of 0 means reject the key.
	''' </summary>
	Private Sub txtCorrSn_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCorrSn.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			' Code 0 and Backspace pass through untouched, so editing keys still work.
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				' Enter is turned into a Tab press that moves focus on, and the carriage return
				' itself is swallowed.
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Only the sign characters are accepted, because the field holds a + or - sign.
			Case 43, 45 '+ or -
				'do nothing
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		' Writing Chr(0) back and setting Handled stops the rejected character from reaching the
		' control.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboEClass_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboEClass.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Keys.D0 to Keys.D2 are codes 48 to 50, so only the digits 0, 1 and 2 are accepted.
			Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D2
				'do nothing
			Case System.Windows.Forms.Keys.N
				'do nothing
			Case 110 'n
				' Lowercase n (110) becomes Keys.N, code 78, so it is stored as uppercase N.
				KeyAscii = System.Windows.Forms.Keys.N
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboETech_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboETech.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Digits 1 to 5 are accepted, along with the letters listed below.
			Case System.Windows.Forms.Keys.D1 To System.Windows.Forms.Keys.D5
				'do nothing
			Case System.Windows.Forms.Keys.A To System.Windows.Forms.Keys.J, System.Windows.Forms.Keys.L, System.Windows.Forms.Keys.N, System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.V
				'do nothing
			Case 97 To 106 'a-j
				' Subtracting 32 maps an ASCII lowercase letter to its uppercase form; for
				' example, a (97) becomes A (65).
				KeyAscii = KeyAscii - 32
			Case 108, 110, 112, 118 'l, n, p, v
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub txtHemi1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHemi1.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			Case System.Windows.Forms.Keys.N, System.Windows.Forms.Keys.S
				'do nothing
			Case 110, 115 'n, s
				' n (110) becomes N (78) and s (115) becomes S (83), so the box only ever holds N
				' or S.
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub txtHemi1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHemi1.Leave
		'ensure the text box is cleared
		If txtHemi1.Text = "N" Then
			' The OLE value &H80000005 is the system window background color. Once a valid
			' hemisphere is entered, the box is put back to the normal background.
			txtHemi1.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
		ElseIf txtHemi1.Text = "S" Then 
			txtHemi1.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
		End If
	End Sub
	Private Sub txtHemi2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHemi2.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			Case System.Windows.Forms.Keys.E, System.Windows.Forms.Keys.W
				'do nothing
			Case 101, 119 'e, w
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub txtHemi2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHemi2.Leave
        ' An east longitude is stored as its west equivalent: 2π minus the angle, so 10 degrees
        ' east becomes 350 degrees west. The hemisphere then flips to W.
        If txtHemi2.Text = "E" Then
            Dim lon As String
            Dim GBLNumDec As Short
            Dim longrad As Double
            lon = txtLongitude.Text
            ' The decimal count of the typed longitude is read first, so the converted value is
            ' written back with the same precision.
            GBLNumDec = NumDec(lon, True)
            longrad = 6.283185307179586 - DMSToRad(lon)
            RadToDMS(longrad, lon, 4, GBLNumDec, False, True)
            txtHemi2.Text = "W"
            txtLongitude.Text = lon
        End If
        ' After any conversion above, the text is already W, so the background reset below always
        ' follows a valid entry.
        If txtHemi2.Text = "E" _
        Or txtHemi2.Text = "W" Then
            'ensure the text box is cleared
            txtHemi2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
        End If

	End Sub
	Private Sub cboHOrder_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboHOrder.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Order accepts digits 0 to 4 and the letters A, B, W and X, with lowercase versions
			' folded to uppercase.
			Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D4
				'do nothing
			Case System.Windows.Forms.Keys.A, System.Windows.Forms.Keys.B, System.Windows.Forms.Keys.W, System.Windows.Forms.Keys.X
				'do nothing
			Case 97, 98, 119, 120 'a, b, w, x
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboHSource_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboHSource.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Horizontal source accepts only A, O and S, in either case.
			Case System.Windows.Forms.Keys.A, System.Windows.Forms.Keys.O, System.Windows.Forms.Keys.S
				'do nothing
			Case 97, 111, 115 'a, o, s
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboHTech_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboHTech.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Horizontal technique accepts the same set as the ellipsoid technique, plus W and X.
			Case System.Windows.Forms.Keys.D1 To System.Windows.Forms.Keys.D5
				'do nothing
			Case System.Windows.Forms.Keys.A To System.Windows.Forms.Keys.J, System.Windows.Forms.Keys.L, System.Windows.Forms.Keys.N, System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.V, System.Windows.Forms.Keys.W, System.Windows.Forms.Keys.X
				'do nothing
			Case 97 To 106 'a-j
				KeyAscii = KeyAscii - 32
			Case 108, 110, 112, 118, 119, 120 'l, n, p, v, w, x
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub txtLatitude_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLatitude.Leave
		' When the text ends in a point, every point in the string is removed by Replace before
		' FixLat runs.
		If VB.Right(txtLatitude.Text, 1) = "." Then
			txtLatitude.Text = VB.Replace(txtLatitude.Text, ".", "")
		End If
		txtLatitude.Text = FixLat((txtLatitude.Text))

        ' Latitude is checked against a 90 degree limit. An invalid value shows a message but
        ' keeps focus moving, and the background is only reset when the value passes.
        If Not IsValidDMS((txtLatitude.Text), 90) Then
            MsgBox("Invalid Latitude!")
        Else
            'ensure the text box is cleared
            txtLatitude.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
        End If
	End Sub
	Private Sub txtLongitude_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLongitude.Leave
		'leaves field
		Dim lon As String = ""
		Dim NumDecimals As Short
        Dim Latitude, Longitude As String '+v3.1
		Dim latRad As Double
		Dim lonRad As Double
		Dim DecPos As Short
		Dim msg As String = ""
		Dim Zone1 As String = ""
		Dim Zone2 As String = ""
		Dim ZonePar As String = ""
		Dim StateName As String = ""
		Dim CountyName As String = ""

' The labels split the handler into stages. Any runtime error jumps to ERROR_HANDLER, which skips
' all the later stages.
INITIALIZE: 
		On Error GoTo ERROR_HANDLER
FIX_LONGITUDE: 
		If VB.Right(txtLongitude.Text, 1) = "." Then
			txtLongitude.Text = VB.Replace(txtLongitude.Text, ".", "")
		End If
		txtLongitude.Text = FixLon((txtLongitude.Text))
SET_POSITION_CODES: 
		'setups defaults based on number entered.

		DecPos = VB.InStr(1, txtLongitude.Text, ".")
		If DecPos = 0 Then
			DecPos = Len(txtLongitude.Text) + 1
		End If
		NumDecimals = Len(txtLongitude.Text) - DecPos

        ' The longitude limit is 360 degrees. An invalid value stops here, so no defaults, quad or
        ' zone lookups are applied.
        If Not IsValidDMS((txtLongitude.Text), 360) Then
            MsgBox("Invalid Longitude!")
            Exit Sub
        End If


		' The number of decimals in the longitude sets the default horizontal order, technique and
		' source. With five decimals, only the source is set to A, and order and technique keep
		' their current values.
		Select Case NumDecimals
			Case 0 '+v3.07
				cboHOrder.Text = "4"
				cboHTech.Text = " "
				cboHSource.Text = "S"
			Case 1 '+v3.07
				cboHOrder.Text = "4"
				cboHTech.Text = "W"
				cboHSource.Text = "O"
			Case 2
				cboHOrder.Text = "4"
				cboHTech.Text = "X"
				cboHSource.Text = "O"
			Case 5
				cboHSource.Text = "A"
			Case Else '+v3.0 '+V3.1
				cboHOrder.Text = "4"
				cboHTech.Text = " "
				cboHSource.Text = "S"
		End Select
		' Empty hemisphere and datum boxes are filled with N, W and 83 before the position check
		' reads them.
		If txtHemi1.Text = "" Then txtHemi1.Text = "N"
		If txtHemi2.Text = "" Then txtHemi2.Text = "W"
		If cboHDatum.Text = "" Then cboHDatum.Text = "83"

		'checks to see that Latitude and longitude are within state outline
		CheckPosition(msg)
        If msg <> "" Then
            MsgBox(msg)
            Exit Sub
        End If
CALCULATE_APPROXIMATE_QUAD_NAME: 
        Latitude = Trim(txtLatitude.Text)
        Longitude = Trim(txtLongitude.Text)

        ' The radian value is computed before the hemisphere test. For an east entry it is
        ' replaced by 2π minus itself, so GetQuad below always receives the west-based value.
        lonRad = DMSToRad(Longitude)
		If txtHemi2.Text = "E" Then
			lonRad = 6.283185307179586 - lonRad
			RadToDMS(lonRad, lon, 4, NumDec(Longitude, True), False, True)
			txtLongitude.Text = lon
			Longitude = lon
			txtHemi2.Text = "W"
		End If


APPROXIMATE_QUAD_NAME: 
        ' The quad name on frmDescription is filled only when it is blank, so a quad the user
        ' entered is never overwritten.
        If Trim(frmDescription.txtQuad.Text) = "" Then
            latRad = DMSToRad(Latitude)
            frmDescription.txtQuad.Text = GetQuad(latRad, lonRad)
        End If

		'Get zone if circumstance is correct
		If Trim(cboZone_1.Text) = "" And IsWebConnected(BaseUrl) Then
			Call GetStCoSPCZone(txtHemi1.Text, Latitude, txtHemi2.Text, Longitude, StateName, CountyName, Zone1, Zone2, gblTimeOut, msg)
			GetZonePar(cboZone_1.Text, Zone1, ZonePar)
			If Zone2 <> "" Then
				GetZonePar(cboZone_2.Text, Zone2, ZonePar)
			End If
			If Trim(frmDescription.cboState.Text) = "" Then frmDescription.cboState.Text = StateName
			If Trim(frmDescription.cboCounty.Text) = "" Then
				GetStateCo((StateName), frmDescription.cboCounty.Text, CountyName)
			End If
		End If
THISEND: 
		' Any datum still blank at this point gets the global horizontal default.
		If Trim(cboHDatum.Text) = "" Then
            cboHDatum.Text = gblHorzDatum
		End If

		'ensure the text box is cleared
		txtLongitude.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

		Exit Sub
ERROR_HANDLER: 
        ' FileClose with no arguments closes every file opened through the VB file functions, so a
        ' failure partway through a file read does not leave handles open.
        FileClose()
		MsgBox(Err.Description & vbCrLf & msg, MsgBoxStyle.Exclamation)
		' eventSender is late bound here, and its name is recorded together with the form name and
		' the error text.
		SaveErrorInfo((Err.Description), msg, Me.Name, eventSender.name)

	End Sub
	Private Sub txtOrthoHt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOrthoHt.Leave
		' A vertical datum default is applied only when a height was entered and no datum was
		' chosen.
		If Trim(txtOrthoHt.Text) <> "" And Trim(cboVDatum.Text) = "" Then
			cboVDatum.Text = gblVertDatum
		End If
	End Sub
	Private Sub cboVClass_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboVClass.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
                'do nothing
            Case System.Windows.Forms.Keys.Return
                System.Windows.Forms.SendKeys.Send("{tab}")
                KeyAscii = 0
            Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D2
				'do nothing
			Case System.Windows.Forms.Keys.N
				'do nothing
			Case 110 'n
				' As in the ellipsoid class handler, n becomes N, so the class field takes 0, 1, 2
				' or N.
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboVDatum_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboVDatum.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Vertical datum accepts the digits 2, 8 and 9 and the letters L and T.
			Case System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.L, System.Windows.Forms.Keys.T
				'do nothing
			Case 108, 116 'l, t
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboVOrder_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboVOrder.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			' Vertical order accepts digits 1 to 4 or W, matching the choices added at load.
			Case System.Windows.Forms.Keys.D1 To System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.W
				'do nothing
			Case 119 'w
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	Private Sub cboVSource_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboVSource.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case 0, System.Windows.Forms.Keys.Back
				'do nothing
			Case System.Windows.Forms.Keys.Return
				System.Windows.Forms.SendKeys.Send("{tab}")
				KeyAscii = 0
			Case System.Windows.Forms.Keys.A, System.Windows.Forms.Keys.B, System.Windows.Forms.Keys.C, System.Windows.Forms.Keys.F, System.Windows.Forms.Keys.H, System.Windows.Forms.Keys.M To System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.R, System.Windows.Forms.Keys.S, System.Windows.Forms.Keys.U, System.Windows.Forms.Keys.X
				'do nothing
			Case 97, 98, 99, 102, 104, 109, 110, 111, 112, 114, 115, 117, 120 'a, b, c, f, h, m, n, o, p, r, s, u, x
				KeyAscii = KeyAscii - 32
			Case Else
				Beep()
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
End Class
