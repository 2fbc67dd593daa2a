Imports Bridalio
Imports Bridalio.Compiler.AST

''' <summary>
''' Panel that shows a translation unit as a tree and reports the selected function, declaration or
''' statement.
''' </summary>
Public Class BxASTView

    Private _translationUnit As BxAstTranslationUnit

    Public Event RefreshClicked As EventHandler

    ''' <summary>
    ''' Raised from the selection handler, including when a new unit is set.
    ''' </summary>
    Public Event FunctionDefinitionSelected(ByVal func As BxAstFunctionDefinition)
    Public Event DeclarationSelected(ByVal decl As BxAstDeclaration)
    Public Event StatementSelected(ByVal stm As BxAstStatement)

    Public Property Renderer() As TD.SandBar.IToolBarRenderer
        Get
            Return Me.AstToolbar.Renderer
        End Get
        Set(ByVal value As TD.SandBar.IToolBarRenderer)
            Me.AstToolbar.Renderer = value
        End Set
    End Property

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub ExpandAll()
        ' Suspends redrawing so expanding a large tree paints once.
        Me.TreeView1.BeginUpdate()
        Me.TreeView1.ExpandAll()
        Me.TreeView1.EndUpdate()
    End Sub

    Public Sub SetTranslationUnit(ByVal value As BxAstTranslationUnit)
        ' On Nothing only the tree is cleared; _translationUnit keeps the last unit, so the root
        ' toggle can still rebuild it.
        If (value Is Nothing) Then
            Me.TreeView1.BeginUpdate()
            Me.TreeView1.Nodes.Clear()
            Me.TreeView1.EndUpdate()
            Return
        End If

        Me._translationUnit = value

        Me.TreeView1.BeginUpdate()
        Me.TreeView1.Nodes.Clear()

        ' When checked, the unit itself is the single top node; otherwise its subnodes become the
        ' top level.
        If (Me.ShowRootButton.Checked) Then
            Me.TreeView1.Nodes.Add(value.ToTreeNode)
            Me.TreeView1.Nodes(0).Expand()
        Else
            Dim subnode As BxAstNode
            For Each subnode In value.Subnodes
                Me.TreeView1.Nodes.Add(subnode.ToTreeNode)
            Next
        End If

        ' Runs the selection handler by hand so the label, info text and type tree match the
        ' rebuilt tree; when nothing is selected it clears them.
        Me.TreeView1_AfterSelect(Me, New TreeViewEventArgs(Me.TreeView1.SelectedNode))

        Me.TreeView1.EndUpdate()
    End Sub

    Private Sub CollapseAllButton_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllButton.Activate
        Me.TreeView1.CollapseAll()
    End Sub

    Private Sub ExpandAllButton_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllButton.Activate
        Me.ExpandAll()
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
    End Sub

    Protected Overridable Overloads Sub OnRefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshButton.Activate
        RaiseEvent RefreshClicked(Me, e)
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim node As TreeNode = e.Node

        If (Not node Is Nothing) Then
            Dim func As BxAstFunctionDefinition = TryCast(node.Tag, BxAstFunctionDefinition)
            Dim decl As BxAstDeclaration
            Dim stmt As BxAstStatement

            Me.AdditionalInformationLabel.Text = "Ausgewählt: " & node.Text
            Me.InfoRichTextBox.Text = node.ToolTipText

            If (Not func Is Nothing) Then
                Me.TypeTreeView.Nodes.Clear()
                ' A function without type information leaves the type tree empty.
                If (Not func.TypeInformation Is Nothing) Then
                    Me.TypeTreeView.Nodes.Add(func.TypeInformation.ToTreeNode)
                    Me.TypeTreeView.Nodes(0).Expand()
                End If

                RaiseEvent FunctionDefinitionSelected(func)

            Else
                decl = TryCast(node.Tag, BxAstDeclaration)

                If (Not decl Is Nothing) Then
                    Me.TypeTreeView.Nodes.Clear()

                    Me.TypeTreeView.Nodes.Add(decl.TypeInformation.ToTreeNode)
                    Me.TypeTreeView.Nodes(0).Expand()

                    RaiseEvent DeclarationSelected(decl)
                Else
                    stmt = TryCast(node.Tag, BxAstStatement)

                    If (Not stmt Is Nothing) Then
                        RaiseEvent StatementSelected(stmt)
                    End If
                End If
            End If

        Else
            Me.AdditionalInformationLabel.Text = "Keine Zusatzinformationen"
            Me.TypeTreeView.Nodes.Clear()
            Me.InfoRichTextBox.Text = ""
        End If
    End Sub

    Private Sub ShowRootButton_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowRootButton.Activate
        ' With no unit loaded the toggle does nothing and its checked state stays unchanged.
        If (Not Me._translationUnit Is Nothing) Then
            Me.ShowRootButton.Checked = Not (Me.ShowRootButton.Checked)

            Me.SetTranslationUnit(Me._translationUnit)
        End If
    End Sub

    ''' <summary>
    ''' Passing True collapses the panel. Node tooltips show only while the panel is hidden, because
    ''' the panel shows the same ToolTipText.
    ''' </summary>
    Private Sub SetInformationPanelVisibility(ByVal collapsed As Boolean)
        Me.SplitContainer1.Panel2Collapsed = collapsed
        Me.ShowInformationPanelButton.Checked = Not Me.SplitContainer1.Panel2Collapsed
        Me.TreeView1.ShowNodeToolTips = Not Me.ShowInformationPanelButton.Checked
    End Sub

    Private Sub OnToggleInformationPanelButton_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInformationPanelButton.Activate
        Me.SetInformationPanelVisibility(Not Me.SplitContainer1.Panel2Collapsed)
    End Sub

    Private Sub OnCollapseInformationPanelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseInformationButton.Activate
        Me.SetInformationPanelVisibility(True)
    End Sub
End Class
