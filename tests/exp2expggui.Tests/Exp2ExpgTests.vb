Imports System.IO
Imports exp2expggui

''' <summary>
''' Runs the layout tool end to end. Run gives each job a new ProcessText and returns it once DONE
''' has been written.
''' </summary>
Public Class Exp2ExpgJob
    Private Shared Function Run(ByVal opts As ProcessOptions) As ProcessText
        Return TestUtil.RunToEnd(New ProcessText(), opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())
    End Function

    ' The job as Main joins it: the dialog's OK fills the options, ProcessText runs the layout
    ' tool in the first input's folder, and the diagram lands where GetStartupEXPGFile says.
    <Fact>
    Public Sub DialogOptionsReachTheDiagramGetStartupEXPGFileNames()
        ' The space in the folder name checks that paths reach the tool quoted.
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress)
        Dim b As String = TestUtil.WriteFile(dir, "b.exp", "SCHEMA other;" & vbLf & "ENTITY widget; END_ENTITY;" & vbLf & "END_SCHEMA;" & vbLf)
        Dim opts As New ProcessOptions()
        ' The first input decides the working directory and the folder the diagram is written to.
        opts.SetMultiInputFile(New String() {a, b})
        ' Given without an extension; GetStartupEXPGFile then expects diagram.exg beside a.exp.
        opts.output_file = "diagram"
        opts.do_index = True
        ' Here the dialog is shown before Initialize, and OK writes its values back into opts.
        Using dlg As New DlgOptions()
            dlg.Show()
            dlg.Initialize(opts)
            dlg.cbPage.SelectedItem = "Custom"
            ' With Custom selected, BoundWidth and BoundHeight become the page size. The diagram
            ' is expected to say "PAGESIZE Custom 11 8.5".
            dlg.BoundWidth = 11
            dlg.BoundHeight = 8.5
            dlg.chkLandscape.Checked = True
            dlg.txtRefStart.Text = "5"
            ' The expected FONT line uses pg_font.Name, so the test does not depend on which
            ' family the system actually supplies for Courier New.
            dlg.txtFontSample.Font = New Font("Courier New", 12, FontStyle.Bold)
            dlg.OK_Button.PerformClick()
        End Using

        Dim win As ProcessText = Run(opts)
        Assert.Equal(Path.Combine(dir, "diagram.exg"), opts.GetStartupEXPGFile())
        Dim diagram As String = File.ReadAllText(opts.GetStartupEXPGFile())
        ' Worked: Custom 11 by 8.5, landscape, bold size 12 and reference start 5 all appear in
        ' the diagram header in this order.
        Assert.Contains("PAGESIZE Custom 11 8.5" & vbLf & "ORIENTATION landscape" & vbLf & "FONT " & opts.pg_font.Name & " 12 Bold" & vbLf & "REFSTART 5", diagram)
        ' The entity of the second input is listed with its schema, so both inputs reached the
        ' tool.
        Assert.Contains("ENTITY widget other", diagram)
        ' The index gives the entity reference 5, the start chosen in the dialog.
        Assert.EndsWith("INDEX ENTITY widget 5" & vbLf, diagram)
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub

    <Fact>
    Public Sub NoDefinitionGivesRedErrorDoneAndNoDiagram()
        Dim opts As New ProcessOptions()
        ' A schema without any ENTITY or TYPE. The tool must report it in red, still end with
        ' DONE, and leave no diagram at the computed path.
        opts.input_file = TestUtil.WriteFile(TestUtil.NewFolder(), "empty.exp", "SCHEMA empty;" & vbLf & "END_SCHEMA;" & vbLf)
        Dim win As ProcessText = Run(opts)
        Assert.Contains("no ENTITY or TYPE", TestUtil.TextInColor(win, Color.Red))
        Assert.Matches("DONE - .+\s*$", win.Text)
        Assert.False(File.Exists(opts.GetStartupEXPGFile()))
    End Sub
End Class

