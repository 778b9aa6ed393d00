Imports System.IO
Imports exp2htmlgui

''' <summary>
''' Runs the converter end to end with the dialog's options.
''' </summary>
Public Class Exp2HtmlJob
    ' The job as Main joins it: the files and title, DlgOptions' OK, the converter run by
    ' ProcessText in the folder of the first input, its output, the red error text, the DONE line
    ' and the page that GetStartupHTMLFile names.
    <Fact>
    Public Sub RunsConverterWithTheDialogsOptionsAndWritesTheStartPage()
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress)
        Dim opts As New ProcessOptions()
        ' The second input does not exist. Its name must show in red while the first input still
        ' yields the start page.
        opts.SetMultiInputFile(New String() {a, Path.Combine(dir, "missing.exp")})
        opts.html_title = "Demo Pages"
        Using dlg As New DlgOptions()
            ' Here Initialize comes before Show, the reverse of the exp2expg tests.
            dlg.Initialize(opts)
            dlg.Show()
            dlg.optAfter.Checked = True
            dlg.txtMaxsubs.Text = "4"
            ' The exit address is taken only while its check box is ticked.
            dlg.chkExitURL.Checked = True
            dlg.txtExitURL.Text = "http://example.org/home"
            dlg.OK_Button.PerformClick()
        End Using

        Dim win As New ProcessText()
        win.ShowCommandLine = True
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())

        Assert.Contains("Option -comment-after", win.Text)
        Assert.Contains("Option -maxsubtypes 4", win.Text)
        ' Ties the tool's own report of the start page to the path that GetStartupHTMLFile
        ' computes.
        Assert.Contains("start page " & opts.GetStartupHTMLFile(), win.Text)
        Dim index As String = File.ReadAllText(opts.GetStartupHTMLFile())
        Assert.Contains("<title>Demo Pages</title>", index)
        Assert.Contains("href=""http://example.org/home""", index)
        Assert.Contains("missing.exp", TestUtil.TextInColor(win, Color.Red))
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub
End Class

Public Class Exp2HtmlOutput
    <Fact>
    Public Sub DefaultOutputFollowsTheModeAndInputsAreRelativeToTheFirst()
        ' This folder is never created, because only paths and the command line are checked.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "data")
        Dim b As String = Path.Combine("sub", "b.exp")
        Dim opts As New ProcessOptions()
        ' Worked: b resolves inside "data" and is passed relative, while c in the sibling "data2"
        ' is passed as given.
        Dim c As String = Path.Combine(dir & "2", "c.exp")
        opts.SetMultiInputFile(New String() {Path.Combine(dir, "a.exp"), Path.Combine(dir, b), c})
        ' In frames mode the default output is the express_html folder. It is not passed with -o,
        ' and its index.html is the start page.
        Assert.Equal("express_html", opts.output_dir)
        Assert.Equal("-comment-before -truncate a.exp " & b & " " & c, opts.CommandLine())
        Assert.Equal(Path.Combine(dir, "express_html", "index.html"), opts.GetStartupHTMLFile())

        ' Single-page mode switches the default to express.html and emits -onefile where
        ' -comment-before was; the start page is that file itself.
        opts.do_frame = False
        Assert.Equal("express.html", opts.output_dir)
        Assert.Equal("-onefile -truncate a.exp " & b & " " & c, opts.CommandLine())
        Assert.Equal(Path.Combine(dir, "express.html"), opts.GetStartupHTMLFile())
    End Sub

    <Fact>
    Public Sub GivenOutputIsPassedAndResolvedBesideTheFirstInputUnlessRooted()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "data")
        Dim opts As New ProcessOptions()
        opts.input_file = Path.Combine(dir, "a.exp")
        opts.do_frame = False
        ' The frames default typed in single-page mode is a file name like any other.
        opts.output_dir = "express_html"
        ' A typed output is passed with -o. In single-page mode it is itself the start page, with
        ' no index.html added.
        Assert.Equal("-onefile -truncate -o express_html a.exp", opts.CommandLine())
        Assert.Equal(Path.Combine(dir, "express_html"), opts.GetStartupHTMLFile())

        ' A rooted output containing a space is quoted and not resolved against the input; in
        ' frames mode index.html is added inside it.
        Dim rooted As String = Path.Combine(Path.GetTempPath(), "web site")
        opts.output_dir = rooted
        opts.do_frame = True
        Assert.Equal("-comment-before -truncate -o """ & rooted & """ a.exp", opts.CommandLine())
        Assert.Equal(Path.Combine(rooted, "index.html"), opts.GetStartupHTMLFile())
    End Sub
End Class

Public Class Exp2HtmlDialog
    <Fact>
    Public Sub UseDefaultsFillsTheDialogCancelKeepsTheOptionsOkWritesThem()
        ' Non-default values, so Use Defaults is visible in the dialog.
        Dim opts As New ProcessOptions()
        opts.comment_location = ProcessOptions.CommentEnum.IsWithin
        opts.maxsubtypes = 4
        opts.do_exitlink = True
        opts.txt_exiturl = "http://example.org"
        For Each ok As Boolean In New Boolean() {False, True}
            Using dlg As New DlgOptions()
                dlg.Initialize(opts)
                dlg.Show()
                ' Defaults are comment before, 10 subtypes and no exit link, which disables the
                ' address box.
                dlg.btnDefaults.PerformClick()
                Assert.True(dlg.optBefore.Checked)
                Assert.Equal("10", dlg.txtMaxsubs.Text)
                Assert.False(dlg.txtExitURL.Enabled)
                If ok Then dlg.OK_Button.PerformClick() Else dlg.Cancel_Button.PerformClick()
            End Using
            Assert.Equal(If(ok, ProcessOptions.CommentEnum.IsBefore, ProcessOptions.CommentEnum.IsWithin), opts.comment_location)
            Assert.Equal(If(ok, 10, 4), opts.maxsubtypes)
            ' The default turns the link off only once OK is pressed.
            Assert.Equal(Not ok, opts.do_exitlink)
        Next
        ' With the link turned off its address is kept, not cleared.
        Assert.Equal("http://example.org", opts.txt_exiturl)
    End Sub

    <Fact>
    Public Sub OnlyChangedOptionsAreSavedAndTheTitleIsNot()
        UserSettings.ProgramName = "exp2htmlgui.Tests"
        ' Deletes the stored options (no error if none exist), so loading starts from defaults.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(UserSettings.KeyName("Options"), False)
        Dim opts As New ProcessOptions()
        opts.LoadUserSettings()
        opts.maxsubtypes = 4
        ' Saved without Changed, so nothing is written and a reload still gives 10.
        opts.SaveUserSettings()
        Dim again As New ProcessOptions()
        again.LoadUserSettings()
        Assert.Equal(10, again.maxsubtypes)

        opts.html_title = "Demo"
        ' Changed makes the save write the options, including maxsubtypes set earlier. The title
        ' set here is not stored.
        opts.Changed()
        opts.SaveUserSettings()
        again.LoadUserSettings()
        Assert.Equal(4, again.maxsubtypes)
        Assert.Equal("", again.html_title)
    End Sub
End Class

Public Class Exp2HtmlMainForm
    ' The output box and the description follow the frames check box; Clear empties the boxes.
    <Fact>
    Public Sub FramesCheckBoxChangesTheShownDefaultOutputAndClearEmptiesTheBoxes()
        Using f As New Main()
            f.Show()
            f.txtFile.Text = "a.exp"
            f.txtFile.DataBindings(0).WriteValue()
            ' Toggled on and then off, so the change to unchecked is a real state change whatever
            ' the initial state was.
            f.chkFrame.Checked = True
            f.chkFrame.Checked = False
            ' The output box shows the single-page default, and the description follows the mode.
            Assert.Equal("express.html", f.txtOutDir.Text)
            Assert.Contains("single page", f.lblDesc.Text)
            f.chkFrame.Checked = True
            Assert.Equal("express_html", f.txtOutDir.Text)
            Assert.Contains("as frames", f.lblDesc.Text)

            ' Clear puts the resource prompt back into the file box.
            f.btnClear.PerformClick()
            Assert.Equal(exp2htmlgui.My.Resources.FilePrompt, f.txtFile.Text)
        End Using
    End Sub
End Class
