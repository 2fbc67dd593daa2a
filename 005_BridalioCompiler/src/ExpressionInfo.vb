Imports Bridalio
Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Parser


Public Class ExpressionInfo
    Implements IBxParseTreeVisitor

#Region "Types and Constants"

    ''' <summary>
    ''' Every table is keyed by parser rule table index. Visit only checks whether a key is
    ''' present; the operator itself is always taken from the token text.
    ''' </summary>
    Private Shared mRedOperatorTable As Dictionary(Of Integer, BxOperator)
    Private Shared mBinaryOperatorTable As Dictionary(Of Integer, BxOperator)
    Private Shared mUnaryOperatorTable As Dictionary(Of Integer, BxOperator)

    Shared Sub New()
        ' Postfix rules are kept apart because their operator token is at position 1 with the
        ' operand at position 0, which is the reverse of prefix rules.
        mRedOperatorTable = New Dictionary(Of Integer, BxOperator)()
        mRedOperatorTable.Add(RuleConstants.Rule_Postfixexpression_Minusminus, BxOperator.PostfixDecrement)
        mRedOperatorTable.Add(RuleConstants.Rule_Postfixexpression_Plusplus, BxOperator.PostfixIncrement)

        mBinaryOperatorTable = New Dictionary(Of Integer, BxOperator)()

        mBinaryOperatorTable.Add(RuleConstants.Rule_Additiveexpression_Plus, BxOperator.Addition)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Andexpression_Amp, BxOperator.BitwiseAnd)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Inclusiveorexpression_Pipe, BxOperator.BitwiseOr)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Exlcusiveorexpression_Caret, BxOperator.BitwiseXor)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Multiplicativeexpression_Div, BxOperator.Division)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Equalityexpression_Eqeq, BxOperator.Equal)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Relationalexpression_Gteq, BxOperator.GreaterEqual)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Relationalexpression_Gt, BxOperator.GreaterThan)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Relationalexpression_Lteq, BxOperator.LessEqual)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Relationalexpression_Lt, BxOperator.LessThan)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Logicalandexpression_Ampamp, BxOperator.LogicalAnd)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Logicalorexpression_Pipepipe, BxOperator.LogicalOr)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Multiplicativeexpression_Percent, BxOperator.Modulo)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Multiplicativeexpression_Times, BxOperator.Multiplication)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Equalityexpression_Exclameq, BxOperator.NotEqual)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Shiftexpression_Ltlt, BxOperator.ShiftLeft)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Shiftexpression_Gtgt, BxOperator.ShiftRight)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Additiveexpression_Minus, BxOperator.Subtraction)
        mBinaryOperatorTable.Add(RuleConstants.Rule_Expression_Comma, BxOperator.Comma)
        mUnaryOperatorTable = New Dictionary(Of Integer, BxOperator)()
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryoperator_Amp, BxOperator.AddressOf)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryoperator_Times, BxOperator.Dereference)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryoperator_Exclam, BxOperator.LogicalNot)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryoperator_Minus, BxOperator.UnaryMinus)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryoperator_Tilde, BxOperator.BitwiseNot)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryoperator_Plus, BxOperator.UnaryPlus)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryexpression_Minusminus, BxOperator.PrefixDecrement)
        mUnaryOperatorTable.Add(RuleConstants.Rule_Unaryexpression_Plusplus, BxOperator.PrefixIncrement)
    End Sub

#End Region

