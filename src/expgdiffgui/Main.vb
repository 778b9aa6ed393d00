''' <summary>
''' The EXPRESS-G difference front end: the shared window with the old and new diagrams, Verbose,
''' Retain old and the colours that matched, added and deleted definitions get.
''' </summary>
Public Class Main
    Inherits FrontEnd

    Private opts As ProcessOptions

    Public Sub New()
        MyBase.New(True, UserSettings.FileType.expg)
        InitializeComponent()
        opts = New ProcessOptions()
        options = opts
        opts.LoadUserSettings()
        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        txtFile2.DataBindings.Add(New Binding("Text", opts, "input_file2"))
        BindingFollow.Follow(Me)
        For Each cb As ComboBox In New ComboBox() {cbMatch, cbAdd, cbDelete}
            cb.Items.AddRange(opts.colorstrings)
        Next
        chkVerbose.Checked = opts.do_verbose
        chkRetainOld.Checked = opts.do_retainold
        cbMatch.SelectedIndex = opts.match_color
        cbAdd.SelectedIndex = opts.add_color
        cbDelete.SelectedIndex = opts.delete_color
        ' The controls show the saved options before they start to change them.
        AddHandler chkVerbose.CheckedChanged, AddressOf Options_Changed
        AddHandler chkRetainOld.CheckedChanged, AddressOf Options_Changed
        AddHandler cbMatch.SelectedIndexChanged, AddressOf Options_Changed
        AddHandler cbAdd.SelectedIndexChanged, AddressOf Options_Changed
        AddHandler cbDelete.SelectedIndexChanged, AddressOf Options_Changed
    End Sub

    Protected Overrides Function IsEmptyInput() As Boolean
        Return opts.IsEmptyInputFile() OrElse opts.IsEmptyInputFile2()
    End Function

    ''' <summary>
    ''' Start asks for each missing diagram in turn, as expgupdategui does; Open with both given
    ''' takes one or two new diagrams.
    ''' </summary>
    Protected Overrides Function AskForInput() As Boolean
        If Not IsEmptyInput() Then Return MyBase.AskForInput()
        If opts.IsEmptyInputFile() Then
            If Not AskDiagram("Old EXPRESS-G Diagram") Then Return False
            opts.input_file = dlgOpen.FileName
        End If
        If opts.IsEmptyInputFile2() Then
            If Not AskDiagram("New EXPRESS-G Diagram") Then Return False
            opts.input_file2 = dlgOpen.FileName
        End If
        Return True
    End Function

    Private Function AskDiagram(ByVal title As String) As Boolean
        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.expg)
        dlgOpen.Title = title
        If dlgOpen.ShowDialog() <> DialogResult.OK Then Return False
        Me.Refresh()
        Return True
    End Function

    ''' <summary>
    ''' The first file is the old diagram, a second one the new.
    ''' </summary>
    Protected Overrides Sub SetInputFiles(ByVal files() As String)
        opts.input_file = files(0)
        If files.Length > 1 Then opts.input_file2 = files(1)
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
        opts.input_file2 = Nothing
    End Sub

    Protected Overrides Function RunJob() As String
        procwin.RunCommand(opts.execname, opts.CommandLine())
        opts.SaveUserSettings()
        Return opts.input_file
    End Function

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        If AskDiagram("Old EXPRESS-G Diagram") Then opts.input_file = dlgOpen.FileName
    End Sub

    Private Sub File2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile2.Click
        If AskDiagram("New EXPRESS-G Diagram") Then opts.input_file2 = dlgOpen.FileName
    End Sub

    Private Sub Options_Changed(ByVal sender As Object, ByVal e As EventArgs)
        opts.do_verbose = chkVerbose.Checked
        opts.do_retainold = chkRetainOld.Checked
        opts.match_color = cbMatch.SelectedIndex
        opts.add_color = cbAdd.SelectedIndex
        opts.delete_color = cbDelete.SelectedIndex
        opts.Changed()
    End Sub
End Class
