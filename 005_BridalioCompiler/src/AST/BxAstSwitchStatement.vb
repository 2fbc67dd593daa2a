Imports Bridalio.Compiler.Parser
Imports System.Windows.Forms

Namespace AST
  ''' <summary>
  ''' Switch node. It is parsed and sized, but Process only reports a not-implemented error at the
  ''' switch keyword.
  ''' </summary>
  Public Class BxAstSwitchStatement
    Inherits BxAstStatement

    Dim mTestExpression As ExpressionInfo
    Dim mSwitchKeyword As BxToken


    Public ReadOnly Property TestExpression() As ExpressionInfo
      Get
        Return mTestExpression
      End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when the body statement is not a compound statement.
    ''' </summary>
    Public ReadOnly Property Body() As BxAstCompoundStatement
      Get
        Return TryCast(Subnodes(0), BxAstCompoundStatement)
      End Get
    End Property






    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Selectionstatement_Switch_Lparan_Rparan '<SwitchStatement> ::= switch '(' <CCExpression> ')' <MSStatement>
          ' The keyword token is kept so that the error in Process can point at it.
          mSwitchKeyword = node.Tokens(0).BxToken
          Me.mTestExpression = New ExpressionInfo(Nothing, Me)
          ' Per the rule, token 2 is the condition and token 4 is the body.
          node.Tokens(2).Reduction.Visit(Me.mTestExpression)
          Dim visitor As New BxParseTreeStatementVisitor(Me)
          node.Tokens(4).Reduction.Visit(visitor)
          If Not visitor.ExtractedStatement Is Nothing Then
            Subnodes.Add(visitor.ExtractedStatement)
          End If
        Case Else
          Throw New System.NotSupportedException
      End Select
    End Sub

    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As TreeNode = MyBase.ToTreeNode
      result.Text = "asStripMiSwitch"
      ' Inserted at index 0 so the expression node appears above the body statements.
      result.Nodes.Insert(0, Me.GetMetaDataTreenode)
      Return result
    End Function

    Public Function GetMetaDataTreenode() As System.Windows.Forms.TreeNode
      Dim n As New TreeNode("aslblExpression", 4, 4)
      n.Nodes.Add(mTestExpression.ToTreeNode)
      Return n
    End Function

    ''' <summary>
    ''' The estimate is the sum of the child estimates plus 3 bytes. For example, two children of 10
    ''' bytes give 23.
    ''' </summary>
    Public Overrides Function GetAssumedCodeSize() As Integer
      Dim size As Integer
      For Each stmt As BxAstStatement In Subnodes
        Dim s As BxAstStatement = stmt
        If Not s Is Nothing Then
          size += s.GetAssumedCodeSize
        End If
      Next

      ' Wenn voher in acc geschrieben wurde:
      size += 3
      Return size
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
      BxCompiler.AddError(BxErrorID.NotImpementedError, Me.mSwitchKeyword)
    End Sub
  End Class
End Namespace
