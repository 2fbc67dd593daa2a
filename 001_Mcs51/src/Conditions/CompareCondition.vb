Imports Bridalio.MCS51.Assembler
Imports Bridalio.Shared.Text


Namespace Conditions
  ''' <summary>
  ''' Holds both operands, the operator, the negation flag and the source position of one
  ''' comparison.
  ''' </summary>
  Friend Class CompareCondition
    Private _left As ExpressionValue
    Private _right As ExpressionValue
    Private _compOperator As CompOperator
    Private _negated As Boolean
    Private _position As BxRawTextPosition

    Public Function GetPosition() As BxRawTextPosition
      Return _position
    End Function

    Public Function GetLeft() As ExpressionValue
      Return _left
    End Function

    Public Function GetRight() As ExpressionValue
      Return _right
    End Function

    Public Sub SetRight(ByVal value As ExpressionValue)
      _right = value
    End Sub

    Public Function GetOperator() As CompOperator
      Return _compOperator
    End Function

    Public Function IsNegated() As Boolean
      Return _negated
    End Function

    Public Sub New(ByVal left As ExpressionValue, ByVal right As ExpressionValue, ByVal compOperator As CompOperator, ByVal negated As Boolean, ByVal position As BxRawTextPosition)
      _left = left
      _right = right
      _compOperator = compOperator
      _negated = negated
      _position = position
    End Sub

    ''' <summary>
    ''' Only the operands are exchanged. The operator and negation stay as they are, so the caller
    ''' has to adjust the operator itself if needed.
    ''' </summary>
    Public Sub SwapOperands()
      Dim itsHelp As ExpressionValue = _left
      _left = _right
      _right = itsHelp
    End Sub

  End Class
End Namespace
