Imports System.IO
Imports apconformgui

''' <summary>
''' Runs the conformance checker end to end. RunToEnd pumps messages until the window holds "DONE -
''' ", and PumpUntil throws a TimeoutException if that text has not appeared within thirty seconds.
''' </summary>
Public Class ApConformJob
    ''' <summary>
    ''' A minimal STEP exchange file with three instances. #3 refers to #9, which the DATA section
    ''' never defines, so exactly one fault is expected. ApConformMainForm reuses it as its input.
    ''' </summary>
    Friend Const FaultyStep As String = "ISO-10303-21;" & vbLf & "HEADER;" & vbLf & "ENDSEC;" & vbLf & "DATA;" & vbLf &
        "#1=CARTESIAN_POINT('origin',(0.,0.,0.));" & vbLf & "#2=DIRECTION('z',(0.,0.,1.));" & vbLf &
        "#3=AXIS2_PLACEMENT_3D('',#1,#9,$);" & vbLf & "ENDSEC;" & vbLf & "END-ISO-10303-21;" & vbLf

    ' The job as Main joins it: the checker run by ProcessText in the folder of the STEP file with
    ' the options of the form, its report and the DONE line; a missing file gives red error text.
    <Fact>
    Public Sub ChecksTheFileAndReportsItsFaultsThenDone()
        ' The folder name holds a space, so the run only works if the input path reaches the
        ' checker quoted.
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim opts As New ProcessOptions()
        opts.input_file = TestUtil.WriteFile(dir, "part.stp", FaultyStep)
        ' Report All lists every instance, so a passing one such as #1 appears as "ok" beside the
        ' faulty #3.
        opts.do_report = ProcessOptions.ReportEnum.All
        opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions
        opts.do_where = True
        Dim win As New ProcessText()
        ' The working directory comes from the input file, and RunToEnd makes the late-bound
        ' RunCommand call on the ProcessText.
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())
        Assert.Contains("check -where", win.Text)
        Assert.Contains("#1 CARTESIAN_POINT: ok", win.Text)
        Assert.Contains("#3 AXIS2_PLACEMENT_3D: refers to #9, which does not exist", win.Text)
        Assert.Contains("3 instances checked, 1 faults", win.Text)
        Assert.Matches("DONE - .+\s*$", win.Text)

        ' Second run on the same window, for a file that does not exist.
        opts.input_file = Path.Combine(dir, "missing.stp")
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())
        ' TextInColor selects one character at a time and keeps those whose ARGB equals red, so
        ' this holds only if the missing file's name is written in red.
        Assert.Contains("missing.stp", TestUtil.TextInColor(win, Color.Red))
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub
End Class

