' Declares the designer half of a Windows Forms dialog: its controls as WithEvents fields, so
' Handles clauses can bind their events, plus state fields for the dialog's logic. The constructor
' builds the controls through InitializeComponent, and Dispose releases the components container
' before the base form disposes itself.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgPicData
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ToolTip1 lacks WithEvents, so no Handles clause can bind to it; DTPicker1 and cboTools are
    ''' Friend, unlike the Public controls.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cboSetClass As System.Windows.Forms.ComboBox
    Public WithEvents cmdGoogleViewNeighbors As System.Windows.Forms.Button
    Public WithEvents cmdNeighbors As System.Windows.Forms.Button
    Public WithEvents fraNeighbors As System.Windows.Forms.GroupBox
    Public WithEvents txtStamping As System.Windows.Forms.TextBox
    Public WithEvents txtUID As System.Windows.Forms.TextBox
    Public WithEvents cboAgcyInsc As System.Windows.Forms.ComboBox
    Public WithEvents cboSurfType As System.Windows.Forms.ComboBox
    Public WithEvents txtState As System.Windows.Forms.TextBox
    Public WithEvents txtCounty As System.Windows.Forms.TextBox
    Public WithEvents txtLon As System.Windows.Forms.TextBox
    Public WithEvents txtCond As System.Windows.Forms.TextBox
    Public WithEvents txtRecDt As System.Windows.Forms.TextBox
    Public WithEvents txtRecBy As System.Windows.Forms.TextBox
    Public WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents DTPicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboTools As System.Windows.Forms.ComboBox

    Dim blnOkay As Boolean 'Did the user press the OK button or the Cancel?
    Public DateMethod As Short
    Dim strLastPID As String
    ''' <summary>
    ''' Unbounded arrays stay Nothing until assigned or ReDim'd, so indexing them first throws.
    ''' </summary>
    Dim arrDSht() As String
    Public blnExif As Boolean ' Did user request to extract EXIF data
    Public blnShowPhrase As Boolean
    Public arrGeoPhotos() As String
    Public arrIDBData() As String
    Dim intDbRecIndex As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so managed components are released
        ' only then.
        If Disposing Then
            ' components can be Nothing when no container was created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, releasing the form's own resources.
        MyBase.Dispose(Disposing)
    End Sub

End Class