#Region "Fields and Properties"

    Private mAST As BxAstNode
    Private mExpressionInfo_ As BxExpressionOperator
    Private mSynthesized As Boolean = False
    Private mParentExpression As ExpressionInfo
    Private mTokenInfo_ As BxTokenSignature = New BxTokenSignature

    Private mOperands As List(Of ExpressionInfo) = New List(Of ExpressionInfo)()
    Private mConstantToken As BxToken
    Private mIdentifier As BxToken
    Private mStringToken As BxToken

    Public Property IdentifierToken() As BxToken
        Get
            Return mIdentifier
        End Get
        Private Set(ByVal token As BxToken)
            mIdentifier = token
            ' The lookup is scoped through the node passed to the constructor. A missing
            ' symbol is reported against this token, and the token is stored either way.
            Dim signature As BxAstDeclarationBase = mAST.DoSymbolLookup(token.Text)
            If signature Is Nothing Then
                BxCompiler.AddError(BxErrorID.IdentifierMissing, token)
            End If
        End Set
    End Property

    Public ReadOnly Property Typ() As BxTypeNode
        Get
            ' Any node that is not a constant or an identifier, including operator nodes,
            ' reports ConstInteger.
            Dim res As BxTypeNode = BxTypeNode.ConstInteger
            If Not mConstantToken Is Nothing Then
                res = mConstantToken.ConstInfo.Typ
            ElseIf Not Me.IdentifierToken Is Nothing Then
                ' For an identifier, the type is a new node named after the identifier's text.
                res = New BxTypeNode
                res.Name = Me.IdentifierToken.Text
            End If

            Return res
        End Get
    End Property

    ''' <summary>
    ''' Adjacent operand pairs are compared: (0,1), then (1,2), and so on. With three operands
    ''' that gives two checks. The first explicit or None cast ends the loop with False. With
    ''' fewer than two operands the result is True.
    ''' </summary>
    Public Function AreTypesCompatible() As Boolean
        Dim result As Boolean = True
        Dim index As Integer = 0
        If Me.Operands.Count > 1 Then
            While Me.Operands.Count > 1 AndAlso result AndAlso index < Me.Operands.Count - 1
                Dim castvalue As BxTypeCastType = Me.Operands(CInt(index)).Typ.GetCastKind(Me.Operands(index + 1).Typ)
                Select Case castvalue
                    Case BxTypeCastType.explicit
                        result = False
                        Exit Select
                    Case BxTypeCastType.implicit

                    Case BxTypeCastType.None
                        result = False
                        Exit Select
                End Select
                index += 1
            End While
        End If
        Return result
    End Function

    Public ReadOnly Property Value() As Object
        Get
            Dim result As Object = Nothing
            ' Only constants carry a value. Every other node gives Nothing.
            If Not mConstantToken Is Nothing Then
                Return mConstantToken.ConstInfo.BoxedValue
            End If
            Return result
        End Get
    End Property


    Public ReadOnly Property StringToken() As BxToken
        Get
            Return mStringToken
        End Get
    End Property

    Public ReadOnly Property [Operator]() As BxExpressionOperator
        Get
            Return mExpressionInfo_
        End Get
    End Property

    Public ReadOnly Property Operands() As IList(Of ExpressionInfo)
        Get
            Return mOperands
        End Get
    End Property

    Public ReadOnly Property ConstantToken() As BxToken
        Get
            Return mConstantToken
        End Get
    End Property

    ''' <summary>
    ''' A constant evaluates to its own value and type. No other expression can be evaluated this
    ''' way, and gives Nothing.
    ''' </summary>
    Public ReadOnly Property ConstantResult() As ExpressionResult
        Get
            If mConstantToken Is Nothing Then Return Nothing
            Return New ExpressionResult(Me.Typ, CStr(Me.Value), mConstantToken)
        End Get
    End Property

    Public ReadOnly Property ParentExpression() As ExpressionInfo
        Get
            Return mParentExpression
        End Get
    End Property

    ''' <summary>
    ''' This follows parent links up to the root, which is the node whose parent is Nothing.
    ''' </summary>
    Public ReadOnly Property TopExpression() As ExpressionInfo
        Get
            Dim result As ExpressionInfo = Me
            While Not result.ParentExpression Is Nothing
                result = result.ParentExpression
            End While
            Return result
        End Get
    End Property

#End Region

