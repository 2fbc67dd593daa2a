Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Base of the preprocessor's line processors. ProcessLine returns True when it has handled the
''' line, so the chain passes it to no further processor.
''' </summary>
Public MustInherit Class BxLineProcesssorBase
    Implements ILineProcessor

    Public MustOverride Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean Implements ILineProcessor.ProcessLine

End Class
End Namespace
