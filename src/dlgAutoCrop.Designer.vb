<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAutoCrop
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.gbMargins = New System.Windows.Forms.GroupBox()
        Me.tbBottom = New System.Windows.Forms.TextBox()
        Me.tbTop = New System.Windows.Forms.TextBox()
        Me.tbRtSide = New System.Windows.Forms.TextBox()
        Me.tbLtSide = New System.Windows.Forms.TextBox()
        Me.lblBottom = New System.Windows.Forms.Label()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.rbTen = New System.Windows.Forms.RadioButton()
        Me.rbOther = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbMargins.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(109, 224)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'gbMargins
        '
        Me.gbMargins.Controls.Add(Me.tbBottom)
        Me.gbMargins.Controls.Add(Me.tbTop)
        Me.gbMargins.Controls.Add(Me.tbRtSide)
        Me.gbMargins.Controls.Add(Me.tbLtSide)
        Me.gbMargins.Controls.Add(Me.lblBottom)
        Me.gbMargins.Controls.Add(Me.lblTop)
        Me.gbMargins.Controls.Add(Me.lblRight)
        Me.gbMargins.Controls.Add(Me.lblLeft)
        Me.gbMargins.Enabled = False
        Me.gbMargins.Location = New System.Drawing.Point(120, 40)
        Me.gbMargins.Name = "gbMargins"
        Me.gbMargins.Size = New System.Drawing.Size(200, 168)
        Me.gbMargins.TabIndex = 5
        Me.gbMargins.TabStop = False
        Me.gbMargins.Text = "Crop"
        '
        'tbBottom
        '
        Me.tbBottom.Location = New System.Drawing.Point(112, 128)
        Me.tbBottom.Name = "tbBottom"
        Me.tbBottom.Size = New System.Drawing.Size(64, 26)
        Me.tbBottom.TabIndex = 13
        '
        'tbTop
        '
        Me.tbTop.Location = New System.Drawing.Point(112, 96)
        Me.tbTop.Name = "tbTop"
        Me.tbTop.Size = New System.Drawing.Size(64, 26)
        Me.tbTop.TabIndex = 12
        '
        'tbRtSide
        '
        Me.tbRtSide.Location = New System.Drawing.Point(112, 64)
        Me.tbRtSide.Name = "tbRtSide"
        Me.tbRtSide.Size = New System.Drawing.Size(64, 26)
        Me.tbRtSide.TabIndex = 11
        '
        'tbLtSide
        '
        Me.tbLtSide.Location = New System.Drawing.Point(112, 32)
        Me.tbLtSide.Name = "tbLtSide"
        Me.tbLtSide.Size = New System.Drawing.Size(64, 26)
        Me.tbLtSide.TabIndex = 10
        '
        'lblBottom
        '
        Me.lblBottom.AutoSize = True
        Me.lblBottom.Location = New System.Drawing.Point(16, 136)
        Me.lblBottom.Name = "lblBottom"
        Me.lblBottom.Size = New System.Drawing.Size(61, 20)
        Me.lblBottom.TabIndex = 8
        Me.lblBottom.Text = "Bottom"
        '
        'lblTop
        '
        Me.lblTop.AutoSize = True
        Me.lblTop.Location = New System.Drawing.Point(16, 104)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(36, 20)
        Me.lblTop.TabIndex = 7
        Me.lblTop.Text = "Top"
        '
        'lblRight
        '
        Me.lblRight.AutoSize = True
        Me.lblRight.Location = New System.Drawing.Point(16, 72)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(83, 20)
        Me.lblRight.TabIndex = 6
        Me.lblRight.Text = "Right Side"
        '
        'lblLeft
        '
        Me.lblLeft.AutoSize = True
        Me.lblLeft.Location = New System.Drawing.Point(16, 40)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(73, 20)
        Me.lblLeft.TabIndex = 5
        Me.lblLeft.Text = "Left Side"
        '
        'rbTen
        '
        Me.rbTen.AutoSize = True
        Me.rbTen.Checked = True
        Me.rbTen.Location = New System.Drawing.Point(8, 8)
        Me.rbTen.Name = "rbTen"
        Me.rbTen.Size = New System.Drawing.Size(97, 24)
        Me.rbTen.TabIndex = 9
        Me.rbTen.TabStop = True
        Me.rbTen.Text = "1024x768"
        Me.rbTen.UseVisualStyleBackColor = True
        '
        'rbOther
        '
        Me.rbOther.AutoSize = True
        Me.rbOther.Location = New System.Drawing.Point(8, 40)
        Me.rbOther.Name = "rbOther"
        Me.rbOther.Size = New System.Drawing.Size(67, 24)
        Me.rbOther.TabIndex = 10
        Me.rbOther.Text = "Other"
        Me.rbOther.UseVisualStyleBackColor = True
        '
        'dlgAutoCrop
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(337, 279)
        Me.Controls.Add(Me.rbOther)
        Me.Controls.Add(Me.rbTen)
        Me.Controls.Add(Me.gbMargins)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAutoCrop"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auto Crop"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbMargins.ResumeLayout(False)
        Me.gbMargins.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbMargins As System.Windows.Forms.GroupBox
    Friend WithEvents tbBottom As System.Windows.Forms.TextBox
    Friend WithEvents tbTop As System.Windows.Forms.TextBox
    Friend WithEvents tbRtSide As System.Windows.Forms.TextBox
    Friend WithEvents tbLtSide As System.Windows.Forms.TextBox
    Friend WithEvents lblBottom As System.Windows.Forms.Label
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents rbTen As System.Windows.Forms.RadioButton
    Friend WithEvents rbOther As System.Windows.Forms.RadioButton

End Class
