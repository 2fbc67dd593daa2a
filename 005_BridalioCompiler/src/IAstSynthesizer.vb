Public Interface IAstSynthesizer

    ''' <summary>
    ''' Takes no arguments, so an implementation works on state it already holds.
    ''' </summary>
    Sub Synthesize()

End Interface
