''' <summary>
''' The conformance checker's window: FrontEnd with the options of ProcessOptions. The file, type
''' and rule boxes are bound to opts; the other options are fields, so their controls are set
''' from opts once and write back into it (marking it changed) when the user changes them.
''' </summary>
Public Class Main
    Inherits FrontEnd

    Private opts As ProcessOptions

    Public Sub New()
        MyBase.New(False, UserSettings.FileType.stp)
        InitializeComponent()
        opts = New ProcessOptions()
        options = opts
        opts.LoadUserSettings()
        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        txtType.DataBindings.Add(New Binding("Text", opts, "only_type"))
        txtRule.DataBindings.Add(New Binding("Text", opts, "only_rule"))
        BindingFollow.Follow(Me)

        cboReport.SelectedIndex = opts.do_report
        optSyntax.Checked = (opts.do_check = ProcessOptions.CheckEnum.Syntax)
        optChecks.Checked = (opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions)
        txtInstance.Text = opts.only_instance
        For Each chk As CheckBox In flowChecks.Controls
            chk.Checked = CallByName(opts, chk.Tag, CallType.Get)
            AddHandler chk.CheckedChanged, AddressOf Check_CheckedChanged
        Next
        ' Attached after the controls are set, so loading the options does not mark them changed.
        AddHandler cboReport.SelectedIndexChanged, AddressOf Report_SelectedIndexChanged
        AddHandler optChecks.CheckedChanged, AddressOf Mode_CheckedChanged
        AddHandler txtInstance.TextChanged, AddressOf Instance_TextChanged
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
        opts.only_type = Nothing
        opts.only_rule = Nothing
        txtInstance.Clear()
    End Sub

    ''' <summary>
    ''' The type, rule and instance boxes and the checks reach the command line only with syntax
    ''' plus checks, so they are enabled only then.
    ''' </summary>
    Protected Overrides Sub EnableOptions(ByVal yn As Boolean)
        MyBase.EnableOptions(yn)
        grpChecks.Enabled = (opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions)
    End Sub

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        mnu_open.PerformClick()
    End Sub

    Private Sub Report_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        opts.do_report = cboReport.SelectedIndex
        opts.Changed()
    End Sub

    Private Sub Mode_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If optChecks.Checked Then
            opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions
        Else
            opts.do_check = ProcessOptions.CheckEnum.Syntax
        End If
        opts.Changed()
        EnableOptions(True)
    End Sub

    Private Sub Instance_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        opts.only_instance = txtInstance.Text
    End Sub

    Private Sub Check_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim chk As CheckBox = sender
        CallByName(opts, chk.Tag, CallType.Let, chk.Checked)
        opts.Changed()
    End Sub
End Class
