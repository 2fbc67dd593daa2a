Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Token kinds for expressions; the bracketed names escape the VB keywords And, Or, Xor and
    ''' Not.
    ''' </summary>
    Public Enum PretokenType
        Number = 0
        [And] = 1
        [Or] = 2
        [Xor] = 3
        Exponentiation = 4
        NotEqual = 5
        Equal = 6
        Greater = 7
        GreaterEqual = 8
        Less = 9
        LessEqual = 10
        Plus = 11
        Minus = 12
        Division = 13
        Multiplication = 14
        Modulo = 15
        BracketOpen = 16
        BracketClose = 17
        [Not] = 18
        ShiftRight = 19
        ShiftLeft = 20
        Identifier = 21
    End Enum
End Namespace