Public Class Exp2ExpgCommandLine
    <Fact>
    Public Sub OutputGetsTheExgExtensionBesideTheFirstInput()
        ' This folder is never created, because only command-line building is checked.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "models")
        Dim opts As New ProcessOptions()
        ' Worked: a.exp and sub/b.exp are given relative to the first input's folder. dir &
        ' "2/c.exp" stays as written, because a folder merely starting with the same name is not
        ' treated as inside it.
        opts.SetMultiInputFile(New String() {Path.Combine(dir, "a.exp"), Path.Combine(dir, "sub", "b.exp"), dir & "2/c.exp"})
        Assert.Equal(Path.Combine(dir, "a.exg"), opts.GetStartupEXPGFile())
        ' The defaults -cuttopage and -fulltree come first, and with no output there is no -f.
        Assert.Equal("-cuttopage -fulltree a.exp " & Path.Combine("sub", "b.exp") & " " & dir & "2/c.exp", opts.CommandLine())

        ' Worked: "out.svg" is passed as "-f out.exg", with the extension replaced, and it
        ' resolves beside the first input.
        opts.output_file = "out.svg"
        Assert.Contains("-f out.exg a.exp " & Path.Combine("sub", "b.exp"), opts.CommandLine())
        Assert.Equal(Path.Combine(dir, "out.exg"), opts.GetStartupEXPGFile())
        ' A rooted output is taken as it stands for the startup file.
        opts.output_file = "/elsewhere/out.exg"
        Assert.Equal("/elsewhere/out.exg", opts.GetStartupEXPGFile())
    End Sub

    <Fact>
    Public Sub FontArgumentCarriesNameSizeAndStyleFields()
        Dim opts As New ProcessOptions()
        ' Both defaults are switched off, so only the font arguments and the input remain.
        opts.do_cuttopage = False
        opts.do_fulltree = False
        opts.input_file = "/m/a.exp"
        opts.pg_font = New Font("Arial", 10)
        Dim name As String = opts.pg_font.Name
        ' Worked: Arial 10 gives "|name|10| | |0|0", where an empty style or decoration field is a
        ' single space, plus -fontsize 10.
        Assert.Equal("-fontname ""|" & name & "|10| | |0|0"" -fontsize 10 a.exp", opts.CommandLine())
        opts.pg_font = New Font("Arial", 9, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)
        ' All four styles set: weight and slant join as BoldItalic, and the decorations join as
        ' UnderlineStrike.
        Assert.Equal("-fontname ""|" & name & "|9|BoldItalic|UnderlineStrike|0|0"" -fontsize 9 a.exp", opts.CommandLine())
    End Sub

    <Fact>
    Public Sub PageSizeAIsLeftOutNamedSizesAndCustomSizesAreGivenWithADecimalPoint()
        Dim opts As New ProcessOptions()
        opts.input_file = "/m/a.exp"
        ' Page size A is the default and emits no -pagesize, while landscape adds -landscape.
        opts.do_landscape = True
        Assert.Equal("-cuttopage -fulltree -landscape a.exp", opts.CommandLine())
        opts.pg_size = "B"
        Assert.Contains("-landscape -pagesize B a.exp", opts.CommandLine())
        ' Custom emits the custom width and height, 7.5 by 10 unless changed.
        opts.pg_size = "Custom"
        Assert.Contains("-pagewidth 7.5 -pageheight 10 a.exp", opts.CommandLine())

        ' German culture writes decimals with a comma. The expected 10.5 shows that sizes are
        ' formatted with a point regardless, and Finally restores the thread's culture for later
        ' tests.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            opts.pg_font = New Font("Arial", 10.5F)
            Assert.Contains("-pagewidth 7.5 -pageheight 10 -fontname ""|" & opts.pg_font.Name & "|10.5| | |0|0"" -fontsize 10.5 a.exp", opts.CommandLine())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class

