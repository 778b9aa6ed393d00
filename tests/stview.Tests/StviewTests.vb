Imports System.IO
Imports stview

' On tests/Common/assembly.stp (its comment tells what it holds), opened through Main.
Public Class StviewTests
    Implements IDisposable

    Private ReadOnly m As New Main()

    Public Sub New()
        m.Show()
        m.OpenFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "assembly.stp"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m.Dispose()
    End Sub

    Private Function Node(ByVal ParamArray path As Integer()) As TreeNode
        Dim n As TreeNode = m.tree.treeVals.Nodes(path(0))
        For i As Integer = 1 To path.Length - 1
            n = n.Nodes(path(i))
        Next
        Return n
    End Function

    Private Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Private Function Grey(ByVal ParamArray path As Integer()) As Boolean
        Return Node(path).ForeColor <> m.tree.ForeColor
    End Function

    ' The tree job as Main joins ProjectTree and GeomView: the products with their parts and
    ' shapes, a shape placed for an occurrence, a loose shape with its note, then a file without
    ' products or shapes.
    <Fact>
    Public Sub OpenedFileShowsItsProductTree()
        Assert.Equal({"ASSY", "Shape #53: loose shape"}, Texts(m.tree.treeVals.Nodes))
        Assert.Equal({"BOLT", "NUT", "Shape #50: assembly shape"}, Texts(Node(0).Nodes))
        Assert.Equal({"Shape #51: bolt shape", "Shape #52: nut shape"}, Texts(Node(0, 2).Nodes))
        Assert.Contains("name: Bolt's head", Node(0, 0).ToolTipText)
        Assert.Contains("Attached to assembly relation #30", Node(0, 2, 0).ToolTipText)
        Assert.EndsWith("NOTE: Not part of a product shape", Node(1).ToolTipText)
        Assert.Equal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "assembly.stp"), m.opts.input_file)

        Dim fn As String = TestUtil.WriteFile(TestUtil.NewFolder(), "empty.stp", "ISO-10303-21;HEADER;ENDSEC;DATA;ENDSEC;END-ISO-10303-21;")
        m.OpenFile(fn)
        Assert.Equal({"<no products present>"}, Texts(m.tree.treeVals.Nodes))
    End Sub

    ' A used part is hidden through its occurrence: the product stays shown in the scene, while
    ' the part and its shape placed for that occurrence go grey.
    <Fact>
    Public Sub HidingAPartHidesItsOccurrenceOnly()
        m.tree.ToggleVisibility(Node(0, 0))
        Assert.False(m.view.IsVisible(30))
        Assert.True(m.view.IsVisible(12))
        Assert.True(Grey(0, 0) And Grey(0, 2, 0))
        Assert.False(Grey(0, 1) Or Grey(0, 2) Or Grey(0, 2, 1))
    End Sub

    ' Showing a node under hidden parents shows those parents, their shapes and the shapes placed
    ' for the same occurrence, and nothing else.
    <Fact>
    Public Sub ShowingANodeShowsItsParents()
        m.tree.ToggleVisibility(Node(0))
        m.tree.ToggleVisibility(Node(1))
        m.tree.ToggleVisibility(Node(0, 0, 0, 0))
        Assert.False(Grey(0) Or Grey(0, 0) Or Grey(0, 2) Or Grey(0, 2, 0) Or Grey(0, 2, 0, 0))
        Assert.True(Grey(0, 1) And Grey(0, 2, 1) And Grey(1))
    End Sub

    <Fact>
    Public Sub ShowOnlyHidesEverythingElse()
        m.tree.ShowOnlyNode(Node(0, 1))
        Assert.False(Grey(0, 1) Or Grey(0) Or Grey(0, 2) Or Grey(0, 2, 1))
        Assert.True(Grey(0, 0) And Grey(0, 2, 0) And Grey(1))
        Assert.False(m.view.IsVisible(53))
    End Sub
End Class
