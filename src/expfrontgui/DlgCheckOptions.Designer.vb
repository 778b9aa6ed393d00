<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCheckOptions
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkIgnoreFile = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIgnoreFile = New System.Windows.Forms.TextBox()
        Me.cbCheck = New System.Windows.Forms.ComboBox()
        Me.chkForce = New System.Windows.Forms.CheckBox()
        Me.descCheck = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbReport = New System.Windows.Forms.ComboBox()
        Me.chkIgnorePrecomp = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreMissing = New System.Windows.Forms.CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(309, 275)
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
        Me.btnDefaults.Location = New System.Drawing.Point(12, 278)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(78, 23)
        Me.btnDefaults.TabIndex = 4
        Me.btnDefaults.Text = "Use Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(443, 245)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.chkIgnoreFile, 0, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtIgnoreFile, 0, 7)
        Me.TableLayoutPanel3.Controls.Add(Me.cbCheck, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkForce, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.descCheck, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cbReport, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkIgnorePrecomp, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.chkIgnoreMissing, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.btnBrowse, 2, 7)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 8
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(437, 226)
        Me.TableLayoutPanel3.TabIndex = 13
        '
        'chkIgnoreFile
        '
        Me.chkIgnoreFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkIgnoreFile.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkIgnoreFile, 2)
        Me.chkIgnoreFile.Location = New System.Drawing.Point(3, 180)
        Me.chkIgnoreFile.Name = "chkIgnoreFile"
        Me.chkIgnoreFile.Size = New System.Drawing.Size(218, 17)
        Me.chkIgnoreFile.TabIndex = 8
        Me.chkIgnoreFile.Text = "Ignore entities and types listed in text file:"
        Me.chkIgnoreFile.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Checking level"
        '
        'txtIgnoreFile
        '
        Me.txtIgnoreFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtIgnoreFile, 2)
        Me.txtIgnoreFile.Location = New System.Drawing.Point(3, 203)
        Me.txtIgnoreFile.Name = "txtIgnoreFile"
        Me.txtIgnoreFile.Size = New System.Drawing.Size(399, 20)
        Me.txtIgnoreFile.TabIndex = 1
        '
        'cbCheck
        '
        Me.cbCheck.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbCheck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCheck.FormattingEnabled = True
        Me.cbCheck.Location = New System.Drawing.Point(86, 30)
        Me.cbCheck.Name = "cbCheck"
        Me.cbCheck.Size = New System.Drawing.Size(225, 21)
        Me.cbCheck.TabIndex = 1
        '
        'chkForce
        '
        Me.chkForce.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkForce.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkForce, 2)
        Me.chkForce.Location = New System.Drawing.Point(3, 111)
        Me.chkForce.Name = "chkForce"
        Me.chkForce.Size = New System.Drawing.Size(214, 17)
        Me.chkForce.TabIndex = 4
        Me.chkForce.Text = "Force all passes, even if there are errors"
        Me.chkForce.UseVisualStyleBackColor = True
        '
        'descCheck
        '
        Me.descCheck.Location = New System.Drawing.Point(86, 54)
        Me.descCheck.Name = "descCheck"
        Me.descCheck.Size = New System.Drawing.Size(316, 54)
        Me.descCheck.TabIndex = 9
        Me.descCheck.Text = "Label1"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Report"
        '
        'cbReport
        '
        Me.cbReport.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbReport.FormattingEnabled = True
        Me.cbReport.Items.AddRange(New Object() {"Local, same as type", "Global, same as any type", "No conflict checking"})
        Me.cbReport.Location = New System.Drawing.Point(86, 3)
        Me.cbReport.Name = "cbReport"
        Me.cbReport.Size = New System.Drawing.Size(225, 21)
        Me.cbReport.TabIndex = 3
        '
        'chkIgnorePrecomp
        '
        Me.chkIgnorePrecomp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkIgnorePrecomp.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkIgnorePrecomp, 2)
        Me.chkIgnorePrecomp.Location = New System.Drawing.Point(3, 134)
        Me.chkIgnorePrecomp.Name = "chkIgnorePrecomp"
        Me.chkIgnorePrecomp.Size = New System.Drawing.Size(246, 17)
        Me.chkIgnorePrecomp.TabIndex = 7
        Me.chkIgnorePrecomp.Text = "No errors or warnings for precompiled schemas"
        Me.chkIgnorePrecomp.UseVisualStyleBackColor = True
        '
        'chkIgnoreMissing
        '
        Me.chkIgnoreMissing.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkIgnoreMissing.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkIgnoreMissing, 2)
        Me.chkIgnoreMissing.Location = New System.Drawing.Point(3, 157)
        Me.chkIgnoreMissing.Name = "chkIgnoreMissing"
        Me.chkIgnoreMissing.Size = New System.Drawing.Size(138, 17)
        Me.chkIgnoreMissing.TabIndex = 6
        Me.chkIgnoreMissing.Text = "Ignore missing schemas"
        Me.chkIgnoreMissing.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBrowse.AutoSize = True
        Me.btnBrowse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnBrowse.Location = New System.Drawing.Point(408, 203)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(26, 23)
        Me.btnBrowse.TabIndex = 10
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'DlgCheckOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(467, 316)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgCheckOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Schema Checking Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkIgnoreMissing As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnorePrecomp As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbCheck As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbReport As System.Windows.Forms.ComboBox
    Friend WithEvents txtIgnoreFile As System.Windows.Forms.TextBox
    Friend WithEvents chkForce As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkIgnoreFile As System.Windows.Forms.CheckBox
    Friend WithEvents descCheck As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
End Class
