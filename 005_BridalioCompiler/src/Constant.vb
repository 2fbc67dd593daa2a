''' <summary>
''' Constant without value; Empty is the only instance since the constructor is private.
''' </summary>
Public NotInheritable Class Constant
  Implements IConstant

  Public Shared ReadOnly Empty As Constant = New Constant

  Private Sub New()
  End Sub
  Public ReadOnly Property BoxedValue() As Object Implements IConstant.BoxedValue
    Get
      Return Nothing
    End Get
  End Property
  Public ReadOnly Property Typ As BxTypeNode Implements IConstant.Typ
    Get
      ' Returns a new BxTypeNode on every call, never the same object twice.
      Return New BxTypeNode
    End Get
  End Property

End Class

Public Class Constant(Of T)
  Implements IConstant
  Private datatype As BxTypeNode
  Private val As T
  Public ReadOnly Property Value() As T
    Get
      Return Me.val
    End Get
  End Property

  Public ReadOnly Property BoxedValue() As Object Implements IConstant.BoxedValue
    Get
      Return Me.val
    End Get
  End Property


  Public ReadOnly Property Typ As BxTypeNode Implements IConstant.Typ
    Get
      Return datatype
    End Get
  End Property

  ''' <summary>
  ''' Value and type are fixed here and cannot change later.
  ''' </summary>
  Public Sub New(ByVal value As T, ByVal typ As BxTypeNode)
    Me.val = value
    datatype = typ
  End Sub

End Class
