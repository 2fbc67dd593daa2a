Public Interface IConstant

    ''' <summary>
    ''' The value comes boxed as Object; Typ holds the BxTypeNode to interpret it with.
    ''' </summary>
    ReadOnly Property BoxedValue() As Object

    ReadOnly Property Typ() As BxTypeNode

End Interface
