<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
    Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
    Me.btnManuals = New System.Windows.Forms.Button()
    Me.btnAbout = New System.Windows.Forms.Button()
    Me.tools = New System.Windows.Forms.ListView()
    Me.picLogo = New System.Windows.Forms.PictureBox()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.ToolStripContainer1.ContentPanel.SuspendLayout()
    Me.ToolStripContainer1.SuspendLayout()
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ToolStripContainer1
    '
    Me.ToolStripContainer1.BottomToolStripPanelVisible = False
    '
    'ToolStripContainer1.ContentPanel
    '
    Me.ToolStripContainer1.ContentPanel.AutoScroll = True
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnManuals)
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnAbout)
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.tools)
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.picLogo)
    Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(584, 237)
    Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ToolStripContainer1.LeftToolStripPanelVisible = False
    Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStripContainer1.Name = "ToolStripContainer1"
    Me.ToolStripContainer1.RightToolStripPanelVisible = False
    Me.ToolStripContainer1.Size = New System.Drawing.Size(584, 262)
    Me.ToolStripContainer1.TabIndex = 0
    Me.ToolStripContainer1.Text = "ToolStripContainer1"
    '
    'btnManuals
    '
    Me.btnManuals.Location = New System.Drawing.Point(12, 174)
    Me.btnManuals.Name = "btnManuals"
    Me.btnManuals.Size = New System.Drawing.Size(74, 23)
    Me.btnManuals.TabIndex = 1
    Me.btnManuals.Text = "Manuals"
    Me.ToolTip1.SetToolTip(Me.btnManuals, "Go to the ST-Developer manuals on the Drabetro website")
    Me.btnManuals.UseVisualStyleBackColor = True
    '
    'btnAbout
    '
    Me.btnAbout.Location = New System.Drawing.Point(12, 202)
    Me.btnAbout.Name = "btnAbout"
    Me.btnAbout.Size = New System.Drawing.Size(74, 23)
    Me.btnAbout.TabIndex = 2
    Me.btnAbout.Text = "About"
    Me.btnAbout.UseVisualStyleBackColor = True
    '
    'tools
    '
    Me.tools.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tools.Location = New System.Drawing.Point(92, 12)
    Me.tools.Name = "tools"
    Me.tools.Size = New System.Drawing.Size(480, 213)
    Me.tools.TabIndex = 0
    Me.tools.UseCompatibleStateImageBehavior = False
    '
    'picLogo
    '
    Me.picLogo.Image = My.Resources.drabetro_lg
    Me.picLogo.Location = New System.Drawing.Point(12, 12)
    Me.picLogo.Name = "picLogo"
    Me.picLogo.Size = New System.Drawing.Size(74, 156)
    Me.picLogo.TabIndex = 7
    Me.picLogo.TabStop = False
    '
    'Main
    '
    Me.AllowDrop = True
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(584, 262)
    Me.Controls.Add(Me.ToolStripContainer1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MinimumSize = New System.Drawing.Size(200, 200)
    Me.Name = "Main"
    Me.Text = "ST-Developer Launcher"
    Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
    Me.ToolStripContainer1.ResumeLayout(False)
    Me.ToolStripContainer1.PerformLayout()
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents picLogo As System.Windows.Forms.PictureBox
  Friend WithEvents tools As System.Windows.Forms.ListView
  Friend WithEvents btnAbout As System.Windows.Forms.Button
  Friend WithEvents btnManuals As System.Windows.Forms.Button

End Class
