Imports System.IO
Imports System.Reflection
Imports expgdiffgui

Public Class ExpgDiffJob
    ''' <summary>
    ''' A minimal diagram: a header line, PAGE 1, then one definition per line, each ending in LF.
    ''' </summary>
    Private Shared Function Diagram(ByVal dir As String, ByVal name As String, ByVal ParamArray defs() As String) As String
        Return TestUtil.WriteFile(dir, name, "EXPRESS-G diagram" & vbLf & "PAGE 1" & vbLf & String.Join(vbLf, defs) & vbLf)
    End Function

    Private Shared Function Run(ByVal opts As ProcessOptions) As ProcessText
        ' No working folder is given, so the full paths on the command line are what locate the
        ' files.
        Return TestUtil.RunToEnd(New ProcessText(), opts.execname, opts.CommandLine())
    End Function

    ' The job as Main joins it: the two diagrams and the chosen colours reach the difference
    ' tool, whose report shows and which marks the new diagram.
    <Fact>
    Public Sub ReportsMatchedAddedDeletedWithTheChosenColoursThenDone()
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim opts As New ProcessOptions()
        opts.input_file = Diagram(dir, "old.exg", "SCHEMA shop", "ENTITY person shop", "ENTITY company shop")
        opts.input_file2 = Diagram(dir, "new.exg", "SCHEMA shop", "ENTITY person shop", "ENTITY widget shop")
        ' Match and delete differ from their defaults 0 and 3, as seen in the command-line test,
        ' so the report must show the chosen values.
        opts.match_color = 1
        opts.add_color = 2
        opts.delete_color = 4
        opts.do_retainold = True

        Dim win As ProcessText = Run(opts)
        Assert.Contains("Matched ENTITY person: colour 1", win.Text)
        Assert.Contains("Added ENTITY widget: colour 2", win.Text)
        Assert.Contains("Deleted ENTITY company: colour 4", win.Text)
        Assert.Matches("DONE - .+\s*$", win.Text)
        ' The new diagram is rewritten in place: the added entity is marked COLOR 2, and with
        ' do_retainold the deleted one is kept at the end with COLOR 4.
        Assert.EndsWith("ENTITY widget shop COLOR 2" & vbLf & "ENTITY company shop COLOR 4" & vbLf, File.ReadAllText(opts.input_file2))
    End Sub

    <Fact>
    Public Sub MissingDiagramGivesRedErrorThenDone()
        Dim dir As String = TestUtil.NewFolder()
        Dim opts As New ProcessOptions()
        opts.input_file = Diagram(dir, "old.exg", "ENTITY person shop")
        opts.input_file2 = Path.Combine(dir, "missing.exg")
        Dim win As ProcessText = Run(opts)
        Assert.Contains("missing.exg", TestUtil.TextInColor(win, Color.Red))
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub
End Class

Public Class ExpgDiffOptions
    <Fact>
    Public Sub CommandLineGivesColoursThenFlagsThenOldAndNewQuotedWithSpaces()
        Dim opts As New ProcessOptions()
        opts.input_file = "/m/a.exg"
        opts.input_file2 = "/m/b.exg"
        ' The colours are always passed, even at their defaults 0, 2 and 3; the old and then the
        ' new file come last, unquoted because they hold no space.
        Assert.Equal("-bediff -cd -setmatchcolor 0 -setaddcolor 2 -setdeletecolor 3 /m/a.exg /m/b.exg", opts.CommandLine())
        opts.do_verbose = True
        opts.do_retainold = True
        opts.input_file2 = "/my data/b.exg"
        ' -v and -retainold follow the colours, and only the path with a space is quoted.
        Assert.Equal("-bediff -cd -setmatchcolor 0 -setaddcolor 2 -setdeletecolor 3 -v -retainold /m/a.exg ""/my data/b.exg""", opts.CommandLine())
    End Sub

    ' Stored colours outside 0..4 keep the default; options are written only after Changed().
    <Fact>
    Public Sub ColoursOutOfRangeOnLoadKeepTheDefault()
        UserSettings.ProgramName = "expgdiffgui.Tests" & Guid.NewGuid().ToString("N")
        Dim opts As New ProcessOptions()
        ' Here match_color 4 is not kept: after the save and load it is back to the default 0.
        opts.match_color = 4
        opts.SaveUserSettings()
        opts.LoadUserSettings()
        Assert.Equal(0, opts.match_color)

        opts.match_color = 4
        opts.add_color = 9
        opts.delete_color = -1
        opts.Changed()
        opts.SaveUserSettings()
        opts.LoadUserSettings()
        ' Trace: 4 is within 0..4 and kept, while 9 and -1 are outside it, so add and delete fall
        ' back to their defaults 2 and 3.
        Assert.Equal(New Integer() {4, 2, 3}, New Integer() {opts.match_color, opts.add_color, opts.delete_color})
    End Sub
End Class

Public Class ExpgDiffMainForm
    ' Files from the command line, a drop or Open fill the old then the new diagram box; Clear
    ' empties both; the colour boxes offer colorstrings.
    <Fact>
    Public Sub FilesFillOldThenNewAndClearEmptiesBoth()
        Using f As New Main()
            f.Show()
            ' SetInputFiles is private, so it is called through reflection; the first name goes to
            ' the old box and the second to the new.
            GetType(Main).GetMethod("SetInputFiles", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {New String() {"/m/a.exg", "/m/b.exg"}})
            Application.DoEvents()
            Assert.Equal("/m/a.exg", f.txtFile.Text)
            Assert.Equal("/m/b.exg", f.txtFile2.Text)
            ' The delete colour list offers one entry per colorstrings item.
            Assert.Equal(New ProcessOptions().colorstrings.Length, f.cbDelete.Items.Count)
            f.btnClear.PerformClick()
            Application.DoEvents()
            Assert.Equal("", f.txtFile.Text)
            Assert.Equal("", f.txtFile2.Text)
        End Using
    End Sub
End Class
