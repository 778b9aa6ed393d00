Imports System.IO
Imports System.Reflection
Imports igescvtgui

Public Class IgesCvtJob
    ''' <summary>
    ''' Two entities, where AXIS2_PLACEMENT_3D has two $ values, matching the "Replaced 2 null
    ''' values" expected below.
    ''' </summary>
    Private Const SampleStep As String = "ISO-10303-21;" & vbLf & "HEADER;" & vbLf & "ENDSEC;" & vbLf & "DATA;" & vbLf &
        "#1=CARTESIAN_POINT('origin',(0.,0.,0.));" & vbLf & "#2=AXIS2_PLACEMENT_3D('',#1,$,$);" & vbLf &
        "ENDSEC;" & vbLf & "END-ISO-10303-21;" & vbLf

    Private Shared Function Run(ByVal opts As ProcessOptions) As ProcessText
        Return TestUtil.RunToEnd(New ProcessText(), opts.execname, opts.CommandLine())
    End Function

    ' The job as Main joins it: STEP to IGES with the options of the form, the converter's report
    ' and the DONE line, the output file in the chosen folder.
    <Fact>
    Public Sub ConvertsStepToIgesIntoTheOutputFolderThenDone()
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim opts As New ProcessOptions()
        ' Both the input and output folders hold a space.
        opts.do_convert = ProcessOptions.DirectionEnum.ToIGES
        opts.do_nulls = True
        opts.do_verbose = True
        opts.output_dir = TestUtil.NewFolder("out put")
        opts.input_file = TestUtil.WriteFile(dir, "part.stp", SampleStep)

        Dim win As ProcessText = Run(opts)
        Assert.Contains("Read 2 entities", win.Text)
        Assert.Contains("Replaced 2 null values", win.Text)
        Assert.Matches("DONE - .+\s*$", win.Text)
        ' The output takes the input's base name with .igs in output_dir, and the $ values came
        ' out as 0.
        Assert.Contains("AXIS2_PLACEMENT_3D,'',#1,0,0;", File.ReadAllText(Path.Combine(opts.output_dir, "part.igs")))
    End Sub

    <Fact>
    Public Sub MissingInputGivesRedErrorThenDone()
        Dim opts As New ProcessOptions()
        opts.input_file = Path.Combine(TestUtil.NewFolder(), "missing.igs")
        Dim win As ProcessText = Run(opts)
        ' The error names the missing file in red, and the run still ends with DONE.
        Assert.Contains("missing.igs", TestUtil.TextInColor(win, Color.Red))
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub
End Class

Public Class IgesCvtCommandLine
    <Fact>
    Public Sub OutputTakesTheInputNameAndTargetExtensionNullsOnlyToIges()
        Dim opts As New ProcessOptions()
        Dim outdir As String = Path.Combine(Path.GetTempPath(), "out")
        opts.do_nulls = True
        opts.do_verbose = True
        opts.output_dir = outdir
        opts.do_convert = ProcessOptions.DirectionEnum.ToIGES
        opts.input_file = "/data/part.stp"
        ' The verb comes first (write for ToIGES), then -nonulls and -v, then -o with the output
        ' folder and the input's base name plus .igs, quoted as a whole, then the input.
        Assert.Equal("write -nonulls -v -o """ & Path.Combine(outdir, "part") & ".igs"" /data/part.stp", opts.CommandLine())

        opts.do_convert = ProcessOptions.DirectionEnum.ToSTEP
        opts.do_verbose = False
        opts.output_dir = Nothing
        opts.input_file = "/my data/part.igs"
        ' ToSTEP gives read; -nonulls is dropped although do_nulls is still on, no output folder
        ' means no -o, and the input is quoted for its space.
        Assert.Equal("read ""/my data/part.igs""", opts.CommandLine())
    End Sub

    <Fact>
    Public Sub EmptyFileGivesThePromptOfTheDirection()
        Dim opts As New ProcessOptions()
        opts.do_convert = ProcessOptions.DirectionEnum.ToIGES
        opts.input_file = Nothing
        ' An empty input gives the prompt of the current direction, which is the STEP prompt for
        ' ToIGES.
        Assert.Equal(igescvtgui.My.Resources.FileStepPrompt, opts.input_file)
        opts.do_convert = ProcessOptions.DirectionEnum.ToSTEP
        ' Changing direction keeps the input counted as empty.
        Assert.True(opts.IsEmptyInputFile())
        opts.input_file = ""
        ' An empty string counts as no file, just like Nothing, and the prompt follows the new
        ' direction.
        Assert.Equal(igescvtgui.My.Resources.FileOtherPrompt, opts.input_file)
    End Sub

    ' A cleared output folder is saved, so the old one does not come back at the next start.
    <Fact>
    Public Sub ClearedOutputFolderIsSavedCleared()
        UserSettings.ProgramName = "igescvtgui.Tests" & Guid.NewGuid().ToString("N")
        Dim opts As New ProcessOptions()
        opts.output_dir = "/out"
        opts.SaveUserSettings()
        ' The empty value is saved too, so loading gives an empty folder rather than /out.
        opts.output_dir = ""
        opts.SaveUserSettings()
        Dim loaded As New ProcessOptions()
        loaded.LoadUserSettings()
        Assert.Equal("", loaded.output_dir)
    End Sub
End Class

Public Class IgesCvtMainForm
    Private Shared Sub SetFile(ByVal f As Main, ByVal fn As String)
        ' SetFileAndDirection is private and is called through reflection; DoEvents lets the bound
        ' boxes update.
        GetType(Main).GetMethod("SetFileAndDirection", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {fn})
        Application.DoEvents()
    End Sub

    ' A file (command line, drop, Open, recent) sets the direction from its extension; the bound
    ' boxes show what the code sets.
    <Fact>
    Public Sub ExtensionChoosesTheDirectionAndTheBoundBoxesFollow()
        Using f As New Main()
            f.Show()
            ' .STEP in upper case still picks ToIGES, and the nulls option becomes available.
            SetFile(f, "/data/part.STEP")
            Assert.True(f.optToIGES.Checked)
            Assert.True(f.chkNulls.Enabled)
            Assert.Equal("/data/part.STEP", f.txtFile.Text)

            SetFile(f, "/data/part.igs")
            ' .igs picks ToSTEP, where the nulls box is disabled.
            Assert.True(f.optToSTEP.Checked)
            Assert.False(f.chkNulls.Enabled)

            ' An unknown extension leaves ToSTEP in place, and the file is still taken.
            SetFile(f, "/data/notes.txt")
            Assert.True(f.optToSTEP.Checked)
            Assert.Equal("/data/notes.txt", f.txtFile.Text)

            ' Switching direction by hand replaces the file with the STEP prompt.
            f.optToIGES.Checked = True
            Assert.Equal(igescvtgui.My.Resources.FileStepPrompt, f.txtFile.Text)
            ' .iges, the long form, picks ToSTEP too.
            SetFile(f, "/data/part.iges")
            Assert.True(f.optToSTEP.Checked)

            f.txtFolder.Text = "/out"
            f.txtFolder.DataBindings(0).WriteValue()
            f.chkVerbose.Checked = True
            f.chkVerbose.DataBindings(0).WriteValue()
            ' Clear empties the output folder and turns verbose off.
            f.btnClear.PerformClick()
            Application.DoEvents()
            Assert.Equal("", f.txtFolder.Text)
            Assert.False(f.chkVerbose.Checked)
        End Using
    End Sub
End Class