#Region "Methods and Operators"

    Public Shared Function IsTrimRule(ByVal ruleIndex As Integer) As Boolean
        Dim result As Boolean

        Select Case ruleIndex
            Case 45, 32, 12, 30, 28, 34, 36, 38, 40, 42, 50, 56, 60, 68, 53, 78
                result = True
                Exit Select
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Trim rules are single-child wrappers: the child is visited into this same instance, so
    ''' they add no level to the expression tree.
    ''' </summary>
    Private Sub Visit(ByVal node As CalleVioReduction) Implements IBxParseTreeVisitor.Visit
        Dim rule As CalleVioRule = node.ReducedRule
        If IsTrimRule(rule.TableIndex) Then
            node.Tokens(0).Reduction.Visit(Me)
        Else

            Dim subexpression As ExpressionInfo
            Dim opToken As BxToken
            Dim opType As BxOperator

            Dim binaryOpToken As BxToken
            Dim binaryOp As BxOperator

            Dim unaryOpToken As BxToken
            Dim unaryOp As BxOperator

            Dim unaryOp2 As BxOperator
            Dim unaryOp2Token As BxToken

            ' Branch order matters. Rule 29 is tested before the table lookups, so it is never
            ' handled by the binary-operator branch.
            If rule.TableIndex = RuleConstants.Rule_Postfixexpression_Lparan_Rparan Then
                'Function Call Syntax	
                Me.mExpressionInfo_ = New BxExpressionOperator(BxOperator.FunctionCall, New BxToken() {node.Tokens(1).BxToken, node.Tokens(3).BxToken})

                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(0).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
                Me.MakeFunctionCallParameters(node.Tokens(2).Reduction)
            ElseIf rule.TableIndex = RuleConstants.Rule_Constantexpression Then
                'subexpression visit of n_DBI_expression_node based on n_DBI_unary_expression_node
                node.Tokens(0).Reduction.Visit(Me)
            ElseIf rule.TableIndex = RuleConstants.Rule_Primaryexpression_Lparan_Rparan Then
                'Cast Syntax	
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(1).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
                Me.mExpressionInfo_ = New BxExpressionOperator(BxOperator.Cast, New BxToken() {node.Tokens(0).BxToken, node.Tokens(2).BxToken})
            ElseIf rule.TableIndex = RuleConstants.Rule_Assignmentexpression2 Then
                'n_DBI_expression_node ::= n_DBI_expression_node n_term_Reserveword n_DBI_expression_node
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(0).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(2).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
                ' Here the operator token is nested one reduction deeper, at position 1. An
                ' unknown operator is reported, and the node is still built with
                ' BxOperator.None so parsing can continue.
                opToken = node.Tokens(1).Reduction.Tokens(0).BxToken
                opType = BxExpressionOperator.String2Operator(opToken.Text, BxOperatorCategory.Normal)
                If opType = BxOperator.None Then
                    BxCompiler.AddError(BxErrorID.SyntaxError, opToken)
                End If

                Me.mExpressionInfo_ = New BxExpressionOperator(opType, New BxToken() {opToken})
            ElseIf mBinaryOperatorTable.ContainsKey(rule.TableIndex) Then
                'n_DBI_expression_node ::= n_DBI_expression_node n_term_Plus n_DBI_expression_node
                binaryOpToken = node.Tokens(1).BxToken
                binaryOp = BxExpressionOperator.String2Operator(binaryOpToken.Text, BxOperatorCategory.Normal)
                Me.mExpressionInfo_ = New BxExpressionOperator(binaryOp, New BxToken() {binaryOpToken})
                ' The left operand is added before the right. ToString and ToTreeNode read
                ' Operands(0) as the left side and Operands(1) as the right side.
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(0).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(2).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
            ElseIf mUnaryOperatorTable.ContainsKey(rule.TableIndex) Then
                'n_DBI_expression_node ::= n_term_Plus n_DBI_expression_node
                unaryOpToken = node.Tokens(0).BxToken
                unaryOp = BxExpressionOperator.String2Operator(unaryOpToken.Text, BxOperatorCategory.Prefix)
                Me.mExpressionInfo_ = New BxExpressionOperator(unaryOp, New BxToken() {unaryOpToken})
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(1).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
            ElseIf mRedOperatorTable.ContainsKey(rule.TableIndex) Then
                'n_DBI_unary_expression_node ::=	n_DBI_postfix_expression_node n_term_PlusPlus
                unaryOp2Token = node.Tokens(1).BxToken
                unaryOp2 = BxExpressionOperator.String2Operator(unaryOp2Token.Text, BxOperatorCategory.Postfix)
                Me.mExpressionInfo_ = New BxExpressionOperator(unaryOp2, New BxToken() {unaryOp2Token})
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(0).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
            ElseIf rule.TableIndex = RuleConstants.Rule_Primaryexpression_String Then
                mStringToken = node.Tokens(0).BxToken
            ElseIf rule.TableIndex = RuleConstants.Rule_Primaryexpression_Constant Then
                'n_DBI_primary_expression_node ::=	n_term_Constant
                mConstantToken = node.Tokens(0).BxToken
            ElseIf rule.TableIndex = RuleConstants.Rule_Primaryexpression_Identifier Then
                ' The property setter also runs the symbol lookup, so an unknown name is
                ' reported at this point.
                IdentifierToken = node.Tokens(0).BxToken
            ElseIf rule.TableIndex = RuleConstants.Rule_Expressionopt Then
                'unary_expression matches a primary expression
                'n_DBI_unary_expression_node ::=	n_DBI_postfix_expression_node
                node.Tokens(0).Reduction.Visit(Me)
            ElseIf rule.TableIndex = RuleConstants.Rule_Expressionopt2 Then
                'n_DBI_primary_expression_node ::=	term_Integer
            ElseIf rule.TableIndex = RuleConstants.Rule_Unaryexpression2 Then
                'unary operator prefix-++ and --
                'n_DBI_unary_expression_node ::=	n_DBI_PrefixScopeRes_ node n_DBI_unary_expression_node
                subexpression = New ExpressionInfo(Me, Me.mAST)
                node.Tokens(1).Reduction.Visit(subexpression)
                Me.mOperands.Add(subexpression)
                unaryOp2Token = node.Tokens(0).Reduction.Tokens(0).BxToken
                unaryOp2 = BxExpressionOperator.String2Operator(unaryOp2Token.Text, BxOperatorCategory.Prefix)
                ' An unrecognized prefix is recorded as a syntax error and is still kept as a
                ' None operator.
                If unaryOp2 = BxOperator.None Then
                    BxCompiler.AddError(BxErrorID.SyntaxError, unaryOp2Token)
                End If

                Me.mExpressionInfo_ = New BxExpressionOperator(unaryOp2, New BxToken() {unaryOp2Token})
            Else
                ' Any rule index that is not handled above stops the whole walk.
                Throw New NotSupportedException()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This flattens the recursive parameter-list grammar into Operands. For f(a, b, c),
    ''' Operands holds the callee followed by a, b and c in source order.
    ''' </summary>
    Private Sub MakeFunctionCallParameters(ByVal paramid As CalleVioReduction)
        Dim subexpInfo As ExpressionInfo
        Select Case paramid.ReducedRule.TableIndex
            Case RuleConstants.Rule_Assignmentexpression
                subexpInfo = New ExpressionInfo(Me, Me.mAST)
                paramid.Tokens(0).Reduction.Visit(subexpInfo)
                Me.mOperands.Add(subexpInfo)
                Exit Select
            Case RuleConstants.Rule_Argumentexpressionlist_Comma
                ' The left part is recursed into before the right part so that argument order
                ' is preserved.
                Me.MakeFunctionCallParameters(paramid.Tokens(0).Reduction)
                Me.MakeFunctionCallParameters(paramid.Tokens(2).Reduction)
                Exit Select
            Case RuleConstants.Rule_Argumentexpressionlist
                subexpInfo = New ExpressionInfo(Me, Me.mAST)
                paramid.Tokens(0).Reduction.Visit(subexpInfo)
                Me.mOperands.Add(subexpInfo)
                Exit Select
            ' Rule 77 adds no operand, so a call with no arguments keeps only the callee.
            Case RuleConstants.Rule_Argumentexpressionlistopt2

            Case RuleConstants.Rule_Argumentexpressionlistopt
                Me.MakeFunctionCallParameters(paramid.Tokens(0).Reduction)
                Exit Select
            Case Else
                Throw New NotSupportedException()
        End Select
    End Sub

    Public Overrides Function ToString() As String
        Dim result As String = String.Empty

        ' Checks are made in this order: identifier, constant, pass-through to the first
        ' operand, prefix, postfix, binary. No parentheses are added. A node that matches none
        ' of these gives an empty string.
        If Not Me.IdentifierToken Is Nothing Then
            result = Me.IdentifierToken.Text
        ElseIf Not Me.ConstantToken Is Nothing Then
            result = Me.ConstantToken.Text
        ElseIf Me.Operator Is Nothing AndAlso Me.Operands.Count > 0 Then
            result = Me.Operands(0).ToString()
        ElseIf Me.Operator Is Nothing Then
        ElseIf Me.Operator.Category = BxOperatorCategory.Prefix AndAlso Me.Operands.Count > 0 Then
            ' The operator text comes before the operand.
            result = [String].Format("{0}{1}", Me.Operator.Signature.Text, Me.Operands(0).ToString())
        ElseIf Me.Operator.Category = BxOperatorCategory.Postfix AndAlso Me.Operands.Count > 0 Then
            result = [String].Format("{0}{1}", Me.Operands(0).ToString(), Me.Operator.Signature.Text)
        ElseIf Me.Operands.Count > 0 Then
            result = [String].Format("{0}{1}{2}", Me.Operands(0).ToString(), Me.Operator.Signature.Text, Me.Operands(1).ToString())
        End If

        Return result
    End Function


    Public Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim result As New System.Windows.Forms.TreeNode(Me.ToString(), 14, 14)

        ' Identifier and constant nodes are leaves, so they get no child nodes.
        If Not Me.IdentifierToken Is Nothing Then
        ElseIf Not Me.ConstantToken Is Nothing Then
        ElseIf Me.Operator Is Nothing Then
        ElseIf Me.Operator.Typ = BxOperator.SubexpressionGrouping Then
            Dim upper As System.Windows.Forms.TreeNode = Me.Operands(0).ToTreeNode()
            upper.Text = "("c & upper.Text & ")"c
            result.Nodes.Add(upper)
        ElseIf Me.Operator.Category = BxOperatorCategory.Prefix Then
            Dim upper As System.Windows.Forms.TreeNode = Me.Operands(0).ToTreeNode()
            upper.Text = Me.Operator.Signature.Text & ":"c & upper.Text
            result.Nodes.Add(upper)
        ElseIf Me.Operator.Category = BxOperatorCategory.Postfix Then
            Dim upper As System.Windows.Forms.TreeNode = Me.Operands(0).ToTreeNode()
            upper.Text &= Me.Operator.Signature.Text
            result.Nodes.Add(upper)
        Else
            ' For a binary operator, an extra node holding the operator text is inserted, with
            ' the left operand and then the right operand as its children.
            Dim op As New System.Windows.Forms.TreeNode(Me.Operator.Signature.Text, 23, 23)
            op.Nodes.Add(Me.Operands(0).ToTreeNode())
            op.Nodes.Add(Me.Operands(1).ToTreeNode())

            result.Nodes.Add(op)
        End If

        Return result
    End Function

