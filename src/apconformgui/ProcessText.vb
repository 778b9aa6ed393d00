Imports System.Runtime.InteropServices

''' <summary>
''' RichTextBox that runs an external command and shows stdout in 250 ms batches. Stderr is held
''' back and appended in red once both streams have ended. The box can also be printed page by page
''' through EM_FORMATRANGE.
''' </summary>
Public Class ProcessText : Inherits RichTextBox
    Protected WithEvents batch_timer As New Timers.Timer(250)
    Protected cmdproc As Process
    Protected done_stderr As Boolean
    Protected done_stdout As Boolean
    Protected batch_stdout_sb As New Text.StringBuilder
    Protected batch_stderr_sb As New Text.StringBuilder
    Public ShowCommandLine As Boolean = False

    Public Sub New()
        batch_timer = New Timers.Timer(250)
        batch_timer.Enabled = False
        ' Elapsed is raised on the control's UI thread, so BatchUpdate can touch the text box
        ' directly. BatchUpdate turns the timer off after each tick, and new output turns it back
        ' on.
        batch_timer.SynchronizingObject = Me
        AddHandler batch_timer.Elapsed, AddressOf BatchUpdate
        batch_stdout_sb = New Text.StringBuilder
        batch_stderr_sb = New Text.StringBuilder
    End Sub

    Public Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
    Public ReadOnly Property Running As Boolean
        Get
            If cmdproc Is Nothing OrElse cmdproc.HasExited Then Return False 'no command running
            Return True
        End Get
    End Property

    Public Sub RunCommand(ByVal cmdline As String, ByVal args As String, Optional ByVal working_dir As String = Nothing)
        ' The previous run's process is released before a new one takes its place.
        If cmdproc IsNot Nothing Then cmdproc.Dispose()
        cmdproc = New Process
        cmdproc.StartInfo.FileName = cmdline
        cmdproc.StartInfo.Arguments = args
        ' UseShellExecute must be False for stdout and stderr to be redirected.
        cmdproc.StartInfo.UseShellExecute = False
        cmdproc.StartInfo.CreateNoWindow = True
        cmdproc.StartInfo.RedirectStandardOutput = True
        cmdproc.StartInfo.RedirectStandardError = True
        ' Without this the Exited event is never raised.
        cmdproc.EnableRaisingEvents = True
        If Not String.IsNullOrEmpty(working_dir) Then cmdproc.StartInfo.WorkingDirectory = working_dir
        AddHandler cmdproc.Exited, AddressOf Process_Exited
        AddHandler cmdproc.OutputDataReceived, AddressOf StdOutReceived
        AddHandler cmdproc.ErrorDataReceived, AddressOf StdErrReceived
        ' Flags and buffers are reset before Start so leftovers from a previous run cannot trigger
        ' FinishOutput or mix into this run's output.
        done_stderr = False
        done_stdout = False
        Me.batch_stdout_sb.Length = 0
        Me.batch_stderr_sb.Length = 0
        Me.Clear()
        ' If Start throws, for example because the executable is missing, the exception reaches
        ' the caller and ProcessRunChange is not raised.
        If cmdproc.Start Then
            If Me.ShowCommandLine Then
                If Not String.IsNullOrEmpty(working_dir) Then
                    Me.AppendText(String.Format("In directory {0}" & Environment.NewLine, working_dir))
                End If
                Me.AppendText(String.Format("{0} {1}" & Environment.NewLine, cmdline, args))
                Me.AppendText(Environment.NewLine)
            End If
            ' Asynchronous reads can only begin after Start. Lines then arrive on thread-pool
            ' threads.
            cmdproc.BeginOutputReadLine()
            cmdproc.BeginErrorReadLine()
            RaiseEvent ProcessRunChange(Me, True)
        End If
    End Sub

    Public Delegate Sub RunningCallback(ByVal active As Boolean)

    ''' <summary>
    ''' Exited can fire before all redirected output has been read. End of output is detected from
    ''' the null lines in AddText and AddErrorText, not here.
    ''' </summary>
    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        If Me.InvokeRequired Then
            Dim RunningCBInstance As New RunningCallback(AddressOf DoRunChanged)
            Me.Invoke(RunningCBInstance, False)
        Else
            DoRunChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' The active argument is ignored. This always reports not running.
    ''' </summary>
    Public Overridable Sub DoRunChanged(ByVal active As Boolean)
            RaiseEvent ProcessRunChange(Me, False)
    End Sub

    Private Sub StdOutReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddText(e.Data)
    End Sub

    Private Sub StdErrReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddErrorText(e.Data)
    End Sub

    Public Delegate Sub AddTextCallback(ByVal [text] As String)
    Public Overridable Sub AddText(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim AddTextInstance As New AddTextCallback(AddressOf AddText)
            ' Invoke blocks the reader thread until the UI thread has buffered the line.
            Me.Invoke(AddTextInstance, txt)
        Else
            ' A null line marks the end of the stream.
            If txt Is Nothing Then
                done_stdout = True
            Else
                batch_stdout_sb.Append(txt)
                batch_stdout_sb.AppendLine()
            End If
            ' The timer is started on end-of-stream too, so one more tick runs and can call
            ' FinishOutput.
            If Not Me.batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub

    Public Overridable Sub AddErrorText(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim AddTextInstance As New AddTextCallback(AddressOf AddErrorText)
            Me.Invoke(AddTextInstance, txt)
        Else
            If txt Is Nothing Then
                done_stderr = True
            Else
                batch_stderr_sb.Append(txt)
                batch_stderr_sb.AppendLine()
                If Not Me.batch_timer.Enabled Then batch_timer.Enabled = True
            End If
            If Not Me.batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub

    Private Sub BatchUpdate(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
        ' and letting it through would finish the run twice.
        If Not batch_timer.Enabled Then Return
        Me.AppendText(batch_stdout_sb.ToString)
        Me.ScrollToCaret()
        Me.batch_stdout_sb.Length = 0
        Me.batch_timer.Enabled = False
        ' Runs only after both streams have ended. Stdout is appended first, so the red stderr
        ' block always follows all stdout text.
        If Me.done_stderr And Me.done_stdout Then FinishOutput()
    End Sub

    Public Event ProcessOutputFinished(ByVal sender As Object)
    Public Overridable Sub FinishOutput()
        ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
        cmdproc.WaitForExit()
        If Me.batch_stderr_sb.Length > 0 Then
            ' Moving the caret to the end before setting SelectionColor makes only the appended
            ' text red. The colour is reset afterwards.
            Me.SelectionStart = Me.Text.Length
            Me.SelectionColor = Color.Red
            Me.AppendText(Me.batch_stderr_sb.ToString)
            Me.SelectionColor = Me.ForeColor
        End If
        Me.AppendText("DONE - " & cmdproc.ExitTime.ToString)
        Me.AppendText(Environment.NewLine)
        Me.ScrollToCaret()
        RaiseEvent ProcessOutputFinished(Me)
    End Sub

    Private Structure CHARRANGE
        Dim cpMin As Integer       'First character of range (0 for start of doc)
        Dim cpMax As Integer       'Last character of range (-1 for end of doc)
    End Structure

    Private Structure FORMATRANGE
        Dim hdc As IntPtr          'Actual DC to draw on
        Dim hdcTarget As IntPtr    'Target DC for determining text formatting
        Dim rc As RECT             'Region of the DC to draw to (in twips)
        Dim rcPage As RECT         'Region of the whole DC (page size) (in twips)
        Dim chrg As CHARRANGE      'Range of text to draw (see above declaration)
    End Structure

    Private Structure RECT
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure

    ''' <summary>
    ''' MarginBounds and PageBounds are in hundredths of an inch, and the control expects twips
    ''' (1440 per inch). So 1/100 inch = 14.4 twips, and a 100-unit margin becomes 1440.
    ''' </summary>
    Const AnInch As Double = 14.4
    Const WM_USER As Integer = &H400
    Const EM_FORMATRANGE As Integer = WM_USER + 57

    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr

    ''' <summary>
    ''' Renders characters charFrom to charTo that fit on this page and returns the index of the
    ''' first character not printed. Callers loop on that value to decide HasMorePages.
    ''' </summary>
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

        'Calculate the area to render and print
        Dim rectToPrint As RECT
        Dim rectPage As RECT

        Dim top As Integer = CInt(e.MarginBounds.Top * AnInch)
        Dim bottom As Integer = CInt((e.MarginBounds.Bottom) * AnInch)
        Dim left As Integer = CInt((e.MarginBounds.Left) * AnInch)
        Dim right As Integer = CInt((e.MarginBounds.Right) * AnInch)
        rectToPrint = New RECT
        rectToPrint.top = top
        rectToPrint.bottom = bottom
        rectToPrint.left = left
        rectToPrint.right = right

        top = CInt(e.PageBounds.Top * AnInch)
        bottom = CInt(e.PageBounds.Bottom * AnInch)
        left = CInt(e.PageBounds.Left * AnInch)
        right = CInt(e.PageBounds.Right * AnInch)
        rectPage = New RECT
        rectPage.top = top
        rectPage.bottom = bottom
        rectPage.left = left
        rectPage.right = right

        'Get device context of output device
        Dim hdc As IntPtr = e.Graphics.GetHdc

        'Fill in the FORMATRANGE structure
        Dim fmtRange As FORMATRANGE
        fmtRange.chrg = New CHARRANGE
        With fmtRange
            .chrg.cpMin = charFrom
            .chrg.cpMax = charTo
            .hdc = hdc    'Use the same DC for measuring and rendering
            .hdcTarget = hdc  'Point at printer hDC
            .rc = rectToPrint   'Indicate the area on page to print
            .rcPage = rectPage  'Indicate the whole size of page
        End With

        'Non-Zero wParam means render, Zero means measure
        Dim res As IntPtr = IntPtr.Zero
        ' A non-zero wParam renders the text, while zero only measures it.
        Dim wParam As IntPtr = CType(1, IntPtr)
        ' The structure is copied to unmanaged memory because the message takes a pointer.
        ' SendMessage is synchronous, so the memory can be freed right after it returns.
        Dim lParam As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtRange))
        Marshal.StructureToPtr(fmtRange, lParam, False)
        res = SendMessage(Me.Handle, EM_FORMATRANGE, wParam, lParam)
        Marshal.FreeCoTaskMem(lParam)

        ' GetHdc must be paired with ReleaseHdc before the Graphics object is used again.
        e.Graphics.ReleaseHdc(hdc)

        'MSFTEDIT.DLL's EM_FORMATRANGE message returns the character index of the next character to be printed
        Return res.ToInt32
    End Function

    Public Sub KillCommand()
        Try
            ' Kill throws when the process has already exited. That is swallowed, so calling this
            ' when nothing is running is harmless.
            If cmdproc IsNot Nothing Then cmdproc.Kill()
        Catch ex As Exception

        End Try
    End Sub

End Class
