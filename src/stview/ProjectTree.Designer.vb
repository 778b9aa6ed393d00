<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectTree
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.treeVals = New System.Windows.Forms.TreeView
        Me.pop_menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pop_toggle = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_showonly = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_change_color = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_reset_color = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_make_transparent = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_reset_transparent = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_showall = New System.Windows.Forms.ToolStripMenuItem
        Me.pop_menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'treeVals
        '
        Me.treeVals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeVals.Location = New System.Drawing.Point(0, 0)
        Me.treeVals.Name = "treeVals"
        Me.treeVals.Size = New System.Drawing.Size(234, 328)
        Me.treeVals.TabIndex = 0
        '
        'pop_menu
        '
        Me.pop_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pop_toggle, Me.pop_showonly, Me.pop_showall, Me.pop_change_color, Me.pop_reset_color, Me.pop_make_transparent, Me.pop_reset_transparent})
        Me.pop_menu.Name = "pop_menu"
        Me.pop_menu.Size = New System.Drawing.Size(241, 180)
        '
        'pop_toggle
        '
        Me.pop_toggle.Name = "pop_toggle"
        Me.pop_toggle.Size = New System.Drawing.Size(240, 22)
        Me.pop_toggle.Text = "Show/Hide (also Ctl+Click)"
        '
        'pop_showonly
        '
        Me.pop_showonly.Name = "pop_showonly"
        Me.pop_showonly.Size = New System.Drawing.Size(240, 22)
        Me.pop_showonly.Text = "Show Only This (also Alt+Click)"
        '
        'pop_change_color
        '
        Me.pop_change_color.Name = "pop_change_color"
        Me.pop_change_color.Size = New System.Drawing.Size(240, 22)
        Me.pop_change_color.Text = "Change Color"
        '
        'pop_reset_color
        '
        Me.pop_reset_color.Name = "pop_reset_color"
        Me.pop_reset_color.Size = New System.Drawing.Size(240, 22)
        Me.pop_reset_color.Text = "Reset Color"
        '
        'pop_make_transparent
        '
        Me.pop_make_transparent.Name = "pop_make_transparent"
        Me.pop_make_transparent.Size = New System.Drawing.Size(240, 22)
        Me.pop_make_transparent.Text = "Make Transparent"
        '
        'pop_reset_transparent
        '
        Me.pop_reset_transparent.Name = "pop_reset_transparent"
        Me.pop_reset_transparent.Size = New System.Drawing.Size(240, 22)
        Me.pop_reset_transparent.Text = "Reset Transparency"
        '
        'pop_showall
        '
        Me.pop_showall.Name = "pop_showall"
        Me.pop_showall.Size = New System.Drawing.Size(240, 22)
        Me.pop_showall.Text = "Show All"
        '
        'ProjectTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.treeVals)
        Me.Name = "ProjectTree"
        Me.Size = New System.Drawing.Size(234, 328)
        Me.pop_menu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents treeVals As System.Windows.Forms.TreeView
    Friend WithEvents pop_menu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pop_toggle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pop_showonly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pop_change_color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pop_reset_color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pop_make_transparent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pop_reset_transparent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pop_showall As System.Windows.Forms.ToolStripMenuItem

End Class