#End Region

    Public Sub Synthesize(ByVal synthesizerFactory As IBxExpressionSynthesizerFactory)
        ' Each instance can be synthesized only once. The flag is set only after the
        ' synthesizer returns, so if it throws, the instance stays unsynthesized.
        If Me.mSynthesized Then
            Throw New System.NotSupportedException("already synthesized")
        End If

        If synthesizerFactory Is Nothing Then
            Throw New System.ArgumentNullException("factory")
        End If

        ' A leaf has no operator, so BxOperator.None is passed to let the factory choose the
        ' leaf synthesizer.
        Dim op As BxOperator = BxOperator.None
        If Not Me.mExpressionInfo_ Is Nothing Then
            op = Me.mExpressionInfo_.Typ
        End If
        Dim applyingSynthesizer As IBxExpressionSynthesizer = synthesizerFactory.CreateSynthesizer(op)
        applyingSynthesizer.Synthesize(Me)
        Me.mSynthesized = True
    End Sub

    ''' <summary>
    ''' The ast argument is required because identifier lookups go through it. Pass Nothing as
    ''' parent for the top-level expression.
    ''' </summary>
    Public Sub New(ByVal parent As ExpressionInfo, ByVal ast As BxAstNode)
        If ast Is Nothing Then
            Throw New System.ArgumentNullException("ast")
        End If
        mAST = ast

        Me.mParentExpression = parent
    End Sub
End Class
