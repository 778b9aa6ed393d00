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
        opts.LoadUserSettings()
        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        BindingFollow.Follow(Me)
        lblOptions.Text = opts.ToString()
    End Sub

    Protected Overrides ReadOnly Property ExecName() As String
        Get
            Return opts.execname
        End Get
    End Property

    Protected Overrides Function IsEmptyInput() As Boolean
        Return opts.IsEmptyInputFile()
    End Function

    Protected Overrides Sub SetInputFiles(ByVal files() As String)
        opts.input_file = files(0)
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
    End Sub

    Protected Overrides Function RunJob() As String
        procwin.RunCommand(opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())
        opts.SaveUserSettings()
        Return opts.input_file
    End Function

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
