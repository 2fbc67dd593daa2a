Namespace AST
  ''' <summary>
  ''' Break is parsed and sized as a 3-byte jump. Process only reports a not-implemented error at
  ''' the break keyword.
  ''' </summary>
  Public Class BxAstBreakStatement
    Inherits BxAstJumpStatement
    Dim mBreak As BxToken


    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        ' Only the keyword is kept. It is used to locate the error.
        Case RuleConstants.Rule_Jumpstatement_Break_Semi '<BreakStatement> ::= break <NL> 
          mBreak = node.Tokens(0).BxToken
        Case Else
          Throw New System.NotImplementedException
      End Select
    End Sub


    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode
      result.ImageIndex = 18
      result.SelectedImageIndex = 18
      result.Text = "asStripMiBreak"
      Return result
    End Function

    ''' <summary>
    ''' Sized for the longest jump form, so a later layout never comes out short.
    ''' </summary>
    Public Overrides Function GetAssumedCodeSize() As Integer
      ' jmp 
      Return 3
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
      BxCompiler.AddError(BxErrorID.NotImpementedError, Me.mBreak)
    End Sub
  End Class

  ''' <summary>
  ''' Continue is parsed and sized like break. Process reports a not-implemented error at the
  ''' continue keyword.
  ''' </summary>
  Public Class BxAstContinueStatement
    Inherits BxAstJumpStatement

    Dim mContinue As BxToken

    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Jumpstatement_Continue_Semi '<Statement> ::= continue <NL> 
          mContinue = node.Tokens(0).BxToken
        Case Else
          Throw New System.NotImplementedException
      End Select
    End Sub


    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode
      result.ImageIndex = 19
      result.SelectedImageIndex = 19
      result.Text = "asStripMiContinue"
      Return result
    End Function

    Public Overrides Function GetAssumedCodeSize() As Integer
      ' ljmp 
      Return 3
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
      BxCompiler.AddError(BxErrorID.NotImpementedError, Me.mContinue)
    End Sub
  End Class

  ''' <summary>
  ''' Goto keeps the keyword and the destination identifier, and sizes itself as a 3-byte LJMP.
  ''' </summary>
  Public Class BxAstGotoStatement
    Inherits BxAstJumpStatement

    Dim mDest As BxToken
    Dim mGoto As BxToken

    Public ReadOnly Property GotoDestination() As BxToken
      Get
        Return mDest
      End Get
    End Property
    Public ReadOnly Property GotoKeyword() As BxToken
      Get
        Return mGoto
      End Get
    End Property

    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Jumpstatement_Goto_Identifier_Semi ' <GotoStatement> ::= goto id <NL> 
          Me.mGoto = node.Tokens(0).BxToken
          Me.mDest = node.Tokens(1).BxToken
          ' All three rule tokens are added, including the line end, so the signature covers the
          ' whole statement.
          Me.Signature.Add(node.Tokens(0).BxToken)
          Me.Signature.Add(node.Tokens(1).BxToken)
          Me.Signature.Add(node.Tokens(2).BxToken)
        Case Else
          Throw New System.NotImplementedException
      End Select
    End Sub


    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode
      result.Text = String.Format("asStripMiGoto", Me.mDest.Text)
      result.ImageIndex = 17
      result.SelectedImageIndex = 17
      Return result
    End Function

    Public Overrides Function GetAssumedCodeSize() As Integer
      ' ljmp 
      Return 3
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)

      Dim StartOffset As Integer = definition.MCS51Code.Offset


    End Sub
  End Class

End Namespace
