Partial Class frmDescription
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents txtRecCOP As System.Windows.Forms.TextBox
    Public WithEvents lblAgency As System.Windows.Forms.Label
    Public WithEvents lblDatRec As System.Windows.Forms.Label
    Public WithEvents lblCop As System.Windows.Forms.Label
    Public WithEvents lblCondition As System.Windows.Forms.Label
    Public WithEvents fraRecovery As System.Windows.Forms.GroupBox
    Public WithEvents cboMonAgcy As System.Windows.Forms.ComboBox
    Public WithEvents cboMonAgcyGrp As System.Windows.Forms.ComboBox
    Public WithEvents txtSetCOP As System.Windows.Forms.TextBox
    Public WithEvents txtDateSet As System.Windows.Forms.TextBox
    Public WithEvents lblSetCOP As System.Windows.Forms.Label
    Public WithEvents lblDateSet As System.Windows.Forms.Label
    Public WithEvents lblMonAgcy As System.Windows.Forms.Label
    Public WithEvents FraMon As System.Windows.Forms.GroupBox
    Public WithEvents cmdCarry As System.Windows.Forms.Button
    Public WithEvents cboRecCode As System.Windows.Forms.ComboBox
    Public WithEvents cboDRCode As System.Windows.Forms.ComboBox
    Public WithEvents cboSleeveUnits As System.Windows.Forms.ComboBox
    Public WithEvents txtSleve As System.Windows.Forms.TextBox
    Public WithEvents txtDepth As System.Windows.Forms.TextBox
    Public WithEvents cboDepthUnits As System.Windows.Forms.ComboBox
    Public WithEvents lblSleeve As System.Windows.Forms.Label
    Public WithEvents lblDepth As System.Windows.Forms.Label
    Public WithEvents fraRodPipe As System.Windows.Forms.GroupBox
    Public WithEvents cboAgcyInsc As System.Windows.Forms.ComboBox
    Public WithEvents cboLogoGroup As System.Windows.Forms.ComboBox
    Public WithEvents cboSurfSet As System.Windows.Forms.ComboBox
    Public WithEvents cboStabOver As System.Windows.Forms.ComboBox
    Public WithEvents cboSurfMag As System.Windows.Forms.ComboBox
    Public WithEvents cboSurfType As System.Windows.Forms.ComboBox
    Public WithEvents cboSurfCat As System.Windows.Forms.ComboBox
    Public WithEvents cboFPRCode As System.Windows.Forms.ComboBox
    Public WithEvents cboFPRUnits As System.Windows.Forms.ComboBox
    Public WithEvents txtFPRHt As System.Windows.Forms.TextBox
#End Region
End Class
