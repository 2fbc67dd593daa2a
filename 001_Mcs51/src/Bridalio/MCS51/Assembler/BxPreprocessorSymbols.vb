Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Preprocessor symbol table from name to value; values are stored untyped as Object.
    ''' </summary>
    Public Class BxPreprocessorSymbols
        Inherits Dictionary(Of String, Object)

        Private _preprocessor As BxPreprocessor
    End Class
End Namespace
