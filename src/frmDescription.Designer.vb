Partial Class frmDescription
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents cmdPhoto_6 As System.Windows.Forms.Button
    Public WithEvents cmdGoogleView As System.Windows.Forms.Button
    Public WithEvents cmdPhotoList As System.Windows.Forms.Button
    Public WithEvents cmdPrevSSN As System.Windows.Forms.Button
    Public WithEvents cmdNextSSN As System.Windows.Forms.Button
    Public WithEvents cmdPhoto_1 As System.Windows.Forms.Button
    Public WithEvents cmdPhoto_2 As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdView As System.Windows.Forms.Button
    Public WithEvents cmdPhoto_3 As System.Windows.Forms.Button
    Public WithEvents cboSSN As System.Windows.Forms.ComboBox
    Public WithEvents cmdDsdata As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdGetFromWeb As System.Windows.Forms.Button
    Public WithEvents cmdPos As System.Windows.Forms.Button
    Public WithEvents txtOldPID As System.Windows.Forms.TextBox
    Public WithEvents txtRstDesig As System.Windows.Forms.TextBox
    Public WithEvents lblRstPID As System.Windows.Forms.Label
    Public WithEvents lblDesignation As System.Windows.Forms.Label
    Public WithEvents fraReset As System.Windows.Forms.GroupBox
    Public WithEvents chkLoad As System.Windows.Forms.CheckBox
    Public WithEvents txt4chid As System.Windows.Forms.TextBox
    Public WithEvents cboApp As System.Windows.Forms.ComboBox
    Public WithEvents cboCounty As System.Windows.Forms.ComboBox
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents cboCountry As System.Windows.Forms.ComboBox
    Public WithEvents txtQuad As System.Windows.Forms.TextBox
    Public WithEvents cboSatellite As System.Windows.Forms.ComboBox
    Public WithEvents lbl4chid As System.Windows.Forms.Label
    Public WithEvents lblQuad As System.Windows.Forms.Label
    Public WithEvents lblApp As System.Windows.Forms.Label
    Public WithEvents lblSatellite As System.Windows.Forms.Label
    Public WithEvents lblState As System.Windows.Forms.Label
    Public WithEvents lblCounty As System.Windows.Forms.Label
    Public WithEvents lblCountry As System.Windows.Forms.Label
    Public WithEvents fraLocal As System.Windows.Forms.Panel
    Public WithEvents cboCondition As System.Windows.Forms.ComboBox
    Public WithEvents cboRecAgcy As System.Windows.Forms.ComboBox
    Public WithEvents cboRcvrAgcyGrp As System.Windows.Forms.ComboBox
    Public WithEvents txtDateRec As System.Windows.Forms.TextBox
#End Region 
End Class
