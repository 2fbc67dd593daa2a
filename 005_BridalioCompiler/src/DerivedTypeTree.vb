''' <summary>
''' A chain of pointer nodes running from Outermost to Innermost, linked through ReferencedType.
''' </summary>
Public Class DerivedTypeTree

  Public Outermost As BxPointerTypeNode
  Public Innermost As BxPointerTypeNode


  Public Sub New(ByVal outer As BxPointerTypeNode, ByVal inner As BxPointerTypeNode)
    MyBase.New()

    If outer Is Nothing Then Throw New ArgumentNullException("outer")
    If inner Is Nothing Then Throw New ArgumentNullException("inner")

    Outermost = outer
    Innermost = inner
  End Sub

  Public Sub Append(ByVal value As DerivedTypeTree)
    ' A Nothing argument leaves the chain unchanged.
    If value Is Nothing Then Return
    ' The appended chain is linked by reference, not copied. Innermost then moves to its tail.
    Innermost.ReferencedType = value.Outermost
    Innermost = value.Innermost
  End Sub


End Class
