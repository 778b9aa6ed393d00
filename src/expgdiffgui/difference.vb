' Sets up and runs a command-line diagram comparison and shows its output. ProcessOptions holds
' two input paths, a verbose flag, a retain flag and three color indexes; it keeps the flags and
' colors in the per-user registry through UserSettings and turns them into an argument string.
' ProcessText is a RichTextBox that starts a process with redirected streams, buffers the lines it
' receives on background threads, and flushes them on a UI-thread timer; when both streams end it
' appends error text in red and a completion line, and it can also render its text onto a printed
' page. UserSettings provides registry access under one key per application, saving and restoring
' form layout, file-dialog filters, and regex-based cleaning and quoting of names and paths. A
' typical run calls LoadUserSettings, sets both input files, passes CommandLine() to RunCommand,
' and later calls SaveUserSettings.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Timers
Imports System.Text.RegularExpressions
Imports Microsoft.Win32


''' <summary>
''' Holds the options for one comparison run. PropertyChanged is raised only for the two input
''' paths, so bindings to the flags or colors get no notice when those change.
''' </summary>
Public Class ProcessOptions
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public execname As String = "expgfront"
    Public execdesc As String = "EXPRESS-G Difference"

    ''' <summary>
    ''' Five names for color indexes 0 to 4, the same range LoadUserSettings accepts for the three
    ''' color fields.
    ''' </summary>
    Public colorstrings As String() = {"black", "blue", "green", "red", "gray"}

    ''' <summary>
    ''' Set only through Changed(), not by the property setters or by writes to the public fields,
    ''' so code that edits the flags or colors must call Changed() or SaveUserSettings writes
    ''' nothing.
    ''' </summary>
    Private _changed As Boolean
    Public Sub Changed()
        _changed = True
    End Sub

    Private _infn As String
    Public Property input_file() As String
      Get
        Return _infn
      End Get
      Set(value As String)
        ' Invalid path characters are stripped and the result is trimmed; Nothing becomes an empty
        ' string, so IsEmptyInputFile treats a cleared value the same as one never set.
        _infn = UserSettings.CleanPath(value)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
      End Set
    End Property
    Public Function IsEmptyInputFile() As Boolean
        Return String.IsNullOrEmpty(_infn)
    End Function

    Private _infn2 As String
    Public Property input_file2() As String
        Get
            Return _infn2
        End Get
        Set(value As String)
            _infn2 = UserSettings.CleanPath(value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file2"))
        End Set
    End Property
    Public Function IsEmptyInputFile2() As Boolean
        Return String.IsNullOrEmpty(_infn2)
    End Function

    Public do_verbose As Boolean
    Public do_retainold As Boolean
    ''' <summary>
    ''' LoadDefaults sets match 0, add 2 and delete 3, which are black, green and red in
    ''' colorstrings.
    ''' </summary>
    Public match_color, add_color, delete_color As Integer

  Public Sub New()
    LoadDefaults()
  End Sub

  ''' <summary>
  ''' Resets both input paths too, which raises PropertyChanged once for each, and then clears the
  ''' changed flag because defaults are not a user edit.
  ''' </summary>
  Public Sub LoadDefaults()
    input_file = String.Empty
    input_file2 = String.Empty
    do_verbose = False
    do_retainold = False
    match_color = 0
    add_color = 2
    delete_color = 3
    _changed = False
  End Sub

  ''' <summary>
  ''' Input paths are not read from the registry, so they are empty after this. A missing key or
  ''' value keeps the default passed as the fallback, and a stored color outside 0 to 4 is ignored;
  ''' for example, a stored Add Color of 7 leaves add_color at 2.
  ''' </summary>
  Public Sub LoadUserSettings()
    LoadDefaults()

    'Load from registry settings
    do_verbose = UserSettings.QueryBoolean("Options", "Verbose", do_verbose)
    do_retainold = UserSettings.QueryBoolean("Options", "Retain Old", do_retainold)
    Dim iVal As Integer
    iVal = UserSettings.QueryDword("Options", "Match Color", match_color)
    If iVal <= 4 And iVal >= 0 Then
      match_color = iVal
    End If
    iVal = UserSettings.QueryDword("Options", "Add Color", add_color)
    If iVal <= 4 And iVal >= 0 Then
      add_color = iVal
    End If
    iVal = UserSettings.QueryDword("Options", "Delete Color", delete_color)
    If iVal <= 4 And iVal >= 0 Then
      delete_color = iVal
    End If
    _changed = False
  End Sub

  ''' <summary>
  ''' Writes the flags and colors under the Options section, but never the input paths. Nothing is
  ''' written unless Changed() was called after the last load or save.
  ''' </summary>
  Public Sub SaveUserSettings()
    If Not _changed Then Return

    UserSettings.SaveBoolean("Options", "Verbose", do_verbose)
    UserSettings.SaveBoolean("Options", "Retain Old", do_retainold)
    UserSettings.SaveDword("Options", "Match Color", match_color)
    UserSettings.SaveDword("Options", "Add Color", add_color)
    UserSettings.SaveDword("Options", "Delete Color", delete_color)
    _changed = False
  End Sub

  ''' <summary>
  ''' Returns a fixed description; no option values appear in it.
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim optlist As List(Of String) = New List(Of String)()

    optlist.Add("Compare EXPRESS-G diagrams")

    Return String.Join(", ", optlist.ToArray())
  End Function

  ''' <summary>
  ''' Arguments come in a fixed order: the mode switches, the three color switches, the optional -v
  ''' and -retainold, and then both paths, each quoted if it contains whitespace. For example,
  ''' defaults with verbose on and inputs a.exg and my b.exg give: -bediff -cd -setmatchcolor 0
  ''' -setaddcolor 2 -setdeletecolor 3 -v a.exg "my b.exg".
  ''' </summary>
  Public Function CommandLine() As String
    Dim args As List(Of String) = New List(Of String)()

    args.Add("-bediff")
    args.Add("-cd")
    args.Add(String.Format("-setmatchcolor {0}", match_color))
    args.Add(String.Format("-setaddcolor {0}", add_color))
    args.Add(String.Format("-setdeletecolor {0}", delete_color))

    If do_verbose Then
      args.Add("-v")
    End If
    If do_retainold Then
      args.Add("-retainold")
    End If

    args.Add(UserSettings.QuotePath(input_file))
    args.Add(UserSettings.QuotePath(input_file2))

    Return String.Join(" ", args.ToArray())
    End Function
