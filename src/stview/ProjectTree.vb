''' <summary>
''' Builds a Windows Forms tree of the products and shapes exposed by a stepctl.GeomView, and lets
''' the user show, hide, colour or make transparent the instances behind each node. Reload walks
''' product roots, then shape roots, recursing through product and shape relations; every node
''' carries a StpEntity in its Tag that holds the entity ids and whether the view treats each id as
''' scene graph. Visibility changes go to the view first; RefreshVisibility then reads it back into
''' each StpEntity.hidden, and RefreshFonts greys hidden nodes. A right-click stores the node in
''' ContextNode, and the popup menu handlers act on that node.
''' </summary>
Public Class ProjectTree

    ''' <summary>
    ''' Per-node record of the view ids behind a tree node: product definition, shape, shape
    ''' relation and product relation, each with a flag for whether the view reports it as scene
    ''' graph. An id of 0 means that role is absent.
    ''' </summary>
    Private Class StpEntity

        Public cv As stepctl.GeomView
        ''' <summary>
        ''' Cached visibility state used for greying and toggling; False for a fresh entity, so new
        ''' nodes start out drawn as visible.
        ''' </summary>
        Public hidden As Boolean
        Public pdef_id As Long
        Public pdef_sg As Boolean
        Public shape_id As Long
        Public shape_sg As Boolean
        Public shrel_id As Long
        Public shrel_sg As Boolean
        Public pdrel_id As Long
        Public pdrel_sg As Boolean

        ''' <summary>
        ''' The ids must be set before this is called, because only nonzero ids are queried; a zero
        ''' id leaves its flag False, so later visibility, colour and transparency calls skip that
        ''' id.
        ''' </summary>
        Public Sub Initialize(ByVal ctl As stepctl.GeomView)
            cv = ctl
            If pdrel_id <> 0 Then
                pdrel_sg = cv.IsSceneGraph(pdrel_id)
            End If
            If shrel_id <> 0 Then
                shrel_sg = cv.IsSceneGraph(shrel_id)
            End If
            If pdef_id <> 0 Then
                pdef_sg = cv.IsSceneGraph(pdef_id)
            End If
            If shape_id <> 0 Then
                shape_sg = cv.IsSceneGraph(shape_id)
            End If
        End Sub

    End Class

    Private ctlView As stepctl.GeomView

    Private bUpdating As Boolean

    Private ContextNode As TreeNode
    Private NeedsReload As Boolean

    Private DisabledColor As Color = SystemColors.GrayText
    ''' <summary>
    ''' Every shape node inserted by TreeInsertShape at any depth, so ShowParents can scan shapes
    ''' without walking the tree; Reload clears it.
    ''' </summary>
    Private AllShapes As List(Of TreeNode)

    ' #####################################################################################

    Public Sub Initialize(ByRef gv As stepctl.GeomView)
        ctlView = gv
        bUpdating = False
        treeVals.ShowNodeToolTips = True
        treeVals.ShowRootLines = True
        treeVals.ShowPlusMinus = True

        NeedsReload = False
        AllShapes = New List(Of TreeNode)

        DisabledColor = UserSettings.GetInactiveTextColor(ForeColor, BackColor)

    End Sub

    Public Sub Reload()
        ' A hidden control does no work and only records that a reload is pending.
        If Not Visible Then
            NeedsReload = True
            Exit Sub
        End If

        ' Any error jumps to Cleanup, so EndUpdate, the font refresh, clearing bUpdating and
        ' restoring the cursor still run, and the error text is then put in the status line.
        On Error GoTo Cleanup

        Main.DoWaitCursor()
        Main.DoStatus("Refreshing product tree ...")

        NeedsReload = False

        bUpdating = True
        AllShapes.Clear()
        treeVals.BeginUpdate()
        treeVals.Nodes.Clear()

        If (ctlView Is Nothing) Then
            GoTo Cleanup
        End If

        Dim ids As List(Of Long)
        Dim id As Long
        Dim shape_id As Long

        ' Product roots are inserted before shape roots, so top-level shapes follow all products;
        ' those shapes get a tooltip note because they are inserted with no owner.
        ids = ctlView.GetProductRoots()
        For Each id In ids
            TreeInsertProduct(id, 0)
        Next
        ids = ctlView.GetShapeRoots()
        For Each shape_id In ids
            TreeInsertShape(shape_id, 0)
        Next
Cleanup:
        ' Covers both an empty model and a missing view; the placeholder node has no Tag, so every
        ' Tag-based helper treats it as a plain visible node.
        If treeVals.Nodes.Count = 0 Then
            treeVals.Nodes.Add("<no products present>")
        End If
        treeVals.EndUpdate()
        RefreshFonts()
        bUpdating = False

        Main.DoDefaultCursor()
        ' An error that cut the reload short is reported instead of clearing the status.
        Main.DoStatus(If(Err.Number = 0, Nothing, "Could not refresh the product tree: " & Err.Description))
    End Sub

    Public Sub RefreshVisibility()
        Dim n As TreeNode
        For Each n In treeVals.Nodes
            RefreshVisibility(n, False)
        Next
    End Sub

    ''' <summary>
    ''' Once a node is found hidden, hide stays True for the whole subtree, so descendants are
    ''' marked hidden without querying the view. For example, if a product is hidden in the view,
    ''' all shapes under it are greyed even if their own instances are visible.
    ''' </summary>
    Private Sub RefreshVisibility(ByVal n As TreeNode, ByVal hide As Boolean)
        If Not hide Then hide = Not IsSGVisible(n)
        Dim stp As StpEntity = CType(n.Tag, StpEntity)
        If stp IsNot Nothing Then stp.hidden = hide
        Dim child As TreeNode
        For Each child In n.Nodes
            RefreshVisibility(child, hide)
        Next
    End Sub

    Public Sub RefreshFonts()
        Dim n As TreeNode
        For Each n In treeVals.Nodes
            RefreshFonts(n, False)
        Next

    End Sub

    Private Sub RefreshFonts(ByVal n As TreeNode, ByVal hide As Boolean)
        Dim stp As StpEntity = CType(n.Tag, StpEntity)
        If stp IsNot Nothing Then

            ' Only nodes with a StpEntity are recoloured; the placeholder keeps its default look.
            n.ForeColor = CType(IIf(stp.hidden, DisabledColor, Me.ForeColor), Global.System.Drawing.Color)
            n.NodeFont = Me.Font
        End If

        Dim child As TreeNode
        For Each child In n.Nodes
            RefreshFonts(child, hide)
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for id 0, so a relation whose child product resolves to 0 adds no node. For
    ''' pdef_id 42 the key is "#42", and the label falls back to "Product #42" when the view gives
    ''' no identifier.
    ''' </summary>
    Private Function TreeInsertProduct(ByVal pdef_id As Long, ByVal rel_id As Long, Optional ByVal owner As TreeNode = Nothing) As TreeNode
        Dim ids As List(Of Long)
        Dim tn As TreeNode
        Dim stp As StpEntity
        Dim nodes As TreeNodeCollection = treeVals.Nodes
        Dim key As String
        Dim label As String

        If pdef_id = 0 Then Return Nothing
        If owner IsNot Nothing Then nodes = owner.Nodes

        key = String.Format("#{0:D}", pdef_id)
        label = ctlView.GetProductIdentifier(pdef_id)
        If String.IsNullOrEmpty(label) Then
            label = String.Format("Product #{0:D}", pdef_id)
        End If

        stp = New StpEntity
        stp.pdef_id = pdef_id
        stp.pdrel_id = rel_id
        stp.Initialize(ctlView)

        tn = nodes.Add(key, label)
        tn.Tag = stp
        tn.ToolTipText = GetProductAsText(stp)

        ids = ctlView.GetProductRels(pdef_id)
        Dim id As Long
        For Each id In ids
            ' Child products carry the relation id that reached them, which feeds SetVisible and
            ' ShowParents; the product's own shapes follow with relation 0.
            TreeInsertProduct(ctlView.GetRelChildProduct(id), id, tn)
        Next

        ids = ctlView.GetProductShapes(pdef_id)
        Dim shp_id As Long
        For Each shp_id In ids
            TreeInsertShape(shp_id, 0, tn)
        Next

        Return tn
    End Function

    Private Function TreeInsertShape(ByVal shape_id As Long, ByVal rel_id As Long, Optional ByVal owner As TreeNode = Nothing) As TreeNode
        Dim ids As List(Of Long)
        Dim tn As TreeNode
        Dim stp As StpEntity

        Dim nodes As TreeNodeCollection = treeVals.Nodes
        If shape_id = 0 Then Return Nothing
        If owner IsNot Nothing Then nodes = owner.Nodes

        Dim key As String = String.Format("#{0:D}", shape_id)
        Dim desc As String = String.Format("Shape #{0:D}", shape_id)
        ' A blank or whitespace-only name is ignored, so shape 17 named "bracket" shows "Shape
        ' #17: bracket" and an unnamed one shows "Shape #17".
        Dim inst_name As String = ctlView.GetInstanceNameAtt(shape_id)
        If Not String.IsNullOrEmpty(inst_name) AndAlso Not String.IsNullOrEmpty(inst_name.Trim) Then
            desc &= ": " & inst_name
        End If
        stp = New StpEntity
        stp.shape_id = shape_id
        stp.shrel_id = rel_id
        ' The product relation is looked up from the shape relation, including when rel_id is 0,
        ' and ShowParents later compares it with the pdrel_id of product ancestors.
        stp.pdrel_id = ctlView.GetProductRelFromShapeRel(rel_id)
        stp.Initialize(ctlView)
        tn = nodes.Add(key, desc)
        tn.Tag = stp
        tn.ToolTipText = GetShapeAsText(stp)
        If owner Is Nothing Then
            ' Appended after the trailing line break from GetShapeAsText, so the note forms its
            ' own last line.
            tn.ToolTipText &= "NOTE: Not part of a product shape"
        End If

        AllShapes.Add(tn)

        ids = ctlView.GetShapeRels(shape_id)
        Dim id As Long
        For Each id In ids
            TreeInsertShape(ctlView.GetRelChildShape(id), id, tn)
        Next

        Return tn
    End Function

    ''' <summary>
    ''' Tooltip lines: the shape relation if any, then the shape, each as "#id type", then the
    ''' product relation it is attached to when one was found.
    ''' </summary>
    Private Function GetShapeAsText(ByVal stp As StpEntity) As String
        Dim str As New System.Text.StringBuilder
        If (stp.shrel_id <> 0) Then
            str.AppendFormat("#{0:d} {1}", stp.shrel_id, ctlView.GetInstanceType(stp.shrel_id))
            str.AppendLine()
        End If
        str.AppendFormat("#{0:d} {1}", stp.shape_id, ctlView.GetInstanceType(stp.shape_id))
        str.AppendLine()
        If (stp.pdrel_id <> 0) Then
            str.AppendFormat("Attached to assembly relation #{0:d}", stp.pdrel_id)
            str.AppendLine()
        End If
        Return str.ToString
    End Function

    ''' <summary>
    ''' Builds three blocks, for the product definition, its formation and its base, each headed by
    ''' "#id type" with non-blank attributes indented under it; the relation that reached this
    ''' product comes first when nonzero.
    ''' </summary>
    Private Function GetProductAsText(ByVal stp As StpEntity) As String
        Dim st_id As String
        Dim pdf_id As Long
        Dim base_id As Long
        base_id = ctlView.GetProductBaseID(stp.pdef_id)
        pdf_id = ctlView.GetProductFormationID(stp.pdef_id)
        Dim str As New System.Text.StringBuilder
        If (stp.pdrel_id <> 0) Then
            str.AppendFormat("#{0:d} {1}", stp.pdrel_id, ctlView.GetInstanceType(stp.pdrel_id))
            str.AppendLine()
        End If
        str.AppendFormat("#{0:d} {1}", stp.pdef_id, ctlView.GetInstanceType(stp.pdef_id))
        str.AppendLine()
        st_id = ctlView.GetInstanceIdAtt(stp.pdef_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   id: {0}", st_id)
            str.AppendLine()
        End If
        st_id = ctlView.GetInstanceDescAtt(stp.pdef_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   desc: {0}", st_id)
            str.AppendLine()
        End If

        str.AppendFormat("#{0:d} {1}", pdf_id, ctlView.GetInstanceType(pdf_id))
        str.AppendLine()
        st_id = ctlView.GetInstanceIdAtt(pdf_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   id: {0}", st_id)
            str.AppendLine()
        End If
        st_id = ctlView.GetInstanceDescAtt(pdf_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   desc: {0}", st_id)
            str.AppendLine()
        End If

        str.AppendFormat("#{0:d} {1}", base_id, ctlView.GetInstanceType(base_id))
        str.AppendLine()
        st_id = ctlView.GetInstanceIdAtt(base_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   id: {0}", st_id)
            str.AppendLine()
        End If
        st_id = ctlView.GetInstanceNameAtt(base_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   name: {0}", st_id)
            str.AppendLine()
        End If
        st_id = ctlView.GetInstanceDescAtt(base_id)
        If (st_id IsNot Nothing AndAlso Not String.IsNullOrEmpty(st_id.Trim)) Then
            str.AppendFormat("   desc: {0}", st_id)
            str.AppendLine()
        End If

        Return str.ToString
    End Function

    ''' <summary>
    ''' Direction comes from the cached hidden flag, not the view: a hidden node and its whole
    ''' subtree are shown and its ancestors revealed, while a visible one is hidden with its subtree
    ''' only.
    ''' </summary>
    Public Sub ToggleVisibility(ByVal n As TreeNode)
        Dim yn As Boolean
        yn = Not IsVisible(n)
        SetVisibleAllChildren(n, yn)
        If yn Then
            ShowParents(n)
        End If
        RefreshVisibility()
        RefreshFonts()

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' After everything is hidden, a node with a StpEntity reads as hidden, so the toggle shows it,
    ''' its subtree and its ancestors.
    ''' </summary>
    Public Sub ShowOnlyNode(ByVal n As TreeNode)
        Dim child As TreeNode
        For Each child In treeVals.Nodes
            SetVisibleAllChildren(child, False)
        Next
        ToggleVisibility(n)
        RefreshVisibility()
        RefreshFonts()
        Me.Refresh()
    End Sub

    Private Sub TreeClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeVals.NodeMouseClick
        ' ModifierKeys must equal the key exactly, so Ctrl+Shift or Ctrl+Alt clicks fall through
        ' to the other branches.
        If ((Control.ModifierKeys = Keys.Control) And (e.Button = MouseButtons.Left)) Then
            ToggleVisibility(e.Node)
        ElseIf ((Control.ModifierKeys = Keys.Alt) And (e.Button = MouseButtons.Left)) Then
            ShowOnlyNode(e.Node)
        ElseIf (e.Button = MouseButtons.Right) Then
            ' The node under the pointer is stored for the popup handlers; clicking empty space
            ' shows no menu.
            ContextNode = treeVals.GetNodeAt(e.Location)
            If ContextNode Is Nothing Then Exit Sub
            pop_menu.Show(Me, e.Location)
        End If

    End Sub

    Private Sub pop_toggle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_toggle.Click
        ToggleVisibility(ContextNode)

    End Sub

    Private Sub ShowOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_showonly.Click
        ShowOnlyNode(ContextNode)
    End Sub

    Private Sub ShowAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_showall.Click
        ' The view is reset first, then the hidden flags are re-read from it so the greying
        ' matches.
        ctlView.VisibleAll()
        RefreshVisibility()
        RefreshFonts()
    End Sub

    Private Sub ColorObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_change_color.Click
        Dim dlg As New ColorDialog
        If (dlg.ShowDialog <> DialogResult.OK) Then Exit Sub
        ' ToArgb packs alpha and RGB into one Integer, which is passed to the view for every
        ' scene-graph shape in the subtree.
        SetColorNode(ContextNode, dlg.Color.ToArgb)
    End Sub

    Private Sub DefaultColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_reset_color.Click
        SetColorDefaultNode(ContextNode)
    End Sub

    Private Sub MakeTransparent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_make_transparent.Click
        SetTransparentNode(ContextNode)
    End Sub

    Private Sub ClearTransparent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_reset_transparent.Click
        SetTransparentDefaultNode(ContextNode)
    End Sub

    Public Function IsVisible(ByVal n As TreeNode) As Boolean
        Dim stp As StpEntity = CType(n.Tag, StpEntity)
        If (stp Is Nothing) Then Return True
        Return Not stp.hidden
    End Function

    Public Function IsSGVisible(ByVal n As TreeNode) As Boolean
        Dim stp As StpEntity = CType(n.Tag, StpEntity)
        If (stp Is Nothing) Then Return True
        ' When no id is in the scene graph the view cannot be asked, so the cached flag is the
        ' answer. Otherwise every scene-graph id must be visible: a visible shape under a hidden
        ' product relation reads as hidden.
        If Not (stp.pdrel_sg Or stp.shrel_sg Or stp.pdef_sg Or stp.shape_sg) Then Return Not stp.hidden

        Dim v As Boolean = True
        If stp.pdrel_sg Then
            v = v And stp.cv.IsVisible(stp.pdrel_id)
        End If
        If stp.shrel_sg Then
            v = v And stp.cv.IsVisible(stp.shrel_id)
        End If
        If stp.pdef_sg Then
            v = v And stp.cv.IsVisible(stp.pdef_id)
        End If
        If stp.shape_sg Then
            v = v And stp.cv.IsVisible(stp.shape_id)
        End If

        Return v
    End Function

    Public Sub SetVisible(ByVal n As TreeNode, ByVal yn As Boolean)
        Dim stp As StpEntity = CType(n.Tag, StpEntity)
        If (stp Is Nothing) Then Exit Sub

        ' Relation instances are always set to the requested state.
        If (stp.pdrel_sg) Then
            stp.cv.VisibleInstance(stp.pdrel_id, yn)
        End If
        If (stp.shrel_sg) Then
            stp.cv.VisibleInstance(stp.shrel_id, yn)
        End If

        ' The definition ids change when showing, or when neither relation is in the scene graph.
        ' For example, with pdrel_sg True, hiding sets only the product relation invisible and
        ' leaves the product definition's own visibility as it was.
        If (yn Or Not (stp.pdrel_sg Or stp.shrel_sg)) Then
            ' Only touch components if scene graph visibility is enabled, or the node IS visible
            If stp.pdef_sg Then
                stp.cv.VisibleInstance(stp.pdef_id, yn)
            End If
            If stp.shape_sg Then
                stp.cv.VisibleInstance(stp.shape_id, yn)
            End If
        End If

        ' The cached flag always follows the request, even when no view id was touched.
        stp.hidden = Not yn
    End Sub

    Public Sub SetVisibleAllChildren(ByVal n As TreeNode, ByVal yn As Boolean)
        Dim child As TreeNode
        SetVisible(n, yn)
        For Each child In n.Nodes
            SetVisibleAllChildren(child, yn)
        Next
    End Sub

    ''' <summary>
    ''' Recurses over the whole subtree but colours only shape nodes whose shape id is scene graph;
    ''' product nodes only pass the call down.
    ''' </summary>
    Public Sub SetColorNode(ByVal n As TreeNode, ByVal rgb As Integer)
        Dim child As TreeNode
        If IsNodeShape(n) Then
            Dim stp As StpEntity = CType(n.Tag, StpEntity)
            If stp.shape_sg Then stp.cv.ColorInstance(stp.shape_id, rgb)
        End If
        For Each child In n.Nodes
            SetColorNode(child, rgb)
        Next
    End Sub

    Public Sub SetColorDefaultNode(ByVal n As TreeNode)
        Dim child As TreeNode
        If IsNodeShape(n) Then
            Dim stp As StpEntity = CType(n.Tag, StpEntity)
            ' Reverts colour on each scene-graph shape in the subtree; the same walk is used for
            ' transparency below.
            If stp.shape_sg Then stp.cv.ColorDefault(stp.shape_id, False)
        End If
        For Each child In n.Nodes
            SetColorDefaultNode(child)
        Next
    End Sub

    Public Sub SetTransparentNode(ByVal n As TreeNode)
        Dim child As TreeNode
        If IsNodeShape(n) Then
            Dim stp As StpEntity = CType(n.Tag, StpEntity)
            If stp.shape_sg Then stp.cv.TransparentInstance(stp.shape_id, True)
        End If
        For Each child In n.Nodes
            SetTransparentNode(child)
        Next
    End Sub

    Public Sub SetTransparentDefaultNode(ByVal n As TreeNode)
        Dim child As TreeNode
        If IsNodeShape(n) Then
            Dim stp As StpEntity = CType(n.Tag, StpEntity)
            If stp.shape_sg Then stp.cv.TransparentDefault(stp.shape_id, False)
        End If
        For Each child In n.Nodes
            SetTransparentDefaultNode(child)
        Next
    End Sub

    ''' <summary>
    ''' Makes the specified tree node, its parents and the shapes attached to those parents visible
    ''' </summary>
    Public Sub ShowParents(ByVal start_node As TreeNode)
        ' Walks up to the root, making each node visible and collecting product ancestors,
        ' starting with the clicked node if it is a product.
        Dim node As TreeNode = start_node
        Dim parents As New List(Of TreeNode)
        While (node IsNot Nothing)
            If IsNodeProduct(node) Then parents.Add(node)
            SetVisible(node, True)
            node = node.Parent
        End While

        Dim sibling As TreeNode
        Dim parent As TreeNode
        For Each parent In parents
            ' Direct shape children of each product ancestor are shown too, so the way down to the
            ' clicked node has its geometry visible.
            For Each sibling In parent.Nodes
                If (IsNodeShape(sibling)) Then
                    SetVisible(sibling, True)
                End If
            Next
        Next

        ' Also shows shapes elsewhere in the tree attached to the same product relation as one of
        ' the ancestors. Shapes with pdrel_id 0 are skipped, so root products, whose pdrel_id is
        ' 0, never match through this step.
        For Each node In AllShapes
            Dim stp As StpEntity = CType(node.Tag, StpEntity)
            If (stp.pdrel_id <> 0) Then
                For Each parent In parents
                    Dim stp2 As StpEntity = CType(parent.Tag, StpEntity)
                    If (stp2.pdrel_id = stp.pdrel_id) Then
                        SetVisible(node, True)
                        Exit For
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' A node is a shape node when its entity has a nonzero shape id; the placeholder and product
    ''' nodes return False.
    ''' </summary>
    Public Function IsNodeShape(ByVal n As TreeNode) As Boolean
        Dim stp As StpEntity = CType(n.Tag, StpEntity)

        If (stp Is Nothing) OrElse (stp.shape_id = 0) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' True only for nodes built by TreeInsertProduct, the only place pdef_id is set.
    ''' </summary>
    Public Function IsNodeProduct(ByVal n As TreeNode) As Boolean
        Dim stp As StpEntity = CType(n.Tag, StpEntity)

        If (stp Is Nothing) OrElse (stp.pdef_id = 0) Then
            Return False
        End If
        Return True
    End Function


End Class