Public Class Exp2ExpgDialog
    ' A named size fills and locks the size boxes; Custom unlocks them and keeps their values;
    ' OK takes the boxes only for Custom.
    <Fact>
    Public Sub PageSizesFillTheSizeBoxesAndOnlyCustomIsKept()
        Dim opts As New ProcessOptions()
        Using dlg As New DlgOptions()
            dlg.Show()
            dlg.Initialize(opts)
            ' A named size fills and locks the boxes: B is 10 by 16.
            dlg.cbPage.SelectedItem = "B"
            Assert.Equal("10", dlg.txtWidth.Text)
            Assert.Equal("16", dlg.txtHeight.Text)
            Assert.False(dlg.txtWidth.Enabled)
            dlg.cbPage.SelectedItem = "Custom"
            Assert.True(dlg.txtHeight.Enabled)
            Assert.Equal("16", dlg.txtHeight.Text)
            ' A4 is chosen before OK, so the B dimensions left in the boxes must not become the
            ' custom size; the width stays at its 7.5 default.
            dlg.cbPage.SelectedItem = "A4"
            dlg.OK_Button.PerformClick()
        End Using
        Assert.Equal("A4", opts.pg_size)
        Assert.Equal(7.5, opts.pg_custwid)

        ' Opened again, the saved standard size shows its own dimensions, not the custom ones.
        Using dlg As New DlgOptions()
            dlg.Show()
            dlg.Initialize(opts)
            ' Worked: A4 shows 7.27 by 10.69, not the stored custom 7.5.
            Assert.Equal("7.27", dlg.txtWidth.Text)
            Assert.Equal("10.69", dlg.txtHeight.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BadReferenceStartIsPutBack()
        Dim opts As New ProcessOptions()
        opts.refstart = 3
        Using dlg As New DlgOptions()
            dlg.Show()
            dlg.Initialize(opts)
            ' The dialog must be shown for the focus move to validate the box. A value of -2 is
            ' rejected, and the last accepted 3 is put back.
            dlg.txtRefStart.Focus()
            dlg.txtRefStart.Text = "-2"
            dlg.chkDirect.Focus()
            Assert.Equal("3", dlg.txtRefStart.Text)
        End Using
    End Sub

    ' Use Defaults only fills the dialog: Cancel keeps the options, OK takes the defaults.
    <Fact>
    Public Sub UseDefaultsThenCancelKeepsThenOkTakes()
        ' Non-default values, so the effect of Use Defaults is visible.
        Dim opts As New ProcessOptions()
        opts.refstart = 7
        opts.pg_size = "C"
        ' Cancel runs first on the same options, so the OK pass starts from the unchanged 7 and C.
        For Each ok As Boolean In New Boolean() {False, True}
            Using dlg As New DlgOptions()
                dlg.Show()
                dlg.Initialize(opts)
                dlg.btnDefaults.PerformClick()
                Assert.Equal("1", dlg.txtRefStart.Text)
                If ok Then dlg.OK_Button.PerformClick() Else dlg.Cancel_Button.PerformClick()
            End Using
            Assert.Equal(If(ok, 1, 7), opts.refstart)
            ' Use Defaults gives reference start 1 and page size A.
            Assert.Equal(If(ok, "A", "C"), opts.pg_size)
        Next
    End Sub
End Class

Public Class Exp2ExpgSettings
    ' Options and font come back after a restart; nothing is written until something changed.
    <Fact>
    Public Sub OptionsAndFontComeBackAfterAChange()
        ' A unique program name per run, so nothing is stored under it beforehand.
        UserSettings.ProgramName = "exp2expggui.Tests" & Guid.NewGuid().ToString("N")
        Dim opts As New ProcessOptions()
        opts.refstart = 4
        ' Saved without Changed, so a fresh load still gives the default 1, not 4.
        opts.SaveUserSettings()
        Dim loaded As New ProcessOptions()
        loaded.LoadUserSettings()
        Assert.Equal(1, loaded.refstart)

        opts.pg_size = "Custom"
        opts.pg_custwid = 11
        opts.do_landscape = True
        opts.pg_font = New Font("Arial", 12, FontStyle.Italic)
        opts.Changed()
        opts.SaveUserSettings()
        Dim again As New ProcessOptions()
        again.LoadUserSettings()
        ' Comparing both the command line and ToString covers the size, custom width, landscape
        ' and font.
        Assert.Equal(opts.CommandLine(), again.CommandLine())
        Assert.Equal(opts.ToString(), again.ToString())
    End Sub
End Class

Public Class Exp2ExpgMainForm
    ' The bound boxes of Main show dropped files, and Clear empties them.
    <Fact>
    Public Sub FilesShowAndClearEmptiesTheBoxes()
        Using f As New Main()
            f.Show()
            Dim dir As String = TestUtil.NewFolder()
            Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress)
            f.txtOutput.Text = "out.exg"
            ' WriteValue pushes the output name into the bound options, so Clear has something to
            ' empty.
            f.txtOutput.DataBindings(0).WriteValue()
            ' A drop of one file, with no mouse involved.
            Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {a}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
            ' OnDragDrop is protected on Control. Invoking it by reflection still dispatches to
            ' Main's override, as a real drop would.
            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {drop})
            Assert.Equal(a, f.txtFile.Text)
            f.btnClear.PerformClick()
            Assert.Equal(exp2expggui.My.Resources.FilePrompt, f.txtFile.Text)
            Assert.Equal("", f.txtOutput.Text)
        End Using
    End Sub
End Class
