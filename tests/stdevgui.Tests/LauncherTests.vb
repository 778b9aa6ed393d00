Imports System.IO
Imports System.Reflection
Imports stdevgui

' The launcher starts "<name>.exe" from the current folder. A stand-in exp2javagui.exe there
' (a script that Mono's shell execute runs) records the arguments it was given, one a line.
Public Class LauncherJob
    ''' <summary>
    ''' Builds a fresh folder holding an executable shell script named exp2javagui.exe and makes
    ''' that folder the current directory. It then opens Main, finds the "EXPRESS to Java" item and
    ''' lets act trigger it. It waits until the script has written its record and returns the
    ''' recorded arguments, one per element.
    ''' </summary>
    Private Shared Function Launch(ByVal act As Action(Of Main, ListViewItem)) As String()
        Dim dir As String = TestUtil.NewFolder()
        Dim record As String = Path.Combine(dir, "args.txt")
        ' printf '%s\n' "$@" writes each argument on its own line, so an argument containing
        ' spaces stays a single line in args.txt.
        TestUtil.WriteFile(dir, "exp2javagui.exe", "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & record & """" & vbLf)
        ' WaitForExit makes sure the script is executable before the launcher can try to run it.
        Process.Start("chmod", "+x """ & Path.Combine(dir, "exp2javagui.exe") & """").WaitForExit()
        Dim old As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Try
            Using f As New Main()
                f.Show()
                Application.DoEvents()
                Dim item As ListViewItem = Nothing
                For Each it As ListViewItem In f.tools.Items
                    ' With no Exit For, the last item with this text wins; if none matches, item
                    ' stays Nothing and the tooltip check below fails.
                    If it.Text = "EXPRESS to Java" Then item = it
                Next
                Assert.Equal("Generate Java classes from EXPRESS information models", item.ToolTipText)
                act(f, item)
                ' Waiting for a trailing line feed, not just for the file to exist, avoids reading
                ' a record that printf is still writing.
                TestUtil.PumpUntil(Function() File.Exists(record) AndAlso File.ReadAllText(record).EndsWith(vbLf))
            End Using
        Finally
            ' Restoring the old directory in Finally keeps later tests from running inside the
            ' temporary folder even when an assertion fails.
            Environment.CurrentDirectory = old
        End Try
        ' The last line feed is trimmed before splitting, so "a\nb\n" gives {"a","b"}; with no
        ' arguments printf still prints one empty line, giving {""}.
        Return File.ReadAllText(record).TrimEnd(ChrW(10)).Split(ChrW(10))
    End Function

    Private Shared Sub Raise(ByVal ctl As Control, ByVal name As String, ByVal e As EventArgs)
        ' The OnXxx handlers are not public, so they are found and invoked through reflection on
        ' the control's runtime type.
        ctl.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

    <Fact>
    Public Sub ActivatingAToolStartsItsProgram()
        Dim args As String() = Launch(Sub(f, item)
                                          f.tools.FocusedItem = item
                                          Raise(f.tools, "OnItemActivate", EventArgs.Empty)
                                      End Sub)
        ' {""} is what an argument-less run records, as traced above.
        Assert.Equal(New String() {""}, args)
    End Sub

    <Fact>
    Public Sub FilesDroppedOnAToolAreHandedOnWholeEvenWithSpaces()
        Dim files As String() = {"/data/my part.exp", "/data/b.exp"}
        Dim args As String() = Launch(Sub(f, item)
                                          Dim r As Rectangle = item.Bounds
                                          ' The drop point is the item's centre in screen
                                          ' coordinates, the coordinate space DragEventArgs uses.
                                          Dim pt As Point = f.tools.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                                          Dim data As New DataObject(DataFormats.FileDrop, files)
                                          Raise(f.tools, "OnDragDrop", New DragEventArgs(data, 0, pt.X, pt.Y, DragDropEffects.All, DragDropEffects.All))
                                      End Sub)
        ' Each path arrives as one whole argument, including "/data/my part.exp" with its space.
        Assert.Equal(files, args)
    End Sub
End Class
