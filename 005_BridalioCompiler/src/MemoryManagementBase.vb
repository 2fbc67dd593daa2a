Imports Bridalio.Compiler.AST

''' <summary>
''' Sets up each declaration the AST gets by the memory model: a variable declared without a
''' memory space lies in the model's default space.
''' </summary>
Friend MustInherit Class MemoryManagementBase

    ''' <summary>
    ''' The memory space of variables declared without one.
    ''' </summary>
    Public MustOverride ReadOnly Property DefaultMemorySpace() As BxOmf51MemorySpace

    Public Overridable Sub SetupDeclaration(ByVal declaration As BxAstDeclaration)
        If declaration Is Nothing Then Throw New ArgumentNullException("declaration")
        Dim typeInfo As BxTypeNode = declaration.TypeInformation
        If typeInfo Is Nothing OrElse typeInfo.IsFunction() OrElse declaration.IsTypedef Then Return
        If typeInfo.MemorySpace = BxOmf51MemorySpace.Unknown Then
            typeInfo.MemorySpace = DefaultMemorySpace
        End If
    End Sub

End Class

''' <summary>
''' The tiny (small) memory model: variables lie in the internal data memory unless declared
''' elsewhere.
''' </summary>
Friend Class MCS51Tiny
    Inherits MemoryManagementBase

    Public Overrides ReadOnly Property DefaultMemorySpace() As BxOmf51MemorySpace
        Get
            Return BxOmf51MemorySpace.data
        End Get
    End Property

End Class
