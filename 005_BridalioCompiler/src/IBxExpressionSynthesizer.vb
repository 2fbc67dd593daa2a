Public Interface IBxExpressionSynthesizer

    ''' <summary>
    ''' Handles one ExpressionInfo per call.
    ''' </summary>
    Sub Synthesize(ByVal expression As ExpressionInfo)

End Interface
