' Updates an EXPRESS-G diagram from one or more EXPRESS files by running two external programs in
' turn and then replacing the diagram with the produced file, keeping the old one as a .bak
' backup. Start_Click collects missing inputs, resets expg_stage and calls DoNextEXPGUpdateStage,
' which launches a program through procwin and advances the stage. When procwin raises
' ProcessOutputFinished, the next stage runs unless the user stopped the run. The RunState
' property allows only Idle to Running to Stopping and back to Idle, and it enables or locks the
' controls to match. Inputs also come from dialogs, the recent-files menu, drag and drop and the
' command line, and the output pane can be saved or printed.
Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' Main window and control for exp-g-update
''' </summary>
Public Class Main
    ''' <summary>
    ''' The stages of processing EXPRESS-G.
    ''' </summary>
    Enum RunStage
        ''' <summary>Starting to process</summary>
        Initial
        ''' <summary>Running express2expg</summary>
        ExpressCompile
        ''' <summary>Running expgfront</summary>
        ExpressGMigrate
        ''' <summary>Copy renamed files to their original names.</summary>
        RenameResults
    End Enum

    ''' <summary>
    ''' Whether the program is idle, stopping, or running.
    ''' </summary>
    Enum RunStateEnum
        ''' <summary>
        ''' Not doing anything
        ''' </summary>
        Idle

        ''' <summary>
        ''' Finishing a run
        ''' </summary>
        Stopping

        ''' <summary>
        ''' Starting a run
        ''' </summary>
        Running
    End Enum
    ''' <summary>
    ''' Recent-files menu, filled from each started run's diagram path and written to the registry
    ''' when the form closes.
    ''' </summary>
    Private MruMenu As MRU.MruStripMenu
    ''' <summary>
    ''' The printing document.
    ''' </summary>
    Private WithEvents PrintDoc As PrintDocument
    ''' <summary>
    ''' Print preview dialog.
    ''' </summary>
    Private dlgPrintPreview As PrintPreviewDialog
    ''' <summary>
    ''' Page setup dialog.
    ''' </summary>
    Private dlgPrintSetup As PageSetupDialog
    ''' <summary>
    ''' Print dialog.
    ''' </summary>
    Private dlgPrint As PrintDialog
    ''' <summary>
    ''' Character index in procwin where the next printed page starts. BeginPrint resets it and each
    ''' PrintPage advances it.
    ''' </summary>
    Private checkPrint As Integer
    ''' <summary>
    ''' One open dialog shared by both pickers. Once an EXPRESS picker sets Multiselect, it stays
    ''' set for later uses, since nothing here clears it.
    ''' </summary>
    Private dlgOpen As OpenFileDialog
    Private dlgSave As SaveFileDialog
    ''' <summary>
    ''' The designer builds the form without a running application, so setup stops after
    ''' InitializeComponent in design mode.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If DesignMode Then Return

        Me.Text = My.Application.Info.Title

        ' A document to print.
        PrintDoc = New PrintDocument
        ' A print preview.
        dlgPrintPreview = New PrintPreviewDialog
        ' The preview, page setup and print dialogs all share PrintDoc, so page settings chosen in
        ' setup apply to both preview and printing.
        dlgPrintPreview.Document = PrintDoc
        ' Page Setup dialog box that lets you change page settings 
        dlgPrintSetup = New PageSetupDialog
        dlgPrintSetup.Document = PrintDoc

        ' A dialog box that allows you to set print settings such as which
        ' printer will print the document and how many copies will be printed. 
        dlgPrint = New PrintDialog
        dlgPrint.Document = PrintDoc
        dlgPrint.UseEXDialog = True

        dlgOpen = New OpenFileDialog
        dlgSave = New SaveFileDialog

        Dim RegKey As String = "Software\" & UserSettings.CompanyName & _
            "\Recent EXPRESS-G Files"
        ' Keeps up to five entries under the registry key above and calls OnOpenMru with the
        ' chosen entry's index and path.
        MruMenu = New MRU.MruStripMenuInline(mnu_file, mnu_mru_files, AddressOf OnOpenMru, RegKey, 5)
        ' Longer paths are shortened to 48 characters for display in the menu.
        MruMenu.MaxShortenPathLength = 48

        ' Restore user settings.
        UserSettings.RestoreFormLayout(Me, "Main")

        ' readyness
        RunState = RunStateEnum.Idle

        ' opts must exist before the bindings below. Its saved values are loaded first, so the
        ' text boxes start with the last used files.
        opts = New ProcessOptions()
        opts.LoadUserSettings()
        ' Edits typed in the two text boxes reach opts through these bindings. The other handlers
        ' in this class change only opts, never the text boxes.
        Me.txtFile.DataBindings.Add(New Binding("Text", opts, "input_expg"))
        Me.txtFile2.DataBindings.Add(New Binding("Text", opts, "input_exp"))
        BindingFollow.Follow(Me)
        ' The check box is not bound, so it is set by hand. A change here raises
        ' Verbose_CheckedChanged, which writes the value back to opts.
        Me.chkVerbose.Checked = opts.do_verbose
    End Sub

    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form and the output pane both accept dropped files and share the same two handlers,
        ' so a drop anywhere is handled alike.
        Me.AllowDrop = True
        AddHandler Me.DragDrop, AddressOf File_DragDrop
        AddHandler Me.DragEnter, AddressOf File_DragEnter
        Me.procwin.AllowDrop = True
        ' ProcessText doesn't respond to drag and drop by default?
        AddHandler Me.procwin.DragDrop, AddressOf File_DragDrop
        AddHandler Me.procwin.DragEnter, AddressOf File_DragEnter
    End Sub

    ''' <summary>
    ''' Read command line options.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Main_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        If DesignMode Then Return

        ' With no arguments, only the Start button gets focus. Otherwise the arguments are sorted
        ' into inputs by their extension.
        If My.Application.CommandLineArgs.Count = 0 Then
            btnStart.Select()
        Else
            Dim flist As New List(Of String)
            For Each f As String In My.Application.CommandLineArgs
                flist.Add(f)
            Next
            Me.SetMultiFilesByExtension(flist.ToArray())
            btnStart.Select()
        End If
    End Sub

    ''' <summary>
    ''' Save user settings.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If DesignMode Then Return

        ' Save user settings.
        UserSettings.SaveFormLayout(Me, "Main")
        ' Persists the recent-files list for the next session.
        MruMenu.SaveToRegistry()
    End Sub

    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_about.Click
        Dim box As New DlgAbout()
        box.ShowDialog(Me.FindForm())
        ' The modal dialog is disposed here because closing it leaves the object alive.
        box.Dispose()
    End Sub

    ''' <summary>
    ''' Backing field for RunState. Change it only through the property so the button and options
    ''' stay in step with it.
    ''' </summary>
    Dim proc_rs As RunStateEnum

    ''' <summary>
    ''' Rejected transitions return before proc_rs is assigned, so the state and controls stay
    ''' unchanged. For example, setting Stopping while Idle does nothing. Setting Idle is always
    ''' accepted. This is why error paths set Stopping and then Idle: the pair ends at Idle from any
    ''' state.
    ''' </summary>
    Property RunState() As RunStateEnum
        Get
            Return proc_rs
        End Get
        Set(value As RunStateEnum)

            Select Case value
                Case RunStateEnum.Idle
                    Me.btnStart.Text = My.Resources.StartLabel
                    Me.btnStart.Enabled = True
                    EnableOptions(True)
                Case RunStateEnum.Running
                    ' Running is accepted only from Idle, so setting it again during a run does
                    ' nothing.
                    If proc_rs <> RunStateEnum.Idle Then
                        Return
                    End If
                    Me.btnStart.Text = My.Resources.StopLabel
                    Me.btnStart.Enabled = True
                    EnableOptions(False)
                Case RunStateEnum.Stopping
                    If proc_rs <> RunStateEnum.Running Then
                        Return
                    End If
                    Me.btnStart.Text = My.Resources.StopLabel
                    ' The button is disabled while stopping, so a second Stop cannot be issued
                    ' before the killed program finishes.
                    Me.btnStart.Enabled = False
                    EnableOptions(False)
            End Select
            proc_rs = value
        End Set
    End Property

    ''' <summary>
    ''' btnStart is left out because it doubles as the Stop button during a run.
    ''' </summary>
    Private Sub EnableOptions(ByVal yn As Boolean)
        tblInput.Enabled = yn
        btnClear.Enabled = yn
        chkVerbose.Enabled = yn
        mnu_open.Enabled = yn
        mnu_options.Enabled = yn
    End Sub

    ''' <summary>
    ''' Start or stop the execution.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Start_Click(sender As System.Object, e As System.EventArgs) Handles btnStart.Click
        Try
            Select Case RunState
                Case RunStateEnum.Running
                    ' The kill makes procwin raise ProcessOutputFinished. That handler sees
                    ' Stopping and returns to Idle instead of running the next stage.
                    procwin.KillCommand()
                    RunState = RunStateEnum.Stopping

                Case RunStateEnum.Stopping
                    Return

                Case RunStateEnum.Idle

                    ' Each missing input is asked for here. Cancelling returns with the state
                    ' still Idle and nothing launched.
                    If opts.IsEmptyInputExpg() Then
                        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.expg)
                        dlgOpen.Title = "EXPRESS-G Diagram to Update"
                        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Me.Refresh()
                            opts.input_expg = dlgOpen.FileName
                        Else
                            Return
                        End If
                    End If

                    If opts.IsEmptyInputExp() Then
                        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.exp)
                        dlgOpen.Title = "EXPRESS File(s) to Import"
                        dlgOpen.Multiselect = True
                        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Me.Refresh()
                            opts.SetMultiInputExp(dlgOpen.FileNames)
                        Else
                            Return
                        End If
                    End If

                    ' Resetting the stage makes each run start with the first program, even if the
                    ' last run stopped partway.
                    Me.expg_stage = RunStage.Initial
                    DoNextEXPGUpdateStage()

            End Select
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.Critical, "Application Error")
            RunState = RunStateEnum.Stopping
            RunState = RunStateEnum.Idle
        End Try
    End Sub

    ''' <summary>
    ''' Names the stage to run next, not the one currently running. Initial launches the first
    ''' program, ExpressCompile checks its output and launches the second, and ExpressGMigrate swaps
    ''' the files in place.
    ''' </summary>
    Dim expg_stage As RunStage

    Dim opts As ProcessOptions

    ''' <summary>
    ''' Called once by Start_Click and then once per finished program through
    ''' procwin_ProcessOutputFinished. Each branch either launches a program and advances
    ''' expg_stage, or ends the run at Idle.
    ''' </summary>
    Private Sub DoNextEXPGUpdateStage()
        Try
            Select Case expg_stage

                Case RunStage.Initial
                    procwin.Clear()
                    procwin.ShowCommandLine = True
                    procwin.RunCommand(opts.layoutexecname, _
                                       opts.LayoutCommandLine(), _
                                       opts.GetWorkingDirFromInputFile())
                    ' Running is set only after RunCommand returns. A launch that throws is caught
                    ' below and leaves the form Idle.
                    RunState = RunStateEnum.Running
                    ' The file is added to the recent list and settings are saved only once the
                    ' first program has actually started.
                    MruMenu.AddFile(Me.opts.input_expg)
                    opts.SaveUserSettings()
                    expg_stage = RunStage.ExpressCompile

                Case RunStage.ExpressCompile
                    ' A missing TempFileName means the first program produced no diagram. The run
                    ' ends here without calling the second program.
                    If Not File.Exists(opts.TempFileName) Then
                        ' Moving the caret to the end makes the red color apply to the appended
                        ' message. The original color is restored afterwards.
                        procwin.SelectionStart = procwin.Text.Length
                        procwin.SelectionColor = Color.Red
                        procwin.AppendText("No EXPRESS-G diagram was produced.  Make sure the new EXPRESS compiles without syntax errors." _
                                           & Environment.NewLine)
                        procwin.AppendText(Environment.NewLine)
                        procwin.SelectionColor = procwin.ForeColor
                        RunState = RunStateEnum.Stopping
                        RunState = RunStateEnum.Idle
                        Return
                    End If
                    ' Not making new renamed copies because of complications updating multi-files.
                    procwin.ShowCommandLine = True
                    procwin.RunCommand(opts.migrateexecname, _
                                       opts.MigrateCommandLine(), _
                                       opts.GetWorkingDirFromInputFile())
                    ' The state is already Running here, so this assignment leaves it unchanged.
                    RunState = RunStateEnum.Running
                    expg_stage = RunStage.ExpressGMigrate

                Case RunStage.ExpressGMigrate
                    ' For example, C:\d\model.exg becomes C:\d\model.bak. Any old backup is
                    ' deleted first because File.Move fails when the target exists.
                    Dim backup_file As String = Path.ChangeExtension(opts.input_expg, "bak")
                    File.Delete(backup_file)
                    ' The original is moved aside before the copy because File.Copy without
                    ' overwrite fails when the target exists. The temporary file is removed only
                    ' after the copy has succeeded.
                    File.Move(opts.input_expg, backup_file)
                    File.Copy(opts.TempFileName, opts.input_expg)
                    File.Delete(opts.TempFileName)
                    RunState = RunStateEnum.Stopping
                    RunState = RunStateEnum.Idle

                    If MessageBox.Show( _
                            Me, _
                            "View Update EXPRESS-G?", _
                            "View EXPRESS-G", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Try
                            ' Opens the updated diagram with the program the system associates
                            ' with it. A failure to open it is ignored, since the update is
                            ' already done.
                            Process.Start(opts.input_expg)
                        Catch ex As Exception

                        End Try
                    End If
            End Select
        Catch ex As System.ComponentModel.Win32Exception
            ' Win32Exception and FileNotFoundException from starting a program are both reported
            ' as a missing program, with different hints.
            Dim ErrMsg As String = "Could not find the program.  "
            ErrMsg += "Check your search path or move the program to the same directory as this application."
            MsgBox(ErrMsg, MsgBoxStyle.Critical, "Program Not Found")
            RunState = RunStateEnum.Stopping
            RunState = RunStateEnum.Idle
        Catch ex As FileNotFoundException
            Dim ErrMsg As String = "Could not find the program.  "
            ErrMsg += "May be caused by quotes in your search path.  "
            ErrMsg += "Check your path or move the program to the same directory as this application."
            MsgBox(ErrMsg, MsgBoxStyle.Critical, "Program Not Found")
            RunState = RunStateEnum.Stopping
            RunState = RunStateEnum.Idle
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.Critical, "Application Error")
            RunState = RunStateEnum.Stopping
            RunState = RunStateEnum.Idle
        End Try
    End Sub

    ''' <summary>
    ''' Raised when a launched program ends. This handler drives the next stage, or ends the run if
    ''' the user stopped it.
    ''' </summary>
    Private Sub procwin_ProcessOutputFinished(ByVal sender As Object) Handles procwin.ProcessOutputFinished
        ' A run the user stopped ends here: the next stage would act on what the killed program left.
        If RunState = RunStateEnum.Stopping Then
            RunState = RunStateEnum.Idle
            Return
        End If
        Me.DoNextEXPGUpdateStage()
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_save.Click
        UserSettings.ConfigDialog(dlgSave, UserSettings.FileType.txt)
        dlgSave.Title = "Save Results"

        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            ' Saves the output pane as plain text, without its coloring.
            procwin.SaveFile(dlgSave.FileName, RichTextBoxStreamType.PlainText)
        End If
    End Sub

    Private Sub Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_exit.Click
        Me.Close()
    End Sub

    Private Sub DocBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        ' Here we initialize the start char to zero if the Printing
        ' begins.
        checkPrint = 0
    End Sub

    ' PrintPage event is raised for each page to be printed.
    Private Sub DocPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage

        ' We tell here our Print
        ' method how many characters to print at a time (1 full page)
        checkPrint = procwin.Print(checkPrint, procwin.TextLength, e)

        ' Check for more pages
        e.HasMorePages = (checkPrint < procwin.TextLength)

    End Sub

    Private Sub Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_print.Click
        ' print message box with control button
        If dlgPrint.ShowDialog() <> DialogResult.OK Then
            Return
        End If

        PrintDoc.DocumentName = "Checking Results"
        ' Printing uses the printer and settings chosen in the dialog, because the dialog shares
        ' PrintDoc.
        PrintDoc.Print()


    End Sub

    Private Sub PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_preview.Click
        ' Preview runs the same BeginPrint and PrintPage handlers, so checkPrint starts from zero
        ' each time.
        dlgPrintPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Handles both the menu item and the browse button beside the diagram field.
    ''' </summary>
    Private Sub Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_open.Click, btnFile.Click
        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.expg)
        dlgOpen.Title = "EXPRESS-G Diagram to Update"

        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            opts.input_expg = dlgOpen.FileName
            btnStart.Select()
        End If
    End Sub

    Private Sub Open2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFile2.Click
        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.exp)
        dlgOpen.Title = "EXPRESS File(s) to Import"
        dlgOpen.Multiselect = True

        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            opts.SetMultiInputExp(dlgOpen.FileNames)
            btnStart.Select()
        End If
    End Sub

    ''' <summary>
    ''' number is the entry's index in the recent list. SetFirstFile moves that entry to the top.
    ''' </summary>
    Private Sub OnOpenMru(ByVal number As Integer, ByVal filename As String)
        ' The inputs stay as they are while a run is in progress, as EnableOptions locks the others.
        If RunState <> RunStateEnum.Idle Then Return
        Me.Refresh()
        opts.input_expg = filename
        btnStart.Select()
        MruMenu.SetFirstFile(number)
    End Sub

    ''' <summary>
    ''' True once the text has been selected for the current focus, so that later clicks place the
    ''' caret normally instead of selecting all.
    ''' </summary>
    Dim txtFileFocused As Boolean

    Private Sub txtFile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile.Leave
        txtFileFocused = False
    End Sub

    Private Sub txtFile_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile.GotFocus
        ' Select all the text if the mouse button didn't cause focus.
        If MouseButtons = Windows.Forms.MouseButtons.None Then
            txtFile.SelectAll()
            txtFileFocused = True
        End If
    End Sub

    Private Sub txtFile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFile.MouseUp
        ' Select all the text if we just got focus and
        ' there is no selection now.
        If (Not txtFileFocused) And (txtFile.SelectionLength = 0) Then
            txtFile.SelectAll()
            txtFileFocused = True
        End If
    End Sub

    ''' <summary>
    ''' Sorts paths by extension, ignoring case. The last .exg wins, every .exp is kept and any
    ''' other path is ignored. An input with no match keeps its old value. For example, {a.exp,
    ''' B.EXP, m.exg, n.exg, x.txt} sets the diagram to n.exg and the EXPRESS inputs to a.exp and
    ''' B.EXP.
    ''' </summary>
    Private Sub SetMultiFilesByExtension(ByVal FileArray As String())
        Dim exg As String = String.Empty
        Dim exps As New List(Of String)

        Dim f As String
        For Each f In FileArray
            If String.Equals(Path.GetExtension(f), ".exp", StringComparison.OrdinalIgnoreCase) Then
                exps.Add(f)
            ElseIf String.Equals(Path.GetExtension(f), ".exg", StringComparison.OrdinalIgnoreCase) Then
                exg = f
            End If
        Next

        If Not String.IsNullOrEmpty(exg) Then
            opts.input_expg = exg
        End If

        If exps.Count > 0 Then
            opts.SetMultiInputExp(exps.ToArray())
        End If
    End Sub

    Private Sub File_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file drops are accepted. For any other data the effect stays None and the drop is
        ' refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub File_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim filenames As String()
        ' The inputs stay as they are while a run is in progress, as EnableOptions locks the others.
        If RunState <> RunStateEnum.Idle Then Return
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            filenames = CType(e.Data.GetData(DataFormats.FileDrop), String())

            SetMultiFilesByExtension(filenames)
            btnStart.Select()
        End If
    End Sub

    Private Sub Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Clears both inputs through opts. The bound text boxes are not set directly.
        opts.input_expg = Nothing
        opts.input_exp = Nothing
    End Sub

    Private Sub Verbose_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVerbose.CheckedChanged
        opts.do_verbose = chkVerbose.Checked
        ' Notifies opts that an option changed.
        opts.Changed()
    End Sub

End Class
