Partial Friend Class frmPosition
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents lblHDatum As System.Windows.Forms.Label
	Public WithEvents lblLat As System.Windows.Forms.Label
	Public WithEvents lblLong As System.Windows.Forms.Label
	Public WithEvents fraHoriz As System.Windows.Forms.GroupBox
#End Region 
End Class
