' Shows an XmlDocument as an editable tree and keeps the two in step. Each tree node stands for an
' element that has a node matched by XPathFilter, and that node's Value is the label.
' buildXPathQuery turns a tree node's chain of indices into a path from the document element, so
' every edit, delete, insert or move works on the tree and then locates the XML element by that
' path. MouseDown chooses the drag mode: a left-button drag reparents the node under the drop
' target, and a right-button drag reorders siblings live while the pointer moves. XPathFilter must
' be set before Load.
Imports System.Xml

Public Class CalnoRixTreeView
    Inherits TreeView

    ''' <summary>
    ''' Node being dragged or acted on; MouseDown and Load set it, and a drop clears it.
    ''' </summary>
    Private drag_node As TreeNode = Nothing
    ''' <summary>
    ''' Node the pointer was last over during a drag, so that DragOver acts only once for each new
    ''' target.
    ''' </summary>
    Private last_drop_node As TreeNode = Nothing
    ''' <summary>
    ''' Path of the source element, captured at MouseDown and again after each right-drag move, so
    ''' it always names the element's current position.
    ''' </summary>
    Private xpath_remove_query As String = ""
    Private xml_document As XmlDocument = Nothing
    Private right_mouse_drag As Boolean = False
    ''' <summary>
    ''' While True, BeforeLabelEdit cancels any label edit; MouseDown, InsertNode and EditNode set
    ''' it.
    ''' </summary>
    Private suppress_label_edit As Boolean = False
    ''' <summary>
    ''' XPath evaluated against each element to find its label node, and also placed in every step
    ''' that buildXPathQuery builds, so elements without a match are neither shown nor counted.
    ''' </summary>
    Private xpath_filter As String = ""
    ''' <summary>
    ''' Template for Ctrl+N inserts; it is cloned again on each insert, so inserted elements never
    ''' share a node with it.
    ''' </summary>
    Private new_node As XmlNode = Nothing
    Private image_list As ImageList = Nothing
    Private drag_drop_active As Boolean = False
    Private enable_edit_node As Boolean = True
    Private enable_delete_node As Boolean = True
    Private enable_insert_node As Boolean = True

    ''' <summary>
    ''' Values go straight into ImageIndex and SelectedImageIndex, so they are positions in the
    ''' TreeView's image list and must keep this order.
    ''' </summary>
    Private Enum TypeIcon As Integer
        Menu = 0
        Warehousing = 1
        PickupOrder = 2
        WarehouseReceipt = 3
        CargoRelease = 4
        TradeDeclaration = 5
        DecInwardIPT = 6
        DecInwardIPTDeclaration = 7
        DecInwardIPTUpdate = 8
        DecInwardIPTPermit = 9
        DecInwardIPTUpdatePermit = 10
        DecInwardINP = 11
        DecInwardINPDeclaration = 12
        DecInwardINPUpdate = 13
        DecInwardINPPermit = 14
        DecInwardINPUpdatePermit = 15
        DecOutward = 16
        DecOutwardDeclaration = 17
        DecOutwardUpdate = 18
        DecOutwardPermit = 19
        DecOutwardUpdatePermit = 20
        DecTranshipment = 21
        DecTranshipmentDeclaration = 22
        DecTranshipmentUpdate = 23
        DecTranshipmentPermit = 24
        DecTranshipmentUpdatePermit = 25
        DecCertificate = 26
        DecCertificateDeclaration = 27
        DecCertificateApproval = 28
        Shipment = 29
        Manifest = 30
        Inward = 31
        Outward = 32
        BillOfLading = 33
    End Enum

    ''' <summary>
    ''' Resolves the selected tree node to its XML element by way of buildXPathQuery; returns
    ''' Nothing when no node is selected.
    ''' </summary>
    Public ReadOnly Property XmlDropTarget() As XmlNode
        Get
            If Me.SelectedNode Is Nothing Then
                Return Nothing
            Else
                Return Me.xml_document.DocumentElement.SelectSingleNode(buildXPathQuery(Me.SelectedNode))
            End If
        End Get
    End Property

    Public ReadOnly Property ActiveXmlDocument() As XmlDocument
        Get
            Return Me.xml_document
        End Get
    End Property

    Public Property MyImageList() As ImageList
        Get
            Return Me.image_list
        End Get
        Set(ByVal value As ImageList)
            Me.image_list = value
        End Set
    End Property

    Public ReadOnly Property DragDropActive() As Boolean
        Get
            Return drag_drop_active
        End Get
    End Property

    Public Property EnableEditNode() As Boolean
        Get
            Return enable_edit_node
        End Get
        Set(ByVal value As Boolean)
            enable_edit_node = value
        End Set
    End Property

    Public Property EnableInsertNode() As Boolean
        Get
            Return enable_insert_node
        End Get
        Set(ByVal value As Boolean)
            enable_insert_node = value
        End Set
    End Property

    Public Property EnableDeleteNode() As Boolean
        Get
            Return enable_delete_node
        End Get
        Set(ByVal value As Boolean)
            enable_delete_node = value
        End Set
    End Property


    Public Property XPathFilter() As String
        Get
            Return xpath_filter
        End Get
        Set(ByVal value As String)
            xpath_filter = value
        End Set
    End Property

    Public Property XmlInsertionNode() As XmlNode
        Get
            Return new_node
        End Get
        Set(ByVal value As XmlNode)
            ' Nothing is ignored and the previous template is kept; any other node is stored as a
            ' clone, so later changes to the caller's node do not reach inserts.
            If Not value Is Nothing Then
                new_node = value.Clone()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the whole tree from the document element's children; the document element itself
    ''' gets no tree node. It then selects the first top-level node and primes drag_node and its
    ''' path, so key commands have a target before any click.
    ''' </summary>
    Public Sub Load(ByVal document As XmlDocument)
        Me.xml_document = document
        Nodes.Clear()
        Me.populateTreeControl(document.DocumentElement, Me.Nodes)
        If Me.Nodes.Count Then
            Me.drag_node = Me.Nodes(0)
            Me.xpath_remove_query = Me.buildXPathQuery(Me.drag_node)
            Me.SelectedNode = Me.drag_node
        End If
    End Sub

    ''' <summary>
    ''' Recursive depth-first walk. A child whose filter query finds nothing is skipped together
    ''' with its whole subtree; a match adds a tree node and recurses into that child.
    ''' </summary>
    Public Sub populateTreeControl(ByVal document As XmlNode, _
        ByVal nodes As TreeNodeCollection)

        Dim i As Integer = 0
        Dim child As XmlNode

        For Each child In document.ChildNodes
            ' The first node the filter selects supplies the label through Value, so the filter
            ' must select a node that carries a value, such as an attribute or a text node; an
            ' element's Value is Nothing.
            Dim node As XmlNode = child.SelectSingleNode(xpath_filter)
            If Not node Is Nothing Then
                Dim tree_node As New TreeNode(node.Value)
                Dim TypeIcon As Integer = GetIconType(node.Value)
                tree_node.ImageIndex = TypeIcon
                tree_node.SelectedImageIndex = TypeIcon
                nodes.Add(tree_node)
                Me.populateTreeControl(child, tree_node.Nodes)
            End If
            i += 1
        Next child
    End Sub

    ''' <summary>
    ''' Select Case takes the first matching Case, so "Outward" returns DecOutward. A label that
    ''' matches no Case reaches End Function without a Return and yields 0, the Menu index.
    ''' </summary>
    Private Function GetIconType(ByVal type As String) As Integer
        Select Case type
            Case "Home"
                Return TypeIcon.Menu
            Case "Warehousing"
                Return TypeIcon.Warehousing
            Case "Pickup Order"
                Return TypeIcon.PickupOrder
            Case "Warehouse Receipt"
                Return TypeIcon.WarehouseReceipt
            Case "Cargo Release"
                Return TypeIcon.CargoRelease
            Case "Trade Declaration"
                Return TypeIcon.TradeDeclaration
            Case "In Payment"
                Return TypeIcon.DecInwardIPT
            Case "IPTDEC - Declaration ( Partly Completed/Completed/Sent )"
                Return TypeIcon.DecInwardIPTDeclaration
            Case "IPTUPD - Update Declaration ( Amendment/Refund/Cancellation/A.R )"
                Return TypeIcon.DecInwardIPTUpdate
            Case "IPTPMT - Permit"
                Return TypeIcon.DecInwardIPTPermit
            Case "IPTUPT - Update Permit ( Amendment/Refund/Cancellation/A.R )"
                Return TypeIcon.DecInwardIPTUpdatePermit
            Case "In Non Payment"
                Return TypeIcon.DecInwardINP
            Case "INPDEC - Declaration ( Partly Completed/Completed/Sent )"
                Return TypeIcon.DecInwardINPDeclaration
            Case "INPUPD - Update Declaration ( Amendment/Cancellation )"
                Return TypeIcon.DecInwardINPUpdate
            Case "INPPMT - Permit"
                Return TypeIcon.DecInwardINPPermit
            Case "INPUPT - Update Permit ( Amendment/Cancellation )"
                Return TypeIcon.DecInwardINPUpdatePermit
            Case "Outward"
                Return TypeIcon.DecOutward
            Case "OUTDEC - Declaration ( Partly Completed/Completed/Sent )"
                Return TypeIcon.DecOutwardDeclaration
            Case "OUTUPD - Update Declaration ( Amendment/Cancellation )"
                Return TypeIcon.DecOutwardUpdate
            Case "OUTPMT - Permit"
                Return TypeIcon.DecOutwardPermit
            Case "OUTUPT - Update Permit ( Amendment/Cancellation )"
                Return TypeIcon.DecOutwardUpdatePermit
            Case "Transhipment/Movement"
                Return TypeIcon.DecTranshipment
            Case "TNPDEC - Declaration ( Partly Completed/Completed/Sent )"
                Return TypeIcon.DecTranshipmentDeclaration
            Case "TNPUPD - Update Declaration ( Amendment/Cancellation )"
                Return TypeIcon.DecTranshipmentUpdate
            Case "TNPPMT - Permit"
                Return TypeIcon.DecTranshipmentPermit
            Case "TNPUPT - Update Permit ( Amendment/Cancellation )"
                Return TypeIcon.DecTranshipmentUpdatePermit
            Case "Stand-alone Certificate Of Origin"
                Return TypeIcon.DecCertificate
            Case "COODEC - C.O Declaration ( Partly Completed/Completed/Sent )"
                Return TypeIcon.DecCertificateDeclaration
            Case "COODCI - C.O Permit"
                Return TypeIcon.DecCertificateApproval
            Case "Shipment"
                Return TypeIcon.Shipment
            Case "Manifest"
                Return TypeIcon.Manifest
            Case "Inward"
                Return TypeIcon.Inward
            Case "Outward"
                Return TypeIcon.Outward
            Case "Bill Of Lading"
                Return TypeIcon.BillOfLading
        End Select
    End Function

    Private Function buildXPathQuery(ByVal node As TreeNode) As String
        Dim xpath_query As String = ""

        Do
            xpath_query = "*[" & xpath_filter & "][" & (node.Index + 1) & _
                "]/" & xpath_query
            node = node.Parent
        Loop While Not node Is Nothing

        Return xpath_query.Substring(0, xpath_query.Length() - 1)
    End Function

    ''' <summary>
    ''' Moves the XML element to match drag_node's current tree position. The element is located
    ''' through xpath_remove_query, saved before the tree changed, and removed first, so the sibling
    ''' count below no longer includes it. The new parent's path is drag_node's path minus its last
    ''' step.
    ''' </summary>
    Private Sub swapXmlDocumentNodes()
        Dim node_to_remove As XmlNode = _
            Me.xml_document.DocumentElement.SelectSingleNode(Me.xpath_remove_query)
        Dim parent As XmlNode
        Dim xpath_insert_query As String
        node_to_remove.ParentNode.RemoveChild(node_to_remove)
        xpath_insert_query = buildXPathQuery(Me.drag_node)
        xpath_insert_query = xpath_insert_query.Substring(0, _
            xpath_insert_query.LastIndexOf("/"))
        parent = Me.xml_document.DocumentElement.SelectSingleNode(xpath_insert_query)
        ' A sole child is appended. Otherwise the element goes before the filter-matched child at
        ' drag_node's index, or at the end when that index is past the last such child.
        If Me.drag_node.Parent.Nodes.Count = 1 Then
            parent.AppendChild(node_to_remove)
        Else
            Dim i As Integer = 0
            Dim child As XmlNode
            ' Only elements with a filter match are counted, mirroring the tree. Example: after A
            ' is removed the XML children are B and C, and drag_node's index is 2. B counts as 0
            ' and C as 1, nothing matches 2, so A is appended, giving B, C, A.
            For Each child In parent.ChildNodes
                If child.NodeType = XmlNodeType.Element AndAlso _
                    Not child.SelectSingleNode(xpath_filter) Is Nothing Then
                    If (i = Me.drag_node.Index) Then
                        parent.InsertBefore(node_to_remove, child)
                        Return
                    End If
                    i += 1
                End If
            Next
            parent.AppendChild(node_to_remove)
        End If
    End Sub

    ''' <summary>
    ''' Starts a move drag whose data is the TreeNode itself; DoDragDrop returns once the drag ends.
    ''' </summary>
    Private Sub XmlTreeView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Me.ItemDrag
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub XmlTreeView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Only data that holds a TreeNode is accepted; any other drag shows no drop effect.
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = True Then
            e.Effect = DragDropEffects.Move
            drag_drop_active = True
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub XmlTreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        drag_drop_active = False
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            Exit Sub
        End If
        ' A right-button drag has already reordered the siblings and the XML during DragOver, so the
        ' drop only re-commits the XML in place. A left-button drag reparents the node under the
        ' target here.
        If Me.right_mouse_drag Then
            Me.swapXmlDocumentNodes()
            ' drag_node is cleared before it is copied, so last_drop_node also becomes Nothing and
            ' the next drag's first DragOver is not skipped.
            Me.drag_node = Nothing
            Me.last_drop_node = Me.drag_node
            Me.xpath_remove_query = ""
        Else
            Dim clientPoint As Point = Me.PointToClient(New Point(e.X, e.Y))
            Dim target_node As TreeNode = Me.GetNodeAt(clientPoint)
            If Me.drag_node Is target_node Then
                Exit Sub
            End If
            If target_node Is Nothing Then
                Exit Sub
            End If
            ' If the dragged node is an ancestor of the target, the drop would put it inside its
            ' own subtree, so it is refused.
            Dim ancestor As TreeNode = target_node.Parent
            Do While Not ancestor Is Nothing
                If ancestor Is Me.drag_node Then
                    Exit Sub
                End If
                ancestor = ancestor.Parent
            Loop
            ' The tree is changed first so that swapXmlDocumentNodes reads the new position from
            ' drag_node. As the last child of the target its index equals the number of earlier
            ' children, so its element is appended under the target's element.
            Me.drag_node.Remove()
            target_node.Nodes.Add(Me.drag_node)
            Me.swapXmlDocumentNodes()
            Me.drag_node = Nothing
            Me.last_drop_node = Me.drag_node
            Me.xpath_remove_query = ""
        End If
    End Sub

    Private Sub XmlTreeView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = True Then
            Dim clientPoint As Point = Me.PointToClient(New Point(e.X, e.Y))
            Dim target_node As TreeNode = Me.GetNodeAt(clientPoint)
            Dim parent As TreeNode = Nothing
            ' DragOver fires over and over while the pointer moves; returning while it stays over
            ' the same node prevents a reorder on every event.
            If target_node Is Me.last_drop_node Then
                Exit Sub
            End If
            Me.SelectedNode = target_node
            Me.last_drop_node = target_node
            If Me.drag_node Is target_node Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If Me.right_mouse_drag Then
                If Not target_node Is Nothing Then
                    parent = target_node.Parent
                End If
                ' Right-drags reorder only within the dragged node's own parent. Targets under
                ' another parent, and top-level targets whose Parent is Nothing, get no drop
                ' effect.
                If Not parent Is Nothing AndAlso Me.drag_node.Parent Is parent Then
                    ' An upper bound of Count gives Count + 1 slots, so node_array_length equals
                    ' Count. All siblings are taken off, then re-added with the dragged node moved
                    ' to the target's place: with children A, B, C, dragging A onto C gives B, C, A.
                    Dim node_array(parent.Nodes.Count) As TreeNode
                    Dim node_array_length As Integer = node_array.Length - 1
                    Dim drag_first As Boolean = Me.drag_node.Index < target_node.Index
                    Dim i As Integer
                    ' Always removes index 0, so the loop empties the parent while storing its
                    ' nodes in their original order.
                    For i = 0 To node_array_length - 1
                        node_array(i) = parent.Nodes(0)
                        parent.Nodes(0).Remove()
                    Next
                    For i = 0 To node_array_length - 1
                        If Not node_array(i) Is target_node Then
                            If Not node_array(i) Is Me.drag_node Then
                                parent.Nodes.Add(node_array(i))
                            End If
                        ElseIf drag_first Then
                            parent.Nodes.Add(target_node)
                            parent.Nodes.Add(Me.drag_node)
                        Else
                            parent.Nodes.Add(Me.drag_node)
                            parent.Nodes.Add(target_node)
                        End If
                    Next
                    ' After the move the dragged node sits under the pointer. Marking it as the
                    ' last drop node stops the next DragOver from moving it back.
                    Me.last_drop_node = Me.drag_node
                    Me.swapXmlDocumentNodes()
                    Me.xpath_remove_query = Me.buildXPathQuery(Me.drag_node)
                    e.Effect = DragDropEffects.Move
                    Me.SelectedNode = drag_node
                Else
                    e.Effect = DragDropEffects.None
                End If
            ElseIf Me.drag_node.Parent Is target_node Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Move
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the clicked node's path now, before any drag can change the tree, because
    ''' swapXmlDocumentNodes needs the element's original location. The button that is pressed sets
    ''' the drag mode.
    ''' </summary>
    Private Sub XmlTreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim clientPoint As Point = New Point(e.X, e.Y)
        Me.drag_node = Me.GetNodeAt(clientPoint)

        If Not Me.drag_node Is Nothing Then
            ' Editing is armed only when it is enabled and the click lands on the node that was
            ' already selected, so the first click selects a node and a second click may start an
            ' edit.
            If (enable_edit_node And (Me.SelectedNode Is Me.drag_node)) Then
                Me.suppress_label_edit = False
            Else
                Me.suppress_label_edit = True
            End If

            Me.xpath_remove_query = Me.buildXPathQuery(Me.drag_node)
            Me.SelectedNode = Me.drag_node
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                Me.right_mouse_drag = True
            Else
                Me.right_mouse_drag = False
            End If
        End If
    End Sub

    Private Sub XmlTreeView_BeforeLabelEdit( _
        ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
        Handles Me.BeforeLabelEdit
        ' Cancels edits that have not been armed; InsertNode and EditNode clear the flag before
        ' they call BeginEdit.
        e.CancelEdit = Me.suppress_label_edit
    End Sub

    Private Sub XmlTreeView_AfterLabelEdit( _
        ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
        Handles Me.AfterLabelEdit

        If Not e.CancelEdit Then
            ' Empty labels and unchanged labels are cancelled, so the XML is written only for a
            ' real change.
            If e.Label Is Nothing OrElse e.Label.Length() < 1 OrElse e.Label = Me.SelectedNode.Text Then
                e.CancelEdit = True
                Exit Sub
            End If
            ' Writes the new text into the filter-selected node of e.Node's element, so the XML
            ' label matches the label the TreeView commits.
            Dim xpath_query As String = Me.buildXPathQuery(e.Node)
            Dim node As XmlNode = Me.xml_document.DocumentElement.SelectSingleNode(xpath_query)
            Dim value As XmlNode = node.SelectSingleNode(xpath_filter)
            value.Value = e.Label
        End If
    End Sub

    Private Sub DeleteNode()
        Dim xpath_query As String
        Dim xml_node As XmlNode

        If Not Me.SelectedNode Is Nothing Then
            xpath_query = Me.buildXPathQuery(Me.SelectedNode)
            xml_node = Me.xml_document.DocumentElement.SelectSingleNode(xpath_query)
            ' An element whose parent is the document element, that is a top-level node, is never
            ' deleted. XML and tree are removed together so their indices stay aligned.
            If Not xml_node.ParentNode Is Me.xml_document.DocumentElement Then
                xml_node.ParentNode.RemoveChild(xml_node)
                Me.SelectedNode.Remove()
            End If
        End If
    End Sub

    Private Sub InsertNode()
        If Not Me.SelectedNode Is Nothing Then
            If Not Me.new_node Is Nothing Then
                ' Takes a fresh clone per insert and imports it into the loaded document, since
                ' the template may belong to another document; it becomes the last child of the
                ' selected element.
                Dim l_new_node As XmlNode = Me.new_node.Clone()

                Dim xpath_query As String = Me.buildXPathQuery(Me.SelectedNode)
                Dim xml_node As XmlNode = Me.xml_document.DocumentElement.SelectSingleNode(xpath_query)
                Dim imported_node As XmlNode = Me.xml_document.ImportNode(l_new_node, True)
                xml_node.AppendChild(imported_node)

                Dim xml_name As XmlNode = imported_node.SelectSingleNode(xpath_filter)
                ' Added as the last tree child to match the XML append; populateTreeControl then
                ' adds the template's own descendants below it.
                Dim tree_node As TreeNode = Me.SelectedNode.Nodes.Add(xml_name.Value)
                Me.populateTreeControl(imported_node, tree_node.Nodes)
                Me.SelectedNode = tree_node
                ' Clearing the flag lets BeforeLabelEdit accept the edit that starts on the next
                ' line, so the new label can be typed at once.
                Me.suppress_label_edit = False
                tree_node.BeginEdit()
            End If
        End If
    End Sub

    Private Sub EditNode()
        If Not Me.SelectedNode Is Nothing Then
            Me.suppress_label_edit = False
            Me.SelectedNode.BeginEdit()
        End If
    End Sub

    Private Sub XmlTreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each command runs only when its Enable flag is set. Ctrl+N requires Control to be the
        ' only modifier, so Ctrl+Shift+N does nothing.
        Select Case e.KeyValue
            Case Keys.F2
                If Me.EnableEditNode = True Then
                    EditNode()
                End If
            Case Keys.N
                If e.Modifiers = Keys.Control Then
                    If Me.EnableInsertNode = True Then
                        InsertNode()
                    End If
                End If
            Case Keys.Delete
                If Me.EnableDeleteNode = True Then
                    DeleteNode()
                End If
        End Select
    End Sub
End Class
