Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Removes the comment from a line before it is written out. It never ends the chain.
''' </summary>
Friend Class BxLineCorrectionProcessor
    Inherits BxLineProcesssorBase

    Public Overrides Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean
        line.Content = StripAssembler.StripComments(line.Content)
        Return False
    End Function
End Class
End Namespace
