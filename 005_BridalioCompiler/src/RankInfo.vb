Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.AST
Imports Bridalio.[Shared]
Imports Bridalio.[Shared].Boxing

''' <summary>
''' Collects one rank of a declarator: its type qualifiers, the static flag, the pointer mark
''' and the size expression, read from the rank rules of the parse tree.
''' </summary>
Public Class RankInfo
    Implements IBxParseTreeVisitor

    ''' <summary>
    ''' Wir merken uns das Ast, um daraus <see cref="BxAstNode"/>-Bäume zu erzeugen!
    ''' </summary>
    Dim _ast As AST.BxAstNode

    ''' <summary>
    ''' Kennzeichnen, ob der Rank <code>static</code> ist
    ''' </summary>
    Public ReadOnly Property IsStatic() As Boolean

    ''' <summary>
    ''' Kennzeichnen, ob der Rank ein <code>*</code>-Pointer ist!
    ''' </summary>
    Private ReadOnly Property IsPointer() As Boolean

    ''' <summary>
    ''' Jeder Rank kann Type Qualifier enthalten!
    ''' </summary>
    Public ReadOnly Property TypeQualifier() As Dictionary(Of BxToken, Compiler.TypeQualifier)

    ''' <summary>
    ''' Jeder Rank kann einen Expression Info, also Größe einer Array-Domäne oder Anzahl Parameter enthalten!
    ''' </summary>
    Public ReadOnly Property ExpressionInfo() As ExpressionInfo


    ''' <summary>
    ''' Returns -1 when there is no size expression or it has no constant token. CInt throws if
    ''' the boxed constant cannot be converted to Integer or is out of its range.
    ''' </summary>
    Public ReadOnly Property ArraySize() As Integer
        Get
            If (Me.ExpressionInfo IsNot Nothing AndAlso _
                Me.ExpressionInfo.ConstantToken IsNot Nothing) Then

                Return CInt(Me.ExpressionInfo.ConstantToken.ConstInfo.BoxedValue)
            Else
                Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Dictionary.Add throws if the same token instance is added twice.
    ''' </summary>
    Public Sub New()
        'Wir merken uns die Reihenfolge, in der die einzelnen Rank-Informationen sind (wird gebraucht!)
        Me.TypeQualifier = New Dictionary(Of BxToken, Compiler.TypeQualifier)
    End Sub

    ''' <summary>
    ''' Any rule not listed here throws NotSupportedException, so every rule that can occur
    ''' inside a rank must have a case. Rules 161 and 27 are accepted and do nothing.
    ''' </summary>
    Private Sub Visit(ByVal node As Parser.CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
        Select Case node.ReducedRule.TableIndex
            Case RuleConstants.Rule_Typequalifier_Const
                Me.TypeQualifier.Add(node.Tokens(0).BxToken, Compiler.TypeQualifier.[const])

            Case RuleConstants.Rule_Typequalifier_Restrict
                Me.TypeQualifier.Add(node.Tokens(0).BxToken, Compiler.TypeQualifier.restrict)

            Case RuleConstants.Rule_Typequalifier_Volatile
                Me.TypeQualifier.Add(node.Tokens(0).BxToken, Compiler.TypeQualifier.volatile)

            ' In rules 170 and 171 the size expression is child 4. Rule 170 visits the
            ' qualifiers before setting static, and rule 171 visits them after.
            Case RuleConstants.Rule_Directdeclarator_Lbracket_Static_Rbracket
                Me._IsStatic = True 'Wir sind ein Array-Konstrukt, das mit 'static' deklariert worden ist!
                node.Tokens(3).Reduction.Visit(Me)
                Me._ExpressionInfo = New ExpressionInfo(Nothing, Me._ast)
                node.Tokens(4).Reduction.Visit(Me._ExpressionInfo)

            Case RuleConstants.Rule_Directdeclarator_Lbracket_Rbracket
                node.Tokens(2).Reduction.Visit(Me)
                node.Tokens(3).Reduction.Visit(Me)

            Case RuleConstants.Rule_Directdeclarator_Lbracket_Static_Rbracket2
                node.Tokens(2).Reduction.Visit(Me)
                Me._IsStatic = True 'Wir sind ein Array-Konstrukt, das mit 'static' deklariert worden ist!
                Me._ExpressionInfo = New ExpressionInfo(Nothing, Me._ast)
                node.Tokens(4).Reduction.Visit(Me._ExpressionInfo)

            ' IsPointer only affects the tree view below.
            Case RuleConstants.Rule_Directdeclarator_Lbracket_Times_Rbracket
                node.Tokens(2).Reduction.Visit(Me)
                Me._IsPointer = True

            Case RuleConstants.Rule_Typequalifierlistopt2

            Case RuleConstants.Rule_Typequalifierlistopt
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Typequalifierlist
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Typequalifierlist2
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(1).Reduction.Visit(Me)

            ' Creating a new ExpressionInfo here replaces any size expression recorded earlier
            ' for this rank.
            Case RuleConstants.Rule_Assignmentexpressionopt
                Me._ExpressionInfo = New ExpressionInfo(Nothing, Me._ast)
                node.Tokens(0).Reduction.Visit(Me._ExpressionInfo)

            Case RuleConstants.Rule_Assignmentexpressionopt2

            Case Else
                Throw New NotSupportedException
        End Select
    End Sub

    ''' <summary>
    ''' The root label is always "Pointer". DeclaratorInfo.ToTreenode overwrites it with the
    ''' rank index. Numbers are image indexes.
    ''' </summary>
    Public Function ToTreenode() As Windows.Forms.TreeNode
        Dim result As New Windows.Forms.TreeNode("Pointer", 6, 6)
        If (IsPointer) Then
            result.Nodes.Add(New Windows.Forms.TreeNode("* (Pointer)", 10, 10))
        End If
        If (IsStatic) Then
            result.Nodes.Add(New Windows.Forms.TreeNode("static", 9, 9))
        End If
        If (TypeQualifier.Count > 0) Then
            Dim n1 = New Windows.Forms.TreeNode("Type Qualifiers", 11, 11)
            For Each tokenTq In Me.TypeQualifier
                n1.Nodes.Add(New Windows.Forms.TreeNode(tokenTq.Key.Text, 11, 11))
            Next
            result.Nodes.Add(n1)
        End If
        If (Me.ExpressionInfo IsNot Nothing) Then
            result.Nodes.Add(Me.ExpressionInfo.ToTreeNode)
        End If
        Return result
    End Function

End Class
