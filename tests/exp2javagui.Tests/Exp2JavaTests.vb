Imports System.IO
Imports exp2javagui

Public Class Exp2JavaJob
    ' The job as Main joins it: options from the chosen files, the converter run by ProcessText
    ' in the folder of the first input, its output, the red error text and the DONE line.
    <Fact>
    Public Sub RunsConverterAndShowsOutputThenDone()
        ' The folder name holds a space, so the whole run is checked in a path that has one; a.exp
        ' is the only input that exists.
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim a As String = TestUtil.WriteFile(dir, "a.exp", TestUtil.SampleExpress)
        Dim opts As New ProcessOptions()
        ' The second input does not exist, so the converter should report it as an error and still
        ' write the classes of the first.
        opts.SetMultiInputFile(New String() {a, Path.Combine(dir, "missing.exp")})
        ' A relative output folder; the Point.java check below shows it lands beside the first
        ' input, with one subfolder per package part, so org.demo gives org/demo.
        opts.output_dir = "classes"
        opts.package_name = "org.demo"

        Dim win As New ProcessText()
        win.ShowCommandLine = True
        ' The working folder is the first input's folder, which is where the relative output
        ' folder is resolved.
        TestUtil.RunToEnd(win, opts.execname, opts.CommandLine(), opts.GetWorkingDirFromInputFile())

        Assert.Contains("wrote", win.Text)
        Assert.True(File.Exists(Path.Combine(dir, "classes", "org", "demo", "Point.java")))
        Assert.Contains("missing.exp", TestUtil.TextInColor(win, Color.Red))
        ' DONE and some text must come last in the window, after all output and error text; the
        ' \s* allows a trailing line break.
        Assert.Matches("DONE - .+\s*$", win.Text)
    End Sub

    <Fact>
    Public Sub StopEndsALongRun()
        Dim win As New ProcessText()
        ' The window is never shown, so CreateControl creates its handle before the command runs.
        win.CreateControl()
        Dim finished As Boolean = False
        ' The handler only sets a flag, and the wait below polls that flag.
        AddHandler win.ProcessOutputFinished, Sub(s) finished = True
        ' sleep 60 runs long enough that ending within the wait below depends on KillCommand.
        win.RunCommand("sleep", "60")
        Assert.True(win.Running)
        win.KillCommand()
        TestUtil.PumpUntil(Function() finished, 10)
        Assert.False(win.Running)
        ' A killed run still ends with the DONE line.
        Assert.Contains("DONE", win.Text)
    End Sub
End Class

