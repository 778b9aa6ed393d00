Imports System.IO
Imports expgupdategui

Public Class ExpgUpdateJob
    ''' <summary>
    ''' circle is new, and TYPE label is expected to be reported as removed, so it is absent here;
    ''' circle is listed before point and line.
    ''' </summary>
    Private Const NewExpress As String = "SCHEMA demo;" & vbLf &
        "ENTITY circle; c : point; END_ENTITY;" & vbLf &
        "ENTITY line; p1, p2 : point; END_ENTITY;" & vbLf &
        "ENTITY point; x, y, z : REAL; END_ENTITY;" & vbLf &
        "END_SCHEMA;" & vbLf

    ' A timer that closes every window but f, such as the closing question.
    Private Shared Function CloseOtherWindows(ByVal f As Main) As Timer
        ' Enabled at once, it ticks every 200 ms until the caller disposes it.
        Dim answer As New Timer() With {.Interval = 200, .Enabled = True}
        AddHandler answer.Tick, Sub()
                                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If open IsNot f Then open.Close()
                                    Next
                                End Sub
        Return answer
    End Function

    ' Runs the update as Main joins it (files in the boxes, Start) and answers the closing
    ' "View Update EXPRESS-G?" question with No.
    Private Shared Function Run(ByVal diagram As String, ByVal express As String) As Main
        ' A fixed program name, so the settings of these runs share one key.
        UserSettings.ProgramName = "expgupdategui.Tests"
        Dim f As New Main()
        f.Show()
        f.txtFile.Text = diagram
        ' Both names reach the bound options before Start.
        f.txtFile.DataBindings(0).WriteValue()
        f.txtFile2.Text = express
        f.txtFile2.DataBindings(0).WriteValue()
        Dim answer As Timer = CloseOtherWindows(f)
        ' The wait needs both conditions: at least one finished program and Main back at Idle.
        Dim finished As Integer = 0
        AddHandler f.procwin.ProcessOutputFinished, Sub(s) finished += 1
        f.btnStart.PerformClick()
        TestUtil.PumpUntil(Function() finished > 0 AndAlso f.RunState = Main.RunStateEnum.Idle)
        ' Disposing stops the timer; the form is returned still open for the caller's Using.
        answer.Dispose()
        Return f
    End Function

    ' Layout of the new EXPRESS into a temp diagram, then the migration of the old diagram into
    ' it, then the old diagram kept as .bak and replaced by the updated one.
    <Fact>
    Public Sub LayoutThenMigrateThenOldKeptAsBakAndReplaced()
        Dim dir As String = TestUtil.NewFolder("in put")
        Dim oldExp As String = TestUtil.WriteFile(dir, "old.exp", TestUtil.SampleExpress)
        Dim diagram As String = Path.Combine(dir, "model.exg")
        ' express2expg makes the starting diagram from the old EXPRESS; -f names the diagram file,
        ' which is quoted for the folder's space.
        Process.Start(New ProcessStartInfo("express2expg", "-f """ & diagram & """ """ & oldExp & """") With {.UseShellExecute = False}).WaitForExit()
        Dim before As String = File.ReadAllText(diagram)

        Using f As Main = Run(diagram, TestUtil.WriteFile(dir, "new.exp", NewExpress))
            Assert.Contains("expgfront -beupdate", f.procwin.Text)
            Assert.Contains("Added ENTITY circle", f.procwin.Text)
            Assert.Contains("Removed TYPE label", f.procwin.Text)
            Assert.Matches("DONE - .+\s*$", f.procwin.Text)
        End Using
        ' The .bak file holds the diagram exactly as it was before the update.
        Assert.Equal(before, File.ReadAllText(Path.Combine(dir, "model.bak")))
        Dim after As String = File.ReadAllText(diagram)
        ' The check wants point before line before circle, although the new EXPRESS lists circle
        ' first.
        Assert.True(after.IndexOf("ENTITY point") < after.IndexOf("ENTITY line") AndAlso after.IndexOf("ENTITY line") < after.IndexOf("ENTITY circle"), after)
    End Sub

    <Fact>
    Public Sub ExpressWithoutDefinitionsStopsBeforeTheMigration()
        Dim dir As String = TestUtil.NewFolder()
        ' A diagram that holds only its header line.
        Dim diagram As String = TestUtil.WriteFile(dir, "model.exg", "EXPRESS-G diagram" & vbLf)
        Using f As Main = Run(diagram, TestUtil.WriteFile(dir, "empty.exp", "(* nothing *)" & vbLf))
            Dim red As String = TestUtil.TextInColor(f.procwin, Color.Red)
            Assert.Contains("no ENTITY or TYPE definition", red)
            Assert.Contains("No EXPRESS-G diagram was produced", red)
            ' The layout step fails, so the migration program never starts and no backup is made.
            Assert.DoesNotContain("expgfront", f.procwin.Text)
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "model.bak")))
    End Sub

    ' While the layout program runs, neither a dropped diagram nor a recent file replaces the
    ' input; Stop then ends the run there, with no migration and the diagram left as it was.
    <Fact>
    Public Sub InputsHoldDuringTheRunAndStopEndsItBeforeTheMigration()
        Dim dir As String = TestUtil.NewFolder()
        Dim diagram As String = TestUtil.WriteFile(dir, "model.exg", "EXPRESS-G diagram" & vbLf)
        Dim other As String = TestUtil.WriteFile(dir, "other.exg", "EXPRESS-G diagram" & vbLf)
        ' A layout program that writes its diagram and then runs until it is stopped.
        Dim layout As String = TestUtil.WriteFile(dir, "layout", "#!/bin/sh" & vbLf &
            "while [ ""$1"" != -f ]; do shift; done; echo diagram > ""$2""; echo laid out" & vbLf & "exec sleep 60" & vbLf)
        ' The script skips arguments up to -f, writes into the name after it, prints the marker
        ' and is then replaced by sleep, so Stop has a process to end; it must be executable to be
        ' started directly.
        Process.Start("chmod", "+x " & layout).WaitForExit()
        Using f As New Main()
            f.Show()
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            ' opts and MruMenu are private fields read by reflection, and late binding on Object
            ' sets the layout program and the inputs.
            Dim opts As Object = GetType(Main).GetField("opts", flags).GetValue(f)
            opts.layoutexecname = layout
            opts.input_expg = diagram
            opts.input_exp = TestUtil.WriteFile(dir, "new.exp", TestUtil.SampleExpress)
            ' other.exg becomes a recent file, so there is a menu item to click during the run.
            GetType(Main).GetField("MruMenu", flags).GetValue(f).AddFile(other)
            Dim answer As Timer = CloseOtherWindows(f)
            f.btnStart.PerformClick()
            ' The marker shows the layout program has written its diagram and is now sleeping in
            ' the first step.
            TestUtil.PumpUntil(Function() f.procwin.Text.Contains("laid out"))
            ' The recent entry is found by its full-path tool tip.
            f.mnu_file.DropDownItems.Cast(Of ToolStripItem).First(Function(it) it.ToolTipText = other).PerformClick()
            Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {other}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
            ' OnDragDrop is protected, so the drop of other.exg is raised through reflection.
            GetType(Control).GetMethod("OnDragDrop", flags).Invoke(f, New Object() {drop})
            ' Neither the recent file nor the drop changed the diagram box.
            Assert.Equal(diagram, f.txtFile.Text)

            ' A second click on Start while the run is going ends it.
            f.btnStart.PerformClick()
            TestUtil.PumpUntil(Function() f.RunState = Main.RunStateEnum.Idle)
            answer.Dispose()
            Assert.DoesNotContain("expgfront", f.procwin.Text)
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "model.bak")))
        ' The diagram still holds its single original line.
        Assert.Equal("EXPRESS-G diagram" & vbLf, File.ReadAllText(diagram))
    End Sub
End Class

Public Class ExpgUpdateCommandLines
    <Fact>
    Public Sub LayoutTakesANewTempAndInputsBesideTheFirstRelativeMigrateNamesBoth()
        Dim opts As New ProcessOptions()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "schemas")
        ' Two inputs beside the first, one elsewhere, and one in a folder named like the first
        ' plus 2.
        opts.SetMultiInputExp(New String() {Path.Combine(dir, "a.exp"), Path.Combine(dir, "b c.exp"), "/other/d.exp", dir & "2/e.exp"})
        opts.input_expg = "/my diagrams/model.exg"
        opts.do_verbose = True

        Dim layout As String = opts.LayoutCommandLine()
        Dim temp As String = opts.TempFileName
        ' The layout line has -verbose, then -f with a new temp .exg, then the inputs: those in
        ' the first input's folder by name, with "b c.exp" quoted, and the others by full path.
        Assert.Equal("-verbose -f " & temp & " a.exp ""b c.exp"" /other/d.exp " & dir & "2/e.exp", layout)
        Assert.Equal(Path.GetTempPath(), Path.GetDirectoryName(temp) & Path.DirectorySeparatorChar)
        Assert.Equal(".exg", Path.GetExtension(temp))
        Assert.Equal(dir, opts.GetWorkingDirFromInputFile())
        ' The migrate line names the quoted diagram and then the same temp file as the last layout
        ' line.
        Assert.Equal("-beupdate -verbose ""/my diagrams/model.exg"" " & temp, opts.MigrateCommandLine())

        opts.do_verbose = False
        opts.LayoutCommandLine()
        ' Each LayoutCommandLine call makes a new temp name, so the migrate line must be built
        ' after the layout line of the same run.
        Assert.NotEqual(temp, opts.TempFileName)
        Assert.Equal("-beupdate ""/my diagrams/model.exg"" " & opts.TempFileName, opts.MigrateCommandLine())
    End Sub
End Class

Public Class ExpgUpdateMainForm
    <Fact>
    Public Sub ClearEmptiesTheBoundBoxes()
        Using f As New Main()
            f.Show()
            f.txtFile.Text = "/data/model.exg"
            f.txtFile.DataBindings(0).WriteValue()
            f.txtFile2.Text = """/data/a.exp"" ""/data/b.exp"""
            f.txtFile2.DataBindings(0).WriteValue()
            f.btnClear.PerformClick()
            Application.DoEvents()
            Assert.Equal("", f.txtFile.Text)
            Assert.Equal("", f.txtFile2.Text)
        End Using
    End Sub
End Class
