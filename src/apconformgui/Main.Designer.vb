Partial Class Main

    ''' <summary>
    ''' The option controls in FrontEnd's optpanel: the STEP file, the report level, the kind of
    ''' check and, in grpChecks, what applies only to syntax plus checks: the type, rule and
    ''' instance boxes and one check box for each check, whose Tag names its ProcessOptions field.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.lblFile = New Label()
        Me.txtFile = New TextBox()
        Me.btnFile = New Button()
        Me.lblReport = New Label()
        Me.cboReport = New ComboBox()
        Me.optSyntax = New RadioButton()
        Me.optChecks = New RadioButton()
        Me.grpChecks = New GroupBox()
        Me.lblType = New Label()
        Me.txtType = New TextBox()
        Me.lblRule = New Label()
        Me.txtRule = New TextBox()
        Me.lblInstance = New Label()
        Me.txtInstance = New TextBox()
        Me.flowChecks = New FlowLayoutPanel()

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

        Me.lblReport.Text = "Report:"
        Me.lblReport.AutoSize = True
        Me.lblReport.Location = New Point(3, 38)
        Me.cboReport.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboReport.Items.AddRange(New Object() {"All instances", "Failed and unknown", "Failed only"})
        Me.cboReport.Location = New Point(70, 34)
        Me.cboReport.Width = 150
        Me.optSyntax.Text = "Syntax only"
        Me.optSyntax.AutoSize = True
        Me.optSyntax.Location = New Point(240, 35)
        Me.optChecks.Text = "Syntax plus checks"
        Me.optChecks.AutoSize = True
        Me.optChecks.Location = New Point(350, 35)

        Me.grpChecks.Text = "Checks"
        Me.grpChecks.Location = New Point(3, 62)
        Me.grpChecks.Size = New Size(609, 156)
        Me.grpChecks.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.lblType.Text = "Type:"
        Me.lblType.AutoSize = True
        Me.lblType.Location = New Point(6, 21)
        Me.txtType.Location = New Point(44, 18)
        Me.txtType.Width = 150
        Me.lblRule.Text = "Rule:"
        Me.lblRule.AutoSize = True
        Me.lblRule.Location = New Point(206, 21)
        Me.txtRule.Location = New Point(242, 18)
        Me.txtRule.Width = 150
        Me.lblInstance.Text = "Instance:"
        Me.lblInstance.AutoSize = True
        Me.lblInstance.Location = New Point(404, 21)
        Me.txtInstance.Location = New Point(462, 18)
        Me.txtInstance.Width = 80
        Me.flowChecks.Location = New Point(6, 46)
        Me.flowChecks.Size = New Size(597, 104)
        For Each check As String() In New String()() {
                New String() {"Required attributes", "do_reqatt"}, New String() {"Unique rules", "do_unique"},
                New String() {"Where rules", "do_where"}, New String() {"Global rules", "do_global"},
                New String() {"Aggregate bounds", "do_aggbound"}, New String() {"Aggregate unique", "do_aggunique"},
                New String() {"Aggregate required", "do_aggreq"}, New String() {"Inverse", "do_inverse"},
                New String() {"String length", "do_strlen"}, New String() {"Binary size", "do_binlen"},
                New String() {"Number precision", "do_realprec"}, New String() {"Attribute types", "do_atttype"},
                New String() {"Attribute references", "do_attref"}, New String() {"Complex types", "do_andors"}}
            Dim chk As New CheckBox()
            chk.Text = check(0)
            chk.Tag = check(1)
            chk.Size = New Size(140, 20)
            Me.flowChecks.Controls.Add(chk)
        Next
        Me.grpChecks.Controls.AddRange(New Control() {Me.lblType, Me.txtType, Me.lblRule, Me.txtRule, Me.lblInstance, Me.txtInstance, Me.flowChecks})

        Me.optpanel.Controls.AddRange(New Control() {Me.lblFile, Me.txtFile, Me.btnFile, Me.lblReport, Me.cboReport, Me.optSyntax, Me.optChecks, Me.grpChecks})
        Me.toppanel.Height = 224
        Me.Icon = CType(resources.GetObject("$this.Icon"), Icon)
    End Sub

    Friend lblFile, lblReport, lblType, lblRule, lblInstance As Label
    Friend txtFile, txtType, txtRule, txtInstance As TextBox
    Friend WithEvents btnFile As Button
    Friend cboReport As ComboBox
    Friend optSyntax, optChecks As RadioButton
    Friend grpChecks As GroupBox
    Friend flowChecks As FlowLayoutPanel
End Class
