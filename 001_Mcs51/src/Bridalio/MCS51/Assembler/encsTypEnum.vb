Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' The first register of the R0 to R7 and @R0/@R1 operand kinds, with the values of the
    ''' ExpressionType members they start: Typ minus one of these is the register number.
    ''' </summary>
    Friend Enum encsTypEnum
        RegisterR0 = ExpressionType.R0
        IndirectR0 = ExpressionType.AtR0
    End Enum
End Namespace
