Imports System.Text
''' <summary>
''' A RichTextBox that runs a process, shows its standard output in batches while it runs, and shows
''' standard error in red once both streams have ended.
''' </summary>
Public Class ProcessText
    Inherits RichTextBox

    Protected cmdproc As Process
    Protected done_stderr As Boolean
    Protected done_stdout As Boolean

    ''' <summary>
    ''' Lines are gathered and appended at most once per 250 ms tick, not one AppendText per line.
    ''' </summary>
    Protected WithEvents batch_timer As New Timers.Timer(250) ' normally 250ms
    Protected batch_stdout_sb, batch_stderr_sb As New StringBuilder
    Public ShowCommandLine As Boolean = False

    Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
    Event ProcessOutputFinished(ByVal sender As Object)

    Public Delegate Sub AddTextCallback(ByVal text As String)

    Sub New()
        batch_timer = New Timers.Timer(250)
        batch_timer.Enabled = False
        ' Elapsed is raised on the UI thread, which BatchUpdate needs in order to touch the
        ' control.
        batch_timer.SynchronizingObject = Me
        AddHandler batch_timer.Elapsed, AddressOf BatchUpdate
        batch_stdout_sb = New StringBuilder
        batch_stderr_sb = New StringBuilder
    End Sub
    ''' <summary>
    ''' True if the command is running, based on the cmdproc process status.
    ''' </summary>
    Public ReadOnly Property Running As Boolean
        Get
            ' This is False before the first run.
            If cmdproc Is Nothing OrElse cmdproc.HasExited Then Return False
            Return True
        End Get
    End Property
    Public Sub RunCommand(ByVal cmdline As String, ByVal args As String, _
                          Optional ByVal working_dir As String = Nothing)
        ' The previous run's process is released before a new one takes its place.
        If cmdproc IsNot Nothing Then cmdproc.Dispose()
        cmdproc = New Process
        cmdproc.StartInfo.FileName = cmdline
        cmdproc.StartInfo.Arguments = args
        cmdproc.StartInfo.UseShellExecute = False
        cmdproc.StartInfo.CreateNoWindow = True
        cmdproc.StartInfo.RedirectStandardOutput = True
        cmdproc.StartInfo.RedirectStandardError = True
        cmdproc.EnableRaisingEvents = True
        If Not String.IsNullOrEmpty(working_dir) Then
            cmdproc.StartInfo.WorkingDirectory = working_dir
        End If
        AddHandler cmdproc.Exited, AddressOf Process_Exited
        AddHandler cmdproc.OutputDataReceived, AddressOf StdOutReceived
        AddHandler cmdproc.ErrorDataReceived, AddressOf StdErrReceived

        done_stderr = False
        done_stdout = False

        batch_stdout_sb.Length = 0
        batch_stderr_sb.Length = 0
        ' Buffers and text are cleared before Start, so the previous run's output does not carry
        ' over.
        Clear()
        If cmdproc.Start Then
            If ShowCommandLine Then
                If Not String.IsNullOrEmpty(working_dir) Then _
                    AppendText(String.Format("In directory {0}" + Environment.NewLine, working_dir))
                AppendText(String.Format("{0} {1}" + Environment.NewLine, cmdline, args))
                AppendText(Environment.NewLine)
            End If
            cmdproc.BeginOutputReadLine()
            cmdproc.BeginErrorReadLine()
            RaiseEvent ProcessRunChange(Me, True)
        End If
    End Sub
    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        If InvokeRequired Then
            ' Exited comes on a worker thread, so the event is raised on the UI thread.
            Invoke(New RunningCallback(AddressOf DoRunChanged), New Object() {False})
        Else
            DoRunChanged(False)
        End If
    End Sub
    Public Delegate Sub RunningCallback(ByVal active As Boolean)
    Public Overridable Sub DoRunChanged(ByVal active As Boolean)
        RaiseEvent ProcessRunChange(Me, False)
    End Sub

    Private Sub StdOutReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddText(e.Data)
    End Sub
    Private Sub StdErrReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddErrorText(e.Data)
    End Sub

    Public Overridable Sub AddText(ByVal txt As String)
        If InvokeRequired Then
            Invoke(New AddTextCallback(AddressOf AddText), New Object() {txt})
        Else
            ' Null Data marks the end of the stream. The timer is still started so a final tick
            ' can see that both streams are done.
            If txt Is Nothing Then
                done_stdout = True
            Else
                batch_stdout_sb.Append(txt)
                batch_stdout_sb.AppendLine()
            End If
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Standard error is held until FinishOutput, so it appears after all standard output.
    ''' </summary>
    Public Overridable Sub AddErrorText(ByVal txt As String)
        If InvokeRequired Then
            Invoke(New AddTextCallback(AddressOf AddErrorText), New Object() {txt})
        Else
            If txt Is Nothing Then
                done_stderr = True
            Else
                batch_stderr_sb.Append(txt)
                batch_stderr_sb.AppendLine()
                If Not batch_timer.Enabled Then batch_timer.Enabled = True
            End If
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' FinishOutput runs only after both streams have sent their null line.
    ''' </summary>
    Private Sub BatchUpdate(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
        ' and letting it through would finish the run twice.
        If Not batch_timer.Enabled Then Return
        AppendText(batch_stdout_sb.ToString())
        ScrollToCaret()
        batch_stdout_sb.Length = 0
        batch_timer.Enabled = False
        ' if the process still has unprocessed output from the timer because this thread
        ' was preempted, it needs to be managed with this stuff - a custom buffer is since
        ' windows will buffer AppendText commands waiting for the GUI thread to process AppendText
        If done_stderr And done_stdout Then FinishOutput()
    End Sub
    Public Overridable Sub FinishOutput()
        ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
        cmdproc.WaitForExit()
        If batch_stderr_sb.Length > 0 Then
            ' The caret is moved to the end so the red colour applies only to the appended error
            ' text.
            SelectionStart = Text.Length
            SelectionColor = Drawing.Color.Red
            AppendText(batch_stderr_sb.ToString())
            SelectionColor = ForeColor
        End If
        AppendText("DONE - " + cmdproc.ExitTime.ToString)
        AppendText(Environment.NewLine)
        ScrollToCaret()

        RaiseEvent ProcessOutputFinished(Me)
    End Sub
    ''' <summary> terminate the process </summary>
    Public Sub KillCommand()
        ' Kill throws once the process has exited; that is ignored.
        Try
            If cmdproc IsNot Nothing Then cmdproc.Kill()
        Catch ex As Exception
            'process probably not running
        End Try
    End Sub
End Class
