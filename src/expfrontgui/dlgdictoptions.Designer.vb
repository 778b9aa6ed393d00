<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgDictOptions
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.chkEXPXForce = New System.Windows.Forms.CheckBox()
        Me.txtEXPXForce = New System.Windows.Forms.TextBox()
        Me.chkEXPXSupress = New System.Windows.Forms.CheckBox()
        Me.txtEXPXSupress = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkGenRose = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.optWriteAll = New System.Windows.Forms.RadioButton()
        Me.optWriteNone = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkForceRose = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(288, 242)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'btnDefaults
        '
        Me.btnDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDefaults.AutoSize = True
        Me.btnDefaults.Location = New System.Drawing.Point(12, 245)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(78, 23)
        Me.btnDefaults.TabIndex = 3
        Me.btnDefaults.Text = "Use Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'chkEXPXForce
        '
        Me.chkEXPXForce.AutoSize = True
        Me.chkEXPXForce.Location = New System.Drawing.Point(23, 75)
        Me.chkEXPXForce.Name = "chkEXPXForce"
        Me.chkEXPXForce.Size = New System.Drawing.Size(53, 17)
        Me.chkEXPXForce.TabIndex = 4
        Me.chkEXPXForce.Text = "Force"
        Me.ToolTip1.SetToolTip(Me.chkEXPXForce, "Do not write any schemas except the ones listed here")
        Me.chkEXPXForce.UseVisualStyleBackColor = True
        '
        'txtEXPXForce
        '
        Me.txtEXPXForce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEXPXForce.Location = New System.Drawing.Point(88, 75)
        Me.txtEXPXForce.Name = "txtEXPXForce"
        Me.txtEXPXForce.Size = New System.Drawing.Size(325, 20)
        Me.txtEXPXForce.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtEXPXForce, "List of schema names to write as EXPX files")
        '
        'chkEXPXSupress
        '
        Me.chkEXPXSupress.AutoSize = True
        Me.chkEXPXSupress.Location = New System.Drawing.Point(23, 26)
        Me.chkEXPXSupress.Name = "chkEXPXSupress"
        Me.chkEXPXSupress.Size = New System.Drawing.Size(59, 17)
        Me.chkEXPXSupress.TabIndex = 1
        Me.chkEXPXSupress.Text = "Except"
        Me.ToolTip1.SetToolTip(Me.chkEXPXSupress, "Write all schemas except the ones listed here")
        Me.chkEXPXSupress.UseVisualStyleBackColor = True
        '
        'txtEXPXSupress
        '
        Me.txtEXPXSupress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEXPXSupress.Location = New System.Drawing.Point(88, 26)
        Me.txtEXPXSupress.Name = "txtEXPXSupress"
        Me.txtEXPXSupress.Size = New System.Drawing.Size(325, 20)
        Me.txtEXPXSupress.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtEXPXSupress, "List of schema names that should not be written as EXPX files")
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.chkForceRose)
        Me.GroupBox1.Controls.Add(Me.chkGenRose)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 151)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 66)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data dictionary (*.rose)"
        '
        'chkGenRose
        '
        Me.chkGenRose.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkGenRose.AutoSize = True
        Me.chkGenRose.Location = New System.Drawing.Point(6, 19)
        Me.chkGenRose.Name = "chkGenRose"
        Me.chkGenRose.Size = New System.Drawing.Size(156, 17)
        Me.chkGenRose.TabIndex = 0
        Me.chkGenRose.Text = "Write ROSE data dictionary"
        Me.ToolTip1.SetToolTip(Me.chkGenRose, "Write a ST-Developer runtime support file for applications")
        Me.chkGenRose.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.optWriteAll, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkEXPXSupress, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkEXPXForce, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtEXPXSupress, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtEXPXForce, 2, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.optWriteNone, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(416, 98)
        Me.TableLayoutPanel3.TabIndex = 13
        '
        'optWriteAll
        '
        Me.optWriteAll.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.optWriteAll, 3)
        Me.optWriteAll.Location = New System.Drawing.Point(3, 3)
        Me.optWriteAll.Name = "optWriteAll"
        Me.optWriteAll.Size = New System.Drawing.Size(108, 17)
        Me.optWriteAll.TabIndex = 0
        Me.optWriteAll.TabStop = True
        Me.optWriteAll.Text = "Write all schemas"
        Me.optWriteAll.UseVisualStyleBackColor = True
        '
        'optWriteNone
        '
        Me.optWriteNone.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.optWriteNone, 3)
        Me.optWriteNone.Location = New System.Drawing.Point(3, 52)
        Me.optWriteNone.Name = "optWriteNone"
        Me.optWriteNone.Size = New System.Drawing.Size(110, 17)
        Me.optWriteNone.TabIndex = 3
        Me.optWriteNone.TabStop = True
        Me.optWriteNone.Text = "Write no schemas"
        Me.optWriteNone.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(422, 117)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Precompiled schemas (*_EXPX.rose)"
        '
        'chkForceRose
        '
        Me.chkForceRose.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkForceRose.AutoSize = True
        Me.chkForceRose.Location = New System.Drawing.Point(6, 42)
        Me.chkForceRose.Name = "chkForceRose"
        Me.chkForceRose.Size = New System.Drawing.Size(210, 17)
        Me.chkForceRose.TabIndex = 6
        Me.chkForceRose.Text = "Force new ROSE file even if one exists"
        Me.chkForceRose.UseVisualStyleBackColor = True
        '
        'DlgDictOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(446, 283)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgDictOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Dictionary Generation Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents chkEXPXForce As System.Windows.Forms.CheckBox
    Friend WithEvents txtEXPXForce As System.Windows.Forms.TextBox
    Friend WithEvents chkEXPXSupress As System.Windows.Forms.CheckBox
    Friend WithEvents txtEXPXSupress As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optWriteAll As System.Windows.Forms.RadioButton
    Friend WithEvents optWriteNone As System.Windows.Forms.RadioButton
    Friend WithEvents chkGenRose As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents chkForceRose As CheckBox
End Class
