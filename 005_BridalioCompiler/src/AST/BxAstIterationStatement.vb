Imports System.Windows.Forms

Namespace AST
  ''' <summary>
  ''' Base for while, do and for. Visit must set mTestExpression, because the metadata node reads it
  ''' unconditionally.
  ''' </summary>
  Public MustInherit Class BxAstIterationStatement
    Inherits BxAstStatement

    Protected mTestExpression As ExpressionInfo

    Public ReadOnly Property TestExpression() As ExpressionInfo
      Get
        Return mTestExpression
      End Get
    End Property



    ''' <summary>
    ''' The metadata node goes first so the test expression is shown above the loop body.
    ''' </summary>
    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As TreeNode = MyBase.ToTreeNode
      result.ImageIndex = 21
      result.SelectedImageIndex = 21
      result.Nodes.Insert(0, Me.GetMetaDataTreenode)
      Return result
    End Function

    Public Overridable Function GetMetaDataTreenode() As System.Windows.Forms.TreeNode
      Dim n As New TreeNode("asIterationStatement", 4, 4)
      n.Nodes.Add(mTestExpression.ToTreeNode)
      Return n
    End Function
  End Class
End Namespace
