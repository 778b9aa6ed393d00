' Shows one large icon per external program and launches the chosen program when its icon is
' activated or when files are dropped on it. The constructor registers each program through
' AddExec into a list that is created on first use. BuildList then turns that list into an image
' list and list items whose Tag holds each program's record. Activation and drag-drop both read
' that Tag and pass it to RunExec, which starts the program and reports failures in a message box.
' The form layout is restored in the constructor and saved on closing, both under the key "Main".
Imports System.Drawing
Imports System.Collections.Generic
Imports System
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports Microsoft.VisualBasic

Public Class Main
  ''' <summary>
  ''' Opened by the Manuals button through the shell's default handler for the address.
  ''' </summary>
  Public docurl As String = "http://www.drabetro.example/support/stdev_docs/"

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    If Me.DesignMode Then
      ' In the designer the rest is skipped, so settings, resources and the list are not touched
      ' while the form is edited.
      Return
    End If

    'Use the title of the assembly for the window title
    Me.Text = My.Application.Info.Title

    'Restore the saved layout for this form from the application settings
    UserSettings.RestoreFormLayout(Me, "Main")

    'Add the GUI version of each command to the list (should be in PATH)
    AddExec("ST-Viewer", "stview", My.Resources.stview_32_8,
            "Geometry viewer for STEP CAD data")
    AddExec("STEP File Browser", "stepbrws", My.Resources.stepbrws_32_8,
            "Text viewer for data instances in STEP Part 21 files")
    AddExec("EXPRESS Compiler", "expfrontgui", My.Resources.expfront_32_8,
            "Parse, check, and generate C++ classes from EXPRESS information models")
    AddExec("EXPRESS to Java", "exp2javagui", My.Resources.exp2java_32_8,
            "Generate Java classes from EXPRESS information models")
    AddExec("EXPRESS to HTML", "exp2htmlgui", My.Resources.express2html_32_8,
            "Generate browsable web pages from EXPRESS information models")
    AddExec("AP203 Checker", "ap203checkgui", My.Resources.ap203check_32_8,
            "Conformance checking for STEP AP203 data files")
    AddExec("AP209 Checker", "ap209checkgui", My.Resources.ap209check_32_8,
            "Conformance checking for STEP AP209 data files")
    AddExec("AP214 Checker", "ap214checkgui", My.Resources.ap214check_32_8,
            "Conformance checking for STEP AP214 data files")
    AddExec("General AP Checker", "apconformgui", My.Resources.apconform_32_8,
            "EXPRESS interpreter-based checking for data files based on any schema")
    AddExec("EXPRESS-G Editor", "expgedit", My.Resources.expgedit_32_8,
            "Viewer and editor for EXPRESS-G diagrams")
    AddExec("EXPRESS to EXPRESS-G", "exp2expggui", My.Resources.exp2expg_32_8,
            "Generate EXPRESS-G diagrams from EXPRESS text")
    AddExec("EXPRESS-G Difference", "expgdiffgui", My.Resources.expgdiff_32_8,
            "Compare two diagrams and assign colors to added or removed definitions")
    AddExec("EXPRESS-G Update", "expgupdategui", My.Resources.expgupdate_32_8,
            "Update a diagram when EXPRESS definitions change, and preserve as much layout information as possible")
    AddExec("STEP File Cleaner", "stepcleangui", My.Resources.stepclean_32_8,
            "Compare instances in a STEP File and combine duplicates")
    AddExec("DXF/STEP Converter", "dxfcvtgui", My.Resources.dxfcvt_32_8,
            "Convert DXF files to/from an EXPRESS-defined form for easier use with ST-Developer programs")
    ' Reuses the DXF image, but images are keyed by executable name, so this entry still gets its
    ' own image list key.
    AddExec("IGES/STEP Converter", "igescvtgui", My.Resources.dxfcvt_32_8,
            "Convert IGES files to/from an EXPRESS-defined form for easier use with ST-Developer programs")

    'After all executables have been registered, create the list
    BuildList()
  End Sub

  Private Sub Main_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' AllowDrop must be on for the list to raise DragOver and DragDrop; those handlers are
    ' attached here rather than with Handles.
    Me.tools.AllowDrop = True
    AddHandler Me.tools.DragDrop, AddressOf Me.File_DragDrop
    AddHandler Me.tools.DragOver, AddressOf Me.File_DragOver
  End Sub

  Private Sub Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    If Me.DesignMode Then
      Return
    End If
    ' Uses the same key as the restore in the constructor, so the next run picks up this layout.
    UserSettings.SaveFormLayout(Me, "Main")
  End Sub

  ''' <summary>
  ''' Record for one launchable program; ExecFile is the executable name without ".exe" and also
  ''' serves as the image key.
  ''' </summary>
  Private Class ExecInfo
    Public ExecName As String
    Public ExecFile As String
    Public ExecImage As Image
    Public Desc As String
  End Class

  ''' <summary>
  ''' Appends a record to ExecList and returns it; with no tip, Desc stays Nothing and the item gets
  ''' no tooltip.
  ''' </summary>
  Private Function AddExec(exec As String, fn As String, img As Image, Optional tip As String = Nothing) As ExecInfo
    Dim ei As New ExecInfo
    ei.ExecName = exec
    ei.ExecFile = fn
    ei.ExecImage = img
    ei.Desc = tip
    ' ExecList has no initializer, so the first AddExec call creates it.
    If (ExecList Is Nothing) Then
      ExecList = New List(Of ExecInfo)
    End If
    ExecList.Add(ei)
    Return ei
  End Function

  Private ExecList As List(Of ExecInfo)

  Enum RunStateEnum
    Idle
    Stopping
    Running
  End Enum

  Private Sub BuildList()
    Dim ei As ExecInfo
    Dim it As ListViewItem
    ' Returns when nothing was ever registered, before ExecList(0) is read below.
    If Me.ExecList Is Nothing Then
      Return
    End If
    Dim il As New ImageList

    'Add images
    il.ColorDepth = ColorDepth.Depth24Bit
    ' Every icon uses the size of the first registered image; the image list scales other images
    ' to that size.
    il.ImageSize = Me.ExecList(0).ExecImage.Size

    For Each ei In Me.ExecList
      ' The key lets Items.Add below pick each item's icon by executable name.
      il.Images.Add(ei.ExecFile, ei.ExecImage)
    Next
    Me.tools.LargeImageList = il

    'Add list items
    Me.tools.View = View.LargeIcon
    Me.tools.ShowItemToolTips = True
    For Each ei In ExecList
      it = Me.tools.Items.Add(ei.ExecName, ei.ExecFile)
      ' The Tag carries the record that RunItem and File_DragDrop hand to RunExec.
      it.Tag = ei
      If Not String.IsNullOrEmpty(ei.Desc) Then
        it.ToolTipText = ei.Desc
      End If
    Next
  End Sub

  Private Sub About_Click(sender As Object, e As EventArgs) Handles btnAbout.Click
    Dim dlg As New DlgAbout
    ' ShowDialog is modal, so Dispose runs only after the dialog closes.
    dlg.ShowDialog(Me.FindForm())
    dlg.Dispose()
  End Sub

  Private Sub Manuals_Click(sender As Object, e As EventArgs) Handles btnManuals.Click
    Process.Start(docurl)
  End Sub

  Private Sub RunItem(sender As Object, e As EventArgs) Handles tools.ItemActivate
    If tools.FocusedItem Is Nothing Then
      Return
    End If
    ' Tag is an Object and is converted implicitly to ExecInfo; afterward no item stays selected
    ' or focused.
    RunExec(tools.FocusedItem.Tag)
    tools.FocusedItem.Selected = False
    tools.FocusedItem.Focused = False
    tools.FocusedItem = Nothing
  End Sub

  ''' <summary>
  ''' Starts "&lt;ExecFile&gt;.exe", so the program must be found on the search path or in the
  ''' application directory.
  ''' </summary>
  Private Sub RunExec(ei As ExecInfo, Optional args() As String = Nothing)
    Try
      If args Is Nothing Then
        Process.Start(ei.ExecFile & ".exe")
      Else
        Dim cl As String
        ' Each argument is wrapped in double quotes and joined by spaces; for example, {a.stp, b
        ' c.stp} becomes "a.stp" "b c.stp", which keeps paths with spaces together.
        cl = """" & String.Join(""" """, args) & """"
        Process.Start(ei.ExecFile & ".exe", cl)
      End If
    Catch ex As ComponentModel.Win32Exception
      Dim msg As String
      msg = "Could not start the " & ei.ExecName & " program.  "
      msg += "Check your search path or move the program to the same directory as this application."
      MsgBox(msg, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Program Not Found")
    Catch ex As IO.FileNotFoundException
      Dim msg As String
      msg = "Could not start the " & ei.ExecName & " program.  "
      msg += "May be caused by quotes in your search path.  "
      msg += "Check your path or move the program to the same directory as this application."
      MsgBox(msg, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Program Not Found")
    Catch ex As Exception
      MsgBox("Could not start the " & ei.ExecName & " program.  " & Environment.NewLine & ex.ToString(),
             MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Could Not Launch")
    End Try
  End Sub

  ''' <summary>
  ''' Allows a file drop only while the pointer is over an icon; other data formats leave Effect
  ''' unchanged.
  ''' </summary>
  Private Sub File_DragOver(sender As System.Object,
                            e As System.Windows.Forms.DragEventArgs)
    'Check for the types of data.
    If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
      ' Drag coordinates are in screen units, so they are converted to the list's client
      ' coordinates before hit-testing.
      Dim screen_pt As New Point(e.X, e.Y)
      Dim client_pt As Point = Me.tools.PointToClient(screen_pt)
      Dim item As ListViewItem = Me.tools.GetItemAt(client_pt.X, client_pt.Y)
      If item IsNot Nothing Then
        e.Effect = DragDropEffects.All
      Else
        e.Effect = DragDropEffects.None
      End If
    End If
  End Sub

  Private Sub File_DragDrop(sender As System.Object,
                            e As System.Windows.Forms.DragEventArgs)
    'Check for the types of data.
    If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
      Dim inputfiles As String()
      Dim screen_pt As New Point(e.X, e.Y)
      Dim client_pt As Point = Me.tools.PointToClient(screen_pt)
      Dim item As ListViewItem = Me.tools.GetItemAt(client_pt.X, client_pt.Y)
      ' The dropped file paths become the program's arguments, one quoted argument per file.
      inputfiles = e.Data.GetData(DataFormats.FileDrop)
      ' A drop on empty space launches nothing.
      If item Is Nothing Then
        Return
      End If
      RunExec(item.Tag, inputfiles)
    End If
  End Sub

End Class
