Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Values differ from PretokenType's comparison members, so convert by name, not by number.
    ''' </summary>
    Public Enum CompOperator
        Equal = 0
        NotEqual = 1
        LessThan = 2
        GreaterThan = 3
        GreaterEqual = 4
        LessEqual = 5
    End Enum
End Namespace