''' <summary>
''' Checks CommandLine as string building only; no process runs and no input file needs to exist.
''' </summary>
Public Class ApConformCommandLine
    <Fact>
    Public Sub FiltersAndChecksArePassedOnlyWithSyntaxPlusChecks()
        Dim opts As New ProcessOptions()
        opts.input_file = "/my data/part.stp"
        opts.only_type = "cartesian_point"
        opts.only_rule = "max_len"
        opts.only_instance = "12"
        opts.do_reqatt = True
        opts.do_andors = True
        ' In the default check mode only -syntax and the quoted input are emitted, even though
        ' type, rule, instance and two checks are set.
        Assert.Equal("-syntax ""/my data/part.stp""", opts.CommandLine())
        opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions
        ' Worked order for syntax plus checks: -syntax, then -type, -rule and -eid, then the check
        ' switches, and the quoted input last.
        Assert.Equal("-syntax -type cartesian_point -rule max_len -eid 12 -required -andor ""/my data/part.stp""", opts.CommandLine())
        ' A blank, Nothing or empty filter is left out of the line altogether, while the two
        ' checks stay.
        opts.only_type = "  "
        opts.only_rule = Nothing
        opts.only_instance = ""
        Assert.Equal("-syntax -required -andor ""/my data/part.stp""", opts.CommandLine())
    End Sub

    <Fact>
    Public Sub ReportLevelIsPassedInEitherMode()
        Dim opts As New ProcessOptions()
        opts.input_file = "part.stp"
        ' Report All adds -verbose and Failed adds -quiet, always ahead of -syntax. An input
        ' without a space is passed unquoted.
        opts.do_report = ProcessOptions.ReportEnum.All
        Assert.Equal("-verbose -syntax part.stp", opts.CommandLine())
        opts.do_report = ProcessOptions.ReportEnum.Failed
        opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions
        Assert.Equal("-quiet -syntax part.stp", opts.CommandLine())
    End Sub

    <Fact>
    Public Sub TypeAndRuleKeepOnlyLettersDigitsAndUnderscores()
        Dim opts As New ProcessOptions()
        ' The filters are cleaned as they are set: " axis2 placement_3d;" loses its spaces and
        ' semicolon, and "max_2 len" loses its space.
        opts.only_type = " axis2 placement_3d;"
        opts.only_rule = "max_2 len"
        Assert.Equal("axis2placement_3d", opts.only_type)
        Assert.Equal("max_2len", opts.only_rule)
    End Sub
End Class

''' <summary>
''' Tests in one xUnit collection do not run in parallel. ApConformMainForm shares this collection
''' and this program name for the stored settings.
''' </summary>
<Collection("registry")>
Public Class ApConformSettings
    <Fact>
    Public Sub ChangedOptionsAreSavedAndComeBack()
        ' UserSettings stores the options under this program name, which is shared rather than
        ' unique per run.
        UserSettings.ProgramName = "apconformgui.Tests"
        Dim opts As New ProcessOptions()
        opts.only_type = "shape"
        opts.do_check = ProcessOptions.CheckEnum.SyntaxOptions
        opts.do_report = ProcessOptions.ReportEnum.Failed
        opts.do_inverse = True
        opts.Changed()
        opts.SaveUserSettings()
        Dim again As New ProcessOptions()
        again.LoadUserSettings()
        ' Only the start is compared: the reloaded filter, report level, mode and inverse check
        ' come back, and whatever input was stored follows them.
        Assert.StartsWith("-quiet -syntax -type shape -inverse ", again.CommandLine())
    End Sub
End Class

<Collection("registry")>
Public Class ApConformMainForm
    ''' <summary>
    ''' Clicks Start and pumps messages until Main reports Idle, then returns all text of its run
    ''' window. PumpUntil's time-out applies.
    ''' </summary>
    Private Shared Function RunFrom(ByVal f As Main) As String
        f.btnStart.PerformClick()
        TestUtil.PumpUntil(Function() f.RunState = FrontEnd.RunStateEnum.Idle)
        Return f.procwin.Text
    End Function

    ' Main's controls write into its options; the filters and checks are enabled, and passed, only
    ' with syntax plus checks; Clear leaves the prompt in the empty file box.
    <Fact>
    Public Sub ChecksAreEnabledAndPassedOnlyWithSyntaxPlusChecks()
        UserSettings.ProgramName = "apconformgui.Tests"
        Dim fn As String = TestUtil.WriteFile(TestUtil.NewFolder(), "part.stp", ApConformJob.FaultyStep)
        Using f As New Main()
            f.Show()
            f.txtFile.Text = fn
            ' Setting Text alone does not reach the bound options; WriteValue pushes the value
            ' through the binding at once instead of waiting for validation.
            f.txtFile.DataBindings(0).WriteValue()
            ' Type and rule filters are emptied, so -eid 3 is the only filter expected in the
            ' checks run.
            f.txtType.Text = ""
            f.txtType.DataBindings(0).WriteValue()
            f.txtRule.Text = ""
            f.txtRule.DataBindings(0).WriteValue()
            f.txtInstance.Text = "3"
            ' SelectedIndex is taken from the enum value, so the combo's items are in ReportEnum
            ' order.
            f.cboReport.SelectedIndex = ProcessOptions.ReportEnum.Failed
            ' Check boxes are found by caption. Only Where rules and Complex types are ticked,
            ' which the second run expects as -where and -andor.
            For Each chk As CheckBox In f.flowChecks.Controls
                chk.Checked = (chk.Text = "Where rules" OrElse chk.Text = "Complex types")
            Next
            f.optSyntax.Checked = True
            Assert.False(f.grpChecks.Enabled)
            ' Syntax-only mode disables the group and passes neither the instance filter nor the
            ' ticked checks.
            Assert.Contains("apconform -quiet -syntax " & fn, RunFrom(f))
            f.optChecks.Checked = True
            Assert.True(f.grpChecks.Enabled)
            ' Worked order: report level, -syntax, -eid 3, then -where -andor, then the file.
            Assert.Contains("apconform -quiet -syntax -eid 3 -where -andor " & fn, RunFrom(f))
            ' Clear puts the resource prompt back into the file box and empties the instance box.
            f.btnClear.PerformClick()
            Assert.Equal(apconformgui.My.Resources.FilePrompt, f.txtFile.Text)
            Assert.Equal("", f.txtInstance.Text)
        End Using
    End Sub
End Class
