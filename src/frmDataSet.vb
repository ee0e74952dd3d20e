Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' "Project Data": edits the project header, record 1 (SSN 0) of DesFile. The header lives in
''' fixed columns of Desc.DescriptiveText (1-based) plus a few record fields:
'''   1-8 start date, 9-16 completion date, 17-24 first GPS/leveling obs. date, 25-27 COP initials,
'''   35-37 horizontal datum, 38-45 epoch (kept as found), 46-49 ellipsoid code, 50-51 job code,
'''   52 agency group, 53-58 agency symbol, 59-138 agency name, 139 accuracy type,
'''   140-209 project title, 211-280 comment, further comment lines at 281(70) 351(69) 421(70)
'''   492(70) 562(70) 632(69) 702(69), 1191 max-lat hemisphere, 1192-1197 max lat DDMMSS,
'''   1204 max-lon hemisphere, 1205-1211 max lon DDDMMSS, 1212-1229 COP name;
'''   Desc.Hemi1/Latitude = min lat, Desc.Hemi2/Longitude = min lon, Desc.State, Desc.HOrder,
'''   Desc.HClass, Desc.HDat = datum.
''' </summary>
Friend Class frmDataSet
    Inherits System.Windows.Forms.Form

    ' Parallel to the cboEllipsoid items: header code, semi-major axis (m), reciprocal flattening.
    Private ReadOnly EllCode() As String = {"GR80", "WG84", "CL66"}
    Private ReadOnly EllA() As Double = {6378137.0, 6378137.0, 6378206.4}
    Private ReadOnly EllRF() As Double = {298.257222101, 298.257223563, 294.978698214}

    ' Start column and width of the comment lines kept in txtLine (the columns the exports read).
    Private ReadOnly LineCol() As Integer = {281, 351, 421, 492, 562, 632, 702}
    Private ReadOnly LineLen() As Integer = {70, 69, 70, 70, 70, 69, 69}

    ' Agency symbol -> group letter and name, from Contrib.dat.
    Private Agencies As New Dictionary(Of String, String())

    ''' <summary>Loads the controls and gblProjTitle, gblState, gblProjStartDt, gblProjCompDt from
    ''' the header record of DesFile ("des"); Desc is left as it was.</summary>
    Public Sub SetUpForm(ByVal Mode As String)
        Dim st As Short
        Dim t As String
        Dim i As Integer
        Dim Keep As DescRecord = Desc

        txtEmail.Text = GetSetting(My.Application.Info.Title, "Settings", "Email", "")
        txtPhotoDir.Text = gblPhotoDir
        If Mode <> "des" Or DesFile = "" Then Exit Sub
        If Not File.Exists(DesFile) Then Exit Sub
        ReadRecord(DesFile, st, 0)
        If st = 0 Then
            t = Fmt3(Replace(Desc.DescriptiveText, Chr(0), " "), 4900)
            txtDtStart.Text = Trim(Mid(t, 1, 8))
            txtDtComp.Text = Trim(Mid(t, 9, 8))
            txtGPSStart.Text = Trim(Mid(t, 17, 8))
            txtCOPInit.Text = Trim(Mid(t, 25, 3))
            cboHDatum.Text = Trim(RemNull(Desc.HDat))
            i = Array.IndexOf(EllCode, Trim(Mid(t, 46, 4)))
            cboEllipsoid.SelectedIndex = i
            If i < 0 Then cboEllipsoid.Text = Trim(Mid(t, 46, 4))
            txtJobCode.Text = Trim(Mid(t, 50, 2))
            cboAgcyGrp.Text = Trim(Mid(t, 52, 1))
            cboAgency.Text = Trim(Mid(t, 53, 6))
            txtAgcyName.Text = Trim(Mid(t, 59, 80))
            cboAccType.Text = Trim(Mid(t, 139, 1))
            txtProjTitle.Text = Trim(Mid(t, 140, 70))
            txtComment.Text = Trim(Mid(t, 211, 70))
            Dim Lines(UBound(LineCol)) As String
            For i = 0 To UBound(LineCol)
                Lines(i) = RTrim(Mid(t, LineCol(i), LineLen(i)))
            Next
            txtLine.Text = Join(Lines, vbCrLf).TrimEnd(ControlChars.Cr, ControlChars.Lf)
            txtMaxLat.Text = Trim(Mid(t, 1191, 1)) & Trim(Mid(t, 1192, 6))
            txtMaxLon.Text = Trim(Mid(t, 1204, 1)) & Trim(Mid(t, 1205, 7))
            txtCOPName.Text = Trim(Mid(t, 1212, 18))
            txtMinLat.Text = Trim(RemNull(Desc.Hemi1)) & Trim(RemNull(Desc.Latitude))
            txtMinLon.Text = Trim(RemNull(Desc.Hemi2)) & Trim(RemNull(Desc.Longitude))
            cboState.Text = Trim(RemNull(Desc.State))
            cboHOrder.Text = Trim(RemNull(Desc.HOrder))
            cboHClass.Text = Trim(RemNull(Desc.HClass))
            gblProjTitle = txtProjTitle.Text
            gblState = cboState.Text
            gblProjStartDt = txtDtStart.Text
            gblProjCompDt = txtDtComp.Text
        End If
        Desc = Keep
    End Sub

    ''' <summary>Empties every text box and combo box text of the form.</summary>
    Public Sub Clearform()
        ClearAform(Me, False, False)
        txtPhotoDir.Text = gblPhotoDir
    End Sub

    ''' <summary>Lets the user pick the photo folder: sets gblPhotoDir (with a trailing "\"), the
    ''' "LastPhotoDir" setting and txtPhotoDir. ErrMsg is "" on success.</summary>
    Public Sub GetPhotoDirectory(ByRef ErrMsg As String)
        ErrMsg = ""
        Using FBD As New FolderBrowserDialog
            FBD.Description = "Select Photo Directory:"
            If Trim(RemNull(gblPhotoDir)) <> "" AndAlso Directory.Exists(gblPhotoDir) Then FBD.SelectedPath = gblPhotoDir
            If FBD.ShowDialog() <> DialogResult.OK Or FBD.SelectedPath = "" Then
                ErrMsg = "No photo directory selected."
                Exit Sub
            End If
            gblPhotoDir = FBD.SelectedPath
        End Using
        If Strings.Right(gblPhotoDir, 1) <> "\" Then gblPhotoDir = gblPhotoDir & "\"
        SaveSetting(My.Application.Info.Title, "Settings", "LastPhotoDir", gblPhotoDir)
        txtPhotoDir.Text = gblPhotoDir
    End Sub

    ''' <summary>Writes the header record (record 1, SSN "0000") of DesFile from the controls,
    ''' keeping the header fields the form does not show; creates the file when it is new. Sets
    ''' the project globals and the Email setting, then Tag = "Okay" and hides.</summary>
    Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
        Dim st As Short
        Dim NewRec As Boolean
        Dim ErrMsg As String = ""
        Dim t, h, s As String
        Dim i As Integer
        Dim Lines() As String
        Dim Keep As DescRecord = Desc

        If DesFile = "" Then
            MsgBox("No description file is open.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ClearDescVariable()
        If File.Exists(DesFile) Then ReadRecord(DesFile, st, 0)
        t = Fmt3(Replace(Desc.DescriptiveText, Chr(0), " "), 4900)
        PutCol(t, 1, 8, Trim(txtDtStart.Text))
        PutCol(t, 9, 8, Trim(txtDtComp.Text))
        PutCol(t, 17, 8, Trim(txtGPSStart.Text))
        PutCol(t, 25, 3, Trim(txtCOPInit.Text))
        PutCol(t, 35, 3, Trim(cboHDatum.Text))
        i = cboEllipsoid.SelectedIndex
        PutCol(t, 46, 4, If(i >= 0, EllCode(i), Trim(cboEllipsoid.Text)))
        PutCol(t, 50, 2, Trim(txtJobCode.Text))
        PutCol(t, 52, 1, Trim(cboAgcyGrp.Text))
        PutCol(t, 53, 6, Trim(cboAgency.Text))
        PutCol(t, 59, 80, Trim(txtAgcyName.Text))
        PutCol(t, 139, 1, Trim(cboAccType.Text))
        PutCol(t, 140, 70, Trim(txtProjTitle.Text))
        PutCol(t, 211, 70, Trim(txtComment.Text))
        Lines = Split(Replace(txtLine.Text, vbCr, ""), vbLf)
        For i = 0 To UBound(LineCol)
            PutCol(t, LineCol(i), LineLen(i), If(i <= UBound(Lines), RTrim(Lines(i)), ""))
        Next
        SplitLatLon(txtMaxLat.Text, gblHemi1, h, s)
        PutCol(t, 1191, 1, h)
        PutCol(t, 1192, 6, s)
        SplitLatLon(txtMaxLon.Text, gblHemi2, h, s)
        PutCol(t, 1204, 1, h)
        PutCol(t, 1205, 7, s)
        PutCol(t, 1212, 18, Trim(txtCOPName.Text))
        Desc.DescriptiveText = t
        SplitLatLon(txtMinLat.Text, gblHemi1, Desc.Hemi1, Desc.Latitude)
        SplitLatLon(txtMinLon.Text, gblHemi2, Desc.Hemi2, Desc.Longitude)
        Desc.State = UCase(Trim(cboState.Text))
        Desc.HOrder = Trim(cboHOrder.Text)
        Desc.HClass = Trim(cboHClass.Text)
        Desc.HDat = Trim(cboHDatum.Text)
        WriteRecord(DesFile, 0, NewRec, ErrMsg)
        Desc = Keep
        If ErrMsg <> "" Then
            MsgBox(ErrMsg & vbCrLf & "Project data not saved.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        gblProjTitle = Trim(txtProjTitle.Text)
        gblState = UCase(Trim(cboState.Text))
        gblProjStartDt = Trim(txtDtStart.Text)
        gblProjCompDt = Trim(txtDtComp.Text)
        SaveSetting(My.Application.Info.Title, "Settings", "Email", Trim(txtEmail.Text))
        Me.Tag = "Okay"
        Me.Hide()
    End Sub

    ''' <summary>Puts Value, blank-padded or cut to Width, into columns Col.. of t.</summary>
    Private Sub PutCol(ByRef t As String, ByVal Col As Integer, ByVal Width As Integer, ByVal Value As String)
        Mid(t, Col, Width) = Fmt3(Value, Width)
    End Sub

    ''' <summary>Splits a limit such as "N385000", "385000N" or "385000" into its hemisphere
    ''' letter (DefHemi when none is typed) and its DMS digits; both "" when blank.</summary>
    Private Sub SplitLatLon(ByVal Text As String, ByVal DefHemi As String, ByRef Hemi As String, ByRef DMS As String)
        Dim s As String = UCase(Replace(Trim(Text), " ", ""))
        Hemi = ""
        If s <> "" AndAlso InStr("NSEW", Strings.Left(s, 1)) > 0 Then
            Hemi = Strings.Left(s, 1) : s = Mid(s, 2)
        ElseIf s <> "" AndAlso InStr("NSEW", Strings.Right(s, 1)) > 0 Then
            Hemi = Strings.Right(s, 1) : s = Strings.Left(s, Len(s) - 1)
        ElseIf s <> "" Then
            Hemi = Trim(DefHemi)
        End If
        DMS = s
    End Sub

    ''' <summary>Shows semi-major axis, reciprocal flattening and semi-minor axis of the chosen
    ''' ellipsoid (blank for one not in the list).</summary>
    Private Sub cboEllipsoid_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEllipsoid.TextChanged, cboEllipsoid.SelectedIndexChanged
        Dim i As Integer = cboEllipsoid.FindStringExact(Trim(cboEllipsoid.Text))
        If i < 0 Or i > UBound(EllCode) Then
            lblSM.Text = "" : lblFlat.Text = "" : lblSMn.Text = ""
        Else
            lblSM.Text = EllA(i).ToString("0.00")
            lblFlat.Text = EllRF(i).ToString("0.000000")
            lblSMn.Text = (EllA(i) * (1 - 1 / EllRF(i))).ToString("0.00")
        End If
    End Sub

    ''' <summary>Fills the agency group and agency lists from Contrib.dat (col 1 group, cols 2-7
    ''' symbol, then name) when the file is there.</summary>
    Private Sub frmDataSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim f As String = SupportFilePath & "Contrib.dat"
        Dim sym As String
        If Not File.Exists(f) Then Exit Sub
        For Each s As String In File.ReadAllLines(f)
            sym = Trim(Mid(s, 2, 6))
            If Len(s) > 1 And sym <> "" And Not Agencies.ContainsKey(sym) Then
                Agencies.Add(sym, New String() {Strings.Left(s, 1), Trim(Replace(Mid(s, 8), ";", " "))})
                cboAgency.Items.Add(sym)
                If Not cboAgcyGrp.Items.Contains(Strings.Left(s, 1)) Then cboAgcyGrp.Items.Add(Strings.Left(s, 1))
            End If
        Next
    End Sub

    ''' <summary>A picked agency fills its name and group.</summary>
    Private Sub cboAgency_SelectionChangeCommitted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgency.SelectionChangeCommitted
        Dim sym As String = cboAgency.SelectedItem
        If sym <> "" AndAlso Agencies.ContainsKey(sym) Then
            txtAgcyName.Text = Agencies(sym)(1)
            cboAgcyGrp.Text = Agencies(sym)(0)
        End If
    End Sub

    Private Sub cmdPhotoDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPhotoDir.Click
        Dim ErrMsg As String = ""
        GetPhotoDirectory(ErrMsg)
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Tag = ""
        Me.Hide()
    End Sub

    ''' <summary>Tag is "" each time the form is shown, so only OK gives a non-empty Tag.</summary>
    Private Sub frmDataSet_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then Me.Tag = ""
    End Sub

    ''' <summary>The X box of the modeless form hides it (Tag stays ""), so the default instance
    ''' keeps its fields for the callers that read them later.</summary>
    Private Sub frmDataSet_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If eventArgs.CloseReason = CloseReason.UserClosing And Not Me.Modal Then
            eventArgs.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
