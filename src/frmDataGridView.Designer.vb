<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataGridView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataGridView))
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.colDelHD = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ColViewHD = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colHD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDelIDB = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ColVIDB = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colIDB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnOkay = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDelHD, Me.ColViewHD, Me.colHD, Me.colDelIDB, Me.ColVIDB, Me.colIDB, Me.colDup})
        Me.DGV.GridColor = System.Drawing.SystemColors.ControlDarkDark
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Margin = New System.Windows.Forms.Padding(4)
        Me.DGV.Name = "DGV"
        Me.DGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DGV.Size = New System.Drawing.Size(920, 437)
        Me.DGV.TabIndex = 0
        '
        'colDelHD
        '
        Me.colDelHD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDelHD.HeaderText = "X"
        Me.colDelHD.MinimumWidth = 20
        Me.colDelHD.Name = "colDelHD"
        Me.colDelHD.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDelHD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDelHD.Width = 20
        '
        'ColViewHD
        '
        Me.ColViewHD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ColViewHD.HeaderText = ""
        Me.ColViewHD.Image = CType(resources.GetObject("ColViewHD.Image"), System.Drawing.Image)
        Me.ColViewHD.MinimumWidth = 20
        Me.ColViewHD.Name = "ColViewHD"
        Me.ColViewHD.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColViewHD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColViewHD.Width = 20
        '
        'colHD
        '
        Me.colHD.HeaderText = "Photos on Hard Drive"
        Me.colHD.MinimumWidth = 250
        Me.colHD.Name = "colHD"
        '
        'colDelIDB
        '
        Me.colDelIDB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDelIDB.HeaderText = "X"
        Me.colDelIDB.MinimumWidth = 20
        Me.colDelIDB.Name = "colDelIDB"
        Me.colDelIDB.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDelIDB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDelIDB.Width = 20
        '
        'ColVIDB
        '
        Me.ColVIDB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ColVIDB.HeaderText = ""
        Me.ColVIDB.Image = CType(resources.GetObject("ColVIDB.Image"), System.Drawing.Image)
        Me.ColVIDB.MinimumWidth = 20
        Me.ColVIDB.Name = "ColVIDB"
        Me.ColVIDB.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColVIDB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColVIDB.Width = 20
        '
        'colIDB
        '
        Me.colIDB.HeaderText = "Photos on Web Server"
        Me.colIDB.MinimumWidth = 250
        Me.colIDB.Name = "colIDB"
        '
        'colDup
        '
        Me.colDup.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDup.HeaderText = "*"
        Me.colDup.MinimumWidth = 40
        Me.colDup.Name = "colDup"
        Me.colDup.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDup.Width = 40
        '
        'btnOkay
        '
        Me.btnOkay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkay.AutoSize = True
        Me.btnOkay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOkay.Location = New System.Drawing.Point(312, 450)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(50, 26)
        Me.btnOkay.TabIndex = 1
        Me.btnOkay.Text = "Okay"
        Me.btnOkay.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AutoSize = True
        Me.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCancel.Location = New System.Drawing.Point(745, 450)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.AutoSize = True
        Me.btnSelect.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSelect.Location = New System.Drawing.Point(506, 450)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(74, 26)
        Me.btnSelect.TabIndex = 3
        Me.btnSelect.Text = "Select All"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'frmDataGridView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(921, 484)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.DGV)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmDataGridView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Photos on Hard Drive and in NGS IDB"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGV As DataGridView
    Friend WithEvents btnOkay As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents colDelHD As DataGridViewCheckBoxColumn
    Friend WithEvents ColViewHD As DataGridViewImageColumn
    Friend WithEvents colHD As DataGridViewTextBoxColumn
    Friend WithEvents colDelIDB As DataGridViewCheckBoxColumn
    Friend WithEvents ColVIDB As DataGridViewImageColumn
    Friend WithEvents colIDB As DataGridViewTextBoxColumn
    Friend WithEvents colDup As DataGridViewTextBoxColumn
    Friend WithEvents btnSelect As Button
End Class
