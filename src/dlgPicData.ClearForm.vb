' Resets the picture-data dialog to a blank state. Clearform walks the form's direct child
' controls, blanking text boxes and combo boxes and restoring their default system colors. It then
' empties the combo boxes' item lists so they can be filled again. cboIDBPhotos and cboTools are
' set after the loop.
Partial Friend Class dlgPicData
    Inherits System.Windows.Forms.Form

    Public WithEvents lblSetPhrase As System.Windows.Forms.Label
    Public WithEvents txtSetPhrase As System.Windows.Forms.TextBox
    Public WithEvents lblExifLat As System.Windows.Forms.Label
    Public WithEvents lblExifLon As System.Windows.Forms.Label
    Public WithEvents lblExifAlt As System.Windows.Forms.Label
    Public WithEvents lblExifAz As System.Windows.Forms.Label
    Public WithEvents cboFPRCode As System.Windows.Forms.ComboBox
    Public WithEvents lblFPR As System.Windows.Forms.Label
    Public WithEvents txtFPRDist As System.Windows.Forms.TextBox
    Public WithEvents cboFPRUnits As System.Windows.Forms.ComboBox
    Public WithEvents cmdViewPhotos As System.Windows.Forms.Button
    Public WithEvents cboIDBPhotos As System.Windows.Forms.ComboBox 'IDB Photo
    Public WithEvents lblIDBPhoto As System.Windows.Forms.Label
    Public WithEvents txtLat As System.Windows.Forms.TextBox
    Public WithEvents optPhotoNum4 As System.Windows.Forms.RadioButton
    Public WithEvents lblCamMake As Label
    Public WithEvents lblCamModel As Label
    Public WithEvents lblSatsUsed As Label
    Public WithEvents cboRecAgcy As ComboBox
    Public WithEvents lblRecAgcy As Label
    Public WithEvents lblContrib As Label

    Public Sub Clearform()

        Dim ctrl As Control
        ' Only direct children of the form are enumerated, so a text box or combo box inside a
        ' panel or group box keeps its contents and colors.
        For Each ctrl In Me.Controls()
            If TypeOf ctrl Is TextBox Or TypeOf ctrl Is ComboBox Then
                ctrl.Visible = True
                ' These two combo boxes skip the reset here; both are set explicitly after the
                ' loop.
                If ctrl.Name <> "cboIDBPhotos" And ctrl.Name <> "cboTools" Then
                    ctrl.Text = ""
                    ' FromOle values with the high bit set map to system colors (window background
                    ' and window text), replacing any custom coloring.
                    ctrl.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                    ctrl.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                End If
                ctrl.Visible = True
            End If
        Next ctrl

        Me.cboFPRCode.Items.Clear() 'Clear Item List before Populating New List
        Me.cboSurfType.Items.Clear() 'Clear Item list before populating new list
        Me.cboSetClass.Items.Clear()
        Me.cboIDBPhotos.Items.Clear()
        Me.cboIDBPhotos.Text = ""
        Me.cboAgcyInsc.Items.Clear()
        Me.cboFPRCode.Items.Clear()
        Me.cboFPRUnits.Items.Clear()
        Me.cboDirection.Items.Clear()
        Me.cboTools.Items.Clear()
        Me.cboSetClass.Text = ""
        ' The loop skipped cboTools, so it gets a caption rather than being left blank.
        Me.cboTools.Text = "----TOOLS----"
    End Sub

End Class
