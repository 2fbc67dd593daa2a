Public Interface IBxCompilerBackend

    ''' <summary>
    ''' A backend gets the whole translation unit at once and writes to outputPath.
    ''' </summary>
    Sub CreateOutput(unit As AST.BxAstTranslationUnit, outputPath As String)

    ReadOnly Property ProcessTimeSpan() As TimeSpan

End Interface
