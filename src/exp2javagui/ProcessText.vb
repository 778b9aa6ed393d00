Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Threading

Imports System.Diagnostics
Imports System.IO

Imports System.Text
Imports System.Timers
Imports System.ComponentModel

''' <summary>
''' A RichTextBox that runs a command, shows its standard output as it arrives, adds standard error
''' in red once both streams end, and can print its text.
''' </summary>
Public Class ProcessText
    Inherits RichTextBox

    Protected cmdproc As System.Diagnostics.Process
    Protected done_stderr, done_stdout As Boolean

    Protected WithEvents batch_timer As Timers.Timer = New Timers.Timer(250.0)
    Protected batch_stdout_sb As New StringBuilder
    Protected batch_stderr_sb As New StringBuilder

    Public ShowCommandLine As Boolean = False

    Public Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
    Public Event ProcessOutputFinished(ByVal sender As Object)

    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    Private Const WM_USER As Integer = &H400
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

    Private Structure CHARRANGE
        Public cpMin As Integer      ' First character of range (0 for start of doc)
        Public cpMax As Integer      ' Last character of range (-1 for end of doc)
    End Structure
    Private Structure FORMATRANGE
        Public hdc As IntPtr         ' Actual DC to draw on
        Public hdcTarget As IntPtr   ' Target DC for determining text formatting
        Public rc As RECT            ' Region of the DC to draw to (in twips)
        Public rcPage As RECT        ' Region of entire DC (page size) (in twips)
        Public chrg As CHARRANGE     ' Range of text to draw (see earlier declaration)
    End Structure
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Bounds in PrintPageEventArgs are in hundredths of an inch and EM_FORMATRANGE wants twips
    ''' (1440 per inch), so 1440 / 100 = 14.4; a 100 margin becomes 1440 twips.
    ''' </summary>
    Private Const AnInch As Double = 14.4

    Public Sub New()
        MyBase.New()

        batch_timer = New System.Timers.Timer(250)
        batch_timer.Enabled = False
        ' Elapsed then runs on this control's UI thread, so BatchUpdate may touch the text
        ' directly.
        batch_timer.SynchronizingObject = Me
        AddHandler batch_timer.Elapsed, AddressOf BatchUpdate
        batch_stdout_sb = New StringBuilder()
        batch_stderr_sb = New StringBuilder()
    End Sub

    Public ReadOnly Property Running() As Boolean
        Get
            If cmdproc Is Nothing OrElse cmdproc.HasExited Then Return False
            Return True
        End Get
    End Property

    Public Sub RunCommand(ByVal cmdline As String, ByVal args As String, Optional ByVal working_dir As String = Nothing)

        ' The previous run's process is released before a new one takes its place.
        If cmdproc IsNot Nothing Then cmdproc.Dispose()
        cmdproc = New System.Diagnostics.Process
        cmdproc.StartInfo.FileName = cmdline
        cmdproc.StartInfo.Arguments = args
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

        ' Reset before starting so a previous run's end-of-stream flags and pending text do not
        ' carry into this one.
        done_stderr = False
        done_stdout = False
        batch_stdout_sb.Length = 0
        batch_stderr_sb.Length = 0

        ' clear the output
        Clear()

        ' execute the command
        If cmdproc.Start() Then
            ' show the command line
            If ShowCommandLine Then
                If Not String.IsNullOrEmpty(working_dir) Then AppendText(String.Format("In directory {0}" & Environment.NewLine, working_dir))
                AppendText(String.Format("{0} {1}" & Environment.NewLine, cmdline, args))
                AppendText(Environment.NewLine)
            End If
            ' start monitoring output
            cmdproc.BeginOutputReadLine()
            ' Asynchronous reading can only begin after Start; the handlers were attached earlier
            ' so no line is missed.
            cmdproc.BeginErrorReadLine()

            ' notify listeners
            RaiseEvent ProcessRunChange(Me, True)
        End If
    End Sub

    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        ' Exited arrives on a worker thread, so the run-state change is passed to the UI thread.
        If InvokeRequired Then
            ' set a callback if called on a different thread
            Dim d As New RunningCallback(AddressOf DoRunChanged)
            Invoke(d, False)
        Else
            DoRunChanged(False)
        End If
    End Sub
    ' use this handler to respond to the end of the process
    Public Overridable Sub DoRunChanged(ByVal active As Boolean)
        RaiseEvent ProcessRunChange(Me, False)
    End Sub

    Private Sub StdOutReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddText(e.Data)
    End Sub
    Private Sub StdErrReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        AddErrorText(e.Data)
    End Sub

    ' use a delegate so the GUI controls are thread-safe
    Public Overridable Sub AddText(ByVal txt As String)
        If InvokeRequired Then
            Dim d As New AddTextCallback(AddressOf AddText)
            ' Invoke blocks the reader thread until the UI thread has buffered the line, so lines
            ' keep their order.
            Invoke(d, txt)
        Else
            ' when done, flush the batch
            If txt Is Nothing Then
                ' A Nothing line marks end of stream; output is finished only after both streams
                ' have ended and a timer tick follows.
                done_stdout = True
            Else
                batch_stdout_sb.Append(txt)
                batch_stdout_sb.AppendLine()
            End If
            ' Even the end-of-stream call starts the timer, so a last tick runs and can call
            ' FinishOutput.
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub
    ' use a delegate so the GUI controls are thread-safe
    Public Overridable Sub AddErrorText(ByVal txt As String)
        If InvokeRequired Then
            Dim d As New AddTextCallback(AddressOf AddErrorText)
            Invoke(d, txt)
        Else
            ' when done, flush the batch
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
    ''' Writes pending stdout and stops the timer until more data arrives. Stderr stays buffered
    ''' until FinishOutput, so error text appears after all standard output rather than mixed in.
    ''' </summary>
    Private Sub BatchUpdate(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
        ' and letting it through would finish the run twice.
        If Not batch_timer.Enabled Then Return
        AppendText(batch_stdout_sb.ToString)
        ScrollToCaret()
        batch_stdout_sb.Length = 0
        batch_timer.Enabled = False

        If done_stderr And done_stdout Then FinishOutput()
    End Sub

    Public Overridable Sub FinishOutput()
        ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
        cmdproc.WaitForExit()
        ' show stderr output in red, if any
        If batch_stderr_sb.Length > 0 Then
            ' Putting the caret at the end first makes the red color apply to the appended error
            ' text.
            SelectionStart = Text.Length
            SelectionColor = System.Drawing.Color.Red
            AppendText(batch_stderr_sb.ToString)
            ' Restores the color so the DONE line and later text are not red.
            SelectionColor = ForeColor
        End If

        AppendText("DONE - " & cmdproc.ExitTime.ToString)
        AppendText(Environment.NewLine)
        ScrollToCaret()
        RaiseEvent ProcessOutputFinished(Me)
    End Sub

    Public Sub KillCommand()
        Try
            ' Kill throws when the process has already exited; that is ignored here.
            If cmdproc IsNot Nothing Then cmdproc.Kill()
        Catch ex As Exception
            ' ignore
        End Try
    End Sub

    ''' <summary>
    ''' Renders characters charFrom to charTo into the page margins and returns the index of the
    ''' first character that did not fit, so the next page can start there.
    ''' </summary>
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

        Dim rectToPrint As RECT, rectPage As RECT
        Dim hdc As IntPtr, hdcTarget As IntPtr
        Dim fmtRange As FORMATRANGE
        Dim wParam As IntPtr = IntPtr.Zero
        Dim lParam As IntPtr
        Dim res As IntPtr

        Dim cRange As CHARRANGE
        cRange.cpMin = charFrom
        cRange.cpMax = charTo

        rectToPrint.Top = CInt(e.MarginBounds.Top * AnInch)
        rectToPrint.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
        rectToPrint.Left = CInt(e.MarginBounds.Left * AnInch)
        rectToPrint.Right = CInt(e.MarginBounds.Right * AnInch)

        rectPage.Top = CInt(e.PageBounds.Top * AnInch)
        rectPage.Bottom = CInt(e.PageBounds.Bottom * AnInch)
        rectPage.Left = CInt(e.PageBounds.Left * AnInch)
        rectPage.Right = CInt(e.PageBounds.Right * AnInch)

        hdc = e.Graphics.GetHdc
        hdcTarget = hdc

        fmtRange.chrg = cRange
        fmtRange.hdc = hdc
        fmtRange.hdcTarget = hdcTarget
        fmtRange.rc = rectToPrint
        fmtRange.rcPage = rectPage

        wParam = IntPtr.Zero
        lParam = IntPtr.Zero

        ' A nonzero wParam makes the control draw; zero would only measure.
        wParam = New IntPtr(1)

        res = IntPtr.Zero
        ' The structure is copied to unmanaged memory for the message and freed once SendMessage
        ' returns, which happens only after the message is handled.
        lParam = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(fmtRange))
        System.Runtime.InteropServices.Marshal.StructureToPtr(fmtRange, lParam, False)
        res = SendMessage(Handle, EM_FORMATRANGE, wParam, lParam)
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(lParam)

        ' The device context must be released before the Graphics object is used again.
        e.Graphics.ReleaseHdc(hdc)

        Print = res.ToInt32

    End Function

    ''' <summary>
    ''' Used with Invoke to re-enter these methods on the UI thread.
    ''' </summary>
    Public Delegate Sub AddTextCallback(ByVal [text] As String)
    Public Delegate Sub RunningCallback(ByVal active As Boolean)

End Class
