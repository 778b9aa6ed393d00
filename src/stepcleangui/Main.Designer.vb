Partial Class Main

    ''' <summary>
    ''' The option controls in FrontEnd's optpanel: the STEP file and the label that shows the
    ''' options of DlgOptions, which Tools > Options opens.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.lblFile = New Label()
        Me.txtFile = New TextBox()
        Me.btnFile = New Button()
        Me.lblOptions = New Label()
        Me.mnu_options = New ToolStripMenuItem("&Options...")

        Me.lblFile.Text = "STEP file:"
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New Point(3, 9)
        Me.txtFile.Location = New Point(70, 6)
        Me.txtFile.Width = 506
        Me.txtFile.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.btnFile.Text = "..."
        Me.btnFile.Location = New Point(580, 5)
        Me.btnFile.Size = New Size(32, 22)
        Me.btnFile.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.lblOptions.Location = New Point(3, 36)
        Me.lblOptions.Size = New Size(609, 40)
        Me.lblOptions.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        Me.optpanel.Controls.AddRange(New Control() {Me.lblFile, Me.txtFile, Me.btnFile, Me.lblOptions})
        Me.mnu_tools.DropDownItems.Add(Me.mnu_options)
        Me.toppanel.Height = 80
        Me.Icon = CType(resources.GetObject("$this.Icon"), Icon)
    End Sub

    Friend lblFile, lblOptions As Label
    Friend txtFile As TextBox
    Friend WithEvents btnFile As Button
    Friend WithEvents mnu_options As ToolStripMenuItem
End Class
