''' <summary>
''' The EXPRESS to EXPRESS-G front end: the shared window with the EXPRESS files, the output
''' diagram, the working set, Verbose and Index, and the layout and page options of DlgOptions.
''' </summary>
Public Class Main
    Inherits FrontEnd

    ''' <summary>
    ''' Declared WithEvents so opts_PropertyChanged can handle PropertyChanged, which ProcessOptions
    ''' raises only for the three file properties.
    ''' </summary>
    Private WithEvents opts As ProcessOptions

    Public Sub New()
        MyBase.New(True, UserSettings.FileType.exp)
        InitializeComponent()
        opts = New ProcessOptions()
        options = opts
        ' LoadUserSettings resets to defaults before reading the stored values, and it runs before
        ' the bindings are added, so the boxes start from the stored values.
        opts.LoadUserSettings()
        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        txtOutput.DataBindings.Add(New Binding("Text", opts, "output_file"))
        txtWorkingSet.DataBindings.Add(New Binding("Text", opts, "workingset_file"))
        BindingFollow.Follow(Me)
        ' The Handles clauses are already attached here, so if this changes the box's state,
        ' Verbose_CheckedChanged runs and calls Changed().
        chkVerbose.Checked = opts.do_verbose
        chkIndex.Checked = opts.do_index
        ' The option fields raise no PropertyChanged, so the summary label is set by hand here and
        ' after each option edit.
        lblOptions.Text = opts.ToString()
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
        opts.output_file = Nothing
        opts.workingset_file = Nothing
    End Sub

    ''' <summary>
    ''' Offers to open the diagram the run wrote, as expgupdategui offers its updated diagram.
    ''' </summary>
    Protected Overrides Sub RunFinished()
        ' With no output file, this is the first input with an .exg extension; a relative output
        ' such as out.exg is placed in the first input's folder.
        OfferToOpen(opts.GetStartupEXPGFile(), "EXPRESS-G diagram")
    End Sub

    Private Sub opts_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles opts.PropertyChanged
        lblOptions.Text = opts.ToString()
    End Sub

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        mnu_open.PerformClick()
    End Sub

    Private Sub Output_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOutput.Click
        UserSettings.ConfigDialog(dlgSave, UserSettings.FileType.expg)
        dlgSave.Title = "EXPRESS-G Diagram to Write"
        ' The output_file setter cleans the path and calls Changed().
        If dlgSave.ShowDialog() = DialogResult.OK Then opts.output_file = dlgSave.FileName
    End Sub

    Private Sub WorkingSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWorkingSet.Click
        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.expws)
        dlgOpen.Multiselect = False
        ' The workingset_file setter does not call Changed().
        If dlgOpen.ShowDialog() = DialogResult.OK Then opts.workingset_file = dlgOpen.FileName
    End Sub

    Private Sub Options_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOptions.Click, mnu_options.Click
        Using dlg As New DlgOptions()
            dlg.Initialize(opts)
            If dlg.ShowDialog(Me) = DialogResult.OK Then lblOptions.Text = opts.ToString()
        End Using
    End Sub

    Private Sub Verbose_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkVerbose.CheckedChanged
        opts.do_verbose = chkVerbose.Checked
        ' Assigning the field alone does not mark opts changed, and SaveUserSettings writes
        ' nothing unless Changed() has run.
        opts.Changed()
        lblOptions.Text = opts.ToString()
    End Sub

    Private Sub Index_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkIndex.CheckedChanged
        opts.do_index = chkIndex.Checked
        opts.Changed()
        lblOptions.Text = opts.ToString()
    End Sub
End Class
