''' <summary>
''' The EXPRESS to HTML front end: the shared window with the EXPRESS files, the output folder (or
''' file, for a single page), the HTML title, frames and short names, the options of DlgOptions and
''' a line that describes the options as they stand.
''' </summary>
Public Class Main
    Inherits FrontEnd

    Private WithEvents opts As ProcessOptions

    Public Sub New()
        MyBase.New(True, UserSettings.FileType.exp)
        InitializeComponent()
        opts = New ProcessOptions()
        options = opts
        opts.LoadUserSettings()
        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        txtOutDir.DataBindings.Add(New Binding("Text", opts, "output_dir"))
        txtTitle.DataBindings.Add(New Binding("Text", opts, "html_title"))
        BindingFollow.Follow(Me)
        chkFrame.Checked = opts.do_frame
        chkShortNames.Checked = opts.do_shortnames
        lblDesc.Text = opts.ToString()
    End Sub

    Protected Overrides Sub ClearOptions()
        opts.input_file = Nothing
        opts.output_dir = Nothing
        opts.html_title = Nothing
    End Sub

    ''' <summary>
    ''' Offers to open the page the run wrote, as expgupdategui offers its updated diagram.
    ''' </summary>
    Protected Overrides Sub RunFinished()
        OfferToOpen(opts.GetStartupHTMLFile(), "HTML")
    End Sub

    Private Sub opts_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles opts.PropertyChanged
        lblDesc.Text = opts.ToString()
    End Sub

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        mnu_open.PerformClick()
    End Sub

    ''' <summary>
    ''' Frames are written into a folder, a single page into a file.
    ''' </summary>
    Private Sub OutDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOutDir.Click
        If opts.do_frame Then
            Using browse As New FolderBrowserDialog()
                browse.Description = "Select HTML Output Folder"
                browse.SelectedPath = opts.GetWorkingDirFromInputFile()
                If browse.ShowDialog() = DialogResult.OK Then opts.output_dir = browse.SelectedPath
            End Using
        Else
            UserSettings.ConfigDialog(dlgSave, UserSettings.FileType.html)
            dlgSave.Title = "HTML File to Write"
            If dlgSave.ShowDialog() = DialogResult.OK Then opts.output_dir = dlgSave.FileName
        End If
    End Sub

    Private Sub Options_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOptions.Click, mnu_options.Click
        Using dlg As New DlgOptions()
            dlg.Initialize(opts)
            If dlg.ShowDialog(Me) = DialogResult.OK Then lblDesc.Text = opts.ToString()
        End Using
    End Sub

    Private Sub Frame_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFrame.CheckedChanged
        opts.do_frame = chkFrame.Checked
        opts.Changed()
        ' With no output given, the box shows the default of the new mode (folder or file).
        txtOutDir.DataBindings("Text").ReadValue()
        lblDesc.Text = opts.ToString()
    End Sub

    Private Sub ShortNames_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShortNames.CheckedChanged
        opts.do_shortnames = chkShortNames.Checked
        opts.Changed()
        lblDesc.Text = opts.ToString()
    End Sub
End Class
