Imports System.ComponentModel
Imports System.Math
Imports System.Runtime.InteropServices

''' <summary>
''' Output pane that runs a command, shows stdout as it arrives, adds stderr in red at the end, and
''' prints its text page by page.
''' </summary>
Public Class ProcessText : Inherits System.Windows.Forms.RichTextBox

    Protected cmdproc As Process
    Protected done_stderr As Boolean
    Protected done_stdout As Boolean
    Protected WithEvents batch_timer As New System.Timers.Timer(250)
    Protected batch_stdout_sb As New System.Text.StringBuilder
    Protected batch_stderr_sb As New System.Text.StringBuilder
    
    Public ShowCommandLine As Boolean = False

    Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
    Event ProcessOutputFinished(ByVal sender As Object)

    ''' <summary>
    ''' Print bounds are in hundredths of an inch and EM_FORMATRANGE takes twips (1440 per inch),
    ''' hence the factor 14.4; a margin of 100 becomes 1440.
    ''' </summary>
    Const AnInch As Double = 14.4
    Public Delegate Sub AddTextCallback(ByVal text As String)
    Public Delegate Sub RunningCallback(ByVal active As Boolean)


    ' Create instance of text window
    Public Sub New()
        ' Have to do this, can't make parameters because 
        ' designer doesn't create this correctly.
        batch_timer = New System.Timers.Timer(250)
        batch_timer.Enabled = False
        ' Elapsed then runs on the control's thread, so BatchUpdate may touch the text box
        ' directly.
        Me.batch_timer.SynchronizingObject = Me
        AddHandler batch_timer.Elapsed, AddressOf BatchUpdate
        batch_stdout_sb = New System.Text.StringBuilder
        batch_stderr_sb = New System.Text.StringBuilder
    End Sub

    ' Return True on running
    Public ReadOnly Property Running() As Boolean
        Get
            ' False before any run as well as after exit.
            If cmdproc Is Nothing OrElse cmdproc.HasExited Then Return False
            Return True
        End Get
    End Property

    ' Run express2html specifying the arguments and converting any 
    ' output into text.  If we are running into an existing window
    ' clear all of the text before starting.
    Public Sub RunCommand(ByVal cmdline As String, ByVal args As String, Optional ByVal working_dir As String = Nothing)

        ' The previous run's process is released before a new one takes its place.
        If cmdproc IsNot Nothing Then cmdproc.Dispose()
        cmdproc = New System.Diagnostics.Process
        cmdproc.StartInfo.FileName = cmdline
        cmdproc.StartInfo.Arguments = args
        ' Redirecting output requires UseShellExecute to be False.
        cmdproc.StartInfo.UseShellExecute = False
        cmdproc.StartInfo.CreateNoWindow = True
        cmdproc.StartInfo.RedirectStandardOutput = True
        cmdproc.StartInfo.RedirectStandardError = True
        ' Without this the Exited event never fires.
        cmdproc.EnableRaisingEvents = True
        If Not String.IsNullOrEmpty(working_dir) Then cmdproc.StartInfo.WorkingDirectory = working_dir

        AddHandler cmdproc.Exited, AddressOf Process_Exited
        AddHandler cmdproc.OutputDataReceived, AddressOf Me.StdOutReceived
        AddHandler cmdproc.ErrorDataReceived, AddressOf Me.StdErrReceived

        ' Clear end-of-stream flags and buffers left from a previous run before starting.
        Me.done_stderr = False
        Me.done_stdout = False
        batch_stdout_sb.Length = 0
        batch_stderr_sb.Length = 0
        Me.Clear()

        ' ProcessRunChange(True) is raised only when Start succeeds.
        If cmdproc.Start Then
            If Me.ShowCommandLine Then
                If Not String.IsNullOrEmpty(working_dir) Then
                    Me.AppendText(String.Format("In directory {0}" & Environment.NewLine, working_dir))
                End If
                Me.AppendText(String.Format("{0} {1}" & Environment.NewLine, cmdline, args))
                Me.AppendText(Environment.NewLine)
            End If
            ' Asynchronous reads can begin only after Start; the handlers then run on pool threads
            ' and marshal through Invoke.
            cmdproc.BeginOutputReadLine()
            cmdproc.BeginErrorReadLine()
            RaiseEvent ProcessRunChange(Me, True)
        End If
    End Sub

    ' Handler for when the process is exiting
    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        ' Make sure we recreate this on the proper thread
        If Me.InvokeRequired Then
            Dim d As New RunningCallback(AddressOf DoRunChanged)
            ' The Exited event arrives on a pool thread.
            Me.Invoke(d, New Object() {False})
        Else
            DoRunChanged(False)
        End If
    End Sub

    ' Indicate that we have stopped running
    Public Overridable Sub DoRunChanged(ByVal active As Boolean)
        ' Only the exit path calls this, so False is raised whatever is passed.
        RaiseEvent ProcessRunChange(Me, False)
    End Sub

    ' Received an output message to process
    Private Sub StdOutReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
        AddText(e.Data)
    End Sub

    ' Received an error message to process
    Private Sub StdErrReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
        AddErrorText(e.Data)
    End Sub

    ' Add a string to be displayed, letting us use this
    ' to append to the readonly output.  If we get null
    ' we have reached the end of the file.  This is 
    ' used both by RunCommand and below for Clear/Print
    Public Overridable Sub AddText(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New AddTextCallback(AddressOf AddText)
            Me.Invoke(d, New Object() {txt})
        Else
            ' A Nothing line is how the process reports end of stream. The timer still starts so a
            ' last BatchUpdate can check for completion.
            If txt Is Nothing Then
                Me.done_stdout = True
            Else
                batch_stdout_sb.Append(txt)
                batch_stdout_sb.AppendLine()
            End If
            ' Batches lines so the box is appended about every 250 ms instead of once per line.
            If Not batch_timer.Enabled Then batch_timer.Enabled = True
        End If
    End Sub

    ' Similar to before but since this is text from the error
    ' stream, make it red if possible.  Need to special case when
    ' then end of the stream is found since we don't have a way 
    ' to change color and later the change text color.
    Public Overridable Sub AddErrorText(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New AddTextCallback(AddressOf AddErrorText)
            Me.Invoke(d, New Object() {txt})
        Else
            ' Error lines are held until FinishOutput so they can be appended as one red block
            ' after all normal output; their order relative to stdout lines is not kept.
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

    ' Handler for when the batch_timer fires
    Private Sub BatchUpdate(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
        ' and letting it through would finish the run twice.
        If Not batch_timer.Enabled Then Return
        Me.AppendText(batch_stdout_sb.ToString)
        Me.ScrollToCaret()
        batch_stdout_sb.Length = 0
        ' The timer runs once per batch and the next received line restarts it. FinishOutput runs
        ' only once both streams have reported end of data.
        batch_timer.Enabled = False

        ' If we have completed all of the text, complete output
        If Me.done_stderr And Me.done_stdout Then FinishOutput()
    End Sub

    ' When output has completed, we need to finish up and add
    ' anything that we need to before letting the control go
    Public Overridable Sub FinishOutput()
        ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
        cmdproc.WaitForExit()
        ' Any error text is accumulated and then printed in Red.
        If batch_stderr_sb.Length > 0 Then
            ' Moving the caret to the end first makes the red colour apply to the appended text;
            ' resetting afterwards keeps later text in the normal colour.
            Me.SelectionStart = Me.Text.Length
            Me.SelectionColor = Drawing.Color.Red
            Me.AppendText(batch_stderr_sb.ToString)
            Me.SelectionColor = Me.ForeColor
        End If
        Me.AppendText("DONE - " & cmdproc.ExitTime.ToString)
        Me.AppendText(Environment.NewLine)

        Me.ScrollToCaret()
        RaiseEvent ProcessOutputFinished(Me)
    End Sub

    ' Kill the currently running external program
    Public Sub KillCommand()
        Try
            ' Kill throws if the process has already exited; that case is ignored.
            If cmdproc IsNot Nothing Then cmdproc.Kill()
        Catch ex As Exception
            ' Don't complain if unable to
        End Try
    End Sub

    ''' <summary>
    ''' Sequential layouts mirror the Win32 RECT, CHARRANGE and FORMATRANGE structures that
    ''' EM_FORMATRANGE reads.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
      Private Structure RECT
        Public Left As Int32
        Public Top As Int32
        Public Right As Int32
        Public Bottom As Int32
    End Structure

    ' Declarations
    <StructLayout(LayoutKind.Sequential)> _
      Private Structure CHARRANGE
        Public cpMin As Int32         '  Specify the minimum character offset.
        Public cpMax As Int32         '  Specify the maximum character offset.
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
      Private Structure FORMATRANGE
        Public hdc As IntPtr          '  Specify the Hdc to be used for both measuring 
        '  and rendering.
        Public hdcTarget As IntPtr    '  Specify the Hdc according to which the layout 
        '  is done. This is typically an information
        '  context (IC) for a printer.
        Public rc As RECT           '  Specify the area to render in using the units 
        '  defined by the mapping mode in effect for the
        '  specified device. Text wrapping is done
        '  to fit within the right edge of the region.
        Public rcPage As RECT       '  Specify the entire area of the page in which
        '  layout is done. The point (0,0) denotes the 
        '  upper-left corner of the page, not the upper-
        '  leftcorner of the printable area.
        Public chrg As CHARRANGE    '  Specify the range of characters to use for 
        '  layout. Because a range of characters can be 
        '  specified, you can continue layout from the 
        '  point at which a previous layout ended.
    End Structure

    ' Constants
    Private Const WM_USER = &H400
    ''' <summary>
    ''' WM_USER + 57, i.e. &amp;H439.
    ''' </summary>
    Private Const EM_FORMATRANGE = WM_USER + 57

    ' Routines to interact with the child control
    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" _
      (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wp As IntPtr, ByVal lp As IntPtr) _
      As IntPtr

    ' Print ourselves into the incoming object as part of the document
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Int32

        ' Setup the character range 
        Dim cr As CHARRANGE
        ' A cpMax of -1 lays out to the end of the text.
        cr.cpMin = charFrom
        cr.cpMax = charTo

        ' Setup the printing range
        Dim rec As RECT
        Dim rtr As RECT
        rec.Top = CInt(e.MarginBounds.Top * AnInch)
        rec.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
        rec.Left = CInt(e.MarginBounds.Left * AnInch)
        rec.Right = CInt(e.MarginBounds.Right * AnInch)
        rtr.Top = CInt(e.PageBounds.Top * AnInch)
        rtr.Bottom = CInt(e.PageBounds.Bottom * AnInch)
        rtr.Left = CInt(e.PageBounds.Left * AnInch)
        rtr.Right = CInt(e.PageBounds.Right * AnInch)

        ' Get the handle for the device as printable context
        Dim hdc As IntPtr
        hdc = e.Graphics.GetHdc

        ' Setup the FORMATRANGE structure
        Dim fr As FORMATRANGE
        fr.chrg = cr
        fr.hdc = hdc
        ' The same context measures and renders, so layout follows the printer.
        fr.hdcTarget = hdc
        fr.rc = rec
        fr.rcPage = rtr

        ' Now display the data
        Dim res As IntPtr = System.IntPtr.Zero
        Dim wpar As IntPtr = System.IntPtr.Zero
        ' A non-zero wParam renders; zero would only measure.
        wpar = New IntPtr(1)
        Dim lpar As IntPtr = System.IntPtr.Zero
        ' The structure is copied to unmanaged memory for the call and freed right after; it holds
        ' only values, so nothing else needs releasing.
        lpar = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
        Marshal.StructureToPtr(fr, lpar, False)
        res = SendMessage(Me.Handle, EM_FORMATRANGE, wpar, lpar)
        ' The device context from GetHdc is released next; the Graphics cannot be drawn on until
        ' it is.
        Marshal.FreeCoTaskMem(lpar)

        ' Free the device 
        e.Graphics.ReleaseHdc(hdc)

        ' Index of the first character that did not fit; a caller can pass it as the next page's
        ' charFrom.
        Return res.ToInt32

    End Function

End Class
