Imports System.Runtime.InteropServices

''' <summary>
''' RichTextBox that runs an external process and streams its stdout in 250 ms batches. Stderr is
''' held until both streams have ended and is then shown in red. The box can also print its
''' contents.
''' </summary>
Public Class ProcessText : Inherits RichTextBox
    Public Delegate Sub AddTextCallback(ByVal [text] As String)
    Public Delegate Sub RunningCallback(ByVal active As Boolean)

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure CHARRANGE
        Public cpMin As Integer
        Public cpMax As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure FORMATRANGE
        Public hdc As IntPtr
        Public hdcTarget As IntPtr
        Public rc As RECT
        Public rcPage As RECT
        Public chrg As CHARRANGE
    End Structure

    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    ''' <summary>
    ''' Margin and page bounds come in hundredths of an inch, and EM_FORMATRANGE expects twips (1440
    ''' per inch). So one inch, 100, times 14.4 gives 1440.
    ''' </summary>
    Private Const AnInch As Double = 14.4
    Private Const WM_USER As Integer = &H400&
    Private Const EM_FORMATRANGE As Integer = (WM_USER + 57)

    Protected cmdproc As Process
    Protected done_stderr As Boolean
    Protected done_stdout As Boolean
    Protected WithEvents batch_timer As New Timers.Timer(250)
    Protected batch_stdout_sb As New Text.StringBuilder
    Protected batch_stderr_sb As New Text.StringBuilder

    Public Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
    Public Event ProcessOutputFinished(ByVal sender As Object)

    Public ShowCommandLine As Boolean = False

    Public Sub New()
        batch_timer = New Timers.Timer(250)
        batch_timer.Enabled = False
        ' Elapsed fires on the UI thread, so the batch buffers and done flags are only touched
        ' there.
        batch_timer.SynchronizingObject = Me
        AddHandler batch_timer.Elapsed, AddressOf BatchUpdate
        batch_stdout_sb = New Text.StringBuilder
        batch_stderr_sb = New Text.StringBuilder
    End Sub

    Public ReadOnly Property Running() As Boolean
        Get
            ' False before the first run as well as after exit.
            If cmdproc Is Nothing OrElse cmdproc.HasExited Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Replaces any previous process reference without stopping that process. If Start returns
    ''' False, no run-change event is raised.
    ''' </summary>
    Public Sub RunCommand(ByVal cmdline As String, ByVal args As String, Optional ByVal working_dir As String = Nothing)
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

        ' Reset before Start, because the end-of-stream Nothing from the new process sets these
        ' flags.
        Me.done_stderr = False
        Me.done_stdout = False
        batch_stdout_sb.Length = 0
        batch_stderr_sb.Length = 0

        If Not cmdproc.Start Then Return

        If Me.ShowCommandLine Then
            If Not String.IsNullOrEmpty(working_dir) Then
                Me.AppendText(String.Format("In directory {0}" & Environment.NewLine, working_dir))
            End If
            Me.AppendText(String.Format("{0} {1}" & Environment.NewLine, cmdline, args))
            Me.AppendText(Environment.NewLine)
        End If

        ' Asynchronous reading can only begin after Start. The handlers are attached earlier so no
        ' line is missed.
        cmdproc.BeginOutputReadLine()
        cmdproc.BeginErrorReadLine()

        RaiseEvent ProcessRunChange(Me, True)
    End Sub

    ''' <summary>
    ''' Exited arrives on a worker thread, so it is marshalled to the UI thread. Output can still be
    ''' pending at this point; its end is signalled separately by ProcessOutputFinished.
    ''' </summary>
    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        If Me.InvokeRequired Then
            Dim d As New RunningCallback(AddressOf DoRunChanged)
            Me.Invoke(d, New Object() {False})
        Else
            Me.DoRunChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' Always reports False, whatever is passed in.
    ''' </summary>
    Public Overridable Sub DoRunChanged(ByVal active As Boolean)
        RaiseEvent ProcessRunChange(Me, False)
    End Sub

    Private Sub StdOutReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        Me.AddText(e.Data)
    End Sub

    Private Sub StdErrReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        Me.AddErrorText(e.Data)
    End Sub

    ''' <summary>
    ''' A Nothing line marks the end of stdout. The timer is started in that case too, so
    ''' BatchUpdate can reach FinishOutput after the last batch.
    ''' </summary>
    Public Overridable Sub AddText(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New AddTextCallback(AddressOf AddText)
            Me.Invoke(d, New Object() {txt})
        Else
            If txt Is Nothing Then
                Me.done_stdout = True
            Else
                batch_stdout_sb.Append(txt)
                batch_stdout_sb.AppendLine()
            End If
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stderr is only buffered here; it appears on screen in FinishOutput.
    ''' </summary>
    Public Overridable Sub AddErrorText(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New AddTextCallback(AddressOf AddErrorText)
            Me.Invoke(d, New Object() {txt})
        Else
            If txt Is Nothing Then
                Me.done_stderr = True
            Else
                batch_stderr_sb.Append(txt)
                batch_stderr_sb.AppendLine()
                If Not batch_timer.Enabled Then batch_timer.Enabled = True
            End If
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Flushes stdout each tick. FinishOutput runs only once both streams have reported their end;
    ''' until then the next incoming line restarts the timer.
    ''' </summary>
    Private Sub BatchUpdate(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
        ' and letting it through would finish the run twice.
        If Not batch_timer.Enabled Then Return
        Me.AppendText(batch_stdout_sb.ToString)
        Me.ScrollToCaret()
        batch_stdout_sb.Length = 0

        Me.batch_timer.Enabled = False

        If Me.done_stderr And Me.done_stdout Then Me.FinishOutput()
    End Sub

    ''' <summary>
    ''' The stderr block and the exit code appear only when stderr had text. Reading ExitCode and
    ''' ExitTime requires that the process has exited.
    ''' </summary>
    Public Overridable Sub FinishOutput()
        ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
        cmdproc.WaitForExit()
        If batch_stderr_sb.Length > 0 Then
            ' Moving the caret to the end makes the red colour apply to the appended text.
            Me.SelectionStart = Me.Text.Length
            Me.SelectionColor = Color.Red
            Me.AppendText(batch_stderr_sb.ToString)
            If cmdproc.ExitCode <> 0 Then
                Me.AppendText(String.Format("Process exited with code {0}" & Environment.NewLine, cmdproc.ExitCode))
            End If
            Me.SelectionColor = Me.ForeColor
        End If
        Me.AppendText("DONE - " & cmdproc.ExitTime.ToString)
        Me.AppendText(Environment.NewLine)
        Me.ScrollToCaret()
        RaiseEvent ProcessOutputFinished(Me)
    End Sub

    ''' <summary>
    ''' Exceptions are ignored, e.g. when the process has already exited.
    ''' </summary>
    Public Sub KillCommand()
        Try
            If cmdproc IsNot Nothing Then cmdproc.Kill()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renders characters charFrom to charTo into the page's margin area. Returns the index of the
    ''' first character not printed, which becomes the next page's charFrom.
    ''' </summary>
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

        '//Calculate the area to render and print
        Dim rectToPrint As RECT
        rectToPrint.Top = CInt(e.MarginBounds.Top * AnInch)
        rectToPrint.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
        rectToPrint.Left = CInt(e.MarginBounds.Left * AnInch)
        rectToPrint.Right = CInt(e.MarginBounds.Right * AnInch)

        '//Calculate the size of the page
        Dim rectPage As RECT
        rectPage.Top = CInt(e.PageBounds.Top * AnInch)
        rectPage.Bottom = CInt(e.PageBounds.Bottom * AnInch)
        rectPage.Left = CInt(e.PageBounds.Left * AnInch)
        rectPage.Right = CInt(e.PageBounds.Right * AnInch)

        '//Get the device context of the printer from the event args
        Dim hdc As IntPtr = e.Graphics.GetHdc

        '//Fill in the FORMATRANGE struct
        Dim fmtRange As FORMATRANGE
        Dim chrg As CHARRANGE = New CHARRANGE
        chrg.cpMin = charFrom
        chrg.cpMax = charTo
        fmtRange.chrg = chrg
        fmtRange.hdc = hdc         'Use printer DC
        fmtRange.hdcTarget = hdc   'Point at printer hDC
        fmtRange.rc = rectToPrint  'Indicate the area on page to print
        fmtRange.rcPage = rectPage 'Indicate size of complete page

        '//Send the FORMATRANGE structure to the RichTextBox with the
        '//EM_FORMATRANGE message to calculate the character range
        '//to be printed for this monochromatic instance. The return value
        '//is the last+1 character printed, which you in turn use as the
        '//starting point for the next page.

        '    // Notice that we don't use GCHandle freeHandle = GCHandle.Alloc(range, GCHandleType.Pinned); here.
        '    // It's because GCHandleType.Pinned doesn't work for complex types.
        '    // instead we will use Marshal.AllocCoTaskMem
        Dim wParam As New IntPtr(1)
        '    // Get the memory address of the range struct
        ' SendMessage takes a pointer, so the struct is copied to unmanaged memory and freed right
        ' after the call.
        Dim formatRangeBuffer As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(fmtRange))
        '    // Converts a value type instance into a structure
        System.Runtime.InteropServices.Marshal.StructureToPtr(fmtRange, formatRangeBuffer, False)

        Dim res As IntPtr = SendMessage(Me.Handle, EM_FORMATRANGE, wParam, formatRangeBuffer)

        Runtime.InteropServices.Marshal.FreeCoTaskMem(formatRangeBuffer)

        '// Release the device context handle obtained by a previous call
        e.Graphics.ReleaseHdc(hdc)

        Return res.ToInt32
    End Function

End Class
