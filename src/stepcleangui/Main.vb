''' <summary>
''' The STEP file cleaner's window: FrontEnd with the STEP file box, bound to opts, and the
''' options of DlgOptions, shown in a label.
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
        BindingFollow.Follow(Me)
        lblOptions.Text = opts.ToString()
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
    End Sub

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        mnu_open.PerformClick()
    End Sub

    Private Sub Options_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_options.Click
        Dim dlg As New DlgOptions()
        dlg.Initialize(opts)
        If dlg.ShowDialog(Me) = DialogResult.OK Then lblOptions.Text = opts.ToString()
        dlg.Dispose()
    End Sub
End Class
