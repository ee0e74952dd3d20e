<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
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
	Public WithEvents dgvDefaults As System.Windows.Forms.DataGridView
	Public WithEvents colKey As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents cmdOkay As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.dgvDefaults = New System.Windows.Forms.DataGridView
		Me.colKey = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.cmdOkay = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		CType(Me.dgvDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'dgvDefaults
		'
		Me.dgvDefaults.AllowUserToAddRows = False
		Me.dgvDefaults.AllowUserToDeleteRows = False
		Me.dgvDefaults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dgvDefaults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colKey, Me.colValue})
		Me.dgvDefaults.Location = New System.Drawing.Point(12, 12)
		Me.dgvDefaults.Name = "dgvDefaults"
		Me.dgvDefaults.RowHeadersVisible = False
		Me.dgvDefaults.Size = New System.Drawing.Size(520, 560)
		Me.dgvDefaults.TabIndex = 0
		'
		'colKey
		'
		Me.colKey.HeaderText = "Setting"
		Me.colKey.Name = "colKey"
		Me.colKey.ReadOnly = True
		Me.colKey.Width = 180
		'
		'colValue
		'
		Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.colValue.HeaderText = "Value"
		Me.colValue.Name = "colValue"
		'
		'cmdOkay
		'
		Me.cmdOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdOkay.Location = New System.Drawing.Point(140, 584)
		Me.cmdOkay.Name = "cmdOkay"
		Me.cmdOkay.Size = New System.Drawing.Size(81, 28)
		Me.cmdOkay.TabIndex = 1
		Me.cmdOkay.Text = "Okay"
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.Location = New System.Drawing.Point(320, 584)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(81, 28)
		Me.btnCancel.TabIndex = 2
		Me.btnCancel.Text = "Cancel"
		'
		'frmSetup
		'
		Me.AcceptButton = Me.cmdOkay
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(544, 624)
		Me.ControlBox = False
		Me.Controls.Add(Me.dgvDefaults)
		Me.Controls.Add(Me.cmdOkay)
		Me.Controls.Add(Me.btnCancel)
		Me.MinimizeBox = False
		Me.Name = "frmSetup"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Change Program Defaults"
		CType(Me.dgvDefaults, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
