Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Where preprocessor input comes from: a file on disk or editor text.
    ''' </summary>
    Public Enum BxPreprocessorSourceType
        File = 0
        Editor = 1
    End Enum
End Namespace
