<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnFile = New System.Windows.Forms.Button
        Me.lblWorkset = New System.Windows.Forms.Label
        Me.txtWorkset = New System.Windows.Forms.TextBox
        Me.btnWorkset = New System.Windows.Forms.Button
        Me.chkCxx = New System.Windows.Forms.CheckBox
        Me.btnCxx = New System.Windows.Forms.Button
        Me.chkDict = New System.Windows.Forms.CheckBox
        Me.btnDict = New System.Windows.Forms.Button
        Me.chkShtolo = New System.Windows.Forms.CheckBox
        Me.chkShtoloMain = New System.Windows.Forms.CheckBox
        Me.txtShtoloMain = New System.Windows.Forms.TextBox
        Me.chkShtoloFile = New System.Windows.Forms.CheckBox
        Me.txtShtoloFile = New System.Windows.Forms.TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.mnu_checkopts = New System.Windows.Forms.ToolStripMenuItem
        Me.optpanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(3, 7)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(90, 17)
        Me.lblFile.Text = "EXPRESS files:"
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtFile.Location = New System.Drawing.Point(96, 4)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(484, 20)
        Me.txtFile.TabIndex = 0
        '
        'btnFile
        '
        Me.btnFile.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnFile.Location = New System.Drawing.Point(584, 3)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(32, 22)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "..."
        '
        'lblWorkset
        '
        Me.lblWorkset.Location = New System.Drawing.Point(3, 33)
        Me.lblWorkset.Name = "lblWorkset"
        Me.lblWorkset.Size = New System.Drawing.Size(90, 17)
        Me.lblWorkset.Text = "Working set:"
        '
        'txtWorkset
        '
        Me.txtWorkset.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtWorkset.Location = New System.Drawing.Point(96, 30)
        Me.txtWorkset.Name = "txtWorkset"
        Me.txtWorkset.Size = New System.Drawing.Size(484, 20)
        Me.txtWorkset.TabIndex = 2
        '
        'btnWorkset
        '
        Me.btnWorkset.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnWorkset.Location = New System.Drawing.Point(584, 29)
        Me.btnWorkset.Name = "btnWorkset"
        Me.btnWorkset.Size = New System.Drawing.Size(32, 22)
        Me.btnWorkset.TabIndex = 3
        Me.btnWorkset.Text = "..."
        '
        'chkCxx
        '
        Me.chkCxx.Location = New System.Drawing.Point(6, 58)
        Me.chkCxx.Name = "chkCxx"
        Me.chkCxx.Size = New System.Drawing.Size(130, 22)
        Me.chkCxx.TabIndex = 4
        Me.chkCxx.Text = "C++ classes"
        '
        'btnCxx
        '
        Me.btnCxx.Location = New System.Drawing.Point(138, 57)
        Me.btnCxx.Name = "btnCxx"
        Me.btnCxx.Size = New System.Drawing.Size(80, 24)
        Me.btnCxx.TabIndex = 5
        Me.btnCxx.Text = "Options..."
        '
        'chkDict
        '
        Me.chkDict.Location = New System.Drawing.Point(250, 58)
        Me.chkDict.Name = "chkDict"
        Me.chkDict.Size = New System.Drawing.Size(130, 22)
        Me.chkDict.TabIndex = 6
        Me.chkDict.Text = "Data dictionary"
        '
        'btnDict
        '
        Me.btnDict.Location = New System.Drawing.Point(382, 57)
        Me.btnDict.Name = "btnDict"
        Me.btnDict.Size = New System.Drawing.Size(80, 24)
        Me.btnDict.TabIndex = 7
        Me.btnDict.Text = "Options..."
        '
        'chkShtolo
        '
        Me.chkShtolo.Location = New System.Drawing.Point(6, 86)
        Me.chkShtolo.Name = "chkShtolo"
        Me.chkShtolo.Size = New System.Drawing.Size(140, 22)
        Me.chkShtolo.TabIndex = 8
        Me.chkShtolo.Text = "Short-to-long form"
        '
        'chkShtoloMain
        '
        Me.chkShtoloMain.Location = New System.Drawing.Point(150, 86)
        Me.chkShtoloMain.Name = "chkShtoloMain"
        Me.chkShtoloMain.Size = New System.Drawing.Size(102, 22)
        Me.chkShtoloMain.TabIndex = 9
        Me.chkShtoloMain.Text = "Main schema:"
        '
        'txtShtoloMain
        '
        Me.txtShtoloMain.Location = New System.Drawing.Point(254, 87)
        Me.txtShtoloMain.Name = "txtShtoloMain"
        Me.txtShtoloMain.Size = New System.Drawing.Size(120, 20)
        Me.txtShtoloMain.TabIndex = 10
        '
        'chkShtoloFile
        '
        Me.chkShtoloFile.Location = New System.Drawing.Point(384, 86)
        Me.chkShtoloFile.Name = "chkShtoloFile"
        Me.chkShtoloFile.Size = New System.Drawing.Size(84, 22)
        Me.chkShtoloFile.TabIndex = 11
        Me.chkShtoloFile.Text = "File base:"
        '
        'txtShtoloFile
        '
        Me.txtShtoloFile.Location = New System.Drawing.Point(470, 87)
        Me.txtShtoloFile.Name = "txtShtoloFile"
        Me.txtShtoloFile.Size = New System.Drawing.Size(120, 20)
        Me.txtShtoloFile.TabIndex = 12
        '
        'lblDesc
        '
        Me.lblDesc.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDesc.Location = New System.Drawing.Point(3, 114)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(613, 58)
        '
        'mnu_checkopts
        '
        Me.mnu_checkopts.Name = "mnu_checkopts"
        Me.mnu_checkopts.Text = "&Checking Options..."
        '
        'optpanel
        '
        Me.optpanel.Controls.Add(Me.lblFile)
        Me.optpanel.Controls.Add(Me.txtFile)
        Me.optpanel.Controls.Add(Me.btnFile)
        Me.optpanel.Controls.Add(Me.lblWorkset)
        Me.optpanel.Controls.Add(Me.txtWorkset)
        Me.optpanel.Controls.Add(Me.btnWorkset)
        Me.optpanel.Controls.Add(Me.chkCxx)
        Me.optpanel.Controls.Add(Me.btnCxx)
        Me.optpanel.Controls.Add(Me.chkDict)
        Me.optpanel.Controls.Add(Me.btnDict)
        Me.optpanel.Controls.Add(Me.chkShtolo)
        Me.optpanel.Controls.Add(Me.chkShtoloMain)
        Me.optpanel.Controls.Add(Me.txtShtoloMain)
        Me.optpanel.Controls.Add(Me.chkShtoloFile)
        Me.optpanel.Controls.Add(Me.txtShtoloFile)
        Me.optpanel.Controls.Add(Me.lblDesc)
        Me.toppanel.Height = 176
        Me.mnu_tools.DropDownItems.Add(Me.mnu_checkopts)
        '
        'Main
        '
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.optpanel.ResumeLayout(False)
        Me.optpanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents lblWorkset As System.Windows.Forms.Label
    Friend WithEvents txtWorkset As System.Windows.Forms.TextBox
    Friend WithEvents btnWorkset As System.Windows.Forms.Button
    Friend WithEvents chkCxx As System.Windows.Forms.CheckBox
    Friend WithEvents btnCxx As System.Windows.Forms.Button
    Friend WithEvents chkDict As System.Windows.Forms.CheckBox
    Friend WithEvents btnDict As System.Windows.Forms.Button
    Friend WithEvents chkShtolo As System.Windows.Forms.CheckBox
    Friend WithEvents chkShtoloMain As System.Windows.Forms.CheckBox
    Friend WithEvents txtShtoloMain As System.Windows.Forms.TextBox
    Friend WithEvents chkShtoloFile As System.Windows.Forms.CheckBox
    Friend WithEvents txtShtoloFile As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents mnu_checkopts As System.Windows.Forms.ToolStripMenuItem
End Class
