Imports System.IO

''' <summary>
''' Shared by the Visual Basic test projects: a scratch folder, and a message pump that lets a
''' ProcessText receive its output while a test waits for the run to finish.
''' </summary>
Public Module TestUtil
    ''' <summary>
    ''' A new empty folder under the temp folder; name may hold a space to test quoting.
    ''' </summary>
    Public Function NewFolder(Optional ByVal name As String = "run") As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Function WriteFile(ByVal dir As String, ByVal name As String, ByVal text As String) As String
        Dim fn As String = Path.Combine(dir, name)
        File.WriteAllText(fn, text)
        Return fn
    End Function

    ''' <summary>
    ''' Pumps window messages until done() is true; fails the test after the time-out.
    ''' </summary>
    Public Sub PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until done()
            If DateTime.Now > limit Then Throw New TimeoutException("the run did not finish")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs a command in a part's ProcessText (each part has its own class, so the call is late
    ''' bound) and pumps messages until the run has written its DONE line.
    ''' </summary>
    Public Function RunToEnd(Of T As RichTextBox)(ByVal win As T, ByVal exec As String, ByVal args As String, Optional ByVal dir As String = Nothing) As T
        win.CreateControl()
        Dim proc As Object = win
        proc.RunCommand(exec, args, dir)
        PumpUntil(Function() win.Text.Contains("DONE - "))
        Return win
    End Function

    ''' <summary>
    ''' The text of a RichTextBox that is shown in the given colour.
    ''' </summary>
    Public Function TextInColor(ByVal box As RichTextBox, ByVal color As Color) As String
        Dim sb As New Text.StringBuilder()
        For i As Integer = 0 To box.TextLength - 1
            box.Select(i, 1)
            If box.SelectionColor.ToArgb() = color.ToArgb() Then sb.Append(box.SelectedText)
        Next
        Return sb.ToString()
    End Function

    Public Const SampleExpress As String = "SCHEMA demo;" & vbLf &
        "ENTITY point; x, y : REAL; END_ENTITY;" & vbLf &
        "TYPE label = STRING; END_TYPE;" & vbLf &
        "ENTITY line; p1, p2 : point; END_ENTITY;" & vbLf &
        "END_SCHEMA;" & vbLf
End Module
