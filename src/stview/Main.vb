''' <summary>
''' The viewer's window: the product tree beside the geometry view, File Open and Exit, a tool bar
''' for the view's zoom and mouse modes, and the status bar that DoStatus writes. ProjectTree
''' calls the Shared Do... members, which act on the one window there is.
''' </summary>
Public Class Main
    Inherits Form
    ''' <summary>
    ''' The Shared Do... members reach the window through this field, so a Main must already have
    ''' been constructed when they are called.
    ''' </summary>
    Private Shared inst As Main
    Friend tree As New ProjectTree
    Friend view As New stepctl.GeomView
    Friend opts As New Options
    Private status As New ToolStripStatusLabel
    Private dlgOpen As New OpenFileDialog

    Public Sub New()
        ' This is set before anything else because DoStatus, called later in this constructor,
        ' reads it.
        inst = Me
        Text = My.Application.Info.Title
        Icon = My.Resources.stview
        Size = New Size(900, 600)
        Dim split As New SplitContainer With {.Dock = DockStyle.Fill}
        tree.Dock = DockStyle.Fill
        view.Dock = DockStyle.Fill
        split.Panel1.Controls.Add(tree)
        split.Panel2.Controls.Add(view)

        Dim menu As New MenuStrip
        Dim file As New ToolStripMenuItem("&File")
        file.DropDownItems.Add("&Open...", Nothing, AddressOf Open_Click)
        file.DropDownItems.Add("E&xit", Nothing, Sub() Close())
        menu.Items.Add(file)

        Dim tools As New ToolStrip
        ' Zoom In and Zoom Out multiply and divide by the same 1.25, so one of each restores the
        ' zoom: 1.0 becomes 1.25, then 1.0 again.
        tools.Items.Add("Zoom In", My.Resources.ZoomIn, Sub() view.Zoom *= 1.25)
        tools.Items.Add("Zoom Out", My.Resources.ZoomOut, Sub() view.Zoom /= 1.25)
        tools.Items.Add("Zoom All", My.Resources.ZoomAll, Sub() view.ZoomAll())
        tools.Items.Add("Pan", My.Resources.MovePan, Sub() view.MouseMode = stepctl.GeomView.MouseModeValue.Pan)
        tools.Items.Add("Orbit", My.Resources.MoveOrbit, Sub() view.MouseMode = stepctl.GeomView.MouseModeValue.Rotate)
        tools.Items.Add("Pick Body", My.Resources.PickBody, Sub() view.MouseMode = stepctl.GeomView.MouseModeValue.PickSolid)
        tools.Items.Add("Pick Face", My.Resources.PickFace, Sub() view.MouseMode = stepctl.GeomView.MouseModeValue.PickFace)
        tools.Items.Add("Pick Edge", My.Resources.PickEdge, Sub() view.MouseMode = stepctl.GeomView.MouseModeValue.PickEdge)

        Dim bar As New StatusStrip
        bar.Items.Add(status)
        ' Docking takes the last added first: menu, tool bar and status bar, then the split fills.
        Controls.AddRange(New Control() {split, tools, menu, bar})
        MainMenuStrip = menu

        tree.Initialize(view)
        AddHandler view.PickShape, AddressOf Picked
        AddHandler view.PickFace, AddressOf Picked
        AddHandler view.PickEdge, AddressOf Picked
        ' Passing Nothing shows the default status text.
        DoStatus(Nothing)
        ' This runs after the 900x600 size is set, so a saved size below a quarter of that (225
        ' wide or 150 high) falls back to 900x600. The fixed name "Main" matches SaveFormLayout on
        ' closing.
        UserSettings.RestoreFormLayout(Me, "Main")
    End Sub

    Private Sub Main_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Only the first command-line argument is opened, and only once the window is shown.
        If My.Application.CommandLineArgs.Count > 0 Then OpenFile(My.Application.CommandLineArgs(0))
    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        UserSettings.SaveFormLayout(Me, "Main")
    End Sub

    Private Sub Open_Click(ByVal sender As Object, ByVal e As EventArgs)
        UserSettings.ConfigDialog(dlgOpen, UserSettings.FileType.stp)
        If dlgOpen.ShowDialog() = DialogResult.OK Then OpenFile(dlgOpen.FileName)
    End Sub

    Friend Sub OpenFile(ByVal fn As String)
        DoWaitCursor()
        ' On a failed read, the cursor is restored and the status reports the file. opts and the
        ' tree are left unchanged.
        If Not view.Open(fn) Then
            DoDefaultCursor()
            DoStatus("Could not read " & fn)
            Exit Sub
        End If
        opts.input_file = fn
        tree.Reload()
    End Sub

    ''' <summary>
    ''' All three pick events share this handler. It records the picked id and shows it with its
    ''' instance type, for example "Picked #42" followed by the type.
    ''' </summary>
    Private Sub Picked(ByVal eid As Long, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        opts.last_picked = eid
        DoStatus(String.Format("Picked #{0} {1}", eid, view.GetInstanceType(eid)))
    End Sub

    ''' <summary>
    ''' Nothing puts back the default text.
    ''' </summary>
    Public Shared Sub DoStatus(ByVal msg As String)
        ' Only Nothing falls back to the default text. An empty string clears the label.
        inst.status.Text = If(msg, My.Resources.DefaultStatus)
        ' Update repaints the status strip at once, so the message appears even while the UI
        ' thread stays busy.
        inst.status.Owner.Update()
    End Sub

    Public Shared Sub DoWaitCursor()
        inst.Cursor = Cursors.WaitCursor
    End Sub

    Public Shared Sub DoDefaultCursor()
        inst.Cursor = Cursors.Default
    End Sub
End Class
