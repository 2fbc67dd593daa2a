Imports App.Assembler.OperandModels

Namespace Handling
    ''' <summary>
    ''' Consumes an operand pair; as a Sub, any result comes only through side effects.
    ''' </summary>
    Friend Interface IHandler
        Sub Handle(ByVal operands As OperandPair)
    End Interface
End Namespace
