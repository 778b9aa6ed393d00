Imports System.IO
Imports stepcleangui

Public Class StepCleanJob
    ' Duplicate points and directions, and a point (#8) that the shape does not reach.
    Private Const SampleStep As String = "ISO-10303-21;" & vbLf & "HEADER;" & vbLf & "ENDSEC;" & vbLf & "DATA;" & vbLf &
        "#1=CARTESIAN_POINT('',(0.,0.,0.));" & vbLf & "#2=CARTESIAN_POINT('',(0.,0.,0.));" & vbLf &
        "#3=DIRECTION('',(0.,0.,1.));" & vbLf & "#4=DIRECTION('',(0.,0.,1.));" & vbLf &
        "#5=AXIS2_PLACEMENT_3D('',#1,#3,$);" & vbLf & "#6=AXIS2_PLACEMENT_3D('',#2,#4,$);" & vbLf &
        "#7=SHAPE_REPRESENTATION('part',(#5,#6),$);" & vbLf & "#8=CARTESIAN_POINT('stray',(5.,5.,5.));" & vbLf &
        "ENDSEC;" & vbLf & "END-ISO-10303-21;" & vbLf

    ' The job as Main joins it: the options set in DlgOptions and taken by OK, the cleaner run by
    ' ProcessText in the folder of the STEP file, its report and the DONE line; a missing file
    ' gives red error text.
    <Fact>
    Public Sub ReportsWhatTheDialogsOptionsCallForThenDone()
        ' A folder name with a space makes the working directory and input path carry spaces.
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim opts As New ProcessOptions()
        opts.input_file = TestUtil.WriteFile(dir, "part.stp", SampleStep)
        Dim dlg As New DlgOptions()
        dlg.Initialize(opts)
        dlg.Show()
        ' Only don't-merge DIRECTION and root SHAPE_REPRESENTATION are enabled, given in lower
        ' case, so the duplicate points are still reported while the duplicate directions are not.
        dlg.chkDont.Checked = True
        dlg.txtDont.Text = "direction"
        dlg.chkRoot.Checked = True
        dlg.txtRoot.Text = "shape_representation"
        ' Only OK copies the dialog's state into opts; before this click opts still holds the
        ' defaults.
        dlg.OK_Button.PerformClick()

        Dim win As New ProcessText()
        ' The cleaner runs in the folder derived from the input file, here the spaced folder.
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())
        Assert.Contains("CARTESIAN_POINT: #1 #2 have the same values, would merge into #1", win.Text)
        Assert.DoesNotContain("DIRECTION:", win.Text)
        Assert.Contains("#8 CARTESIAN_POINT: not reached from a root type", win.Text)
        Assert.Matches("DONE - .+\s*$", win.Text)

        ' The same window is reused for a second run, this time on a file that does not exist.
        opts.input_file = Path.Combine(dir, "missing.stp")
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())
        Assert.Contains("missing.stp", TestUtil.TextInColor(win, Color.Red))
    End Sub
End Class

Public Class StepCleanCommandLine
    <Fact>
    Public Sub EachEnabledListGivesOneFlagPerNameThenTheFile()
        ' do_merge is left False, so txt_merge and do_mergeonly must not reach the command line,
        ' and ToString gives only the title.
        Dim opts As New ProcessOptions()
        opts.input_file = "/my data/part.stp"
        opts.txt_merge = "a"
        opts.do_mergeonly = True
        opts.txt_ignore = "p.q"
        Assert.Equal("""/my data/part.stp""", opts.CommandLine())
        Assert.Equal("Clean STEP File", opts.ToString())

        opts.do_merge = True
        ' Names are split on commas, semicolons and spaces with empty pieces dropped: " a, b;;c "
        ' yields a, b and c, one -merge flag each.
        opts.txt_merge = " a, b;;c "
        opts.do_dontmerge = True
        opts.txt_dontmerge = "d"
        opts.do_dontmergeonly = True
        opts.do_root = True
        opts.txt_root = "r"
        opts.do_inverse = True
        opts.txt_inverse = "x.y;z.w"
        ' Flags come in a fixed order (merge, mergeonly, dontmerge, dontmergeonly, root, inverse),
        ' with the quoted file last.
        Assert.Equal("-merge a -merge b -merge c -mergeonly -dontmerge d -dontmergeonly -root r -inverse x.y -inverse z.w ""/my data/part.stp""", opts.CommandLine())
        Assert.Equal("Clean STEP File, merge only a b c, do not merge only d, root types r, inverse x.y z.w", opts.ToString())
    End Sub

    <Fact>
    Public Sub EmptyFileKeepsThePrompt()
        Dim opts As New ProcessOptions()
        ' Setting an empty name puts the prompt text back in input_file.
        opts.input_file = ""
        Assert.True(opts.IsEmptyInputFile())
        Assert.Equal(stepcleangui.My.Resources.FilePrompt, opts.input_file)
    End Sub
End Class

Public Class StepCleanDialog
    ' Use Defaults fills the boxes only: Cancel then leaves the options as they were, OK takes
    ' the defaults.
    <Fact>
    Public Sub UseDefaultsReachesTheOptionsOnlyThroughOk()
        Dim opts As New ProcessOptions()
        opts.do_root = True
        opts.txt_root = "r"
        ' The same opts goes through Cancel first, then OK.
        For Each ok As Boolean In New Boolean() {False, True}
            Dim dlg As New DlgOptions()
            dlg.Initialize(opts)
            dlg.Show()
            dlg.btnDefaults.PerformClick()
            Assert.False(dlg.chkRoot.Checked)
            If ok Then dlg.OK_Button.PerformClick() Else dlg.Cancel_Button.PerformClick()
            ' After Cancel do_root is still True; after OK it takes the default False.
            Assert.Equal(Not ok, opts.do_root)
        Next
        Assert.Equal("", opts.txt_root)
    End Sub
End Class

Public Class StepCleanSettings
    <Fact>
    Public Sub ChangedOptionsAreSavedAndComeBack()
        ' Settings are saved and loaded under this program name.
        UserSettings.ProgramName = "stepcleangui.Tests"
        Dim opts As New ProcessOptions()
        opts.input_file = "part.stp"
        opts.do_dontmerge = True
        opts.do_dontmergeonly = True
        opts.txt_dontmerge = "d e"
        opts.Changed()
        opts.SaveUserSettings()
        Dim again As New ProcessOptions()
        again.LoadUserSettings()
        ' input_file is set again after loading, and the expected line shows it unquoted since it
        ' holds no space, unlike the spaced path above.
        again.input_file = "part.stp"
        ' "d e" is split on the space into two -dontmerge flags.
        Assert.Equal("-dontmerge d -dontmerge e -dontmergeonly part.stp", again.CommandLine())
    End Sub
End Class
