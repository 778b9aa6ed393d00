Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Timers

''' <summary>
''' RichTextBox that runs a child process and shows its output. Stdout lines are flushed in batches
''' on a 250 ms timer. Stderr is held back and appended in red once both streams have ended. It can
''' also render its text onto a printer page.
''' </summary>
Public Class ProcessText
Inherits RichTextBox

    Protected cmdproc As Process
    Protected done_stderr As Boolean
    Protected done_stdout As Boolean
    Protected WithEvents batch_timer As Timers.Timer = New Timers.Timer(250.0)
    Protected batch_stdout_sb As StringBuilder = New StringBuilder()
    Protected batch_stderr_sb As StringBuilder = New StringBuilder()

    Public ShowCommandLine As Boolean = False

    ' Information about the line length of richtext conversions is derived from 
    ' Technical Note 1647 "I RichTextBox, You RichTextBox, We All RichTextBox"
    '
    ' Routine for printing derived from "Programming Windows"

    Private Const AnInch As Double = 14.4 ' the number of RichTextUnits in an inch

    Private Const WM_USER As Integer = &H400
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr

    Private Structure CHARRANGE
        Dim cpMin As Integer         'First character of range (0 for start of doc)
        Dim cpMax As Integer         'Last character of range (-1 for end of doc)
    End Structure

    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' Field order and types must match the native FORMATRANGE, because the structure is marshalled
    ''' byte for byte.
    ''' </summary>
    Private Structure FORMATRANGE
        Dim hdc As IntPtr          'HDC that measurements should be based on
        Dim hdcTarget As IntPtr    'HDC that is target of rendering
        Dim rc As RECT             'Region to render to.
        Dim rcPage As RECT         'Region to render, whole page
        Dim chrg As CHARRANGE     'Range of text to render.
    End Structure

    Public Sub New()
        MyBase.New()
        batch_timer = New Timers.Timer(250.0)
        batch_timer.Enabled = False
        ' SynchronizingObject makes Elapsed run on the control's UI thread, so BatchUpdate can
        ' touch the control and the buffers without locking.
        batch_timer.SynchronizingObject = Me
        AddHandler batch_timer.Elapsed, AddressOf BatchUpdate

        batch_stdout_sb = New StringBuilder()
        batch_stderr_sb = New StringBuilder()
    End Sub

    Public ReadOnly Property Running() As Boolean
        Get
            ' False before the first run and after the process has exited.
            If cmdproc Is Nothing OrElse cmdproc.HasExited Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Sub RunCommand(ByVal cmdline As String, ByVal args As String, Optional ByVal working_dir As String = Nothing)
        ' The previous run's process is released before a new one takes its place.
        If cmdproc IsNot Nothing Then cmdproc.Dispose()
        cmdproc = New Process()
        cmdproc.StartInfo.FileName = cmdline
        cmdproc.StartInfo.Arguments = args
        ' Redirecting the streams and CreateNoWindow both require UseShellExecute to be False.
        cmdproc.StartInfo.UseShellExecute = False
        cmdproc.StartInfo.CreateNoWindow = True
        cmdproc.StartInfo.RedirectStandardOutput = True
        cmdproc.StartInfo.RedirectStandardError = True
        ' Without this the Exited event is not raised.
        cmdproc.EnableRaisingEvents = True
        If (Not String.IsNullOrEmpty(working_dir)) Then
            cmdproc.StartInfo.WorkingDirectory = working_dir
        End If

        AddHandler cmdproc.Exited, AddressOf Process_Exited
        AddHandler cmdproc.OutputDataReceived, AddressOf StdOutReceived
        AddHandler cmdproc.ErrorDataReceived, AddressOf StdErrReceived

        done_stderr = False
        done_stdout = False

        ' Buffers and flags are reset before Start so output from a previous run cannot mix into
        ' this one.
        batch_stdout_sb.Length = 0
        batch_stderr_sb.Length = 0
        Me.Clear()

        If cmdproc.Start() Then
            If ShowCommandLine Then
                If (Not String.IsNullOrEmpty(working_dir)) Then Me.AppendText(String.Format("In directory {0}" + Environment.NewLine, working_dir))
                Me.AppendText(String.Format("{0} {1}" + Environment.NewLine, cmdline, args))
                Me.AppendText(Environment.NewLine)
            End If

            ' Asynchronous reads can begin only after Start. Each line arrives on a pool thread
            ' without its newline, and a Nothing line signals the end of that stream.
            cmdproc.BeginOutputReadLine()
            cmdproc.BeginErrorReadLine()
            RaiseEvent ProcessRunChange(Me, True)
        End If
    End Sub

    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        If InvokeRequired Then
            ' Exited is raised off the UI thread. It is marshalled so ProcessRunChange handlers
            ' can update controls. Buffered output may still be pending at this point;
            ' ProcessOutputFinished marks the true end of output.
            Invoke(New RunningCallback(AddressOf DoRunChanged), False)
        Else
            DoRunChanged(False)
        End If
    End Sub

    Public Delegate Sub RunningCallback(ByVal [active] As Boolean)

    Public Overridable Sub DoRunChanged(ByVal [active] As Boolean)
        ' Reached here only on process exit, so False is reported.
        RaiseEvent ProcessRunChange(Me, False)
    End Sub

    Private Sub StdOutReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddText(e.Data)
    End Sub

    Private Sub StdErrReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddErrorText(e.Data)
    End Sub

    Public Delegate Sub AddTextCallback(ByVal text As String)

    Public Overridable Sub AddText(ByVal txt As String)
        If InvokeRequired Then
            Invoke(New AddTextCallback(AddressOf AddText), txt)
        Else
            If txt Is Nothing Then
                done_stdout = True
            Else
                batch_stdout_sb.Append(txt)
                ' Restores the newline that the line reader strips.
                batch_stdout_sb.AppendLine()
            End If

            ' The timer is also armed on end-of-stream so that a final tick runs and can reach
            ' FinishOutput.
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub

    Public Overridable Sub AddErrorText(ByVal txt As String)
        If InvokeRequired Then
            Invoke(New AddTextCallback(AddressOf AddErrorText), txt)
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
    ''' Each tick flushes stdout and stops the timer. The next line re-arms it, so the control is
    ''' updated at most every 250 ms.
    ''' </summary>
    Private Sub BatchUpdate(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
        ' and letting it through would finish the run twice.
        If Not batch_timer.Enabled Then Return
        Me.AppendText(batch_stdout_sb.ToString())
        Me.ScrollToCaret()
        batch_stdout_sb.Length = 0
        batch_timer.Enabled = False

        ' FinishOutput runs only once both streams have delivered their Nothing line.
        If (done_stderr And done_stdout) Then
            'Both processes have finished and we are in the synced
            'batch-timer clock.  Unsafe for use in other callbacks.
            FinishOutput()
        End If
    End Sub

    Public Overridable Sub FinishOutput()
        ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
        cmdproc.WaitForExit()
        If batch_stderr_sb.Length > 0 Then
            ' Moving the caret to the end before setting SelectionColor makes the appended stderr
            ' text red. The colour is restored afterwards.
            Me.SelectionStart = Me.Text.Length
            Me.SelectionColor = Color.Red
            Me.AppendText(batch_stderr_sb.ToString())
            Me.SelectionColor = Me.ForeColor
        End If
        Me.AppendText("DONE - " & cmdproc.ExitTime.ToString())
        Me.AppendText(Environment.NewLine)
        Me.ScrollToCaret()
        RaiseEvent ProcessOutputFinished(Me)
    End Sub
    Public Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
    Public Event ProcessOutputFinished(ByVal sender As Object)

    Public Sub KillCommand()
        Try
            If cmdproc IsNot Nothing Then
                ' Kill throws if the process has already exited. The exception is ignored, so
                ' calling this then has no effect.
                cmdproc.Kill()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renders characters charFrom to charTo into the page margins. Returns the index of the first
    ''' character that did not fit, which the caller passes back as charFrom for the next page.
    ''' </summary>
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer
        ' Calculate the area to render and print
        Dim rectToPrint As RECT
        ' Margin bounds are in hundredths of an inch. Multiplying by 14.4 gives twips: 100 × 14.4
        ' = 1440 twips, which is one inch.
        rectToPrint.Top = CInt(e.MarginBounds.Top * AnInch)
        rectToPrint.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
        rectToPrint.Left = CInt(e.MarginBounds.Left * AnInch)
        rectToPrint.Right = CInt(e.MarginBounds.Right * AnInch)

        ' Calculate the size of the page
        Dim rectPage As RECT
        rectPage.Top = CInt(e.PageBounds.Top * AnInch)
        rectPage.Bottom = CInt(e.PageBounds.Bottom * AnInch)
        rectPage.Left = CInt(e.PageBounds.Left * AnInch)
        rectPage.Right = CInt(e.PageBounds.Right * AnInch)

        ' The HDC must be released before e.Graphics is used again. ReleaseHdc follows the call.
        Dim hdc As IntPtr = e.Graphics.GetHdc()

        Dim fmtRange As FORMATRANGE
        fmtRange.chrg.cpMin = charFrom
        fmtRange.chrg.cpMax = charTo
        fmtRange.hdc = hdc
        fmtRange.hdcTarget = hdc
        fmtRange.rc = rectToPrint
        fmtRange.rcPage = rectPage

        ' A wParam of 1 renders the text; 0 would only measure it.
        Dim wpar As IntPtr = New IntPtr(1)

        ' The message takes a pointer, so the structure is copied to unmanaged memory. The memory
        ' is freed once the synchronous SendMessage returns.
        Dim lpar As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtRange))
        Marshal.StructureToPtr(fmtRange, lpar, False)

        Dim res As IntPtr = SendMessage(Me.Handle, EM_FORMATRANGE, wpar, lpar)

        Marshal.FreeCoTaskMem(lpar)

        e.Graphics.ReleaseHdc(hdc)

        Return res.ToInt32()
    End Function
End Class
