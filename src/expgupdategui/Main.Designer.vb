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
        Me.btnStart = New System.Windows.Forms.Button()
        Me.optpanel = New System.Windows.Forms.Panel()
        Me.tblInput = New System.Windows.Forms.TableLayoutPanel()
        Me.lblExpress = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnFile2 = New System.Windows.Forms.Button()
        Me.btnFile = New System.Windows.Forms.Button()
        Me.txtFile2 = New System.Windows.Forms.TextBox()
        Me.lblDiagram = New System.Windows.Forms.Label()
        Me.chkVerbose = New System.Windows.Forms.CheckBox()
        Me.appicon = New System.Windows.Forms.PictureBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.procwin = New expgupdategui.ProcessText()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.mnu_main = New System.Windows.Forms.MenuStrip()
        Me.mnu_file = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_open = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_save = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_print = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_preview = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_mru_files = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_customize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_options = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_help = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_about = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optpanel.SuspendLayout()
        Me.tblInput.SuspendLayout()
        CType(Me.appicon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.mnu_main.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(647, 6)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'optpanel
        '
        Me.optpanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optpanel.Controls.Add(Me.tblInput)
        Me.optpanel.Location = New System.Drawing.Point(82, 3)
        Me.optpanel.Name = "optpanel"
        Me.optpanel.Size = New System.Drawing.Size(550, 101)
        Me.optpanel.TabIndex = 0
        '
        'tblInput
        '
        Me.tblInput.ColumnCount = 3
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblInput.Controls.Add(Me.lblExpress, 0, 1)
        Me.tblInput.Controls.Add(Me.txtFile, 1, 0)
        Me.tblInput.Controls.Add(Me.btnFile2, 2, 1)
        Me.tblInput.Controls.Add(Me.btnFile, 2, 0)
        Me.tblInput.Controls.Add(Me.txtFile2, 1, 1)
        Me.tblInput.Controls.Add(Me.lblDiagram, 0, 0)
        Me.tblInput.Controls.Add(Me.chkVerbose, 1, 2)
        Me.tblInput.Location = New System.Drawing.Point(0, 3)
        Me.tblInput.Name = "tblInput"
        Me.tblInput.RowCount = 3
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblInput.Size = New System.Drawing.Size(550, 83)
        Me.tblInput.TabIndex = 0
        '
        'lblExpress
        '
        Me.lblExpress.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblExpress.AutoSize = True
        Me.lblExpress.Location = New System.Drawing.Point(3, 37)
        Me.lblExpress.Name = "lblExpress"
        Me.lblExpress.Size = New System.Drawing.Size(130, 13)
        Me.lblExpress.TabIndex = 6
        Me.lblExpress.Text = "EXPRESS File(s) to import"
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Location = New System.Drawing.Point(139, 4)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(376, 20)
        Me.txtFile.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtFile, "EXPRESS-G diagram that will be updated with new definitions")
        '
        'btnFile2
        '
        Me.btnFile2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnFile2.AutoSize = True
        Me.btnFile2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFile2.Location = New System.Drawing.Point(521, 32)
        Me.btnFile2.Name = "btnFile2"
        Me.btnFile2.Size = New System.Drawing.Size(26, 23)
        Me.btnFile2.TabIndex = 3
        Me.btnFile2.Text = "..."
        Me.btnFile2.UseVisualStyleBackColor = True
        '
        'btnFile
        '
        Me.btnFile.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnFile.AutoSize = True
        Me.btnFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFile.Location = New System.Drawing.Point(521, 3)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(26, 23)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "..."
        Me.btnFile.UseVisualStyleBackColor = True
        '
        'txtFile2
        '
        Me.txtFile2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile2.Location = New System.Drawing.Point(139, 33)
        Me.txtFile2.Name = "txtFile2"
        Me.txtFile2.Size = New System.Drawing.Size(376, 20)
        Me.txtFile2.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtFile2, "EXPRESS files with new or changed definitions")
        '
        'lblDiagram
        '
        Me.lblDiagram.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDiagram.AutoSize = True
        Me.lblDiagram.Location = New System.Drawing.Point(3, 8)
        Me.lblDiagram.Name = "lblDiagram"
        Me.lblDiagram.Size = New System.Drawing.Size(108, 13)
        Me.lblDiagram.TabIndex = 5
        Me.lblDiagram.Text = "EXPRESS-G diagram"
        '
        'chkVerbose
        '
        Me.chkVerbose.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chkVerbose.AutoSize = True
        Me.chkVerbose.Location = New System.Drawing.Point(417, 62)
        Me.chkVerbose.Name = "chkVerbose"
        Me.chkVerbose.Size = New System.Drawing.Size(98, 17)
        Me.chkVerbose.TabIndex = 1
        Me.chkVerbose.Text = "Verbose output"
        Me.ToolTip1.SetToolTip(Me.chkVerbose, "More information about the update process")
        Me.chkVerbose.UseVisualStyleBackColor = True
        '
        'appicon
        '
        Me.appicon.Image = Global.expgupdategui.My.Resources.Resources.appicon
        Me.appicon.Location = New System.Drawing.Point(12, 8)
        Me.appicon.Name = "appicon"
        Me.appicon.Size = New System.Drawing.Size(64, 64)
        Me.appicon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.appicon.TabIndex = 6
        Me.appicon.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnClear)
        Me.SplitContainer1.Panel1.Controls.Add(Me.appicon)
        Me.SplitContainer1.Panel1.Controls.Add(Me.optpanel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnStart)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.procwin)
        Me.SplitContainer1.Size = New System.Drawing.Size(734, 394)
        Me.SplitContainer1.SplitterDistance = 108
        Me.SplitContainer1.TabIndex = 4
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(647, 35)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'procwin
        '
        Me.procwin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.procwin.Location = New System.Drawing.Point(0, 0)
        Me.procwin.Margin = New System.Windows.Forms.Padding(0)
        Me.procwin.Name = "procwin"
        Me.procwin.Size = New System.Drawing.Size(734, 282)
        Me.procwin.TabIndex = 0
        Me.procwin.Text = ""
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(734, 394)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(734, 418)
        Me.ToolStripContainer1.TabIndex = 6
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.mnu_main)
        '
        'mnu_main
        '
        Me.mnu_main.Dock = System.Windows.Forms.DockStyle.None
        Me.mnu_main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file, Me.mnu_tools, Me.mnu_help})
        Me.mnu_main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_main.Name = "mnu_main"
        Me.mnu_main.Size = New System.Drawing.Size(734, 24)
        Me.mnu_main.TabIndex = 1
        Me.mnu_main.Text = "mnu_main"
        '
        'mnu_file
        '
        Me.mnu_file.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_open, Me.mnu_save, Me.sep1, Me.mnu_print, Me.mnu_preview, Me.sep2, Me.mnu_mru_files, Me.sep3, Me.mnu_exit})
        Me.mnu_file.Name = "mnu_file"
        Me.mnu_file.Size = New System.Drawing.Size(37, 20)
        Me.mnu_file.Text = "&File"
        '
        'mnu_open
        '
        Me.mnu_open.Image = CType(resources.GetObject("mnu_open.Image"), System.Drawing.Image)
        Me.mnu_open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnu_open.Name = "mnu_open"
        Me.mnu_open.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnu_open.Size = New System.Drawing.Size(190, 22)
        Me.mnu_open.Text = "&Open"
        '
        'mnu_save
        '
        Me.mnu_save.Image = CType(resources.GetObject("mnu_save.Image"), System.Drawing.Image)
        Me.mnu_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnu_save.Name = "mnu_save"
        Me.mnu_save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnu_save.Size = New System.Drawing.Size(190, 22)
        Me.mnu_save.Text = "&Save Results ..."
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        Me.sep1.Size = New System.Drawing.Size(187, 6)
        '
        'mnu_print
        '
        Me.mnu_print.Image = CType(resources.GetObject("mnu_print.Image"), System.Drawing.Image)
        Me.mnu_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnu_print.Name = "mnu_print"
        Me.mnu_print.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnu_print.Size = New System.Drawing.Size(190, 22)
        Me.mnu_print.Text = "&Print"
        '
        'mnu_preview
        '
        Me.mnu_preview.Image = CType(resources.GetObject("mnu_preview.Image"), System.Drawing.Image)
        Me.mnu_preview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnu_preview.Name = "mnu_preview"
        Me.mnu_preview.Size = New System.Drawing.Size(190, 22)
        Me.mnu_preview.Text = "Print Pre&view"
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(187, 6)
        '
        'mnu_mru_files
        '
        Me.mnu_mru_files.Name = "mnu_mru_files"
        Me.mnu_mru_files.Size = New System.Drawing.Size(190, 22)
        Me.mnu_mru_files.Text = "Recent Files"
        '
        'sep3
        '
        Me.sep3.Name = "sep3"
        Me.sep3.Size = New System.Drawing.Size(187, 6)
        '
        'mnu_exit
        '
        Me.mnu_exit.Name = "mnu_exit"
        Me.mnu_exit.Size = New System.Drawing.Size(190, 22)
        Me.mnu_exit.Text = "E&xit"
        '
        'mnu_tools
        '
        Me.mnu_tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_customize, Me.mnu_options})
        Me.mnu_tools.Name = "mnu_tools"
        Me.mnu_tools.Size = New System.Drawing.Size(48, 20)
        Me.mnu_tools.Text = "&Tools"
        Me.mnu_tools.Visible = False
        '
        'mnu_customize
        '
        Me.mnu_customize.Name = "mnu_customize"
        Me.mnu_customize.Size = New System.Drawing.Size(130, 22)
        Me.mnu_customize.Text = "&Customize"
        Me.mnu_customize.Visible = False
        '
        'mnu_options
        '
        Me.mnu_options.Name = "mnu_options"
        Me.mnu_options.Size = New System.Drawing.Size(130, 22)
        Me.mnu_options.Text = "&Options"
        '
        'mnu_help
        '
        Me.mnu_help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_about})
        Me.mnu_help.Name = "mnu_help"
        Me.mnu_help.Size = New System.Drawing.Size(44, 20)
        Me.mnu_help.Text = "&Help"
        '
        'mnu_about
        '
        Me.mnu_about.Name = "mnu_about"
        Me.mnu_about.Size = New System.Drawing.Size(116, 22)
        Me.mnu_about.Text = "&About..."
        '
        'Main
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 418)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_main
        Me.MinimumSize = New System.Drawing.Size(600, 300)
        Me.Name = "Main"
        Me.Text = "EXPRESS Compiler"
        Me.optpanel.ResumeLayout(False)
        Me.tblInput.ResumeLayout(False)
        Me.tblInput.PerformLayout()
        CType(Me.appicon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.mnu_main.ResumeLayout(False)
        Me.mnu_main.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents procwin As ProcessText
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents optpanel As System.Windows.Forms.Panel
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents appicon As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents mnu_main As System.Windows.Forms.MenuStrip
    Friend WithEvents mnu_file As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_preview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_tools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_customize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_options As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_about As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_mru_files As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkVerbose As System.Windows.Forms.CheckBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnFile2 As System.Windows.Forms.Button
    Friend WithEvents txtFile2 As System.Windows.Forms.TextBox
    Friend WithEvents tblInput As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblExpress As System.Windows.Forms.Label
    Friend WithEvents lblDiagram As System.Windows.Forms.Label

End Class
