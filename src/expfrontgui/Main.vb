''' <summary>
''' The EXPRESS compiler front end: the shared window with the input files, the working-set file,
''' the outputs to generate (C++ classes, data dictionary, short-to-long form) and the dialogs for
''' their options, and a line that describes the options as they stand.
''' </summary>
Public Class Main
    Inherits FrontEnd

    Private opts As ProcessOptions

    Public Sub New()
        MyBase.New(True, UserSettings.FileType.exp)
        InitializeComponent()

        ' The controls are filled before opts is set, so Option_Changed does not write the
        ' half-filled controls back into the loaded options.
        Dim o As New ProcessOptions()
        o.LoadUserSettings()
        chkCxx.Checked = o.gen_cxx
        chkDict.Checked = o.gen_dict
        chkShtolo.Checked = o.gen_shtolo
        chkShtoloMain.Checked = o.do_shtolo_main
        txtShtoloMain.Text = o.txt_shtolo_main
        chkShtoloFile.Checked = o.do_shtolo_file
        txtShtoloFile.Text = o.txt_shtolo_file
        opts = o
        options = opts

        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        txtWorkset.DataBindings.Add(New Binding("Text", opts, "workingset_file"))
        BindingFollow.Follow(Me)
        AddHandler opts.PropertyChanged, Sub(s, e) ShowOptions()
        Option_Changed(Me, Nothing)
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
        opts.workingset_file = Nothing
    End Sub

    Protected Overrides Function WorkingDir() As String
        ' The compiler runs in the folder that CommandLine makes the input names relative to.
        If String.IsNullOrEmpty(opts.working_dir) Then Return opts.GetWorkingDirFromInputFile()
        Return opts.working_dir
    End Function

    Private Sub ShowOptions()
        lblDesc.Text = opts.ToString()
    End Sub

    Private Sub Option_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _
            chkCxx.CheckedChanged, chkDict.CheckedChanged, chkShtolo.CheckedChanged, _
            chkShtoloMain.CheckedChanged, chkShtoloFile.CheckedChanged, _
            txtShtoloMain.TextChanged, txtShtoloFile.TextChanged
        If opts Is Nothing Then Exit Sub
        opts.gen_cxx = chkCxx.Checked
        opts.gen_dict = chkDict.Checked
        opts.gen_shtolo = chkShtolo.Checked
        opts.do_shtolo_main = chkShtoloMain.Checked
        opts.txt_shtolo_main = txtShtoloMain.Text.Trim()
        opts.do_shtolo_file = chkShtoloFile.Checked
        opts.txt_shtolo_file = txtShtoloFile.Text.Trim()
        opts.Changed()

        ' Each button and box is usable only under its own check box.
        btnCxx.Enabled = chkCxx.Checked
        btnDict.Enabled = chkDict.Checked
        chkShtoloMain.Enabled = chkShtolo.Checked
        txtShtoloMain.Enabled = chkShtolo.Checked And chkShtoloMain.Checked
        chkShtoloFile.Enabled = chkShtolo.Checked
        txtShtoloFile.Enabled = chkShtolo.Checked And chkShtoloFile.Checked
        ShowOptions()
    End Sub

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        mnu_open.PerformClick()
    End Sub

    Private Sub Workset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWorkset.Click
        Dim browse As New OpenFileDialog()
        UserSettings.ConfigDialog(browse, UserSettings.FileType.expws)
        If browse.ShowDialog() = DialogResult.OK Then
            Me.Refresh()
            opts.workingset_file = browse.FileName
        End If
        browse.Dispose()
    End Sub

    ''' <summary>
    ''' The dialogs write into opts on OK (and call Changed), so only the description is left to
    ''' show; Cancel leaves opts as it was.
    ''' </summary>
    Private Sub OptionsDialog(ByVal dlg As Form)
        If dlg.ShowDialog(Me) = DialogResult.OK Then ShowOptions()
        dlg.Dispose()
    End Sub

    Private Sub CxxOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCxx.Click
        Dim dlg As New DlgCxxOptions()
        dlg.Initialize(opts)
        OptionsDialog(dlg)
    End Sub

    Private Sub DictOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDict.Click
        Dim dlg As New DlgDictOptions()
        dlg.Initialize(opts)
        OptionsDialog(dlg)
    End Sub

    Private Sub CheckOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_checkopts.Click
        Dim dlg As New DlgCheckOptions()
        dlg.Initialize(opts)
        OptionsDialog(dlg)
    End Sub
End Class