End Class

''' <summary>
''' This class adds methods to allow asynchronous text updates to a richtextbox (the base class)
'''   It also passes out an event whenever the a registered process exits.
''' </summary>
''' <remarks></remarks>
Public Class ProcessText
   Inherits RichTextBox

  ''' <summary>
  ''' The process from the latest run. RunCommand disposes it and replaces it, and Running,
  ''' FinishOutput and KillCommand read it.
  ''' </summary>
  Protected cmdproc As Process

  ''' <summary>
  ''' ProcessRunChange fires with True after a successful start and with False on exit.
  ''' ProcessOutputFinished fires once all output has been written, which can come after the exit
  ''' event.
  ''' </summary>
  Public Event ProcessRunChange(ByVal sender As Object, ByVal running As Boolean)
  Public Event ProcessOutputFinished(ByVal sender As Object)

  <StructLayout(LayoutKind.Sequential)> _
  Private Structure RECT
    Public Left As Int32
    Public Top As Int32
    Public Right As Int32
    Public Bottom As Int32
  End Structure

  <StructLayout(LayoutKind.Sequential)> _
  Private Structure CHARRANGE
    Public cpMin As Int32         'First character of range (0 for start of doc)
    Public cpMax As Int32         'Last character of range (-1 for end of doc)
  End Structure

  <StructLayout(LayoutKind.Sequential)> _
  Private Structure FORMATRANGE
    Public hdc As IntPtr          'Actual DC to draw on
    Public hdcTarget As IntPtr    'Target DC for determining text formatting
    Public rc As RECT             'Region of the DC to draw to (in twips)
    Public rcPage As RECT         'Region of the whole DC (page size) (in twips)
    Public chrg As CHARRANGE      'Range of text to draw (see earlier declaration)
  End Structure

  ''' <summary>
  ''' Printing bounds are in hundredths of an inch and a twip is 1/1440 inch, so each hundredth of
  ''' an inch is 14.4 twips.
  ''' </summary>
  Private Const AnInch As Double = 14.4

  ''' <summary>
  ''' Used only to send EM_FORMATRANGE with a pointer to a marshalled FORMATRANGE.
  ''' </summary>
  Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" ( _
      ByVal hWnd As IntPtr, _
      ByVal msg As Integer, _
      ByVal wp As IntPtr, _
      ByVal lp As IntPtr) As IntPtr

  Private Const WM_USER As Integer = &H400
  Private Const EM_FORMATRANGE As Integer = WM_USER + 57

  ''' <summary>
  ''' Output arrives one line at a time on background threads. Lines are buffered, and this timer
  ''' flushes them at most every 250 ms so the box is not redrawn for each line.
  ''' </summary>
  Protected WithEvents batch_timer As New System.Timers.Timer(250)
  Protected batch_stdout_sb As StringBuilder = New StringBuilder()
  Protected batch_stderr_sb As StringBuilder = New StringBuilder()

  Public ShowCommandLine As Boolean = False

  ''' <summary>
  ''' SynchronizingObject makes Elapsed run on the control's UI thread, so BatchUpdate can write to
  ''' the box directly. The timer starts disabled, and the first buffered line or end-of-stream
  ''' marker enables it.
  ''' </summary>
  Sub New()
    batch_timer = New System.Timers.Timer(250)
    batch_timer.Enabled = False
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

  ''' <summary>
  ''' Each is set when its stream delivers the Nothing line that marks its end; output counts as
  ''' finished only when both are set.
  ''' </summary>
  Protected done_stderr As Boolean
  Protected done_stdout As Boolean

  ''' <summary>
  ''' Starts cmdline hidden, with both streams redirected and read asynchronously through
  ''' StdOutReceived and StdErrReceived. It clears and writes the box, so it has to be called on the
  ''' UI thread.
  ''' </summary>
  Public Sub RunCommand(cmdline As String, args As String, Optional working_dir As String = Nothing)

    ' The previous run's process is released before a new one takes its place.
    If cmdproc IsNot Nothing Then cmdproc.Dispose()
    cmdproc = New Process()
    cmdproc.StartInfo.FileName = cmdline
    cmdproc.StartInfo.Arguments = args

    cmdproc.StartInfo.UseShellExecute = False
    cmdproc.StartInfo.CreateNoWindow = True
    cmdproc.StartInfo.RedirectStandardOutput = True
    cmdproc.StartInfo.RedirectStandardError = True

    ' Without this, the Exited event would not fire, and ProcessRunChange(False) would never be
    ' raised.
    cmdproc.EnableRaisingEvents = True
    If Not String.IsNullOrEmpty(working_dir) Then
      cmdproc.StartInfo.WorkingDirectory = working_dir
    End If

    AddHandler cmdproc.Exited, AddressOf Process_Exited
    AddHandler cmdproc.OutputDataReceived, AddressOf StdOutReceived
    AddHandler cmdproc.ErrorDataReceived, AddressOf StdErrReceived

    ' Reset before Start because FinishOutput runs only after both flags are set again by this
    ' run's streams.
    done_stderr = False
    done_stdout = False

    ' Buffers and box are emptied before the process starts so no text from the previous run
    ' remains.
    batch_stdout_sb.Length = 0
    batch_stderr_sb.Length = 0
    Clear()
    If cmdproc.Start() Then
      If (ShowCommandLine) Then
        If Not String.IsNullOrEmpty(working_dir) Then
          AppendText(String.Format("In directory {0}" + Environment.NewLine, working_dir))
        End If
        AppendText(String.Format("{0} {1}" + Environment.NewLine, cmdline, args))
        AppendText(Environment.NewLine)
      End If
      ' Asynchronous reads begin only after the optional command-line echo, so the echo always
      ' comes before program output.
      cmdproc.BeginOutputReadLine()
      cmdproc.BeginErrorReadLine()
      RaiseEvent ProcessRunChange(Me, True)
    End If
  End Sub

  ''' <summary>
  ''' Called on a thread-pool thread. It moves to the UI thread before ProcessRunChange is raised so
  ''' handlers can update controls.
  ''' </summary>
  Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
    If InvokeRequired Then
      Dim d As New RunningCallback(AddressOf DoRunChanged)
      Invoke(d, New Object() {False})
    Else
      DoRunChanged(False)
    End If
  End Sub

  Public Delegate Sub RunningCallback(ByVal active As Boolean)

  ''' <summary>
  ''' This implementation does not use active; it always raises ProcessRunChange with False. Derived
  ''' boxes can override it to react to the exit.
  ''' </summary>
  Public Overridable Sub DoRunChanged(ByVal active As Boolean)
    RaiseEvent ProcessRunChange(Me, False)
  End Sub

  Private Sub StdOutReceived(ByVal sender As Object, e As DataReceivedEventArgs)
    AddText(e.Data)
  End Sub
  Private Sub StdErrReceived(ByVal sender As Object, e As DataReceivedEventArgs)
    AddErrorText(e.Data)
  End Sub

  ' This delegate enables asynchronous calls for setting
  ' the text property on a TextBox control.
  Public Delegate Sub AddTextCallback(ByVal text As String)
  ''' <summary>
  ''' Reinvokes itself on the UI thread, so the buffer and the flags are touched from only one
  ''' thread. A Nothing line marks the end of stdout, and any other line is appended with a newline.
  ''' The timer is enabled either way, so the end marker also triggers a tick that can finish the
  ''' run.
  ''' </summary>
  Public Overridable Sub AddText(ByVal txt As String)
    If InvokeRequired Then
      Dim d As New AddTextCallback(AddressOf AddText)
      Invoke(d, New Object() {txt})
      Return
    End If

    If txt Is Nothing Then
      done_stdout = True
    Else
      batch_stdout_sb.Append(txt)
      batch_stdout_sb.AppendLine()
    End If

    If Not batch_timer.Enabled Then batch_timer.Enabled = True
  End Sub


  ''' <summary>
  ''' Stderr lines go into their own buffer, and BatchUpdate does not write them; they appear only
  ''' in FinishOutput, after all stdout, in red.
  ''' </summary>
  Public Overridable Sub AddErrorText(ByVal txt As String)
    If InvokeRequired Then
      Dim d As New AddTextCallback(AddressOf AddErrorText)
      Invoke(d, New Object() {txt})
      Return
    End If

    If txt Is Nothing Then
      done_stderr = True
    Else
      batch_stderr_sb.Append(txt)
      batch_stderr_sb.AppendLine()

      If Not batch_timer.Enabled Then
        batch_timer.Enabled = True
      End If
    End If

    If Not batch_timer.Enabled Then
      batch_timer.Enabled = True
    End If

  End Sub

  ''' <summary>
  ''' Appends all buffered stdout and stops the timer until more input arrives. Once both end
  ''' markers have come in, the same tick finishes the run, so FinishOutput follows the last flush.
  ''' </summary>
  Private Sub BatchUpdate(sender As Object, e As ElapsedEventArgs)
    ' A tick queued while the window was busy arrives after the timer was stopped; it is stale,
    ' and letting it through would finish the run twice.
    If Not batch_timer.Enabled Then Return
    AppendText(batch_stdout_sb.ToString())
    ScrollToCaret()
    batch_stdout_sb.Length = 0
    batch_timer.Enabled = False

    If done_stderr And done_stdout Then
      FinishOutput()
    End If
  End Sub

  Public Overridable Sub FinishOutput()
    ' Both streams can end a moment before the process counts as exited; ExitTime needs the exit.
    cmdproc.WaitForExit()
    ' The caret is moved to the end and the selection color set to red, so the appended stderr is
    ' red. The color is then reset so the DONE line uses the normal color.
    If batch_stderr_sb.Length > 0 Then
      SelectionStart = Text.Length
      SelectionColor = Color.Red
      AppendText(batch_stderr_sb.ToString())
      SelectionColor = ForeColor
    End If
    AppendText("DONE - " + cmdproc.ExitTime.ToString())
    AppendText(Environment.NewLine)
    ScrollToCaret()
    RaiseEvent ProcessOutputFinished(Me)
  End Sub

  ''' <summary>
  ''' Does nothing before the first run, and any exception from Kill is swallowed. After a kill, the
  ''' Exited event and the ends of both streams go through the normal end-of-run path.
  ''' </summary>
  Public Sub KillCommand()
    Try
      If cmdproc IsNot Nothing Then
        cmdproc.Kill()
      End If
    Catch ex As Exception
      'Shrug - this might fail if the process is already dead
    End Try
  End Sub
  ''' <summary>
  ''' Renders characters charFrom to charTo into the page's margin area and returns the index of the
  ''' first character that did not fit. A PrintPage handler can start the next page from that index,
  ''' and -1 as charTo means the end of the text.
  ''' </summary>
  Public Function Print(ByVal charFrom As Int32, ByVal charTo As Int32, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Int32
    Dim cr As CHARRANGE
    cr.cpMin = charFrom
    cr.cpMax = charTo

    Dim fr As FORMATRANGE
    Dim hdc As IntPtr
    hdc = e.Graphics.GetHdc()

    ' The same device context is used for measuring and drawing, so the line breaks match the
    ' printed output.
    fr.chrg = cr
    fr.hdc = hdc
    fr.hdcTarget = hdc
    ' Converts hundredths of an inch to twips; for example, a top margin of 100 becomes 1440.
    fr.rc.Top = CInt(e.MarginBounds.Top * AnInch)
    fr.rc.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
    fr.rc.Left = CInt(e.MarginBounds.Left * AnInch)
    fr.rc.Right = CInt(e.MarginBounds.Right * AnInch)
    fr.rcPage.Top = CInt(e.PageBounds.Top * AnInch)
    fr.rcPage.Bottom = CInt(e.PageBounds.Bottom * AnInch)
    fr.rcPage.Left = CInt(e.PageBounds.Left * AnInch)
    fr.rcPage.Right = CInt(e.PageBounds.Right * AnInch)

    Dim res As IntPtr = IntPtr.Zero
    Dim wpar As IntPtr = IntPtr.Zero
    ' A non-zero wParam tells the control to draw and not just measure.
    wpar = New IntPtr(1)
    Dim lpar As IntPtr = IntPtr.Zero
    ' The structure is copied to unmanaged memory for the call and freed right after it. The HDC
    ' is released only after SendMessage returns because the control draws on it.
    lpar = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
    Marshal.StructureToPtr(fr, lpar, False)

    res = SendMessage(Handle, EM_FORMATRANGE, wpar, lpar)

    Marshal.FreeCoTaskMem(lpar)
    e.Graphics.ReleaseHdc(hdc)
    Return res.ToInt32
  End Function
End Class


''' <summary>
''' All registry access goes to the current-user hive under AppRegPath, with an optional section
''' subkey.
''' </summary>
Module UserSettings
  Public ProgramName As String
  Public CompanyName As String = "DrabeTro, Inc."

  ''' <summary>
  ''' On first use, ProgramName is filled from the application title, or from a fixed name when the
  ''' title is blank, and later reads reuse it. The result has the form
  ''' Software\&lt;company&gt;\&lt;program&gt;.
  ''' </summary>
  Public ReadOnly Property AppRegPath As String
    Get
      If String.IsNullOrEmpty(ProgramName) Then
        ProgramName = My.Application.Info.Title.Trim
        If String.IsNullOrEmpty(ProgramName) Then
          ProgramName = "Application"
        End If
      End If

      Return "Software\" + CompanyName + "\" + ProgramName
    End Get
  End Property

  ''' <summary>
  ''' An empty section gives the application key itself; for example, section Options gives
  ''' AppRegPath + "\Options".
  ''' </summary>
  Public Function KeyName(Optional ByVal sSection As String = "") As String
    If sSection <> "" Then
      Return AppRegPath + "\" + sSection
    End If
    Return AppRegPath
  End Function

  ''' <summary>
  ''' Opens the key for writing, or creates it and any missing parent keys when it is absent.
  ''' </summary>
  Public Sub SaveString(ByVal sSection As String, ByVal sValueName As String, ByVal sValue As String)
    Dim sKeyName As String
    Dim hKey As Microsoft.Win32.RegistryKey

    sKeyName = KeyName(sSection)
    hKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)
    If hKey Is Nothing Then hKey = Registry.CurrentUser.CreateSubKey(sKeyName)
    hKey.SetValue(sValueName, sValue)
    hKey.Close()
  End Sub

  ''' <summary>
  ''' Stored as DWORD 1 or 0, the form QueryBoolean reads back.
  ''' </summary>
  Public Sub SaveBoolean(ByVal sSection As String, ByVal sValueName As String, ByVal bValue As Boolean)
    If bValue Then
      SaveDword(sSection, sValueName, 1)
    Else
      SaveDword(sSection, sValueName, 0)
    End If
  End Sub

  Public Sub SaveDword(ByVal sSection As String, ByVal sValueName As String, ByVal lValue As Integer)
    Dim sKeyName As String
    Dim hKey As Microsoft.Win32.RegistryKey

    sKeyName = KeyName(sSection)
    hKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)
    If hKey Is Nothing Then hKey = Registry.CurrentUser.CreateSubKey(sKeyName)
    hKey.SetValue(sValueName, lValue)
    hKey.Close()
  End Sub

  Public Function QueryString(ByVal sSection As String, ByVal sValueName As String, Optional ByVal sDefault As String = "") As String
    Dim sResult As String
    Dim sKeyName As String
    Dim hKey As Microsoft.Win32.RegistryKey

    sKeyName = KeyName(sSection)
    hKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)
    If hKey Is Nothing Then
      sResult = sDefault
    Else
      sResult = CType(hKey.GetValue(sValueName, sDefault), String)
      hKey.Close()
    End If

    Return sResult
  End Function

  ''' <summary>
  ''' Any non-zero stored number reads as True. A missing value falls back through the 1 or 0
  ''' default given to GetValue, and a missing key returns bDefault directly.
  ''' </summary>
  Public Function QueryBoolean(ByVal sSection As String, ByVal sValueName As String, Optional ByVal bDefault As Boolean = False) As Boolean
    Dim sKeyName As String
    Dim hKey As Microsoft.Win32.RegistryKey
    Dim iDefault As Integer = 0
    Dim iValue As Integer
    Dim result As Boolean

    sKeyName = KeyName(sSection)

    If bDefault Then
      iDefault = 1
    End If
    hKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)
    If hKey Is Nothing Then
      result = bDefault
    Else
      iValue = CType(hKey.GetValue(sValueName, iDefault), Integer)
      result = iValue <> 0
      hKey.Close()
    End If

    Return result
  End Function

  ''' <summary>
  ''' A missing key or value returns lDefault. Otherwise the stored value goes through CType, so a
  ''' stored string that is not a number throws.
  ''' </summary>
  Public Function QueryDword(ByVal sSection As String, ByVal sValueName As String, Optional ByVal lDefault As Integer = 0) As Integer
    Dim lResult As Integer
    Dim sKeyName As String
    Dim hKey As Microsoft.Win32.RegistryKey

    sKeyName = KeyName(sSection)
    hKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)
    If hKey Is Nothing Then
      lResult = lDefault
    Else
      lResult = CType(hKey.GetValue(sValueName, lDefault), Integer)
      hKey.Close()
    End If

    Return lResult
  End Function

  ''' <summary>
  ''' Reads the values SaveFormLayout wrote under Forms\&lt;name&gt;; the name defaults to the
  ''' form's caption, so both calls must agree on it. -99 stands for a missing value, and a -99
  ''' corner is not inside a screen whose working area starts at 0, so that form is centred.
  ''' </summary>
  Public Sub RestoreFormLayout(ByRef frm As Form, Optional frm_name As String = "")
    Dim offscreen As Boolean
    Dim tempScreen As Screen
    Dim x As Integer
    Dim y As Integer
    Dim width As Integer
    Dim height As Integer

    If frm_name = "" Then frm_name = frm.Text

    x = QueryDword("Forms\" + frm_name, "X", -99)
    y = QueryDword("Forms\" + frm_name, "Y", -99)
    width = QueryDword("Forms\" + frm_name, "Width", -99)
    height = QueryDword("Forms\" + frm_name, "Height", -99)

    ' offscreen stays True only when the saved top-left corner lies strictly inside no screen's
    ' working area, at least 10 pixels from its right and bottom edges. In that case the form is
    ' centred instead of placed.
    offscreen = True
    For Each tempScreen In Screen.AllScreens
      If x > tempScreen.WorkingArea.X And x < tempScreen.WorkingArea.Right - 10 And
       y > tempScreen.WorkingArea.Y And y < tempScreen.WorkingArea.Bottom - 10 Then
        offscreen = False
      End If
    Next
    ' A saved size smaller than a quarter of the current one is replaced by the current size; for
    ' example, for an 800-wide form a stored width of 150, being under 200, gives 800.
    If width < frm.Width * 0.25 Then width = frm.Width
    If height < frm.Height * 0.25 Then height = frm.Height

    If offscreen Then
      ' Only the start position is set here; the saved size is not applied.
      frm.StartPosition = FormStartPosition.CenterScreen
    Else
      frm.StartPosition = FormStartPosition.Manual
      frm.SetDesktopBounds(x, y, width, height)
    End If
  End Sub

  ''' <summary>
  ''' Stores the current location and outer size in four DWORDs under the same section that
  ''' RestoreFormLayout reads.
  ''' </summary>
  Public Sub SaveFormLayout(ByRef frm As Form, Optional frm_name As String = "")

    If frm_name = "" Then frm_name = frm.Text

    SaveDword("Forms\" + frm_name, "X", frm.Location.X)
    SaveDword("Forms\" + frm_name, "Y", frm.Location.Y)
    SaveDword("Forms\" + frm_name, "Width", frm.Width)
    SaveDword("Forms\" + frm_name, "Height", frm.Height)
  End Sub

  Public Enum FileType
    any = 0
    ap203 = 1
    ap224 = 2
    avi = 3
    dxf = 4
    exp = 5
    expg = 6
    expws = 7
    html = 8
    ifc = 9
    iges = 10
    rose = 11
    stp = 12
    stpnc = 13
    txt = 14
    xml = 15
  End Enum

  ''' <summary>
  ''' For callers that need only the filter string; the name and default extension are discarded.
  ''' </summary>
  Public Function GetFilter(fmt As FileType) As String
    Dim n As String = String.Empty
    Dim e As String = String.Empty
    Return GetFilter(fmt, n, e)
  End Function

  ''' <summary>
  ''' Returns one "description|pattern" pair and sets name to a display name and dflt to a default
  ''' extension. any and any value not listed give the all-files filter, with Text and .txt as name
  ''' and extension.
  ''' </summary>
  Public Function GetFilter(fmt As FileType, ByRef name As String, ByRef dflt As String) As String
    Select Case fmt
      Case FileType.ap203
        dflt = ".203"
        name = "AP203"
        Return "STEP AP203 Files (*.203)|*.203"
      Case FileType.ap224
        dflt = ".224"
        name = "AP224"
        Return "STEP AP224 Files (*.224)|*.224"
      Case FileType.avi
        dflt = ".avi"
        name = "Movie"
        Return "Movie Files (*.avi)|*.avi"
      Case FileType.dxf
        dflt = ".dxf"
        name = "DXF"
        Return "DXF Files (*.dxf)|*.dxf"
      Case FileType.exp
        dflt = ".exp"
        name = "EXPRESS"
        Return "EXPRESS Schemas (*.exp)|*.exp"
      Case FileType.expg
        dflt = ".exg"
        name = "EXPRESS-G"
        Return "EXPRESS-G Diagrams (*.exg)|*.exg"
      Case FileType.expws
        dflt = ".ws"
        name = "Working Set"
        Return "Working Set Files (*.ws)|*.ws"
      Case FileType.html
        dflt = ".htm"
        name = "HTML"
        Return "HTML Files (*.htm;*.html)|*.htm;*.html"
      Case FileType.ifc
        dflt = ".ifc"
        name = "IFC"
        Return "IFC Files (*.ifc)|*.ifc"
      Case FileType.iges
        dflt = ".igs"
        name = "IGES"
        Return "IGES Files (*.igs;*.iges)|*.igs;*.iges"
      Case FileType.rose
        dflt = ".rose"
        name = "ROSE Compiled Schema"
        Return "ROSE Compiled Schema Files (*.rose;*.ros)|*.rose;*.ros"
      Case FileType.stp
        dflt = ".stp"
        name = "STEP"
        Return "STEP Files (*.stp;*.step;*.p21)|*.stp;*.step;*.p21"
      Case FileType.stpnc
        dflt = ".238"
        name = "STEP-NC"
        Return "STEP-NC AP238 Files (*.238)|*.238"
      Case FileType.txt
        dflt = ".txt"
        name = "Text"
        Return "Text Files (*.txt)|*.txt"
      Case FileType.xml
        dflt = ".xml"
        name = "XML"
        Return "XML Files (*.xml)|*.xml"
      Case Else
        dflt = ".txt"
        name = "Text"
        Return "All Files (*.*)|*.*"
    End Select
  End Function

  ''' <summary>
  ''' Filters are listed one per given format, in order, with the all-files entry always last. The
  ''' title comes from the first format. For example, ConfigDialog(dlg, FileType.txt) gives "Text
  ''' Files (*.txt)|*.txt|All Files (*.*)|*.*" and the title Open Text File.
  ''' </summary>
  Public Sub ConfigDialog(dlg As OpenFileDialog, ByVal ParamArray fmts As FileType())
    dlg.CheckFileExists = True
    dlg.CheckPathExists = True
    dlg.AddExtension = True
    dlg.Multiselect = False
    dlg.ValidateNames = True

    Dim filters As String = String.Empty
    Dim name As String = String.Empty
    Dim dflt As String = String.Empty

    For ff = 0 To fmts.Length - 1
      If ff > 0 Then filters += "|"
      filters += GetFilter(fmts(ff), name, dflt)
      If ff = 0 Then
        dlg.Title = String.Format("Open {0} File", name)
      End If
    Next
    If fmts.Length > 0 Then filters += "|"
    filters += GetFilter(FileType.any, name, dflt)

    dlg.Filter = filters
    ' name now holds the all-files value from the call just above, so a call with no format gets
    ' that title.
    If fmts.Length = 0 Then dlg.Title = String.Format("Open {0} File", name)
  End Sub

  ''' <summary>
  ''' Uses the same filter layout as the open version. DefaultExt also comes from the first format,
  ''' so with AddExtension a name typed without an extension gets one, for example .txt for
  ''' FileType.txt.
  ''' </summary>
  Public Sub ConfigDialog(dlg As SaveFileDialog, ByVal ParamArray fmts As FileType())
    dlg.AddExtension = True

    Dim filters As String = String.Empty
    Dim name As String = String.Empty
    Dim dflt As String = String.Empty

    For ff = 0 To fmts.Length - 1
      If ff > 0 Then filters += "|"
      filters += GetFilter(fmts(ff), name, dflt)
      If ff = 0 Then
        dlg.Title = String.Format("Save {0} File", name)
        dlg.DefaultExt = dflt
      End If
    Next
    If fmts.Length > 0 Then filters += "|"
    filters += GetFilter(FileType.any, name, dflt)

    dlg.Filter = filters
    If fmts.Length = 0 Then
      dlg.Title = String.Format("Save {0} File", name)
      dlg.DefaultExt = dflt
    End If
  End Sub

  ''' <summary>
  ''' Each regex is built on first call and kept in a module field for later calls.
  ''' </summary>
  Dim sanitize_file As Regex
  Public Function CleanFilename(fn As String) As String
    'This cleans the filename for use
    'Doesn't remove path characters!
    If sanitize_file Is Nothing Then
      ' The invalid characters are escaped and placed in one character class, so every occurrence
      ' of any of them matches.
      Dim InvalidFileChars As String = New String(System.IO.Path.GetInvalidFileNameChars())
      sanitize_file = New Regex(String.Format("[{0}]", Regex.Escape(InvalidFileChars)))
    End If
    If String.IsNullOrEmpty(fn) Then Return String.Empty
    ' Matches are deleted, not replaced, so a<b>.txt becomes ab.txt; surrounding whitespace is
    ' then trimmed.
    Return sanitize_file.Replace(fn, String.Empty).Trim()
  End Function

  Dim sanitize_path As Regex
  Public Function CleanPath(fn As String) As String
    'This cleans the path for use
    'Anything in here is fair game for an input or output file...!
    If sanitize_path Is Nothing Then
      ' Only characters invalid anywhere in a path go, so separators and drive colons stay; for
      ' example, C:\data\a, a tab, then b.exg becomes C:\data\ab.exg.
      Dim InvalidPathChars As String = New String(System.IO.Path.GetInvalidPathChars())
      sanitize_path = New Regex(String.Format("[{0}]", Regex.Escape(InvalidPathChars)))
    End If
    If String.IsNullOrEmpty(fn) Then Return String.Empty
    Return sanitize_path.Replace(fn, String.Empty).Trim()
  End Function

  Dim sanitize_entity As Regex
  Public Function CleanEntityName(fn As String) As String
    'This removes all non-characters that are out of a strict letters, digits and underscore format
    If sanitize_entity Is Nothing Then
      ' Digits stay, for example "my_entity2" is kept as it is.
      sanitize_entity = New Regex("[^a-zA-Z0-9_]")
    End If
    If String.IsNullOrEmpty(fn) Then Return String.Empty
    ' Anything outside ASCII letters, digits and underscore is dropped; for example, my entity-2
    ' becomes myentity2.
    Return sanitize_entity.Replace(fn, String.Empty).Trim()
  End Function

  Dim has_whitespace As Regex
  ''' <summary>
  ''' Wraps the path in double quotes if it has any whitespace, so it stays one command-line
  ''' argument. Paths without whitespace, including empty ones, come back unchanged.
  ''' </summary>
  Public Function QuotePath(fn As String) As String
    If has_whitespace Is Nothing Then
      has_whitespace = New Regex("\s")
    End If
    If has_whitespace.IsMatch(fn) Then
      Return String.Format("""{0}""", fn)
    End If
    Return fn
  End Function
End Module
