<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.tblInput = New System.Windows.Forms.TableLayoutPanel
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnFile = New System.Windows.Forms.Button
        Me.lblFile2 = New System.Windows.Forms.Label
        Me.txtFile2 = New System.Windows.Forms.TextBox
        Me.btnFile2 = New System.Windows.Forms.Button
        Me.flowOptions = New System.Windows.Forms.FlowLayoutPanel
        Me.chkVerbose = New System.Windows.Forms.CheckBox
        Me.chkRetainOld = New System.Windows.Forms.CheckBox
        Me.lblMatch = New System.Windows.Forms.Label
        Me.cbMatch = New System.Windows.Forms.ComboBox
        Me.lblAdd = New System.Windows.Forms.Label
        Me.cbAdd = New System.Windows.Forms.ComboBox
        Me.lblDelete = New System.Windows.Forms.Label
        Me.cbDelete = New System.Windows.Forms.ComboBox
        Me.tblInput.SuspendLayout()
        Me.flowOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblInput
        '
        Me.tblInput.ColumnCount = 3
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblInput.Controls.Add(Me.lblFile, 0, 0)
        Me.tblInput.Controls.Add(Me.txtFile, 1, 0)
        Me.tblInput.Controls.Add(Me.btnFile, 2, 0)
        Me.tblInput.Controls.Add(Me.lblFile2, 0, 1)
        Me.tblInput.Controls.Add(Me.txtFile2, 1, 1)
        Me.tblInput.Controls.Add(Me.btnFile2, 2, 1)
        Me.tblInput.Controls.Add(Me.flowOptions, 0, 2)
        Me.tblInput.SetColumnSpan(Me.flowOptions, 3)
        Me.tblInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblInput.Name = "tblInput"
        Me.tblInput.RowCount = 3
        '
        'lblFile
        '
        Me.lblFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFile.AutoSize = True
        Me.lblFile.Text = "Old diagram:"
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
        'lblFile2
        '
        Me.lblFile2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFile2.AutoSize = True
        Me.lblFile2.Text = "New diagram:"
        '
        'txtFile2
        '
        Me.txtFile2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFile2.Name = "txtFile2"
        '
        'btnFile2
        '
        Me.btnFile2.Name = "btnFile2"
        Me.btnFile2.Size = New System.Drawing.Size(30, 23)
        Me.btnFile2.Text = "..."
        '
        'flowOptions
        '
        Me.flowOptions.AutoSize = True
        Me.flowOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkVerbose, Me.chkRetainOld, Me.lblMatch, Me.cbMatch, Me.lblAdd, Me.cbAdd, Me.lblDelete, Me.cbDelete})
        Me.flowOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowOptions.SetFlowBreak(Me.chkRetainOld, True)
        Me.flowOptions.Name = "flowOptions"
        '
        'chkVerbose
        '
        Me.chkVerbose.AutoSize = True
        Me.chkVerbose.Name = "chkVerbose"
        Me.chkVerbose.Text = "Verbose"
        '
        'chkRetainOld
        '
        Me.chkRetainOld.AutoSize = True
        Me.chkRetainOld.Name = "chkRetainOld"
        Me.chkRetainOld.Text = "Retain old"
        '
        'lblMatch, lblAdd, lblDelete
        '
        Me.lblMatch.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMatch.AutoSize = True
        Me.lblMatch.Text = "Match colour:"
        Me.lblAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAdd.AutoSize = True
        Me.lblAdd.Text = "Add colour:"
        Me.lblDelete.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDelete.AutoSize = True
        Me.lblDelete.Text = "Delete colour:"
        '
        'cbMatch, cbAdd, cbDelete
        '
        Me.cbMatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMatch.Name = "cbMatch"
        Me.cbMatch.Width = 70
        Me.cbAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAdd.Name = "cbAdd"
        Me.cbAdd.Width = 70
        Me.cbDelete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDelete.Name = "cbDelete"
        Me.cbDelete.Width = 70
        '
        'Main
        '
        Me.optpanel.Controls.Add(Me.tblInput)
        Me.toppanel.Height = 130
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.flowOptions.ResumeLayout(False)
        Me.flowOptions.PerformLayout()
        Me.tblInput.ResumeLayout(False)
        Me.tblInput.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tblInput As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents lblFile2 As System.Windows.Forms.Label
    Friend WithEvents txtFile2 As System.Windows.Forms.TextBox
    Friend WithEvents btnFile2 As System.Windows.Forms.Button
    Friend WithEvents flowOptions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkVerbose As System.Windows.Forms.CheckBox
    Friend WithEvents chkRetainOld As System.Windows.Forms.CheckBox
    Friend WithEvents lblMatch As System.Windows.Forms.Label
    Friend WithEvents cbMatch As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdd As System.Windows.Forms.Label
    Friend WithEvents cbAdd As System.Windows.Forms.ComboBox
    Friend WithEvents lblDelete As System.Windows.Forms.Label
    Friend WithEvents cbDelete As System.Windows.Forms.ComboBox
End Class
