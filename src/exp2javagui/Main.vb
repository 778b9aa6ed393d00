Imports System.Reflection
Imports System.IO
Imports System.ComponentModel

Imports System.Drawing.Printing

Public Class Main

    Private WithEvents PrintDoc As PrintDocument
    Private dlgPrintPreview As PrintPreviewDialog
    Private dlgPrintSetup As PageSetupDialog
    Private dlgPrint As PrintDialog
    ''' <summary>
    ''' Character offset in procwin where the next printed page begins.
    ''' </summary>
    Private checkPrint As Integer
    Private dlgOpen As OpenFileDialog
    Private dlgSave As SaveFileDialog

    Public Enum RunStateEnum
        Idle = 0
        Stopping
        Running
    End Enum
    Private proc_rs As RunStateEnum
    Private opts As ProcessOptions


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Don't test controls in design mode (runtime only)
        If Me.DesignMode Then
            ' In design mode the constructor stops here, so opts, the print objects and the
            ' recent-file menu are never created.
            Exit Sub
        End If

        ' Initialize any other user controls
        Me.Text = My.Application.Info.Title

        ' Load the print objects
        Me.PrintDoc = New PrintDocument()
        Me.dlgPrintPreview = New PrintPreviewDialog()
        Me.dlgPrintPreview.Document = PrintDoc

        Me.dlgPrintSetup = New PageSetupDialog()
        Me.dlgPrintSetup.Document = PrintDoc

        Me.dlgPrint = New PrintDialog()
        Me.dlgPrint.Document = PrintDoc
        Me.dlgPrint.UseEXDialog = True


        ' Initialize the common dialogs
        Me.dlgOpen = New OpenFileDialog()
        Me.dlgSave = New SaveFileDialog()

        'create MRU menus for recent files list
        Dim registryPath As String = "Software\" + UserSettings.CompanyName + "\Recent EXPRESS Files"
        ' Recent files are kept under a per-user registry key built from the company name. They
        ' are written back only when the form closes.
        Me.MruMenu = New MRU.MruStripMenuInline(Me.mnu_file, Me.mnu_mru_files, New MRU.MruStripMenu.ClickedHandler(AddressOf OnOpenMru), registryPath, 5)
        Me.MruMenu.MaxShortenPathLength = 48

        ' Restore window size, position, and font
        UserSettings.RestoreFormLayout(Me, "Main")

        ' proc_rs already starts as Idle. Assigning it anyway runs the setter, which sets the
        ' Start label and enables the options.
        Me.RunState = RunStateEnum.Idle

        ' Load settings from user dir
        opts = New ProcessOptions()
        opts.LoadUserSettings()
        ' The text boxes are bound to opts, so the other handlers change opts rather than the
        ' controls. Edits typed by the user flow back into opts through the same bindings.
        txtFile.DataBindings.Add(New System.Windows.Forms.Binding("Text", opts, "input_file"))
        txtOutDir.DataBindings.Add(New System.Windows.Forms.Binding("Text", opts, "output_dir"))
        txtPackage.DataBindings.Add(New System.Windows.Forms.Binding("Text", opts, "package_name"))
        BindingFollow.Follow(Me)
    End Sub

    Private Sub Main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'register this form and the output window with file drag-n-drop events specified below

        Me.AllowDrop = True
        AddHandler Me.DragDrop, AddressOf File_DragDrop
        AddHandler Me.DragEnter, AddressOf File_DragEnter

        'setup child controls
        procwin.AllowDrop = True
        AddHandler procwin.DragDrop, AddressOf File_DragDrop
        AddHandler procwin.DragEnter, AddressOf File_DragEnter
    End Sub

    Private Sub Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Don't test controls in design mode (runtime only)
        If Me.DesignMode Then
            Exit Sub
        End If

        If My.Application.CommandLineArgs.Count = 0 Then
            btnStart.Select()
        Else
            ' If filename(s) were given on the command line, load them.
            Dim cmdArgs As New List(Of String)
            For Each fn As String In My.Application.CommandLineArgs
                cmdArgs.Add(fn)
            Next
            ' Files named on the command line replace the saved input file. Focusing Start lets
            ' Enter begin the run at once.
            opts.SetMultiInputFile(cmdArgs.ToArray())
            btnStart.Select()
        End If

    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Don't test controls in design mode (runtime only)
        If Me.DesignMode Then
            Exit Sub
        End If

        ' Save window size, position, and font
        UserSettings.SaveFormLayout(Me, "Main")

        ' Save most recently used files
        Me.MruMenu.SaveToRegistry()

    End Sub

    Private Sub About_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_about.Click
        Dim dlg As DlgAbout = New DlgAbout()
        dlg.ShowDialog(Me.FindForm())
        dlg.Dispose()
    End Sub

    Public Property RunState() As RunStateEnum
        Get
            Return Me.proc_rs
        End Get
        Set(ByVal value As RunStateEnum)
            ' Enable or disable Start buttons appropriately
            Select Case value
                Case RunStateEnum.Idle
                    'any state -> Idle is ok
                    Me.btnStart.Text = My.Resources.StartLabel
                    Me.btnStart.Enabled = True

                    ' Enable options
                    EnableOptions(True)

                Case RunStateEnum.Running
                    'only Idle -> Running is ok
                    If Me.proc_rs <> RunStateEnum.Idle Then
                        ' A transition that is not allowed is dropped silently: proc_rs keeps its
                        ' old value and no error is raised.
                        Exit Property
                    End If

                    Me.btnStart.Text = My.Resources.StopLabel
                    Me.btnStart.Enabled = True

                    ' Disable non-applicable options
                    EnableOptions(False)

                Case RunStateEnum.Stopping
                    'only Running -> Stopping is ok
                    If Me.proc_rs <> RunStateEnum.Running Then
                        ' As with Running, a Stopping request from any state other than Running
                        ' leaves proc_rs unchanged.
                        Exit Property
                    End If

                    'this is just here to give the user some feedback that the stop click worked
                    Me.btnStart.Text = My.Resources.StopLabel
                    Me.btnStart.Enabled = False

                    EnableOptions(False)

            End Select
            ' save new run state
            Me.proc_rs = value
        End Set
    End Property

    Private Sub EnableOptions(ByVal yn As Boolean)
        'Disable controls when process running, enable when not running

        'options
        Me.txtFile.Enabled = yn
        Me.btnFile.Enabled = yn
        Me.mnu_open.Enabled = yn
        Me.btnClear.Enabled = yn

        Me.grpSettings.Enabled = yn
    End Sub

    Private Sub Start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Try
            ' Clicks while stopping are ignored until the process reports it has finished.
            Select Case Me.RunState
                Case RunStateEnum.Stopping
                    Exit Sub

                Case RunStateEnum.Running
                    ' stop any running jobs
                    Me.procwin.KillCommand()
                    Me.RunState = RunStateEnum.Stopping
                    Exit Sub

                Case RunStateEnum.Idle
                    ' start a new compile job
                    If opts.IsEmptyInputFile() Then
                        ' If no filename given, ask user for it
                        Dim dlgResult As DialogResult
                        dlgResult = Me.dlgOpen.ShowDialog()
                        If dlgResult = DialogResult.OK Then
                            ' Repaints the form after the dialog closes, before the slower work
                            ' starts.
                            Me.Refresh()
                            opts.input_file = Me.dlgOpen.FileName
                        Else
                            Exit Sub
                        End If
                    End If

                    Dim default_dir As String = opts.GetWorkingDirFromInputFile()

                    Me.procwin.ShowCommandLine = True
                    Me.procwin.RunCommand(opts.execname, opts.CommandLine(), default_dir)

                    ' The state is set only after RunCommand returns. If the launch throws, the
                    ' state stays Idle and the handlers below reset it anyway.
                    Me.RunState = RunStateEnum.Running
                    ' Only the first input file goes into the recent list. Because this runs after
                    ' a successful launch, a failed start is neither recorded nor saved to user
                    ' settings.
                    Me.MruMenu.AddFile(opts.GetMultiInputFiles()(0))
                    opts.SaveUserSettings()
                    Exit Sub

            End Select
        Catch ex0 As Win32Exception
            ' This handler treats a Win32Exception from the launch as the executable not being
            ' found.
            Dim msg0 As String = "Could not find the " & Me.opts.execname & " program.  "
            msg0 = msg0 & "Check your search path or move the program to the same directory as this application."
            MsgBox(msg0, MsgBoxStyle.Critical, "Program Not Found")
            Me.RunState = RunStateEnum.Idle
        Catch ex1 As System.IO.FileNotFoundException
            Dim msg1 As String = "Could not find the " & Me.opts.execname & " program.  "
            msg1 = msg1 & "May be caused by quotes in your search path.  "
            msg1 = msg1 & "Check your path or move the program to the same directory as this application."
            MsgBox(msg1, MsgBoxStyle.Critical, "Program Not Found")
            Me.RunState = RunStateEnum.Idle
        Catch ex2 As Exception
            MsgBox(ex2.ToString(), MsgBoxStyle.Critical, "Application Error")
            Me.RunState = RunStateEnum.Idle
        End Try
    End Sub

    ' Captures ProcessOutputFinished event and returns to the idle state
    Private Sub procwin_ProcessOutputFinished(ByVal sender As Object) Handles procwin.ProcessOutputFinished
        ' Passing through Stopping keeps the state sequence Running, Stopping, Idle. If the user
        ' already pressed Stop, the state is already Stopping and that assignment is ignored. The
        ' Idle assignment is always accepted.
        Me.RunState = RunStateEnum.Stopping
        Me.RunState = RunStateEnum.Idle
    End Sub


    Private Sub Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_save.Click
        UserSettings.ConfigDialog(Me.dlgSave, UserSettings.FileType.txt)
        Me.dlgSave.Title = "Save Results"

        'Get a file location
        Dim dlgResult As DialogResult = Me.dlgSave.ShowDialog()
        If dlgResult = DialogResult.OK Then
            Me.Refresh()

            'save file
            Me.procwin.SaveFile(Me.dlgSave.FileName, RichTextBoxStreamType.PlainText)
        End If
    End Sub

    ' File menu item click to close everything
    Private Sub Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The offset is reset for every print job, so a preview followed by a real print both start
    ''' from the first character.
    ''' </summary>
    Private Sub DocBeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDoc.BeginPrint
        'reset the pointer to the start of the page
        Me.checkPrint = 0
    End Sub

    ' Called by .NET when a page is to be printed, for each page
    Private Sub DocPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        ' Print returns the offset of the first character it did not fit on the page. That offset
        ' becomes the start of the next page. For example, with 5000 characters, a first page
        ' returning 2100 makes the second page start at 2100.
        Me.checkPrint = Me.procwin.Print(Me.checkPrint, Me.procwin.TextLength, e)

        'Determine whether there are more pages to print
        e.HasMorePages = (Me.checkPrint < Me.procwin.TextLength)
    End Sub

    ' File menu item click to start printing
    Private Sub Print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_print.Click
        Dim printerDlgResult As DialogResult = Me.dlgPrint.ShowDialog()
        If (printerDlgResult = DialogResult.OK) Then
            'Set the document name to something appropriate
            Me.PrintDoc.DocumentName = "Checking Results"
            Me.PrintDoc.Print()
        End If
    End Sub

    Private Sub PrintPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_preview.Click
        Me.dlgPrintPreview.ShowDialog()
    End Sub

    'File menu item click to choose the input files
    Private Sub Open_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click, mnu_open.Click
        'Get an express file to process
        UserSettings.ConfigDialog(Me.dlgOpen, UserSettings.FileType.exp)
        Me.dlgOpen.Multiselect = True
        Dim dlgResult As DialogResult = Me.dlgOpen.ShowDialog()
        If dlgResult = DialogResult.OK Then
            'This next line forces an update of the screen
            Me.Refresh()

            'Update input files
            Me.opts.SetMultiInputFile(Me.dlgOpen.FileNames)
            btnStart.Select()
        End If
    End Sub

    ' Function to call when recent file list item is clicked.
    Private Sub OnOpenMru(ByVal number As Integer, ByVal filename As String)
        'This next line forces an update of the screen
        Me.Refresh()

        Me.opts.input_file = filename
        btnStart.Select()

        ' Moves the chosen entry to the top of the recent list.
        Me.MruMenu.SetFirstFile(number)
    End Sub

    'code to make the text fields auto-select all the text upon click
    Private Sub txtFile_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtFile.Leave
        Me.txtFileFocused = False
    End Sub

    Private Sub txtFile_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtFile.GotFocus
        ' Select all only when focus arrives without a mouse button pressed, for example by Tab.
        ' When focus comes from a click, the click would replace the selection, so MouseUp handles
        ' that case.
        If Control.MouseButtons = MouseButtons.None Then
            txtFile.SelectAll()
            Me.txtFileFocused = True
        End If
    End Sub

    Private Sub txtFile_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtFile.MouseUp
        ' Only the first click after focus selects everything. Later clicks, or a drag that
        ' already made a selection, behave normally until the box loses focus.
        If txtFileFocused = False And txtFile.SelectionLength = 0 Then
            txtFile.SelectAll()
            Me.txtFileFocused = True
        End If
    End Sub

    Private Sub File_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file drops are accepted. For any other data the effect stays None, and the drop is
        ' refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All
    End Sub

    Private Sub File_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        'search for compatible data format
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            ' FileDrop data is an array of paths. All of them become the input files.
            Dim dragdata As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            opts.SetMultiInputFile(dragdata)
            Me.btnStart.Select()
        End If
    End Sub

    Private Sub Clear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        opts.input_file = Nothing
        opts.output_dir = Nothing
        opts.package_name = Nothing
    End Sub

    Private Sub OutputDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOutDir.Click
        Dim folderbrowse As New System.Windows.Forms.FolderBrowserDialog
        folderbrowse.Description = "Select Class Output Directory"
        ' The browser opens at the directory derived from the input file.
        folderbrowse.SelectedPath = opts.GetWorkingDirFromInputFile()

        Dim dlgResult As DialogResult = folderbrowse.ShowDialog()
        If dlgResult = DialogResult.OK Then
            'This next line forces an update of the screen
            Me.Refresh()

            'Update dir setting
            opts.output_dir = folderbrowse.SelectedPath
        End If

        folderbrowse.Dispose()
    End Sub


    Private MruMenu As MRU.MruStripMenu
    Private txtFileFocused As Boolean
End Class
