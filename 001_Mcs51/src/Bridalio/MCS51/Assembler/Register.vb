Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Each value equals its register number, 0 to 7, so a cast maps directly.
    ''' </summary>
    Public Enum Register
        R0 = 0
        R1 = 1
        R2 = 2
        R3 = 3
        R4 = 4
        R5 = 5
        R6 = 6
        R7 = 7
    End Enum
End Namespace
