Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Tree of the project manager: several nodes can be selected with Ctrl, project nodes are
    ''' dragged as data of their own type, and each drag step is first offered to the Before*
    ''' events, whose handlers set cancel to replace the tree's own handling.
    ''' </summary>
    Public Class BxPrjTreeView
        Inherits BxTreeview

        Public Delegate Sub BeforeItemDragEventHandler(ByRef cancel As Boolean, ByVal e As ItemDragEventArgs)
        Public Delegate Sub BeforeDragEventHandler(ByRef cancel As Boolean, ByVal e As DragEventArgs)

        Public Event BeforeItemDrag As BeforeItemDragEventHandler
        Public Event BeforeDragOver As BeforeDragEventHandler
        Public Event BeforeDragDrop As BeforeDragEventHandler

        ''' <summary>
        ''' Raised after a node accepted an edited label; carries the label before the edit.
        ''' </summary>
        Public Event CustomLabelEdited As EventHandler(Of CustomLabelEditedEventArgs)

        Private ReadOnly _selectedNodes As New List(Of TreeNode)
        Private _labelBeforeEdit As String
        Private _textBeforeEdit As String

        Public Sub New()
            MyBase.New()
            Me.AllowDrop = True
            Me.LabelEdit = True
            Me.HideSelection = False
            Me.ShowNodeToolTips = True
        End Sub

        ''' <summary>
        ''' The selected nodes, the focused one included.
        ''' </summary>
        Public ReadOnly Property SelectedNodes As List(Of TreeNode)
            Get
                Return _selectedNodes
            End Get
        End Property

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            If (Control.ModifierKeys And Keys.Control) <> Keys.Control Then
                _selectedNodes.Clear()
            End If
            If e.Node IsNot Nothing AndAlso Not _selectedNodes.Contains(e.Node) Then
                _selectedNodes.Add(e.Node)
            End If
            MyBase.OnAfterSelect(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' A right click selects the node under the mouse before its context menu opens.
            If e.Button = MouseButtons.Right Then
                Dim node As TreeNode = Me.GetNodeAt(e.X, e.Y)
                If node IsNot Nothing Then Me.SelectedNode = node
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
            Dim cancel As Boolean
            RaiseEvent BeforeItemDrag(cancel, e)
            If cancel Then Return
            MyBase.OnItemDrag(e)
            Dim node As TreeNode = TryCast(e.Item, TreeNode)
            If node Is Nothing Then Return
            Dim data As New DataObject()
            data.SetData(DataFormats.Serializable, node)
            data.SetData(node.GetType(), node)
            Me.DoDragDrop(data, DragDropEffects.Copy Or DragDropEffects.Move Or DragDropEffects.Link)
        End Sub

        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            Dim cancel As Boolean
            RaiseEvent BeforeDragOver(cancel, e)
            If Not cancel Then MyBase.OnDragOver(e)
        End Sub

        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            Dim cancel As Boolean
            RaiseEvent BeforeDragOver(cancel, e)
            If Not cancel Then MyBase.OnDragEnter(e)
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            Dim cancel As Boolean
            RaiseEvent BeforeDragDrop(cancel, e)
            If Not cancel Then MyBase.OnDragDrop(e)
        End Sub

        ''' <summary>
        ''' Only nodes that are not read-only take an edit; the label offered is the node's
        ''' PreParseText.
        ''' </summary>
        Protected Overrides Sub OnBeforeLabelEdit(ByVal e As NodeLabelEditEventArgs)
            Dim node As BaseNode = TryCast(e.Node, BaseNode)
            If node Is Nothing OrElse node.Readonly Then
                e.CancelEdit = True
                Return
            End If
            _labelBeforeEdit = e.Node.Text
            _textBeforeEdit = node.PreParseText()
            node.Text = _textBeforeEdit
            MyBase.OnBeforeLabelEdit(e)
        End Sub

        Protected Overrides Sub OnAfterLabelEdit(ByVal e As NodeLabelEditEventArgs)
            MyBase.OnAfterLabelEdit(e)
            Dim node As BaseNode = TryCast(e.Node, BaseNode)
            ' The node sets its own label; the tree's edited text is dropped.
            e.CancelEdit = True
            If node Is Nothing Then Return
            If e.Label Is Nothing OrElse Not TryEditLabel(node, e.Label, _textBeforeEdit) Then
                If _labelBeforeEdit IsNot Nothing Then node.Text = _labelBeforeEdit
                node.RefreshProjectLabel()
            End If
        End Sub

        ''' <summary>
        ''' Hands the edited label to the node; on success raises CustomLabelEdited with the old
        ''' label.
        ''' </summary>
        Public Function TryEditLabel(ByVal node As BaseNode, ByVal label As String, Optional ByVal oldLabel As String = Nothing) As Boolean
            If node Is Nothing Then Throw New ArgumentNullException("node")
            If node.Readonly Then Return False
            If oldLabel Is Nothing Then oldLabel = node.PreParseText()
            If node.TryPostParseText(label) Then
                RaiseEvent CustomLabelEdited(Me, New CustomLabelEditedEventArgs(oldLabel, node))
                Return True
            End If
            Return False
        End Function

    End Class

End Namespace
