Imports System.IO
Imports expfrontgui

Public Class ExpFrontJob
    ' The job as Main joins it: options from the chosen files and the dialogs' OK, the compiler
    ' run by ProcessText in the folder of the first input, its output and the class files it
    ' writes, the red error text and the DONE line.
    <Fact>
    Public Sub RunsCompilerWithDialogOptionsAndShowsOutputThenDone()
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress)
        Dim opts As New ProcessOptions()
        opts.SetMultiInputFile(New String() {a, Path.Combine(dir, "missing.exp")})
        ' gen_cxx brings -classes and, by default, -rose.
        opts.gen_cxx = True
        Dim chk As New DlgCheckOptions()
        ' Each dialog is given the shared options; only after its OK do the dialog's values reach
        ' the command line checked below.
        chk.Initialize(opts)
        chk.Show()
        ' Index 1 in the check list becomes -level 1.
        chk.cbCheck.SelectedIndex = 1
        chk.OK_Button.PerformClick()
        Dim cxx As New DlgCxxOptions()
        cxx.Initialize(opts)
        cxx.Show()
        cxx.chkPrefix.Checked = True
        cxx.txtPrefix.Text = "X"
        cxx.txtHext.Text = "hpp"
        cxx.OK_Button.PerformClick()

        Dim win As New ProcessText()
        win.ShowCommandLine = True
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())

        ' Flag order: -level, -classes with its prefix and header extension, -rose, then
        ' -writenone, then the inputs by name relative to their folder.
        Assert.Contains("expfront -level 1 -classes -prefix X -hext hpp -rose -writenone a.exp missing.exp", win.Text)
        Assert.Contains("ENTITY point", win.Text)
        ' Class files go into a classes folder under the working folder, named with prefix X;
        ' headers take the chosen hpp, while sources stay .cxx.
        Assert.True(File.Exists(Path.Combine(dir, "classes", "Xpoint.hpp")))
        Assert.True(File.Exists(Path.Combine(dir, "classes", "Xline.cxx")))
        Assert.Contains("missing.exp", TestUtil.TextInColor(win, Color.Red))
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub
End Class

Public Class ExpFrontDictionary
    ' The dictionary options reach the compiler: every precompiled schema but the excepted one is
    ' written, and -rose keeps the data dictionary that is already there.
    <Fact>
    Public Sub WritesAllPrecompiledSchemasButTheExceptedAndKeepsTheDictionary()
        Dim dir As String = TestUtil.NewFolder()
        ' Two schemas, demo from the sample and other, so a precompiled file is expected for each
        ' schema that is not excepted.
        Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress & "SCHEMA other; ENTITY a; END_ENTITY; END_SCHEMA;")
        ' An existing dictionary whose contents must survive the run.
        TestUtil.WriteFile(dir, "demo.rose", "old")
        Dim opts As New ProcessOptions()
        opts.input_file = a
        opts.gen_dict = True
        ' The excepted name becomes -nowrite other, after -writeall.
        opts.do_expx_supress = True
        opts.txt_expx_supress = "other"

        ' The run is given dir directly rather than the folder taken from the input.
        Dim win As ProcessText = TestUtil.RunToEnd(New ProcessText(), opts.execname, opts.CommandLine(), dir)

        Assert.Contains("-rose -writeall -nowrite other a.exp", win.Text)
        Assert.True(File.Exists(Path.Combine(dir, "demo_EXPX.rose")))
        Assert.False(File.Exists(Path.Combine(dir, "other_EXPX.rose")))
        Assert.Contains("Precompiled schema other not written", win.Text)
        ' -rose, as opposed to -forcerose, leaves demo.rose as it was.
        Assert.Equal("old", File.ReadAllText(Path.Combine(dir, "demo.rose")))
    End Sub
End Class

