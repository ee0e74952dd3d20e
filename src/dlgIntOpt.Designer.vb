<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIntOpt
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
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkHeading As System.Windows.Forms.CheckBox
    Public WithEvents chkPosition As System.Windows.Forms.CheckBox
    Public WithEvents chkElevation As System.Windows.Forms.CheckBox
    Public WithEvents chkText As System.Windows.Forms.CheckBox
    Public WithEvents cmdOkay As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkHeading = New System.Windows.Forms.CheckBox()
        Me.chkPosition = New System.Windows.Forms.CheckBox()
        Me.chkElevation = New System.Windows.Forms.CheckBox()
        Me.chkText = New System.Windows.Forms.CheckBox()
        Me.cmdOkay = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkHeading
        '
        Me.chkHeading.Checked = True
        Me.chkHeading.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeading.Location = New System.Drawing.Point(24, 16)
        Me.chkHeading.Name = "chkHeading"
        Me.chkHeading.Size = New System.Drawing.Size(160, 22)
        Me.chkHeading.TabIndex = 0
        Me.chkHeading.Text = "&Heading"
        '
        'chkPosition
        '
        Me.chkPosition.Checked = True
        Me.chkPosition.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPosition.Location = New System.Drawing.Point(24, 42)
        Me.chkPosition.Name = "chkPosition"
        Me.chkPosition.Size = New System.Drawing.Size(160, 22)
        Me.chkPosition.TabIndex = 1
        Me.chkPosition.Text = "&Position"
        '
        'chkElevation
        '
        Me.chkElevation.Checked = True
        Me.chkElevation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkElevation.Location = New System.Drawing.Point(24, 68)
        Me.chkElevation.Name = "chkElevation"
        Me.chkElevation.Size = New System.Drawing.Size(160, 22)
        Me.chkElevation.TabIndex = 2
        Me.chkElevation.Text = "&Elevation"
        '
        'chkText
        '
        Me.chkText.Checked = True
        Me.chkText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkText.Location = New System.Drawing.Point(24, 94)
        Me.chkText.Name = "chkText"
        Me.chkText.Size = New System.Drawing.Size(160, 22)
        Me.chkText.TabIndex = 3
        Me.chkText.Text = "&Text"
        '
        'cmdOkay
        '
        Me.cmdOkay.Location = New System.Drawing.Point(16, 130)
        Me.cmdOkay.Name = "cmdOkay"
        Me.cmdOkay.Size = New System.Drawing.Size(80, 26)
        Me.cmdOkay.TabIndex = 4
        Me.cmdOkay.Text = "&Ok"
        Me.cmdOkay.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(112, 130)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'dlgIntOpt
        '
        Me.AcceptButton = Me.cmdOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(208, 168)
        Me.Controls.Add(Me.chkHeading)
        Me.Controls.Add(Me.chkPosition)
        Me.Controls.Add(Me.chkElevation)
        Me.Controls.Add(Me.chkText)
        Me.Controls.Add(Me.cmdOkay)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgIntOpt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Options"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
