<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCxxOptions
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.chkInverse = New System.Windows.Forms.CheckBox
        Me.chkDerived = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkNoVirtual = New System.Windows.Forms.CheckBox
        Me.cbStyle = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkPrefix = New System.Windows.Forms.CheckBox
        Me.cbAttCheck = New System.Windows.Forms.ComboBox
        Me.txtPrefix = New System.Windows.Forms.TextBox
        Me.chkGenRose = New System.Windows.Forms.CheckBox
        Me.chkAggFiles = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.txtOutdir = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtHext = New System.Windows.Forms.TextBox
        Me.txtCext = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkOnlySchemas = New System.Windows.Forms.CheckBox
        Me.txtOnlySchemas = New System.Windows.Forms.TextBox
        Me.chkOnlyEntities = New System.Windows.Forms.CheckBox
        Me.txtOnlyEntities = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkForceRose = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(402, 301)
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
        Me.btnDefaults.Location = New System.Drawing.Point(12, 304)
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
        Me.GroupBox2.Size = New System.Drawing.Size(267, 168)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Class Options"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.chkInverse, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.chkDerived, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkNoVirtual, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.cbStyle, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkPrefix, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cbAttCheck, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtPrefix, 1, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 6
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(261, 149)
        Me.TableLayoutPanel3.TabIndex = 13
        '
        'chkInverse
        '
        Me.chkInverse.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkInverse.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkInverse, 2)
        Me.chkInverse.Location = New System.Drawing.Point(3, 129)
        Me.chkInverse.Name = "chkInverse"
        Me.chkInverse.Size = New System.Drawing.Size(153, 17)
        Me.chkInverse.TabIndex = 8
        Me.chkInverse.Text = "Generate inverse attributes"
        Me.chkInverse.UseVisualStyleBackColor = True
        '
        'chkDerived
        '
        Me.chkDerived.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkDerived.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkDerived, 2)
        Me.chkDerived.Location = New System.Drawing.Point(3, 106)
        Me.chkDerived.Name = "chkDerived"
        Me.chkDerived.Size = New System.Drawing.Size(154, 17)
        Me.chkDerived.TabIndex = 7
        Me.chkDerived.Text = "Generate derived attributes"
        Me.chkDerived.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Use name style"
        '
        'chkNoVirtual
        '
        Me.chkNoVirtual.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkNoVirtual.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkNoVirtual, 2)
        Me.chkNoVirtual.Location = New System.Drawing.Point(3, 83)
        Me.chkNoVirtual.Name = "chkNoVirtual"
        Me.chkNoVirtual.Size = New System.Drawing.Size(148, 17)
        Me.chkNoVirtual.TabIndex = 6
        Me.chkNoVirtual.Text = "Avoid virtual superclasses"
        Me.chkNoVirtual.UseVisualStyleBackColor = True
        '
        'cbStyle
        '
        Me.cbStyle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbStyle.FormattingEnabled = True
        Me.cbStyle.Items.AddRange(New Object() {"ROSE (case as-is)", "SDAI C++ (no prefix)", "SDAI C++ full name"})
        Me.cbStyle.Location = New System.Drawing.Point(111, 3)
        Me.cbStyle.Name = "cbStyle"
        Me.cbStyle.Size = New System.Drawing.Size(147, 21)
        Me.cbStyle.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Check att names"
        '
        'chkPrefix
        '
        Me.chkPrefix.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkPrefix.AutoSize = True
        Me.chkPrefix.Location = New System.Drawing.Point(3, 58)
        Me.chkPrefix.Name = "chkPrefix"
        Me.chkPrefix.Size = New System.Drawing.Size(102, 17)
        Me.chkPrefix.TabIndex = 4
        Me.chkPrefix.Text = "Add name prefix"
        Me.chkPrefix.UseVisualStyleBackColor = True
        '
        'cbAttCheck
        '
        Me.cbAttCheck.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbAttCheck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAttCheck.FormattingEnabled = True
        Me.cbAttCheck.Items.AddRange(New Object() {"Local, same as type", "Global, same as any type", "No conflict checking"})
        Me.cbAttCheck.Location = New System.Drawing.Point(111, 30)
        Me.cbAttCheck.Name = "cbAttCheck"
        Me.cbAttCheck.Size = New System.Drawing.Size(147, 21)
        Me.cbAttCheck.TabIndex = 3
        '
        'txtPrefix
        '
        Me.txtPrefix.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrefix.Location = New System.Drawing.Point(111, 57)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(147, 20)
        Me.txtPrefix.TabIndex = 5
        '
        'chkGenRose
        '
        Me.chkGenRose.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkGenRose.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkGenRose, 2)
        Me.chkGenRose.Location = New System.Drawing.Point(3, 3)
        Me.chkGenRose.Name = "chkGenRose"
        Me.chkGenRose.Size = New System.Drawing.Size(216, 17)
        Me.chkGenRose.TabIndex = 0
        Me.chkGenRose.Text = "Write ROSE data dictionary with classes"
        Me.chkGenRose.UseVisualStyleBackColor = True
        '
        'chkAggFiles
        '
        Me.chkAggFiles.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkAggFiles.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkAggFiles, 2)
        Me.chkAggFiles.Location = New System.Drawing.Point(3, 49)
        Me.chkAggFiles.Name = "chkAggFiles"
        Me.chkAggFiles.Size = New System.Drawing.Size(184, 17)
        Me.chkAggFiles.TabIndex = 1
        Me.chkAggFiles.Text = "Write aggregates to separate files"
        Me.chkAggFiles.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.AutoSize = True
        Me.GroupBox3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox3.Location = New System.Drawing.Point(289, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(258, 166)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "File Options"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.chkForceRose, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkGenRose, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkAggFiles, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtOutdir, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtHext, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtCext, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(252, 147)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'txtOutdir
        '
        Me.txtOutdir.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutdir.Location = New System.Drawing.Point(115, 72)
        Me.txtOutdir.Name = "txtOutdir"
        Me.txtOutdir.Size = New System.Drawing.Size(134, 20)
        Me.txtOutdir.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Class output folder"
        '
        'txtHext
        '
        Me.txtHext.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHext.Location = New System.Drawing.Point(115, 98)
        Me.txtHext.Name = "txtHext"
        Me.txtHext.Size = New System.Drawing.Size(75, 20)
        Me.txtHext.TabIndex = 5
        '
        'txtCext
        '
        Me.txtCext.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCext.Location = New System.Drawing.Point(115, 124)
        Me.txtCext.Name = "txtCext"
        Me.txtCext.Size = New System.Drawing.Size(75, 20)
        Me.txtCext.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Body file extension"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Header file extension"
        '
        'chkOnlySchemas
        '
        Me.chkOnlySchemas.AutoSize = True
        Me.chkOnlySchemas.Location = New System.Drawing.Point(9, 19)
        Me.chkOnlySchemas.Name = "chkOnlySchemas"
        Me.chkOnlySchemas.Size = New System.Drawing.Size(121, 17)
        Me.chkOnlySchemas.TabIndex = 0
        Me.chkOnlySchemas.Text = "Only these schemas"
        Me.chkOnlySchemas.UseVisualStyleBackColor = True
        '
        'txtOnlySchemas
        '
        Me.txtOnlySchemas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOnlySchemas.Location = New System.Drawing.Point(136, 17)
        Me.txtOnlySchemas.Name = "txtOnlySchemas"
        Me.txtOnlySchemas.Size = New System.Drawing.Size(393, 20)
        Me.txtOnlySchemas.TabIndex = 1
        '
        'chkOnlyEntities
        '
        Me.chkOnlyEntities.AutoSize = True
        Me.chkOnlyEntities.Location = New System.Drawing.Point(9, 42)
        Me.chkOnlyEntities.Name = "chkOnlyEntities"
        Me.chkOnlyEntities.Size = New System.Drawing.Size(112, 17)
        Me.chkOnlyEntities.TabIndex = 2
        Me.chkOnlyEntities.Text = "Only these entities"
        Me.chkOnlyEntities.UseVisualStyleBackColor = True
        '
        'txtOnlyEntities
        '
        Me.txtOnlyEntities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOnlyEntities.Location = New System.Drawing.Point(136, 40)
        Me.txtOnlyEntities.Name = "txtOnlyEntities"
        Me.txtOnlyEntities.Size = New System.Drawing.Size(393, 20)
        Me.txtOnlyEntities.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.chkOnlySchemas)
        Me.GroupBox1.Controls.Add(Me.txtOnlyEntities)
        Me.GroupBox1.Controls.Add(Me.chkOnlyEntities)
        Me.GroupBox1.Controls.Add(Me.txtOnlySchemas)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 205)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(535, 72)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Generate Specific Definitions"
        '
        'chkForceRose
        '
        Me.chkForceRose.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkForceRose.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkForceRose, 2)
        Me.chkForceRose.Location = New System.Drawing.Point(3, 26)
        Me.chkForceRose.Name = "chkForceRose"
        Me.chkForceRose.Size = New System.Drawing.Size(210, 17)
        Me.chkForceRose.TabIndex = 5
        Me.chkForceRose.Text = "Force new ROSE file even if one exists"
        Me.chkForceRose.UseVisualStyleBackColor = True
        '
        'DlgCxxOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(560, 342)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgCxxOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "C++ Generation Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGenRose As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoVirtual As System.Windows.Forms.CheckBox
    Friend WithEvents chkAggFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkDerived As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCext As System.Windows.Forms.TextBox
    Friend WithEvents txtHext As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbAttCheck As System.Windows.Forms.ComboBox
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtOutdir As System.Windows.Forms.TextBox
    Friend WithEvents chkOnlySchemas As System.Windows.Forms.CheckBox
    Friend WithEvents txtOnlySchemas As System.Windows.Forms.TextBox
    Friend WithEvents chkOnlyEntities As System.Windows.Forms.CheckBox
    Friend WithEvents txtOnlyEntities As System.Windows.Forms.TextBox
    Friend WithEvents chkPrefix As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkInverse As System.Windows.Forms.CheckBox
    Friend WithEvents chkForceRose As System.Windows.Forms.CheckBox

End Class
