' Declares, as public WithEvents fields of the frmDescription form, the text boxes, labels, combo
' boxes, group boxes and buttons it shows. Each field is Nothing until a control is assigned to
' it; nothing here creates, places or fills the controls.
Partial Class frmDescription
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods of this class handle these controls' events through Handles clauses.
    ''' Assigning a new control to a field moves those handlers to it and detaches them from the old
    ''' control.
    ''' </summary>
    Public WithEvents txtSetPhrase As System.Windows.Forms.TextBox
    Public WithEvents txtStamp As System.Windows.Forms.TextBox
    Public WithEvents lblFPR As System.Windows.Forms.Label
    Public WithEvents lblSurfCat As System.Windows.Forms.Label
    Public WithEvents lblslash As System.Windows.Forms.Label
    Public WithEvents lblStamp As System.Windows.Forms.Label
    Public WithEvents lblInscrAgcy As System.Windows.Forms.Label
    Public WithEvents lblStabOver As System.Windows.Forms.Label
    Public WithEvents lblSurfSet As System.Windows.Forms.Label
    Public WithEvents lblSurfMag As System.Windows.Forms.Label
    Public WithEvents lblSurfType As System.Windows.Forms.Label
    ''' <summary>
    ''' Being Public, every field here can be read or replaced from outside the form, so renaming or
    ''' removing one breaks any such reference.
    ''' </summary>
    Public WithEvents fraSurfMk As System.Windows.Forms.GroupBox
    Public WithEvents cmdTextForm As System.Windows.Forms.Button
    Public WithEvents txtAlias As System.Windows.Forms.TextBox
    Public WithEvents cboUSetCode As System.Windows.Forms.ComboBox
    Public WithEvents cboUStab As System.Windows.Forms.ComboBox
    Public WithEvents cboUMagCode As System.Windows.Forms.ComboBox
    Public WithEvents cboUMkType As System.Windows.Forms.ComboBox
    Public WithEvents txtUdgSetDate As System.Windows.Forms.TextBox
    Public WithEvents lblUdgSetDate As System.Windows.Forms.Label
    Public WithEvents lblUStabCode As System.Windows.Forms.Label
    Public WithEvents lblUsetCode As System.Windows.Forms.Label
    Public WithEvents lblUMagCode As System.Windows.Forms.Label
    Public WithEvents lblUMkType As System.Windows.Forms.Label
    Public WithEvents fraUnder As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtDesignation As System.Windows.Forms.TextBox
    Public WithEvents txtPid As System.Windows.Forms.TextBox
    Public WithEvents lblAlias As System.Windows.Forms.Label
    Public WithEvents lblRecCode As System.Windows.Forms.Label
    Public WithEvents lblDRCode As System.Windows.Forms.Label
    Public WithEvents lblSSN As System.Windows.Forms.Label
    Public WithEvents lblPid As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
End Class
