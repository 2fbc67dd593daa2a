Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Kind of entry the assembler reports: syntax error, warning or plain message.
    ''' </summary>
    Public Enum BxAssemblerErrorType
        SyntaxError = 0
        Warning = 1
        Message = 2
    End Enum
End Namespace
