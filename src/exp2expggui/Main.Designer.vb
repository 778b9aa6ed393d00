<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.tblInput = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnFile = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.btnOutput = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWorkingSet = New System.Windows.Forms.TextBox
        Me.btnWorkingSet = New System.Windows.Forms.Button
        Me.flowChecks = New System.Windows.Forms.FlowLayoutPanel
        Me.chkVerbose = New System.Windows.Forms.CheckBox
        Me.chkIndex = New System.Windows.Forms.CheckBox
        Me.btnOptions = New System.Windows.Forms.Button
        Me.lblOptions = New System.Windows.Forms.Label
        Me.mnu_options = New System.Windows.Forms.ToolStripMenuItem
        Me.tblInput.SuspendLayout()
        Me.flowChecks.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblInput
        '
        Me.tblInput.ColumnCount = 3
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.Controls.Add(Me.Label1, 0, 0)
        Me.tblInput.Controls.Add(Me.txtFile, 1, 0)
        Me.tblInput.Controls.Add(Me.btnFile, 2, 0)
        Me.tblInput.Controls.Add(Me.Label2, 0, 1)
        Me.tblInput.Controls.Add(Me.txtOutput, 1, 1)
        Me.tblInput.Controls.Add(Me.btnOutput, 2, 1)
        Me.tblInput.Controls.Add(Me.Label3, 0, 2)
        Me.tblInput.Controls.Add(Me.txtWorkingSet, 1, 2)
        Me.tblInput.Controls.Add(Me.btnWorkingSet, 2, 2)
        Me.tblInput.Controls.Add(Me.flowChecks, 0, 3)
        Me.tblInput.Controls.Add(Me.lblOptions, 0, 4)
        Me.tblInput.SetColumnSpan(Me.flowChecks, 3)
        Me.tblInput.SetColumnSpan(Me.lblOptions, 3)
        Me.tblInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblInput.Name = "tblInput"
        Me.tblInput.RowCount = 5
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Text = "EXPRESS files:"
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
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Output diagram:"
        '
        'txtOutput
        '
        Me.txtOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutput.Name = "txtOutput"
        '
        'btnOutput
        '
        Me.btnOutput.Name = "btnOutput"
        Me.btnOutput.Size = New System.Drawing.Size(30, 23)
        Me.btnOutput.Text = "..."
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Working set:"
        '
        'txtWorkingSet
        '
        Me.txtWorkingSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWorkingSet.Name = "txtWorkingSet"
        '
        'btnWorkingSet
        '
        Me.btnWorkingSet.Name = "btnWorkingSet"
        Me.btnWorkingSet.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkingSet.Text = "..."
        '
        'flowChecks
        '
        Me.flowChecks.AutoSize = True
        Me.flowChecks.Controls.Add(Me.chkVerbose)
        Me.flowChecks.Controls.Add(Me.chkIndex)
        Me.flowChecks.Controls.Add(Me.btnOptions)
        Me.flowChecks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowChecks.Name = "flowChecks"
        '
        'chkVerbose
        '
        Me.chkVerbose.AutoSize = True
        Me.chkVerbose.Name = "chkVerbose"
        Me.chkVerbose.Text = "Verbose"
        '
        'chkIndex
        '
        Me.chkIndex.AutoSize = True
        Me.chkIndex.Name = "chkIndex"
        Me.chkIndex.Text = "Index"
        '
        'btnOptions
        '
        Me.btnOptions.AutoSize = True
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Text = "Options..."
        '
        'lblOptions
        '
        Me.lblOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOptions.Name = "lblOptions"
        '
        'mnu_options
        '
        Me.mnu_options.Name = "mnu_options"
        Me.mnu_options.Text = "&Options..."
        '
        'Main
        '
        Me.optpanel.Controls.Add(Me.tblInput)
        Me.toppanel.Height = 175
        Me.mnu_tools.DropDownItems.Add(Me.mnu_options)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.flowChecks.ResumeLayout(False)
        Me.flowChecks.PerformLayout()
        Me.tblInput.ResumeLayout(False)
        Me.tblInput.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tblInput As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWorkingSet As System.Windows.Forms.TextBox
    Friend WithEvents btnWorkingSet As System.Windows.Forms.Button
    Friend WithEvents flowChecks As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkVerbose As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndex As System.Windows.Forms.CheckBox
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents mnu_options As System.Windows.Forms.ToolStripMenuItem
End Class