Public Class ExpFrontCommandLine
    <Fact>
    Public Sub DefaultsAreLeftOutButWriteNoneIsAlwaysPassed()
        Dim opts As New ProcessOptions()
        opts.input_file = Path.Combine(Path.GetTempPath(), "a.exp")
        ' -writenone is passed even when every other option is at its default, and the input is
        ' given by name only.
        Assert.Equal("-writenone a.exp", opts.CommandLine())
        Assert.Equal("Compile EXPRESS", opts.ToString())
        opts.gen_cxx = True
        ' gen_cxx adds -classes, and because do_rose_with_cxx starts on it also adds -rose.
        Assert.Equal("-classes -rose -writenone a.exp", opts.CommandLine())
        Assert.Equal("Compile EXPRESS, generate C++ classes, generate ROSE data dictionary", opts.ToString())
    End Sub

    <Fact>
    Public Sub RoseComesFromEitherOutputThatAsksForIt()
        Dim opts As New ProcessOptions()
        opts.gen_cxx = True
        opts.do_rose_with_cxx = False
        ' With the C++ request for ROSE turned off, -rose goes away.
        Assert.Equal("-classes -writenone", opts.CommandLine())
        opts.gen_dict = True
        opts.do_rose_force = True
        ' The dictionary asks for ROSE by itself, do_rose_force turns -rose into -forcerose, and
        ' gen_dict switches -writenone to -writeall.
        Assert.Equal("-classes -forcerose -writeall", opts.CommandLine())
        Assert.Equal("Compile EXPRESS, generate C++ classes, force new ROSE data dictionary, write all precompiled schemas", opts.ToString())
        opts.gen_cxx = False
        opts.do_rose_with_dict = False
        ' Neither output asks for ROSE now, so neither -rose nor -forcerose appears, but -writeall
        ' stays with gen_dict.
        Assert.Equal("-writeall", opts.CommandLine())
    End Sub

    <Fact>
    Public Sub NameListsAreSplitOnSpacesCommasAndSemicolons()
        Dim opts As New ProcessOptions()
        opts.gen_cxx = True
        opts.do_rose_with_cxx = False
        opts.do_onlyschemas = True
        opts.txt_onlyschemas = "a, b;c"
        opts.gen_dict = True
        opts.do_rose_with_dict = False
        opts.do_expx_writeall = False
        opts.do_expx_force = True
        opts.txt_expx_force = "x;;y "
        ' Trace: "a, b;c" splits on comma, space and semicolon into a, b and c, each with its own
        ' -schema; "x;;y " leaves empty pieces from ";;" and the trailing space, which are
        ' dropped, giving -write x -write y after -writenone, which returns because
        ' do_expx_writeall is off.
        Assert.Equal("-classes -schema a -schema b -schema c -writenone -write x -write y", opts.CommandLine())
        ' The description quotes the lists as typed, not as split.
        Assert.Equal("Compile EXPRESS, generate C++ classes, generate only schemas ""a, b;c"", write no precompiled schemas except ""x;;y """, opts.ToString())
    End Sub

    <Fact>
    Public Sub InputsAreRelativeToTheWorkingFolderElseTheFirstInputsFolder()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "my data")
        Dim other As String = Path.Combine(Path.GetTempPath(), "other")
        Dim a As String = Path.Combine(dir, "a b.exp")
        Dim c As String = Path.Combine(dir, "sub", "c.exp")
        Dim d As String = Path.Combine(other, "d.exp")
        Dim e As String = Path.Combine(other & "2", "e.exp")
        Dim opts As New ProcessOptions()
        ' The list mixes quoted and bare names, and d comes last without quotes.
        opts.input_file = """" & a & """ """ & c & """ """ & e & """ " & d
        ' Without working_dir the first input's folder is used: a becomes "a b.exp" and c keeps
        ' its sub folder, while e and d, outside that folder, keep their full paths.
        Assert.Equal("-writenone ""a b.exp"" " & Path.Combine("sub", "c.exp") & " " & e & " " & d, opts.CommandLine())
        opts.working_dir = other
        ' With working_dir set to other, only d is inside it and becomes d.exp; e's folder other2
        ' merely begins with the same letters, so e stays full, and a and c, full now, are quoted
        ' for the space in "my data".
        Assert.Equal("-writenone """ & a & """ """ & c & """ " & e & " d.exp", opts.CommandLine())
    End Sub
End Class

Public Class ExpFrontMainForm
    ' Main runs the compiler in the input's folder, describes the options as they change, saves
    ' them after the run, so the next start shows them again, and Clear empties the file box.
    <Fact>
    Public Sub RunsInTheInputFolderDescribesTheOptionsAndKeepsThemForTheNextStart()
        ' A fresh program name gives this test its own registry key, which is deleted at the end.
        UserSettings.ProgramName = "expfrontgui.Tests" & Guid.NewGuid().ToString("N")
        Dim dir As String = TestUtil.NewFolder()
        Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress)
        Using f As New Main()
            f.Show()
            f.txtFile.Text = a
            ' The file name is written into the options at once, so the Start below sees it.
            f.txtFile.DataBindings(0).WriteValue()
            f.chkShtolo.Checked = True
            f.chkShtoloFile.Checked = True
            f.txtShtoloFile.Text = "long"
            ' The description label follows each option change without any run.
            Assert.Equal("Compile EXPRESS, generate short-to-longform, use ""long"" as the base filename", f.lblDesc.Text)
            f.btnStart.PerformClick()
            ' The run goes on in the background, so messages are pumped until Main is idle again.
            TestUtil.PumpUntil(Function() f.RunState = FrontEnd.RunStateEnum.Idle)
            Assert.Contains("-writenone -shtolo -lfoutfile long a.exp", f.procwin.Text)
            ' The short-to-longform output takes the base name long with .exp, in the input's
            ' folder, which is the run's working folder.
            Assert.True(File.Exists(Path.Combine(dir, "long.exp")))
            f.btnClear.PerformClick()
            Assert.Equal(expfrontgui.My.Resources.FilePrompt, f.txtFile.Text)
        End Using
        ' A new Main loads the options saved after the run, so the check box, the name and the
        ' description come back.
        Using f As New Main()
            Assert.True(f.chkShtolo.Checked)
            Assert.Equal("long", f.txtShtoloFile.Text)
            Assert.Equal("Compile EXPRESS, generate short-to-longform, use ""long"" as the base filename", f.lblDesc.Text)
        End Using
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(UserSettings.KeyName())
    End Sub

    ' Clicking into the empty file box and out again leaves no file, so Start asks for one (the
    ' Open dialog, cancelled here, runs nothing); a name typed into the box is taken.
    <Fact>
    Public Sub StartAsksForFilesAfterTheEmptyBoxWasVisitedAndTakesATypedName()
        UserSettings.ProgramName = "expfrontgui.Tests" & Guid.NewGuid().ToString("N")
        Dim a As String = TestUtil.WriteFile(TestUtil.NewFolder(), "a.exp", TestUtil.SampleExpress)
        ' The timer closes any window other than Main while Start waits in a modal dialog, and its
        ' firing records that a dialog was asked.
        Using f As New Main(), cancel As New Timer() With {.Interval = 300}
            Dim asked As Boolean = False
            AddHandler cancel.Tick, Sub()
                                        For Each w As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                            If w IsNot f Then asked = True : w.Close()
                                        Next
                                    End Sub
            f.Show()
            f.btnClear.PerformClick()
            ' Each DoEvents lets the focus change and its events be handled before the next step.
            f.txtFile.Focus() : Application.DoEvents()
            f.btnStart.Focus() : Application.DoEvents()
            cancel.Start()
            ' The click returns only after the timer has closed the dialog, so the timer is
            ' stopped right after.
            f.btnStart.PerformClick()
            cancel.Stop()
            Assert.True(asked)
            ' Nothing ran, so the output window is still empty.
            Assert.Equal("", f.procwin.Text)
            Assert.Equal(expfrontgui.My.Resources.FilePrompt, f.txtFile.Text)

            f.txtFile.Focus()
            f.txtFile.Text = a
            ' Setting Text from code leaves Modified false; setting it as typing would is what
            ' lets leaving the box take the name.
            f.txtFile.Modified = True
            f.btnStart.Focus() : Application.DoEvents()
            f.btnStart.PerformClick()
            TestUtil.PumpUntil(Function() f.RunState = FrontEnd.RunStateEnum.Idle)
            Assert.Contains("-writenone a.exp", f.procwin.Text)
        End Using
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(UserSettings.KeyName())
    End Sub
End Class
