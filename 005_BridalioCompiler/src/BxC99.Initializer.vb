#Region " Imports "

Imports System.Collections.ObjectModel
Imports System.Windows.Forms

Imports Bridalio.Compiler.Parser

#End Region

''' <summary>
''' Builds one initializer from parser reductions. It holds either a single expression (rule
''' 176) or a nested list of designated initializers (rule 177), never both.
''' </summary>
Public Class C99Initializer
    Implements IBxParseTreeVisitor

#Region " Fields "

    Private _designator As C99Designator
    Private _expends As ExpressionInfo
    ''' <summary>
    ''' Created lazily by the Initializer property. While it is Nothing, ToTreeNode shows the
    ''' expression instead of a list.
    ''' </summary>
    Private _initializer As Collection(Of C99Initializer)
    Private _atFlag As Boolean
    Private _ast As Bridalio.Compiler.AST.BxAstNode

#End Region

#Region " Properties "

    <CLSCompliant(False)> _
    Public Property [_AT_]() As Boolean
        Get
            Return Me._atFlag
        End Get
        Set(ByVal value As Boolean)
            Me._atFlag = value
        End Set
    End Property

    Public ReadOnly Property Initializer() As Collection(Of C99Initializer)
        Get
            If Me._initializer Is Nothing Then
                Me._initializer = New Collection(Of C99Initializer)
            End If
            Return Me._initializer
        End Get
    End Property

    Public ReadOnly Property Expression() As ExpressionInfo
        <DebuggerStepThrough()> _
        Get
            Return Me._expends
        End Get
    End Property

    Public ReadOnly Property Designator() As C99Designator
        Get
            Return Me._designator
        End Get
    End Property

#End Region

#Region " Constructor "

    ''' <summary>
    ''' A designator is kept only when it reports IsInitialized. Otherwise Designator stays
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal designator As C99Designator, ByVal ast As Bridalio.Compiler.AST.BxAstNode)
        If designator IsNot Nothing AndAlso designator.IsInitialized Then
            Me._designator = designator
        End If
        Me._ast = ast
    End Sub

#End Region

#Region " Methods "


    ''' <summary>
    ''' The designator is filled before the nested initializer is built, because the constructor
    ''' drops a designator that is not yet initialized.
    ''' </summary>
    Private Sub VisitDesignation(ByVal e As CalleVioReduction, ByVal o As CalleVioReduction)
        Dim desigantor As New C99Designator()
        e.Visit(desigantor)
        Dim newInitializer As New C99Initializer(desigantor, Me._ast)
        o.Visit(newInitializer)
        Me.Initializer.Add(newInitializer)
    End Sub

    ''' <summary>
    ''' Rule 184 is left-recursive: the earlier part of the list is visited first, so entries
    ''' are added in source order.
    ''' </summary>
    Private Sub VisitInitializerList(ByVal e As CalleVioReduction)
        Select Case e.ReducedRule.TableIndex
            Case RuleConstants.Rule_Initializerlist
                VisitDesignation(e.Tokens(0).Reduction, e.Tokens(1).Reduction)
            Case RuleConstants.Rule_Initializerlist_Comma
                VisitInitializerList(e.Tokens(0).Reduction)
                VisitDesignation(e.Tokens(2).Reduction, e.Tokens(3).Reduction)
            Case Else
                Throw New NotSupportedException()
        End Select
    End Sub

    ''' <summary>
    ''' Any rule other than 176 or 177 throws NotSupportedException.
    ''' </summary>
    Friend Sub Visit(ByVal node As CalleVioReduction) Implements IBxParseTreeVisitor.Visit
        Select Case node.ReducedRule.TableIndex
            Case RuleConstants.Rule_Initializer ' assignment_expression
                Me._expends = New ExpressionInfo(Nothing, Me._ast)
                node.Tokens(0).Reduction.Visit(Me._expends)
            Case RuleConstants.Rule_Initializer_Lbrace_Rbrace ' | c99_assigner initializer_list BxParseSymbolCloseBrace
                VisitInitializerList(node.Tokens(1).Reduction)
            Case Else
                Throw New NotSupportedException()
        End Select
    End Sub

    ''' <summary>
    ''' A nested list takes precedence over an expression. Child initializers are rendered
    ''' recursively.
    ''' </summary>
    Public Function ToTreeNode() As TreeNode
        Dim node As New TreeNode("Initializer")
        If Me._initializer IsNot Nothing Then
            For Each i As C99Initializer In Me._initializer
                node.Nodes.Add(i.ToTreeNode())
            Next
        ElseIf Me.Expression IsNot Nothing Then
            node.Text = Me._expends.ToString()
        End If
        Return node
    End Function

#End Region

End Class