Public Class Exp2JavaCommandLine
    <Fact>
    Public Sub RelativeOutputFolderIsPlacedBesideTheInputAndDefaultIsLeftOut()
        Dim opts As New ProcessOptions()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "data")
        opts.input_file = Path.Combine(dir, "a.exp")
        ' With no output folder set, only the input's file name is passed, relative to its own
        ' folder.
        Assert.Equal("a.exp", opts.CommandLine())
        Assert.Equal("Generate Java Classes", opts.ToString())

        opts.output_dir = "out"
        ' A relative output folder is made absolute against the input's folder and is placed
        ' before the file name.
        Assert.Equal("-o " & Path.Combine(dir, "out") & " a.exp", opts.CommandLine())
        opts.input_file = Nothing
        ' With no input there is no folder to resolve against, so the relative name is passed as
        ' typed.
        Assert.Equal("-o out", opts.CommandLine())
    End Sub

    <Fact>
    Public Sub RootedOutputFolderAndNamesWithSpacesAreQuoted()
        Dim opts As New ProcessOptions()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "my data")
        Dim outdir As String = Path.Combine(Path.GetTempPath(), "java out")
        ' Three inputs: two in the same folder, and one in a folder whose name only extends that
        ' folder's name, so it must not count as inside it.
        opts.SetMultiInputFile(New String() {Path.Combine(dir, "a b.exp"), Path.Combine(dir, "c.exp"), Path.Combine(dir & "2", "d.exp")})
        opts.output_dir = outdir
        opts.package_name = "org.demo"
        ' A rooted output folder is passed as given and quoted for its space, package_name becomes
        ' -forceschema, "a b.exp" is quoted, and d.exp keeps its full path because its folder
        ' differs from the first input's.
        Assert.Equal("-o """ & outdir & """ -forceschema org.demo ""a b.exp"" c.exp """ & Path.Combine(dir & "2", "d.exp") & """", opts.CommandLine())
        ' input_file holds the list as full paths, each in quotes even without a space.
        Assert.StartsWith("""" & Path.Combine(dir, "a b.exp") & """ """ & Path.Combine(dir, "c.exp") & """", opts.input_file)
    End Sub

    <Fact>
    Public Sub ClearingTheFilesGivesThePromptAndTellsTheBoundBox()
        Dim opts As New ProcessOptions()
        opts.input_file = "a.exp"
        Dim told As New List(Of String)
        AddHandler opts.PropertyChanged, Sub(s, e) told.Add(e.PropertyName)
        ' Setting Nothing does not leave Nothing: the getter then returns the prompt text, and
        ' IsEmptyInputFile tells the prompt apart from a real file.
        opts.input_file = Nothing
        Assert.True(opts.IsEmptyInputFile())
        Assert.Equal(exp2javagui.My.Resources.FilePrompt, opts.input_file)
        ' The event carries the property name, which is what a bound box needs to refresh.
        Assert.Contains("input_file", told)
    End Sub
End Class

Public Class Exp2JavaSettings
    <Fact>
    Public Sub RegistryValuesRoundTripAndMissingOnesGiveTheDefault()
        ' ProgramName picks the registry area the settings go under; a new GUID section keeps each
        ' run from seeing another run's values.
        UserSettings.ProgramName = "exp2javagui.Tests"
        Dim section As String = "Test" & Guid.NewGuid().ToString("N")
        UserSettings.SaveString(section, "name", "value")
        UserSettings.SaveBoolean(section, "flag", True)
        UserSettings.SaveDword(section, "count", 42)
        Assert.Equal("value", UserSettings.QueryString(section, "name"))
        Assert.True(UserSettings.QueryBoolean(section, "flag"))
        Assert.Equal(42, UserSettings.QueryDword(section, "count"))
        ' A missing name in an existing section returns the given default, and so does a missing
        ' section below.
        Assert.Equal("none", UserSettings.QueryString(section, "other", "none"))
        Assert.Equal(7, UserSettings.QueryDword("Missing" & section, "count", 7))
    End Sub
End Class

Public Class Exp2JavaRecentFiles
    ''' <summary>
    ''' Only recent-file entries carry a Tag, so the Open and Exit items around them are skipped;
    ''' the full path is read from the tool tip because the menu text may be shortened.
    ''' </summary>
    Private Shared Function MenuFiles(ByVal menu As ToolStripMenuItem) As List(Of String)
        Dim names As New List(Of String)
        For Each it As ToolStripItem In menu.DropDownItems
            If it.Tag IsNot Nothing Then names.Add(it.ToolTipText)
        Next
        Return names
    End Function

    <Fact>
    Public Sub NewestFirstNoDuplicatesAtMostMaxAndKeptInTheRegistry()
        ' A fresh registry key per run, so the list starts empty.
        Dim key As String = "Software\exp2javagui.Tests\Recent" & Guid.NewGuid().ToString("N")
        Dim fileMenu As New ToolStripMenuItem("File")
        Dim place As New ToolStripMenuItem("Recent Files")
        fileMenu.DropDownItems.AddRange(New ToolStripItem() {New ToolStripMenuItem("Open"), place, New ToolStripMenuItem("Exit")})
        Dim clicked As String = Nothing
        ' The placeholder item marks where the recent files go inline in the File menu, the
        ' callback's second argument is the clicked file, and 3 is the most that are kept.
        Dim mru As New MRU.MruStripMenuInline(fileMenu, place, Sub(n, f) clicked = f, key, 3)
        For Each f As String In New String() {"a.exp", "b.exp", "c.exp", "A.EXP", "d.exp"}
            mru.AddFile(f)
        Next
        ' Trace: a, b and c give c, b, a; A.EXP matches a.exp ignoring case, so it moves to the
        ' front with its new spelling, giving A.EXP, c, b; d.exp then pushes b.exp out, giving d,
        ' A.EXP, c.
        Assert.Equal(New String() {"d.exp", "A.EXP", "c.exp"}, MenuFiles(fileMenu).ToArray())
        ' The recent files sit between the items around the placeholder, and Open and Exit keep
        ' their ends.
        Assert.Equal("Open", fileMenu.DropDownItems(0).Text)
        Assert.Equal("Exit", fileMenu.DropDownItems(fileMenu.DropDownItems.Count - 1).Text)

        ' SetFirstFile counts from 1 here: entry 3 of d, A.EXP, c is c.exp, and it moves to the
        ' top, as the reload below shows; clicking its item passes the full name to the callback.
        mru.SetFirstFile(3)
        fileMenu.DropDownItems(2).PerformClick()
        Assert.Equal("c.exp", clicked)
        mru.SaveToRegistry()

        Dim menu2 As New ToolStripMenuItem()
        Dim place2 As New ToolStripMenuItem()
        menu2.DropDownItems.Add(place2)
        ' A second menu on the same key loads the saved list in the saved order; no callback is
        ' needed to read it.
        Dim again As New MRU.MruStripMenuInline(menu2, place2, Nothing, key, 3)
        Assert.Equal(New String() {"c.exp", "d.exp", "A.EXP"}, MenuFiles(menu2).ToArray())
    End Sub

    <Fact>
    Public Sub LongPathsAreShortenedInTheMenuTextOnly()
        Dim key As String = "Software\exp2javagui.Tests\Recent" & Guid.NewGuid().ToString("N")
        Dim fileMenu As New ToolStripMenuItem("File")
        Dim place As New ToolStripMenuItem("Recent Files")
        fileMenu.DropDownItems.Add(place)
        Dim mru As New MRU.MruStripMenuInline(fileMenu, place, Nothing, key, 5)
        ' The menu text is cut to about this many characters, and the +3 in the check below leaves
        ' room for the ellipsis.
        mru.MaxShortenPathLength = 24
        ' Five folders under the temp path's root make a path well over 24 characters.
        Dim longName As String = Path.Combine(Path.GetPathRoot(Path.GetTempPath()), "very", "long", "folder", "names", "here", "model.exp")
        mru.AddFile(longName)
        Dim item As ToolStripItem = fileMenu.DropDownItems(1)
        Assert.Equal(longName, item.ToolTipText)
        ' Only the text is shortened: it keeps the last folder and the file name, and ... replaces
        ' the middle.
        Assert.True(item.Text.Length <= 24 + 3, item.Text)
        Assert.EndsWith(Path.Combine("here", "model.exp"), item.Text)
        Assert.Contains("...", item.Text)
    End Sub
End Class

Public Class Exp2JavaMainForm
    ' The bound boxes of Main show what its code sets (Mono does not follow PropertyChanged).
    <Fact>
    Public Sub ClearEmptiesTheBoundBoxes()
        Using f As New Main()
            f.Show()
            f.txtPackage.Text = "org.demo"
            ' WriteValue pushes the typed text into the bound option now, instead of waiting for
            ' the box to be validated.
            f.txtPackage.DataBindings(0).WriteValue()
            f.btnClear.PerformClick()
            ' DoEvents lets the form handle pending messages before the boxes are read.
            Application.DoEvents()
            Assert.Equal("", f.txtPackage.Text)
            ' Clear sets the output folder back to java_classes rather than to empty, and the file
            ' box back to the prompt.
            Assert.Equal("java_classes", f.txtOutDir.Text)
            Assert.Equal(exp2javagui.My.Resources.FilePrompt, f.txtFile.Text)
        End Using
    End Sub
End Class
