<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOptions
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtIgnore = New System.Windows.Forms.TextBox()
        Me.txtDont = New System.Windows.Forms.TextBox()
        Me.txtMerge = New System.Windows.Forms.TextBox()
        Me.chkMergeOnly = New System.Windows.Forms.CheckBox()
        Me.chkMerge = New System.Windows.Forms.CheckBox()
        Me.chkDontOnly = New System.Windows.Forms.CheckBox()
        Me.chkDont = New System.Windows.Forms.CheckBox()
        Me.chkIgnore = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtInverse = New System.Windows.Forms.TextBox()
        Me.txtRoot = New System.Windows.Forms.TextBox()
        Me.chkRoot = New System.Windows.Forms.CheckBox()
        Me.chkInverse = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(259, 396)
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
        Me.btnDefaults.Location = New System.Drawing.Point(12, 399)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(78, 23)
        Me.btnDefaults.TabIndex = 4
        Me.btnDefaults.Text = "Use Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 200)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Factoring"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.txtIgnore, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDont, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtMerge, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkMergeOnly, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkMerge, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkDontOnly, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.chkDont, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.chkIgnore, 0, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(386, 181)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'txtIgnore
        '
        Me.txtIgnore.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtIgnore, 2)
        Me.txtIgnore.Location = New System.Drawing.Point(3, 157)
        Me.txtIgnore.Name = "txtIgnore"
        Me.txtIgnore.Size = New System.Drawing.Size(380, 20)
        Me.txtIgnore.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtIgnore, "Ignore the following attributes when comparing.  Names should be in the form type" & _
                ".attribute")
        '
        'txtDont
        '
        Me.txtDont.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtDont, 2)
        Me.txtDont.Location = New System.Drawing.Point(3, 97)
        Me.txtDont.Name = "txtDont"
        Me.txtDont.Size = New System.Drawing.Size(380, 20)
        Me.txtDont.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtDont, "Never merge instances of the following types, even if they are identical")
        '
        'txtMerge
        '
        Me.txtMerge.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtMerge, 2)
        Me.txtMerge.Location = New System.Drawing.Point(3, 37)
        Me.txtMerge.Name = "txtMerge"
        Me.txtMerge.Size = New System.Drawing.Size(380, 20)
        Me.txtMerge.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtMerge, "Combine instances of these types if they have the same attribute values")
        '
        'chkMergeOnly
        '
        Me.chkMergeOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkMergeOnly.AutoSize = True
        Me.chkMergeOnly.Location = New System.Drawing.Point(309, 14)
        Me.chkMergeOnly.Name = "chkMergeOnly"
        Me.chkMergeOnly.Size = New System.Drawing.Size(74, 17)
        Me.chkMergeOnly.TabIndex = 3
        Me.chkMergeOnly.Text = "only these"
        Me.ToolTip1.SetToolTip(Me.chkMergeOnly, "Do not merge any other types")
        Me.chkMergeOnly.UseVisualStyleBackColor = True
        '
        'chkMerge
        '
        Me.chkMerge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkMerge.AutoSize = True
        Me.chkMerge.Location = New System.Drawing.Point(3, 14)
        Me.chkMerge.Name = "chkMerge"
        Me.chkMerge.Size = New System.Drawing.Size(113, 17)
        Me.chkMerge.TabIndex = 4
        Me.chkMerge.Text = "Merge these types"
        Me.ToolTip1.SetToolTip(Me.chkMerge, "Combine instances of these types if they have the same attribute values")
        Me.chkMerge.UseVisualStyleBackColor = True
        '
        'chkDontOnly
        '
        Me.chkDontOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDontOnly.AutoSize = True
        Me.chkDontOnly.Location = New System.Drawing.Point(309, 74)
        Me.chkDontOnly.Name = "chkDontOnly"
        Me.chkDontOnly.Size = New System.Drawing.Size(74, 17)
        Me.chkDontOnly.TabIndex = 6
        Me.chkDontOnly.Text = "only these"
        Me.ToolTip1.SetToolTip(Me.chkDontOnly, "Merge all other types")
        Me.chkDontOnly.UseVisualStyleBackColor = True
        '
        'chkDont
        '
        Me.chkDont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDont.AutoSize = True
        Me.chkDont.Location = New System.Drawing.Point(3, 74)
        Me.chkDont.Name = "chkDont"
        Me.chkDont.Size = New System.Drawing.Size(147, 17)
        Me.chkDont.TabIndex = 5
        Me.chkDont.Text = "Do not merge these types"
        Me.ToolTip1.SetToolTip(Me.chkDont, "Never merge instances of the following types, even if they are identical")
        Me.chkDont.UseVisualStyleBackColor = True
        '
        'chkIgnore
        '
        Me.chkIgnore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkIgnore.AutoSize = True
        Me.chkIgnore.Location = New System.Drawing.Point(3, 134)
        Me.chkIgnore.Name = "chkIgnore"
        Me.chkIgnore.Size = New System.Drawing.Size(113, 17)
        Me.chkIgnore.TabIndex = 8
        Me.chkIgnore.Text = "Ignore attributes(s)"
        Me.ToolTip1.SetToolTip(Me.chkIgnore, "Ignore the following attributes when comparing.  Names should be in the form type" & _
                ".attribute")
        Me.chkIgnore.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 229)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(392, 137)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Garbage Collection"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.txtInverse, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtRoot, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkRoot, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkInverse, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(386, 118)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'txtInverse
        '
        Me.txtInverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtInverse, 2)
        Me.txtInverse.Location = New System.Drawing.Point(3, 95)
        Me.txtInverse.Name = "txtInverse"
        Me.txtInverse.Size = New System.Drawing.Size(380, 20)
        Me.txtInverse.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtInverse, "Invert the following attributes when checking for unreferenced data.  Names should" & _
                " be in the form type.attribute")
        '
        'txtRoot
        '
        Me.txtRoot.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtRoot, 2)
        Me.txtRoot.Location = New System.Drawing.Point(3, 36)
        Me.txtRoot.Name = "txtRoot"
        Me.txtRoot.Size = New System.Drawing.Size(380, 20)
        Me.txtRoot.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtRoot, "Types to start at when searching for unreferenced data")
        '
        'chkRoot
        '
        Me.chkRoot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRoot.AutoSize = True
        Me.chkRoot.Location = New System.Drawing.Point(3, 13)
        Me.chkRoot.Name = "chkRoot"
        Me.chkRoot.Size = New System.Drawing.Size(83, 17)
        Me.chkRoot.TabIndex = 4
        Me.chkRoot.Text = "Root type(s)"
        Me.ToolTip1.SetToolTip(Me.chkRoot, "Types to start at when searching for unreferenced data")
        Me.chkRoot.UseVisualStyleBackColor = True
        '
        'chkInverse
        '
        Me.chkInverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkInverse.AutoSize = True
        Me.chkInverse.Location = New System.Drawing.Point(3, 72)
        Me.chkInverse.Name = "chkInverse"
        Me.chkInverse.Size = New System.Drawing.Size(113, 17)
        Me.chkInverse.TabIndex = 5
        Me.chkInverse.Text = "Inverse attribute(s)"
        Me.ToolTip1.SetToolTip(Me.chkInverse, "Invert the following attributes when checking for unreferenced data.  Names should" & _
                " be in the form type.attribute")
        Me.chkInverse.UseVisualStyleBackColor = True
        '
        'DlgOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(417, 437)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "STEP File Cleaning Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtMerge As System.Windows.Forms.TextBox
    Friend WithEvents chkMergeOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkMerge As System.Windows.Forms.CheckBox
    Friend WithEvents txtIgnore As System.Windows.Forms.TextBox
    Friend WithEvents txtDont As System.Windows.Forms.TextBox
    Friend WithEvents chkDontOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkDont As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnore As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtInverse As System.Windows.Forms.TextBox
    Friend WithEvents txtRoot As System.Windows.Forms.TextBox
    Friend WithEvents chkRoot As System.Windows.Forms.CheckBox
    Friend WithEvents chkInverse As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
