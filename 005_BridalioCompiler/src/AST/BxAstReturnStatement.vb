#Region "Imports"

Imports Bridalio.Compiler.Parser
Imports Bridalio.Shared
Imports Bridalio.Shared.Text
Imports System.Windows.Forms

Imports System.ComponentModel

#End Region

Namespace AST

    Public Class BxAstReturnStatement
        Inherits BxAstJumpStatement

#Region "Member- & auto-properties"

        Private mReturnExpression As ExpressionInfo
        Private mReturnKeywordToken As BxToken

        Public ReadOnly Property ReturnKeywordToken As BxToken
            Get
                Return mReturnKeywordToken
            End Get
        End Property

        Public ReadOnly Property ReturnExpression As ExpressionInfo
            Get
                Return Me.mReturnExpression
            End Get
        End Property
#End Region

#Region "Constructor(s)"

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Methods and functions"

        ''' <summary>
        ''' Only grammar rule 238, return with an expression, is accepted; any other reduction
        ''' throws.
        ''' </summary>
        Protected Overrides Sub Visit(node As CalleVioReduction)
            Select Case node.ReducedRule.TableIndex
                Case RuleConstants.Rule_Jumpstatement_Return_Semi ' return expression;

                    'init
                    mReturnExpression = New ExpressionInfo(Nothing, Me)

                    'get branch info
                    mReturnKeywordToken = node.Tokens(0).BxToken
                    ' Token 0 is the return keyword and token 1 the expression reduction, which
                    ' fills mReturnExpression.
                    node.Tokens(1).Reduction.Visit(mReturnExpression)

                Case Else
                    Throw New NotImplementedException()
            End Select
        End Sub

        Public Overrides Function ToTreeNode() As TreeNode
            Dim resultNode As TreeNode = MyBase.ToTreeNode

            'update icon
            With resultNode
                .ImageIndex = 20
                .SelectedImageIndex = 20
                .Text = "return"
            End With

            'add child - subexpression
            Dim treenodeExp As New TreeNode("Expression", 4, 4)
            treenodeExp.Nodes.Add(Me.ReturnExpression.ToTreeNode)
            resultNode.Nodes.Add(treenodeExp)

            Return resultNode
        End Function

        ''' <summary>
        ''' The estimate is 10 bytes for the expression plus 1 for the return itself, so 11 with an
        ''' expression and 1 without.
        ''' </summary>
        Public Overrides Function GetAssumedCodeSize() As Integer
            Dim result As Integer = Nothing
            If ReturnExpression Is Nothing = False Then result += 10
            result += 1
            Return result
        End Function

        Public Overrides Sub Process(definition As BxAstDeclarationBase)
            Dim adr As Integer = definition.MCS51Code.Offset
            ' The debug span defaults to the keyword alone, so "return" gives 6.
            Dim saveoffset As Int32 = mReturnKeywordToken.OriginalText.Length

            If mReturnExpression Is Nothing = False Then
                Dim fkt As BxAstFunctionDefinition = TryCast(definition, BxAstFunctionDefinition)

                'Process expression
                Dim expressionresult As ExpressionResult = Nothing

                'Return the last token of expression for debugger stop/line-mapping.
                If expressionresult Is Nothing = False Then

                    'Determine return constant/variable for correct debug info
                    Dim rettype As BxFunctionTypeNode

                    If fkt IsNot Nothing Then

                        'Evaluate return type
                        rettype = TryCast(fkt.TypeInformation, BxFunctionTypeNode)

                        If rettype IsNot Nothing AndAlso
                            rettype.ReferencedType.IsInteger = True Then

                            Select Case rettype.ReferencedType.MemorySize
                                Case 8
                                Case 16
                                Case Else
                                    Throw New NotImplementedException()
                            End Select
                        Else
                            BxCompiler.AddError(BxErrorID.NotImpementedError, mReturnKeywordToken)
                        End If
                    End If

                    'finally update debug offset/range
                    Dim lastExprToken As BxToken = Me.Signature.LastToken
                    saveoffset = (lastExprToken.Position.Offset - ReturnKeywordToken.Position.Offset) + lastExprToken.OriginalText.Length
                End If
            End If
            ' The return instruction is emitted whether or not an expression or return type error
            ' occurred.
            definition.MCS51Code.Ret()
        End Sub


#End Region

    End Class

    Public MustInherit Class BxAstJumpStatement
        Inherits BxAstStatement

#Region "Constructor(s)"

        Protected Sub New()
            MyBase.New()
        End Sub

#End Region

    End Class

End Namespace
