<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.tblOptions = New System.Windows.Forms.TableLayoutPanel
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnFile = New System.Windows.Forms.Button
        Me.lblOutDir = New System.Windows.Forms.Label
        Me.txtOutDir = New System.Windows.Forms.TextBox
        Me.btnOutDir = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.flowChecks = New System.Windows.Forms.FlowLayoutPanel
        Me.chkFrame = New System.Windows.Forms.CheckBox
        Me.chkShortNames = New System.Windows.Forms.CheckBox
        Me.btnOptions = New System.Windows.Forms.Button
        Me.lblDesc = New System.Windows.Forms.Label
        Me.mnu_options = New System.Windows.Forms.ToolStripMenuItem
        Me.tblOptions.SuspendLayout()
        Me.flowChecks.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblOptions
        '
        Me.tblOptions.ColumnCount = 3
        Me.tblOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblOptions.Controls.Add(Me.lblFile, 0, 0)
        Me.tblOptions.Controls.Add(Me.txtFile, 1, 0)
        Me.tblOptions.Controls.Add(Me.btnFile, 2, 0)
        Me.tblOptions.Controls.Add(Me.lblOutDir, 0, 1)
        Me.tblOptions.Controls.Add(Me.txtOutDir, 1, 1)
        Me.tblOptions.Controls.Add(Me.btnOutDir, 2, 1)
        Me.tblOptions.Controls.Add(Me.lblTitle, 0, 2)
        Me.tblOptions.Controls.Add(Me.txtTitle, 1, 2)
        Me.tblOptions.Controls.Add(Me.flowChecks, 0, 3)
        Me.tblOptions.Controls.Add(Me.lblDesc, 0, 4)
        Me.tblOptions.SetColumnSpan(Me.flowChecks, 3)
        Me.tblOptions.SetColumnSpan(Me.lblDesc, 3)
        Me.tblOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOptions.Name = "tblOptions"
        Me.tblOptions.RowCount = 5
        '
        'lblFile
        '
        Me.lblFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFile.AutoSize = True
        Me.lblFile.Text = "EXPRESS files:"
        '
        'txtFile
        '
        Me.txtFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFile.Name = "txtFile"
        '
        'btnFile
        '
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(30, 23)
        Me.btnFile.Text = "..."
        '
        'lblOutDir
        '
        Me.lblOutDir.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOutDir.AutoSize = True
        Me.lblOutDir.Text = "Output folder or file:"
        '
        'txtOutDir
        '
        Me.txtOutDir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutDir.Name = "txtOutDir"
        '
        'btnOutDir
        '
        Me.btnOutDir.Name = "btnOutDir"
        Me.btnOutDir.Size = New System.Drawing.Size(30, 23)
        Me.btnOutDir.Text = "..."
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Text = "HTML title:"
        '
        'txtTitle
        '
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTitle.Name = "txtTitle"
        '
        'flowChecks
        '
        Me.flowChecks.AutoSize = True
        Me.flowChecks.Controls.Add(Me.chkFrame)
        Me.flowChecks.Controls.Add(Me.chkShortNames)
        Me.flowChecks.Controls.Add(Me.btnOptions)
        Me.flowChecks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowChecks.Name = "flowChecks"
        '
        'chkFrame
        '
        Me.chkFrame.AutoSize = True
        Me.chkFrame.Name = "chkFrame"
        Me.chkFrame.Text = "Frames, one page per definition"
        '
        'chkShortNames
        '
        Me.chkShortNames.AutoSize = True
        Me.chkShortNames.Name = "chkShortNames"
        Me.chkShortNames.Text = "Short file names"
        '
        'btnOptions
        '
        Me.btnOptions.AutoSize = True
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Text = "Options..."
        '
        'lblDesc
        '
        Me.lblDesc.AutoEllipsis = True
        Me.lblDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDesc.Name = "lblDesc"
        '
        'mnu_options
        '
        Me.mnu_options.Name = "mnu_options"
        Me.mnu_options.Text = "HTML &Options..."
        '
        'Main
        '
        Me.optpanel.Controls.Add(Me.tblOptions)
        Me.toppanel.Height = 175
        Me.mnu_tools.DropDownItems.Add(Me.mnu_options)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.flowChecks.ResumeLayout(False)
        Me.flowChecks.PerformLayout()
        Me.tblOptions.ResumeLayout(False)
        Me.tblOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tblOptions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents lblOutDir As System.Windows.Forms.Label
    Friend WithEvents txtOutDir As System.Windows.Forms.TextBox
    Friend WithEvents btnOutDir As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents flowChecks As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkFrame As System.Windows.Forms.CheckBox
    Friend WithEvents chkShortNames As System.Windows.Forms.CheckBox
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents mnu_options As System.Windows.Forms.ToolStripMenuItem
End Class
