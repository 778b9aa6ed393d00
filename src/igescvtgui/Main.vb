' Main window of a desktop front end that runs an external converter between STEP and IGES files
' and shows its output in procwin. The constructor builds the dialogs and the recent-files menu,
' loads ProcessOptions and binds its fields to the controls. Start_Click launches opts.execname
' with opts.CommandLine, and procwin_ProcessOutputFinished brings the form back to Idle. RunState
' decides which controls are usable during a run. The open dialog, recent-files menu, drag and
' drop and the command line all go through SetFileAndDirection, which picks the direction from the
' file extension.
Imports System.ComponentModel
Imports igescvtgui.MRU

Public Class Main

#Region " Properties "

    ''' <summary>
    ''' Declared WithEvents so the BeginPrint and PrintPage handlers attach. All three print dialogs
    ''' share this one document, so page setup choices carry over to preview and print.
    ''' </summary>
    Private WithEvents PrintDoc As Printing.PrintDocument

    '   ==== Printing 
    Private dlgPrintPreview As PrintPreviewDialog
    Private dlgPrintSetup As PageSetupDialog
    Private dlgPrint As PrintDialog
    ''' <summary>
    ''' Character offset in the procwin text where the next printed page starts.
    ''' </summary>
    Private checkPrint As Integer

    '  ==== Dialogs
    Private dlgOpen As OpenFileDialog
    Private dlgSave As SaveFileDialog

#End Region

#Region " Initialization "

    Public Sub New()
        '   ==== Initialize the form
        InitializeComponent()
        ' Skips all runtime setup when the form is hosted by the designer.
        If Me.DesignMode Then Return
        Me.Text = My.Application.Info.Title

        '   ==== Establish printing dialogs
        PrintDoc = New Printing.PrintDocument

        dlgPrintPreview = New PrintPreviewDialog
        dlgPrintPreview.Document = PrintDoc

        dlgPrintSetup = New PageSetupDialog
        dlgPrintSetup.Document = PrintDoc

        dlgPrint = New PrintDialog
        dlgPrint.Document = PrintDoc
        dlgPrint.UseEXDialog = True

        '   ==== Establish file dialog boxes
        dlgOpen = New OpenFileDialog()
        dlgSave = New SaveFileDialog()

        '   ===== MRU
        MruMenu = New MruStripMenuInline(mnu_file, mnu_mru_files, AddressOf OnOpenMru, _
                                         UserSettings.KeyName("Recent"), 5)
        ' Recent-file entries longer than 48 characters are shortened for display.
        MruMenu.MaxShortenPathLength = 48

        '   ==== Start the GUI
        UserSettings.RestoreFormLayout(Me, "Main")
        ' Idle is accepted from any state, so this always sets the Start label and enables the
        ' option controls.
        RunState = RunStateEnum.Idle

        '   ==== Load user settings and bind them to the controls
        opts = New ProcessOptions
        opts.LoadUserSettings()
        ' Two-way bindings by property name, so these strings must match ProcessOptions members
        ' exactly.
        txtFile.DataBindings.Add(New Binding("Text", opts, "input_file"))
        txtFolder.DataBindings.Add(New Binding("Text", opts, "output_dir"))
        chkVerbose.DataBindings.Add(New Binding("Checked", opts, "do_verbose"))
        chkNulls.DataBindings.Add(New Binding("Checked", opts, "do_nulls"))
        BindingFollow.Follow(Me)

        ' The radio button is restored before the CheckedChanged handlers are attached, so loading
        ' the saved direction does not run Direction_CheckedChanged.
        Select Case opts.do_convert
            Case ProcessOptions.DirectionEnum.ToSTEP : optToSTEP.Checked = True
            Case ProcessOptions.DirectionEnum.ToIGES : optToIGES.Checked = True
        End Select

        ' Tags carry the direction so one shared handler can read it from whichever button fired.
        optToIGES.Tag = ProcessOptions.DirectionEnum.ToIGES
        optToSTEP.Tag = ProcessOptions.DirectionEnum.ToSTEP
        AddHandler optToIGES.CheckedChanged, AddressOf Direction_CheckedChanged
        AddHandler optToSTEP.CheckedChanged, AddressOf Direction_CheckedChanged

        ' Only the input file is dropped from the saved settings; the folder, verbose and nulls
        ' settings stay as loaded.
        opts.input_file = String.Empty
        ' The nulls option applies only when converting to IGES.
        chkNulls.Enabled = optToIGES.Checked

    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ' Both the form and the output pane accept dropped files, and both route them to the same
        ' handlers.
        Me.AllowDrop = True
        AddHandler Me.DragDrop, AddressOf File_DragDrop
        AddHandler Me.DragEnter, AddressOf File_DragEnter

        procwin.AllowDrop = True
        AddHandler procwin.DragDrop, AddressOf File_DragDrop
        AddHandler procwin.DragEnter, AddressOf File_DragEnter

    End Sub

    Private Sub Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '  ==== Do runtime changes
        If Me.DesignMode Then Return

        '   ==== Check for additional command line arguments
        If My.Application.CommandLineArgs.Count = 0 Then
            btnStart.Select()
        Else
            ' Only the first argument is used; its extension can change the direction.
            SetFileAndDirection(My.Application.CommandLineArgs.Item(0))
            btnStart.Select()
        End If

    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles MyBase.FormClosing

        If Me.DesignMode Then Return

        '   ==== Save user settings
        UserSettings.SaveFormLayout(Me, "Main")
        MruMenu.SaveToRegistry()

    End Sub

#End Region

#Region " Process Control "

    Private proc_rs As RunStateEnum

    Public Enum RunStateEnum
        Idle
        Stopping
        Running
    End Enum

    ''' <summary>
    ''' Transitions are guarded: Running is accepted only from Idle and Stopping only from Running,
    ''' while Idle is accepted from anything. A rejected value returns before proc_rs is stored, so
    ''' for example setting Stopping while Idle leaves the state Idle.
    ''' </summary>
    Public Property RunState As RunStateEnum
        Get
            Return proc_rs
        End Get
        Set(ByVal value As RunStateEnum)
            Select Case value
                Case RunStateEnum.Idle
                    btnStart.Text = My.Resources.StartLabel
                    btnStart.Enabled = True
                    EnableOptions(True)
                Case RunStateEnum.Running
                    If proc_rs <> RunStateEnum.Idle Then Return
                    btnStart.Text = My.Resources.StopLabel
                    btnStart.Enabled = True
                    EnableOptions(False)
                Case RunStateEnum.Stopping
                    If proc_rs <> RunStateEnum.Running Then Return
                    btnStart.Text = My.Resources.StopLabel
                    ' The button stays visible but disabled while the process is being stopped, so
                    ' Stop cannot be pressed twice.
                    btnStart.Enabled = False
                    EnableOptions(False)
            End Select
            proc_rs = value
        End Set
    End Property

    ''' <summary>
    ''' Locks the input controls during a run so the options cannot change under a running
    ''' conversion.
    ''' </summary>
    Private Sub EnableOptions(ByVal yn As Boolean)

        txtFile.Enabled = yn
        btnFile.Enabled = yn
        mnu_open.Enabled = yn
        btnClear.Enabled = yn
        grpDirection.Enabled = yn
        grpOutput.Enabled = yn

    End Sub

    Private opts As ProcessOptions

    Private Sub Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnStart.Click

        Try
            Select Case RunState
                Case RunStateEnum.Running
                    ' Only asks the process to stop; the final move to Idle comes from
                    ' ProcessOutputFinished.
                    procwin.KillCommand()
                    RunState = RunStateEnum.Stopping
                Case RunStateEnum.Idle

                    '   ==== Get input file if needed
                    If opts.IsEmptyInputFile Then
                        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Me.Refresh()
                            SetFileAndDirection(dlgOpen.FileName)
                        Else
                            Return
                        End If
                    End If

                    '   ==== Start converter
                    procwin.RunCommand(opts.execname, _
                                       opts.CommandLine(), Nothing)

                    ' Set only after RunCommand returns, so a launch that throws never reaches the
                    ' MRU update or the settings save.
                    RunState = RunStateEnum.Running
                    MruMenu.AddFile(opts.input_file)

                    '   ==== Save settings
                    opts.SaveUserSettings()

            End Select

        Catch ex As ComponentModel.Win32Exception
            ' A Win32Exception from the launch is reported as a missing converter program.
            Dim msg As String = "Could not find the " & opts.execname & " program.  " _
                              & "Check your search path or move the program to the same directory as this application."
            MsgBox(msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Program Not Found")
            RunState = RunStateEnum.Idle

        Catch ex As IO.FileNotFoundException
            Dim msg As String = "Could not find the " & opts.execname & " program.  " _
                              & "May be caused by quotes in your search path.  " _
                              & "Check your path or move the program to the same directory as this application."
            MsgBox(msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Program Not Found")
            RunState = RunStateEnum.Idle


        Catch ex As Exception
            ' Any other failure shows the full exception text and returns the form to Idle.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Application Error")
            RunState = RunStateEnum.Idle

        End Try

    End Sub

    Private Sub procwin_ProcessOutputFinished(ByVal sender As Object) _
    Handles procwin.ProcessOutputFinished
        ' Going through Stopping first is accepted only from Running; after a kill the state is
        ' already Stopping, so that step is ignored and Idle still applies.
        Me.RunState = RunStateEnum.Stopping
        Me.RunState = RunStateEnum.Idle

    End Sub

#End Region

#Region " Menus "

    '  ==== File Menu
    Private Sub Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnFile.Click, mnu_open.Click

        ' The filter is for the source type: converting to IGES means the input is a STEP file,
        ' and the reverse.
        If opts.do_convert = ProcessOptions.DirectionEnum.ToIGES Then
            UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.stp)
        Else
            UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.iges)
        End If

        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            SetFileAndDirection(dlgOpen.FileName)
            btnStart.Select()
        End If

    End Sub

    Private MruMenu As MruStripMenu

    Private Sub OnOpenMru(ByVal number As Integer, ByVal filename As String)
        Me.Refresh()
        SetFileAndDirection(filename)
        btnStart.Select()
        MruMenu.SetFirstFile(number)

    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnu_save.Click

        UserSettings.ConfigDialog(dlgSave, UserSettings.FileType.txt)
        dlgSave.Title = "Save Results"

        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            ' Saves the whole output pane as plain text.
            procwin.SaveFile(dlgSave.FileName,
                             RichTextBoxStreamType.PlainText)
        End If

    End Sub

    Private Sub Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnu_exit.Click
        Close()
    End Sub

    '   ==== Sets up the input file and direction of the run
    Private Sub SetFileAndDirection(ByVal fn As String)

        '   ==== Sort by extension
        Dim defdir As ProcessOptions.DirectionEnum
        ' Example: "part.STEP" lowercases to ".step", giving ToIGES. If the current direction is
        ' ToSTEP, checking optToIGES runs Direction_CheckedChanged, which clears input_file, so
        ' the assignment at the end must come after that switch.
        Dim ext As String = IO.Path.GetExtension(fn)
        ' GetExtension gives Nothing for a Nothing path, so it is normalised before
        ' ToLowerInvariant.
        If String.IsNullOrEmpty(ext) Then ext = String.Empty
        Select Case ext.ToLowerInvariant
            Case ".stp", ".step" : defdir = ProcessOptions.DirectionEnum.ToIGES
            Case ".igs", ".iges" : defdir = ProcessOptions.DirectionEnum.ToSTEP
            ' An unknown or missing extension keeps the current direction.
            Case Else : defdir = opts.do_convert
        End Select

        '   ==== Set the direction
        If defdir <> opts.do_convert Then
            If defdir = ProcessOptions.DirectionEnum.ToSTEP Then
                optToSTEP.Checked = True
            Else
                optToIGES.Checked = True
            End If
        End If

        opts.input_file = fn

    End Sub

    '   ==== File Navigation Text Box
    Private txtFileFocused As Boolean

    Private Sub txtFile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile.Leave
        txtFileFocused = False
    End Sub

    Private Sub txtFile_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile.GotFocus
        ' Focus by keyboard selects all at once. Focus by mouse leaves it to MouseUp, because the
        ' click would otherwise replace the selection.
        If Control.MouseButtons = Windows.Forms.MouseButtons.None Then
            txtFile.SelectAll()
            txtFileFocused = True
        End If
    End Sub

    Private Sub txtFile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFile.MouseUp
        ' Selects all on the first click after focus unless the user dragged out a selection;
        ' txtFileFocused stops later clicks from selecting all again until Leave.
        If txtFileFocused = False And txtFile.SelectionLength = 0 Then
            txtFile.SelectAll()
            txtFileFocused = True
        End If
    End Sub

    '  ==== Drag and Drop
    Private Sub File_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only file drops are accepted; any other data keeps the default effect of no drop.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub File_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            Dim files As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            ' When several files are dropped, only the first is used.
            SetFileAndDirection(files(0))
            btnStart.Select()
        End If
    End Sub

    '   ==== Clear
    Private Sub Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Changes go back to the controls through the bindings; direction and the nulls option are
        ' kept.
        opts.input_file = Nothing
        opts.output_dir = Nothing
        opts.do_verbose = False
    End Sub

    '   ==== Output Folder
    Private Sub OutputDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnFolder.Click

        Dim dlgFolder As New FolderBrowserDialog
        dlgFolder.Description = "Select Output Directory"
        ' The folder browser starts in the input file's folder when one is set.
        If opts.IsEmptyInputFile = False Then dlgFolder.SelectedPath = IO.Path.GetDirectoryName(opts.input_file)
        If dlgFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            opts.output_dir = dlgFolder.SelectedPath
        End If
        dlgFolder.Dispose()

    End Sub

    '   ==== Toggle Direction
    Private Sub Direction_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If GetType(RadioButton).IsAssignableFrom(sender.GetType) Then
            Dim btn As RadioButton = CType(sender, RadioButton)
            ' Both buttons fire when the choice changes. Only the newly checked one updates
            ' do_convert from its Tag and clears the input file, whose type no longer matches.
            If btn.Checked = True Then
                opts.do_convert = CType(btn.Tag, ProcessOptions.DirectionEnum)
                opts.input_file = Nothing
            End If
        End If
        ' Runs for both buttons so the nulls option follows the current direction.
        chkNulls.Enabled = optToIGES.Checked

    End Sub

    '   ==== Help Menu
    Private Sub About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_about.Click
        Dim dlgAbt As New DlgAbout
        ' Modal to this form; disposed right after because it is created on each click.
        dlgAbt.ShowDialog(Me.FindForm)
        dlgAbt.Dispose()
    End Sub

#End Region

#Region " Print Handlers "

    Private Sub DocBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        checkPrint = 0
    End Sub

    Private Sub DocPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        ' procwin.Print returns the offset just past the last character it fit on this page. For
        ' 5000 characters, a first page ending at 2200 returns 2200, so more pages follow until
        ' the result reaches 5000.
        checkPrint = procwin.Print(checkPrint, procwin.TextLength, e)
        e.HasMorePages = checkPrint < procwin.TextLength
    End Sub

    Private Sub Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_print.Click
        If dlgPrint.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The name shown in the print queue.
            PrintDoc.DocumentName = "Checking Results"
            PrintDoc.Print()
        End If
    End Sub

    Private Sub PrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_preview.Click
        ' Preview uses the same document; BeginPrint resets checkPrint, so a preview followed by a
        ' print both start at offset zero.
        dlgPrintPreview.ShowDialog()
    End Sub

#End Region

End Class
