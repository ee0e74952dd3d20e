<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRepData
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
    Public WithEvents cboChgFrom As System.Windows.Forms.ComboBox
    Public WithEvents cboChangeTo As System.Windows.Forms.ComboBox
    Public WithEvents cboDataTypes As System.Windows.Forms.ComboBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents lblChangeFrom As System.Windows.Forms.Label
    Public WithEvents lblData As System.Windows.Forms.Label
    Public WithEvents lblFind As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRepData))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboChgFrom = New System.Windows.Forms.ComboBox()
        Me.cboChangeTo = New System.Windows.Forms.ComboBox()
        Me.cboDataTypes = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.lblChangeFrom = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboChgFrom
        '
        Me.cboChgFrom.BackColor = System.Drawing.SystemColors.Window
        Me.cboChgFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboChgFrom.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboChgFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboChgFrom.Location = New System.Drawing.Point(8, 104)
        Me.cboChgFrom.Name = "cboChgFrom"
        Me.cboChgFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboChgFrom.Size = New System.Drawing.Size(345, 24)
        Me.cboChgFrom.TabIndex = 7
        Me.cboChgFrom.Text = "*"
        '
        'cboChangeTo
        '
        Me.cboChangeTo.BackColor = System.Drawing.SystemColors.Window
        Me.cboChangeTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboChangeTo.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboChangeTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboChangeTo.Location = New System.Drawing.Point(8, 184)
        Me.cboChangeTo.Name = "cboChangeTo"
        Me.cboChangeTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboChangeTo.Size = New System.Drawing.Size(345, 24)
        Me.cboChangeTo.TabIndex = 5
        '
        'cboDataTypes
        '
        Me.cboDataTypes.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataTypes.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataTypes.Location = New System.Drawing.Point(8, 32)
        Me.cboDataTypes.Name = "cboDataTypes"
        Me.cboDataTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataTypes.Size = New System.Drawing.Size(345, 24)
        Me.cboDataTypes.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(224, 232)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(72, 232)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'lblChangeFrom
        '
        Me.lblChangeFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblChangeFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChangeFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangeFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblChangeFrom.Location = New System.Drawing.Point(8, 76)
        Me.lblChangeFrom.Name = "lblChangeFrom"
        Me.lblChangeFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblChangeFrom.Size = New System.Drawing.Size(129, 25)
        Me.lblChangeFrom.TabIndex = 6
        Me.lblChangeFrom.Text = "Change From:"
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(8, 160)
        Me.lblData.Name = "lblData"
        Me.lblData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblData.Size = New System.Drawing.Size(137, 25)
        Me.lblData.TabIndex = 4
        Me.lblData.Text = "Change To:"
        '
        'lblFind
        '
        Me.lblFind.BackColor = System.Drawing.SystemColors.Control
        Me.lblFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFind.Location = New System.Drawing.Point(8, 8)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFind.Size = New System.Drawing.Size(137, 25)
        Me.lblFind.TabIndex = 3
        Me.lblFind.Text = "DataType:"
        '
        'dlgRepData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(377, 272)
        Me.Controls.Add(Me.cboChgFrom)
        Me.Controls.Add(Me.cboChangeTo)
        Me.Controls.Add(Me.cboDataTypes)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.lblChangeFrom)
        Me.Controls.Add(Me.lblData)
        Me.Controls.Add(Me.lblFind)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRepData"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Replace Data"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
