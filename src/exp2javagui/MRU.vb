Imports Microsoft.Win32

Namespace MRU

    ''' <summary>
    ''' A list of recently used files kept in a per-user registry key (values File1, File2, ...,
    ''' most recent first) and shown as menu items that call ClickedHandler.
    ''' </summary>
    Public MustInherit Class MruStripMenu

        Public Delegate Sub ClickedHandler(ByVal number As Integer, ByVal filename As String)

        Protected files As New List(Of String)
        Protected clicked As ClickedHandler
        Protected registryKeyPath As String
        Protected maxEntries As Integer
        Private maxShortenLen As Integer = 0

        Protected Sub New(ByVal clickedHandler As ClickedHandler, ByVal registryKeyPath As String, ByVal maxEntries As Integer)
            Me.clicked = clickedHandler
            Me.registryKeyPath = registryKeyPath
            Me.maxEntries = maxEntries
            Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey(registryKeyPath)
            If k IsNot Nothing Then
                For i As Integer = 1 To maxEntries
                    Dim fn As String = TryCast(k.GetValue("File" & i), String)
                    If Not String.IsNullOrEmpty(fn) AndAlso Not files.Contains(fn) Then files.Add(fn)
                Next
                k.Close()
            End If
        End Sub

        ''' <summary>
        ''' Paths longer than this are shortened in the menu text (0: never).
        ''' </summary>
        Public Property MaxShortenPathLength() As Integer
            Get
                Return maxShortenLen
            End Get
            Set(ByVal value As Integer)
                maxShortenLen = value
                Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Puts filename first; an earlier entry for it is removed and the list keeps at most
        ''' maxEntries files.
        ''' </summary>
        Public Sub AddFile(ByVal filename As String)
            If String.IsNullOrEmpty(filename) Then Return
            Dim i As Integer = files.FindIndex(Function(f) String.Equals(f, filename, StringComparison.OrdinalIgnoreCase))
            If i >= 0 Then files.RemoveAt(i)
            files.Insert(0, filename)
            If files.Count > maxEntries Then files.RemoveRange(maxEntries, files.Count - maxEntries)
            Refresh()
        End Sub

        ''' <summary>
        ''' Moves entry number (1 for the first) to the top of the list.
        ''' </summary>
        Public Sub SetFirstFile(ByVal number As Integer)
            If number < 1 OrElse number > files.Count Then Return
            AddFile(files(number - 1))
        End Sub

        Public Sub SaveToRegistry()
            Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey(registryKeyPath)
            For i As Integer = 1 To maxEntries
                If i <= files.Count Then
                    k.SetValue("File" & i, files(i - 1))
                Else
                    k.DeleteValue("File" & i, False)
                End If
            Next
            k.Close()
        End Sub

        ''' <summary>
        ''' The menu text of a path: "C:\...\dir\file.exp" when it is longer than
        ''' MaxShortenPathLength, keeping the root and as many trailing folders as fit.
        ''' </summary>
        Protected Function ShortenPath(ByVal path As String) As String
            If maxShortenLen <= 0 OrElse path.Length <= maxShortenLen Then Return path
            Dim root As String = IO.Path.GetPathRoot(path)
            Dim tail As String = IO.Path.GetFileName(path)
            Dim dir As String = IO.Path.GetDirectoryName(path)
            Do While Not String.IsNullOrEmpty(dir) AndAlso dir.Length > root.Length
                Dim part As String = IO.Path.Combine(IO.Path.GetFileName(dir), tail)
                If root.Length + 4 + part.Length > maxShortenLen Then Exit Do
                tail = part
                dir = IO.Path.GetDirectoryName(dir)
            Loop
            Return root & "..." & IO.Path.DirectorySeparatorChar & tail
        End Function

        Protected Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As ToolStripItem = CType(sender, ToolStripItem)
            Dim number As Integer = CInt(item.Tag)
            clicked(number, files(number - 1))
        End Sub

        ''' <summary>
        ''' Shows the list in the menu again after it changed.
        ''' </summary>
        Protected MustOverride Sub Refresh()
    End Class

    ''' <summary>
    ''' Shows the recent files as items of the menu itself, in the place of a placeholder item
    ''' (which stays hidden).
    ''' </summary>
    Public Class MruStripMenuInline
        Inherits MruStripMenu

        Private menu As ToolStripMenuItem
        Private placeholder As ToolStripMenuItem
        Private items As New List(Of ToolStripMenuItem)

        Public Sub New(ByVal owningMenu As ToolStripMenuItem, ByVal placeholderItem As ToolStripMenuItem, ByVal clickedHandler As ClickedHandler, ByVal registryKeyPath As String, ByVal maxEntries As Integer)
            MyBase.New(clickedHandler, registryKeyPath, maxEntries)
            Me.menu = owningMenu
            Me.placeholder = placeholderItem
            Me.placeholder.Visible = False
            Refresh()
        End Sub

        Protected Overrides Sub Refresh()
            For Each it As ToolStripMenuItem In items
                menu.DropDownItems.Remove(it)
                it.Dispose()
            Next
            items.Clear()
            Dim pos As Integer = menu.DropDownItems.IndexOf(placeholder)
            For i As Integer = 1 To files.Count
                Dim it As New ToolStripMenuItem(String.Format("&{0} {1}", i, ShortenPath(files(i - 1))))
                it.Tag = i
                it.ToolTipText = files(i - 1)
                AddHandler it.Click, AddressOf OnClick
                menu.DropDownItems.Insert(pos + i, it)
                items.Add(it)
            Next
        End Sub
    End Class

End Namespace
