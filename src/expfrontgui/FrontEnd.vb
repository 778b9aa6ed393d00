Imports System.ComponentModel
Imports System.Drawing.Printing

''' <summary>
''' The window that the front ends share, as exp2javagui's Main lays it out: the File menu (Open,
''' Save, Print, Preview, recent files, Exit), Tools and Help (About), the option area with Start
''' (Stop while a run goes on) and Clear, and the tool's output in a ProcessText. It takes files
''' from the command line, from drag and drop and from the recent list, and keeps its layout and
''' recent files in the registry. A part's Main inherits it, puts its option controls into
''' optpanel (and its menu items into mnu_tools), hands its ProcessOptions to options and
''' overrides what differs below.
''' </summary>
Public MustInherit Class FrontEnd
    Inherits Form

    Public Enum RunStateEnum
        Idle = 0
        Stopping
        Running
    End Enum

    Friend WithEvents procwin As ProcessText
    Friend WithEvents btnStart As Button
    Friend WithEvents btnClear As Button
    Friend toppanel As Panel
    Friend optpanel As Panel
    Friend appicon As PictureBox
    Friend mnu_main As MenuStrip
    Friend mnu_file, mnu_mru_files, mnu_tools, mnu_help As ToolStripMenuItem
    Friend WithEvents mnu_open, mnu_save, mnu_print, mnu_preview, mnu_exit, mnu_about As ToolStripMenuItem

    Private WithEvents PrintDoc As PrintDocument
    Private dlgPrintPreview As PrintPreviewDialog
    Private dlgPrint As PrintDialog
    Private checkPrint As Integer
    Protected dlgOpen As OpenFileDialog
    Protected dlgSave As SaveFileDialog
    Protected MruMenu As MRU.MruStripMenu

    Private proc_rs As RunStateEnum
    Private ReadOnly multiFiles As Boolean
    Private ReadOnly fileTypes() As UserSettings.FileType

    ''' <summary>
    ''' multiFiles: Open, a drop and the command line may give several input files.
    ''' fileTypes: the file types that Open offers.
    ''' </summary>
    Friend Sub New(ByVal multiFiles As Boolean, ByVal ParamArray fileTypes() As UserSettings.FileType)
        Me.multiFiles = multiFiles
        Me.fileTypes = fileTypes
        Me.Text = My.Application.Info.Title
        Me.ClientSize = New Size(760, 560)

        procwin = New ProcessText()
        procwin.Dock = DockStyle.Fill
        procwin.ReadOnly = True
        procwin.BackColor = SystemColors.Window
        procwin.AllowDrop = True

        toppanel = New Panel()
        toppanel.Dock = DockStyle.Top
        toppanel.Height = 120
        appicon = New PictureBox()
        appicon.Dock = DockStyle.Left
        appicon.Width = 48
        appicon.SizeMode = PictureBoxSizeMode.CenterImage
        appicon.Image = My.Resources.appicon
        Dim buttons As New FlowLayoutPanel()
        buttons.Dock = DockStyle.Right
        buttons.FlowDirection = FlowDirection.TopDown
        buttons.Width = 90
        btnStart = New Button()
        btnClear = New Button()
        btnClear.Text = "Clear"
        buttons.Controls.AddRange(New Control() {btnStart, btnClear})
        optpanel = New Panel()
        optpanel.Dock = DockStyle.Fill
        toppanel.Controls.AddRange(New Control() {optpanel, buttons, appicon})

        mnu_open = New ToolStripMenuItem("&Open...") With {.ShortcutKeys = Keys.Control Or Keys.O}
        mnu_save = New ToolStripMenuItem("&Save Results...") With {.ShortcutKeys = Keys.Control Or Keys.S}
        mnu_print = New ToolStripMenuItem("&Print...") With {.ShortcutKeys = Keys.Control Or Keys.P}
        mnu_preview = New ToolStripMenuItem("Print Pre&view")
        mnu_mru_files = New ToolStripMenuItem("Recent Files")
        mnu_exit = New ToolStripMenuItem("E&xit")
        mnu_file = New ToolStripMenuItem("&File", Nothing, mnu_open, mnu_save, New ToolStripSeparator(),
            mnu_print, mnu_preview, New ToolStripSeparator(), mnu_mru_files, New ToolStripSeparator(), mnu_exit)
        mnu_tools = New ToolStripMenuItem("&Tools")
        mnu_about = New ToolStripMenuItem("&About...")
        mnu_help = New ToolStripMenuItem("&Help", Nothing, mnu_about)
        mnu_main = New MenuStrip()
        mnu_main.Items.AddRange(New ToolStripItem() {mnu_file, mnu_tools, mnu_help})

        Me.Controls.AddRange(New Control() {procwin, toppanel, mnu_main})
        Me.MainMenuStrip = mnu_main
        Me.AllowDrop = True

        PrintDoc = New PrintDocument()
        dlgPrintPreview = New PrintPreviewDialog()
        dlgPrintPreview.Document = PrintDoc
        dlgPrint = New PrintDialog()
        dlgPrint.Document = PrintDoc
        dlgPrint.UseEXDialog = True
        dlgOpen = New OpenFileDialog()
        dlgSave = New SaveFileDialog()

        MruMenu = New MRU.MruStripMenuInline(mnu_file, mnu_mru_files, AddressOf OnOpenMru, UserSettings.KeyName("Recent"), 5)
        MruMenu.MaxShortenPathLength = 48
        AddHandler Me.DragEnter, AddressOf File_DragEnter
        AddHandler Me.DragDrop, AddressOf File_DragDrop
        AddHandler procwin.DragEnter, AddressOf File_DragEnter
        AddHandler procwin.DragDrop, AddressOf File_DragDrop
    End Sub

    ''' <summary>
    ''' The part's ProcessOptions. Each part has its own class, so the members that the window
    ''' calls on it (execname, IsEmptyInputFile, SetMultiInputFile or input_file, CommandLine,
    ''' GetWorkingDirFromInputFile, SaveUserSettings) are bound when they are called.
    ''' </summary>
    Protected options As Object

    ''' <summary>
    ''' The program that RunJob starts, for the message when it cannot be found.
    ''' </summary>
    Protected Overridable ReadOnly Property ExecName() As String
        Get
            Return options.execname
        End Get
    End Property

    Protected Overridable Function IsEmptyInput() As Boolean
        Return options.IsEmptyInputFile()
    End Function

    ''' <summary>
    ''' Takes the files of Open, a drop, the command line or a recent-file entry.
    ''' </summary>
    Protected Overridable Sub SetInputFiles(ByVal files() As String)
        If multiFiles Then
            options.SetMultiInputFile(files)
        Else
            options.input_file = files(0)
        End If
    End Sub

    Protected MustOverride Sub ClearOptions()

    ''' <summary>
    ''' The folder the tool runs in.
    ''' </summary>
    Protected Overridable Function WorkingDir() As String
        Return options.GetWorkingDirFromInputFile()
    End Function

    ''' <summary>
    ''' Starts the tool in procwin and saves the options; returns the file for the recent list.
    ''' </summary>
    Protected Overridable Function RunJob() As String
        procwin.RunCommand(options.execname, options.CommandLine(), WorkingDir())
        options.SaveUserSettings()
        If multiFiles Then Return options.GetMultiInputFiles()(0)
        Return options.input_file
    End Function

    ''' <summary>
    ''' Asks for the input when Start finds none; False leaves the run unstarted.
    ''' </summary>
    Protected Overridable Function AskForInput() As Boolean
        UserSettings.ConfigDialog(dlgOpen, fileTypes)
        dlgOpen.Multiselect = multiFiles
        If dlgOpen.ShowDialog() <> DialogResult.OK Then Return False
        Me.Refresh()
        SetInputFiles(dlgOpen.FileNames)
        Return True
    End Function

    Protected Overridable Sub EnableOptions(ByVal yn As Boolean)
        optpanel.Enabled = yn
        btnClear.Enabled = yn
        mnu_open.Enabled = yn
        mnu_tools.Enabled = yn
    End Sub

    ''' <summary>
    ''' Called when a run has ended and the window is idle again.
    ''' </summary>
    Protected Overridable Sub RunFinished()
    End Sub

    ''' <summary>
    ''' After a run, offers to open the file it wrote (as expgupdategui offers its diagram).
    ''' </summary>
    Protected Sub OfferToOpen(ByVal fn As String, ByVal what As String)
        If Not IO.File.Exists(fn) Then Return
        If MessageBox.Show(Me, "View " & what & " " & fn & "?", "View " & what,
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Process.Start(fn)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Property RunState() As RunStateEnum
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
                    If proc_rs <> RunStateEnum.Idle Then Exit Property
                    btnStart.Text = My.Resources.StopLabel
                    btnStart.Enabled = True
                    EnableOptions(False)
                Case RunStateEnum.Stopping
                    If proc_rs <> RunStateEnum.Running Then Exit Property
                    btnStart.Text = My.Resources.StopLabel
                    btnStart.Enabled = False
                    EnableOptions(False)
            End Select
            proc_rs = value
        End Set
    End Property

    Private Sub FrontEnd_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        mnu_tools.Visible = mnu_tools.DropDownItems.Count > 0
        UserSettings.RestoreFormLayout(Me, "Main")
        Me.RunState = RunStateEnum.Idle
    End Sub

    Private Sub FrontEnd_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim args As New List(Of String)(My.Application.CommandLineArgs)
        If args.Count > 0 Then SetInputFiles(args.ToArray())
        btnStart.Select()
    End Sub

    Private Sub FrontEnd_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        UserSettings.SaveFormLayout(Me, "Main")
        MruMenu.SaveToRegistry()
    End Sub

    Private Sub Start_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Try
            Select Case Me.RunState
                Case RunStateEnum.Stopping
                    Exit Sub
                Case RunStateEnum.Running
                    procwin.KillCommand()
                    Me.RunState = RunStateEnum.Stopping
                Case RunStateEnum.Idle
                    If IsEmptyInput() AndAlso Not AskForInput() Then Exit Sub
                    procwin.ShowCommandLine = True
                    Dim recent As String = RunJob()
                    Me.RunState = RunStateEnum.Running
                    MruMenu.AddFile(recent)
            End Select
        Catch ex0 As Win32Exception
            MsgBox("Could not find the " & ExecName & " program.  Check your search path or move the program to the same directory as this application.", MsgBoxStyle.Critical, "Program Not Found")
            Me.RunState = RunStateEnum.Idle
        Catch ex1 As Exception
            MsgBox(ex1.ToString(), MsgBoxStyle.Critical, "Application Error")
            Me.RunState = RunStateEnum.Idle
        End Try
    End Sub

    Private Sub procwin_ProcessOutputFinished(ByVal sender As Object) Handles procwin.ProcessOutputFinished
        Me.RunState = RunStateEnum.Stopping
        Me.RunState = RunStateEnum.Idle
        RunFinished()
    End Sub

    Private Sub Clear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        ClearOptions()
    End Sub

    Private Sub Open_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_open.Click
        If AskForInput() Then btnStart.Select()
    End Sub

    Private Sub OnOpenMru(ByVal number As Integer, ByVal filename As String)
        Me.Refresh()
        SetInputFiles(New String() {filename})
        btnStart.Select()
        MruMenu.SetFirstFile(number)
    End Sub

    Private Sub File_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All
    End Sub

    Private Sub File_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            SetInputFiles(CType(e.Data.GetData(DataFormats.FileDrop), String()))
            btnStart.Select()
        End If
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_save.Click
        UserSettings.ConfigDialog(dlgSave, UserSettings.FileType.txt)
        dlgSave.Title = "Save Results"
        If dlgSave.ShowDialog() = DialogResult.OK Then
            Me.Refresh()
            procwin.SaveFile(dlgSave.FileName, RichTextBoxStreamType.PlainText)
        End If
    End Sub

    Private Sub Print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_print.Click
        If dlgPrint.ShowDialog() = DialogResult.OK Then
            PrintDoc.DocumentName = "Results"
            PrintDoc.Print()
        End If
    End Sub

    Private Sub Preview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_preview.Click
        dlgPrintPreview.ShowDialog()
    End Sub

    Private Sub DocBeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDoc.BeginPrint
        checkPrint = 0
    End Sub

    Private Sub DocPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        checkPrint = procwin.Print(checkPrint, procwin.TextLength, e)
        e.HasMorePages = (checkPrint < procwin.TextLength)
    End Sub

    Private Sub About_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_about.Click
        Dim dlg As New DlgAbout()
        dlg.ShowDialog(Me)
        dlg.Dispose()
    End Sub

    Private Sub Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_exit.Click
        Me.Close()
    End Sub
End Class
