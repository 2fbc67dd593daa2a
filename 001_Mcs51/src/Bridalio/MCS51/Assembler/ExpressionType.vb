Namespace Bridalio.MCS51.Assembler
    <CLSCompliant(True)>
    Public Enum ExpressionType
        Constant = 0
        ConstantData = 1
        Accu = 2
        Carry = 3
        ''' <summary>
        ''' R0 to R7 are 4 to 11, so each is the Register value plus 4: R5 is 9.
        ''' </summary>
        R0 = 4
        R1 = 5
        R2 = 6
        R3 = 7
        R4 = 8
        R5 = 9
        R6 = 10
        R7 = 11
        ''' <summary>
        ''' aR0 to aR7 are 12 to 19: aR3 is Register.R3 plus 12.
        ''' </summary>
        aR0 = 12
        aR1 = 13
        aR2 = 14
        aR3 = 15
        aR4 = 16
        aR5 = 17
        aR6 = 18
        aR7 = 19
        AtR0 = 20
        AtR1 = 21
        AtDPTR = 22
        DPTR = 23
        Bool = 24
        StrLiteral = 25
        UnknownIdentifier = 26
        DATA = 27
        IDATA = 28
        XDATA = 29
        BIT = 30
        SETValue = 31
        LABEL = 32
        CURRENT_ADR = 33
        REL_ADR = 34
        ADR2K = 35
        STACK_UP = 36
        STACK_DOWN = 37
        BxVariable = 38
        ''' <summary>
        ''' A label's value is a code address.
        ''' </summary>
        Address = LABEL
    End Enum
End Namespace
