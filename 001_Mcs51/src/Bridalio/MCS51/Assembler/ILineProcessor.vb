Namespace Bridalio.MCS51.Assembler
    Public Interface ILineProcessor
        ''' <summary>
        ''' Processes one assembler line and returns a Boolean outcome for it.
        ''' </summary>
        Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean
    End Interface
End Namespace
