Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio

Public Class BxCreateProjectsTreeview
    Inherits BxTreeview

#Region "Initialisierung"
    Private AktuellesTemplate As New BxProjectTemplatePlaceholder

    Public ReadOnly Property Templates() As ObjectModel.ReadOnlyCollection(Of BxProjectTemplate)
        Get
            ' Copies the keys, so later node changes do not alter a collection already returned.
            Dim result As New List(Of BxProjectTemplate)

            For Each template As BxProjectTemplate In Me.TemplateCounter.Keys
                result.Add(template)
            Next

            Return New ObjectModel.ReadOnlyCollection(Of BxProjectTemplate)(result)
        End Get
    End Property

    ''' <summary>
    ''' Counts how many nodes use each template. A template stays a key only while its count is at
    ''' least one, so the two branch nodes sharing AktuellesTemplate give it a count of 2 but one
    ''' entry in Templates.
    ''' </summary>
    Private TemplateCounter As New Dictionary(Of BxProjectTemplate, Integer)

    Private Sub addTemplate(ByVal template As BxProjectTemplate)
        If template Is Nothing Then Exit Sub

        If TemplateCounter.ContainsKey(template) Then
            TemplateCounter(template) += 1
        Else
            TemplateCounter.Add(template, 1)
        End If
    End Sub

    Private Sub removeTemplate(ByVal template As BxProjectTemplate)
        If template Is Nothing Then Exit Sub

        If TemplateCounter.ContainsKey(template) Then
            TemplateCounter(template) -= 1
            ' Drops the entry at zero so Templates lists only templates still in use. Templates
            ' that were never counted are ignored.
            If TemplateCounter(template) = 0 Then TemplateCounter.Remove(template)
        End If

    End Sub

    Public Event TemplateChanged As EventHandler(Of BxTemplateEventArgs)

    Private Function CreateNode(ByVal textid As Integer, ByVal template As BxProjectTemplate) As ProjectTemplateNode
        Dim node As New ProjectTemplateNode(Me, textid)
        node.SetTemplate(template)
        Nodes.Add(node)
        Return node
    End Function

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Private Shadows ReadOnly Property Nodes() As System.Windows.Forms.TreeNodeCollection
        Get
            Return MyBase.Nodes
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        Me.HotTracking = True
        ' Keeps the chosen template highlighted while focus is elsewhere in the dialog.
        Me.HideSelection = False
    End Sub

    Private _nodeWorkingDirectory As ProjectTemplateNode
    Private _nodeProgrammer As ProjectTemplateNode
    Private _nodeAssembler As ProjectTemplateNode
    Private _nodeCompiler As ProjectTemplateNode

    Public Sub Initialize()
        _nodeWorkingDirectory = CreateNode(1876, AktuellesTemplate)
        _nodeProgrammer = _nodeWorkingDirectory.AddChild(BxModuleStrings.Label_Programmers.TextStringId, AktuellesTemplate)

        _nodeAssembler = _nodeProgrammer.AddChild(935, New BxAssemblerProjectTemplate)
        If Bridalio.Software.Settings.ProgStudio.Environment.GodMode Then
            _nodeCompiler = _nodeProgrammer.AddChild(1372, New BxSDCCProjectTemplate)
        End If

        Me.ExpandAll()

        Me.SelectedNode = _nodeAssembler
    End Sub
#End Region

    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.OnAfterSelect(e)

        Select Case e.Action
            ' Setting SelectedNode in code raises AfterSelect with the Unknown action, so the
            ' initial assembler selection also raises TemplateChanged. Collapse and Expand actions
            ' are not reported.
            Case System.Windows.Forms.TreeViewAction.ByMouse, System.Windows.Forms.TreeViewAction.ByKeyboard, System.Windows.Forms.TreeViewAction.Unknown
                If e.Node IsNot Nothing Then
                    ' DirectCast throws if the selected node is not a ProjectTemplateNode.
                    RaiseEvent TemplateChanged(Me, New BxTemplateEventArgs(DirectCast(e.Node, ProjectTemplateNode).GetTemplate()))
                End If

        End Select
    End Sub

    Private Class ProjectTemplateNode
        Inherits Windows.Forms.BxTreeviewNode

        Private _template As BxProjectTemplate
        Private _treeview As BxCreateProjectsTreeview

        Public Function GetTemplate() As BxProjectTemplate
            Return _template
        End Function

        Public Sub SetTemplate(ByVal value As BxProjectTemplate)
            ' Skips reassigning the same instance, which would otherwise drop and re-add the count
            ' for no change. The old template is released before the new one is counted, and a
            ' Nothing template is never counted.
            If _template IsNot value Then
                GetOwner().removeTemplate(_template)
                _template = value
                GetOwner().addTemplate(_template)
            End If
        End Sub

        Public Function GetOwner() As BxCreateProjectsTreeview
            Return _treeview
        End Function

        Public Sub New(ByVal treeview As BxCreateProjectsTreeview, ByVal textid As Integer)
            MyBase.New()

            _treeview = treeview
            Me.TextStringID = textid
        End Sub

        Public Sub New(ByVal treeview As BxCreateProjectsTreeview, ByVal text As String)
            MyBase.New()
            _treeview = treeview
            Me.Text = text
        End Sub

        Public Function AddChild(ByVal textid As Integer, ByVal template As BxProjectTemplate) As ProjectTemplateNode
            Dim node As New ProjectTemplateNode(GetOwner(), textid)
            node.SetTemplate(template)
            Nodes.Add(node)
            Return node
        End Function

        Public Function AddTextChild(ByVal text As String, ByVal template As BxProjectTemplate) As ProjectTemplateNode
            Dim node As New ProjectTemplateNode(GetOwner(), text)
            node.SetTemplate(template)
            Nodes.Add(node)
            Return node
        End Function
    End Class
End Class

Public Class BxTemplateEventArgs
    Inherits EventArgs

    Private _Template As BxProjectTemplate

    Public ReadOnly Property Template() As BxProjectTemplate
        Get
            Return _Template
        End Get
    End Property

    Public Sub New(ByVal template As BxProjectTemplate)
        MyBase.New()

        _Template = template
    End Sub
End Class

End Namespace
