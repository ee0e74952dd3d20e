Partial Friend Class frmPosition
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents fraEllipsoid As System.Windows.Forms.GroupBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents txtGravSigma As System.Windows.Forms.TextBox
	Public WithEvents txtDynHt As System.Windows.Forms.TextBox
	Public WithEvents txtGravity As System.Windows.Forms.TextBox
	Public WithEvents txtVObsDt As System.Windows.Forms.TextBox
	Public WithEvents cboVTech As System.Windows.Forms.ComboBox
	Public WithEvents cboVClass As System.Windows.Forms.ComboBox
	Public WithEvents cboVOrder As System.Windows.Forms.ComboBox
	Public WithEvents cboVDatum As System.Windows.Forms.ComboBox
	Public WithEvents cboVSource As System.Windows.Forms.ComboBox
	Public WithEvents txtVAdjDt As System.Windows.Forms.TextBox
	Public WithEvents txtVEpoch As System.Windows.Forms.TextBox
	Public WithEvents txtOrthoHt As System.Windows.Forms.TextBox
	Public WithEvents lblGravSigma As System.Windows.Forms.Label
	Public WithEvents lblDynHt As System.Windows.Forms.Label
	Public WithEvents lblGravity As System.Windows.Forms.Label
	Public WithEvents lblVDt As System.Windows.Forms.Label
	Public WithEvents lblVEpoch As System.Windows.Forms.Label
	Public WithEvents lblVOrder As System.Windows.Forms.Label
	Public WithEvents lblVClass As System.Windows.Forms.Label
	Public WithEvents lblVTech As System.Windows.Forms.Label
	Public WithEvents lblVAdjDt As System.Windows.Forms.Label
	Public WithEvents lblOHSource As System.Windows.Forms.Label
	Public WithEvents lblVDatum As System.Windows.Forms.Label
	Public WithEvents lblOrthoHt As System.Windows.Forms.Label
	Public WithEvents fraVert As System.Windows.Forms.GroupBox
	Public WithEvents txtLatitude As System.Windows.Forms.TextBox
	Public WithEvents cboHClass As System.Windows.Forms.ComboBox
	Public WithEvents cboHTech As System.Windows.Forms.ComboBox
	Public WithEvents cboHOrder As System.Windows.Forms.ComboBox
	Public WithEvents cboHDatum As System.Windows.Forms.ComboBox
	Public WithEvents cboHSource As System.Windows.Forms.ComboBox
	Public WithEvents txtHemi2 As System.Windows.Forms.TextBox
	Public WithEvents txtHemi1 As System.Windows.Forms.TextBox
	Public WithEvents txtHAdjDt As System.Windows.Forms.TextBox
	Public WithEvents txtHEpoch As System.Windows.Forms.TextBox
	Public WithEvents txtLongitude As System.Windows.Forms.TextBox
	Public WithEvents lblHClass As System.Windows.Forms.Label
	Public WithEvents lblHTech As System.Windows.Forms.Label
	Public WithEvents lblHOrder As System.Windows.Forms.Label
	Public WithEvents lblAdjDate As System.Windows.Forms.Label
	Public WithEvents lblHEpoc As System.Windows.Forms.Label
	Public WithEvents lblHSource As System.Windows.Forms.Label
#End Region
End Class
