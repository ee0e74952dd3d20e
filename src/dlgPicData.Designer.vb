Partial Class dlgPicData
    Inherits System.Windows.Forms.Form

    Public WithEvents cboDirection As System.Windows.Forms.ComboBox
    Public WithEvents optPhotoNum3 As System.Windows.Forms.RadioButton
    Public WithEvents optPhotoNum2 As System.Windows.Forms.RadioButton
    Public WithEvents optPhotoNum1 As System.Windows.Forms.RadioButton
    Public WithEvents fraPhotoType As System.Windows.Forms.GroupBox
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents txtDesignation As System.Windows.Forms.TextBox
    Public WithEvents txtPid As System.Windows.Forms.TextBox
    Public WithEvents lblSetClass As System.Windows.Forms.Label
    Public WithEvents lblMethod As System.Windows.Forms.Label
    Public WithEvents lblStamp As System.Windows.Forms.Label
    Public WithEvents lblUID As System.Windows.Forms.Label
    Public WithEvents lbLogo As System.Windows.Forms.Label
    Public WithEvents lblMkType As System.Windows.Forms.Label
    Public WithEvents lblCond As System.Windows.Forms.Label
    Public WithEvents lblRecDt As System.Windows.Forms.Label
    Public WithEvents lblRecBy As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents lblFileName As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    Public WithEvents lblDirection As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents lblPid As System.Windows.Forms.Label
End Class
