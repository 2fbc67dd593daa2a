Option Strict On
Option Explicit On
Option Infer Off

Imports Bridalio.Compiler.Parser

Imports System.Text

Namespace Parser
    ''' <summary>
    ''' Represents the access to the result of a derivation (reduction).
    ''' </summary>
    ''' <remarks>
    ''' A reduction is a sequence of tokens that are validated to contain a sententially form
    ''' of the grammar. Each reduction is described by a production in the grammar. The
    ''' ReducedSymbol is the left hand side of that production.
    ''' </remarks>
    ''' <seealso cref="CalleVioTokenCollection"/>
    ''' <seealso cref="CalleVioToken"/>
    Public Class CalleVioReduction
        ''' <summary>
        ''' Gets an empty reduction.
        ''' </summary>        
        Public Shared ReadOnly Empty As CalleVioReduction
        ''' <summary>
        ''' Shared by every reduction. GetDump raises it before dumping children and lowers it
        ''' afterwards, so it tracks nesting depth only while a dump runs.
        ''' </summary>
        Public Shared indent As Integer

        ''' <summary>
        ''' Empty is created once, from CalleVioRule.Empty, before any shared member is used.
        ''' </summary>
        Shared Sub New()
            CalleVioReduction.Empty = New CalleVioReduction(CalleVioRule.Empty)
        End Sub

        Private tokensField As CalleVioTokenCollection
        Public ReadOnly Property Tokens() As CalleVioTokenCollection
            Get
                Return Me.tokensField
            End Get
        End Property

        ''' <summary>
        ''' Collects tokens depth first: all child reductions' tokens come before this reduction's
        ''' own tokens. Parser tokens with no BxToken are left out.
        ''' </summary>
        Public Function GetBxTokens() As List(Of BxToken)
            Dim bxTokens As New List(Of BxToken)

            For Each child As CalleVioReduction In Reductions
                bxTokens.AddRange(child.GetBxTokens)
            Next

            For Each parserToken As CalleVioToken In Me.tokensField
                If parserToken.BxToken IsNot Nothing Then
                    bxTokens.Add(parserToken.BxToken)
                End If
            Next

            Return bxTokens
        End Function

        ''' <summary>
        ''' Builds a new list on every read, holding only tokens that carry a reduction, in token
        ''' order. Changing the list does not change the tree.
        ''' </summary>
        Public ReadOnly Property Reductions() As List(Of CalleVioReduction)
            Get
                Dim list As List(Of CalleVioReduction) = New List(Of CalleVioReduction)
                Dim t As CalleVioToken
                For Each t In Me.tokensField
                    If (t.Reduction IsNot Nothing) Then
                        list.Add(t.Reduction)
                    End If
                Next
                Return list
            End Get
        End Property

        Private reducedRuleField As CalleVioRule
        Friend ReadOnly Property ReducedRule() As CalleVioRule
            Get
                Return Me.reducedRuleField
            End Get
        End Property

        Private tagObject As Object
        ''' <summary>
        ''' Enables you to store a user-defined Object in this instance.
        ''' </summary>            
        ''' <remarks>
        ''' The Tag property is a place where you can store any additional data object as part of
        ''' your Reduction. For example, you can store information, such as a name, here. The
        ''' Tag property is of type Object. Therefore, you can assign it a reference to any
        ''' object.
        ''' </remarks>
        Public Property Tag() As Object
            Get
                Return Me.tagObject
            End Get
            Set(ByVal Value As Object)
                Me.tagObject = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the parser creates reductions; the token collection starts empty and is filled
        ''' afterwards.
        ''' </summary>
        Friend Sub New(ByVal ReducedRule As CalleVioRule)
            MyBase.New()
            Me.tokensField = New CalleVioTokenCollection
            Me.reducedRuleField = ReducedRule
        End Sub

        Public Overrides Function ToString() As String
            ' The text comes entirely from the reduced rule, so the dump and the tree nodes show
            ' rule text only, never token values.
            Return Me.ReducedRule.ToString
        End Function

        Public Function GetDump() As String
            Dim b As StringBuilder = New StringBuilder
            Dim i As Integer
            ' The loop runs from 0 to indent inclusive, giving indent + 1 tabs: the root gets one
            ' tab, its children two, grandchildren three.
            For i = 0 To CalleVioReduction.indent
                b.Append(vbTab)
            Next i
            b.Append(Me.ToString)
            b.Append(System.Environment.NewLine)
            CalleVioReduction.indent = CalleVioReduction.indent + 1
            Dim child As CalleVioReduction
            For Each child In Me.Reductions
                b.Append(child.GetDump())
            Next
            CalleVioReduction.indent = CalleVioReduction.indent - 1
            Return b.ToString()
        End Function

#Region " Visiting "

        ' there is only Visit and VisitAllChildren.
        ' The concept of VisitChildren would require the children (tokens) to implement an IAcceptor, or such, which would keep track of how many times they have been visited.
        ' Also, note that you could implement parent accepts by repeatedly passing the visitor onto the parent until it equals Reduction.Empty. 
        ' My idea 
        ' is a generic grammar independent traversal. for instance, you could start by visiting an interesting node and let the visitor decide if and where to go from there
        ' This could be done with a Visit method that provides the current reduction, and the number of children as well as the index of the current child. With this knowledge the visitor would find it trivial to decide whether to jump to parent or child nodes and so on. Or not. 
        ' As said, this part of the code is highly experimental and purely for demonstration purpose.

        ' After you have implemented on this level, you probably want something higher level, like classes in a class diagram, which would remove all those unintersting syntax artefacts such as parenthesis, etc.

        ''' <summary>
        ''' Asks the visitor to visit this Reduction.
        ''' </summary>
        ''' <param name="visitor">The visitor to the Reduction.</param>
        ''' <remarks>
        ''' Inspect the members inside the Visit method of the parse tree visitor
        ''' </remarks>        
        Public Sub Visit(ByVal visitor As IBxParseTreeVisitor)
            If (visitor Is Nothing) Then
                Throw New ArgumentNullException
            End If
            visitor.Visit(Me)
        End Sub

        ''' <summary>
        ''' Asks the visitor to visit the children of this Reduction.
        ''' </summary>
        ''' <param name="visitor">The visitor to the Reduction.</param>        
        Public Sub VisitAllChildren(ByVal visitor As IBxParseTreeVisitor)
            If (visitor Is Nothing) Then
                Throw New ArgumentNullException
            End If

            Dim t As CalleVioToken
            For Each t In Me.tokensField
                ' Only direct nonterminal children are visited. Going deeper is up to the visitor,
                ' which can call VisitAllChildren again from its own Visit.
                If (t.Kind = CalleVioSymbolType.NonTerminal) Then
                    t.Reduction.Visit(visitor)
                End If
            Next
        End Sub

#End Region


        Public Function ToTreeNode() As System.Windows.Forms.TreeNode

            Dim children As List(Of CalleVioReduction)
            ' Both the normal and the selected image use index 7 of the owning TreeView's
            ' ImageList.
            Dim node As New System.Windows.Forms.TreeNode(ToString(), 7, 7)
            children = Me.Reductions

            ' Recursion goes as deep as the parse tree, and every node's children are listed in
            ' token order.
            For Each child As CalleVioReduction In children
                node.Nodes.Add(child.ToTreeNode())
            Next
            Return node
        End Function

    End Class


End Namespace
