Imports System.Windows.Forms

Namespace AST
  ''' <summary>
  ''' Holds one expression, or nothing for an empty line. Process emits no code.
  ''' </summary>
  Public Class BxAstExpressionStatement
    Inherits BxAstStatement
    Dim mExpression As ExpressionInfo

    Public ReadOnly Property Expression() As ExpressionInfo
      Get
        Return mExpression
      End Get
    End Property



    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Expressionopt '<Statement> ::= <CCFullExpression> <NL>
          mExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(0).Reduction.Visit(mExpression)
        Case RuleConstants.Rule_Expressionstatement_Semi ' <Statement> ::= <ExpressionStatement>
          ' Rule 227 wraps an inner statement reduction. Visiting it with Me lets this same Visit
          ' handle the inner rule, such as 10. The whole token span then goes into the signature.
          node.Tokens(0).Reduction.Visit(Me)
          Me.Signature.AddRange(node.GetBxTokens)
        ' An empty line leaves mExpression as Nothing.
        Case RuleConstants.Rule_Expressionopt2 ' <Statement> ::= <NL>
        Case Else
          Throw New NotImplementedException
      End Select
    End Sub


    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As TreeNode = MyBase.ToTreeNode
      If Not mExpression Is Nothing Then result.Text = mExpression.ToString
      If Not mExpression Is Nothing Then
        result.Nodes.Add(mExpression.ToTreeNode)
      End If
      ' All children are removed, so the node shows only the expression text.
      result.Nodes.Clear()
      Return result
    End Function

    ''' <summary>
    ''' Flat 10-byte estimate, whatever the expression is.
    ''' </summary>
    Public Overrides Function GetAssumedCodeSize() As Integer
      Dim result As Integer = 0
      result += 10
      Return result
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
    End Sub


    Public Sub New(ByVal parent As BxAstNode)
      MyBase.New(parent)
    End Sub
  End Class

End Namespace
