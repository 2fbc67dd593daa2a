Public Interface IBxExpressionSynthesizerFactory

    ''' <summary>
    ''' Picks the synthesizer by BxOperator alone; the expression itself is passed later to
    ''' Synthesize.
    ''' </summary>
    Function CreateSynthesizer(op As BxOperator) As IBxExpressionSynthesizer

End Interface
