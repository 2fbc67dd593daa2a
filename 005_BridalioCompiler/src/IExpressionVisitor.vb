Public Interface IExpressionVisitor
    ''' <summary>
    ''' Takes the same ExpressionInfo that IBxExpressionSynthesizer.Synthesize takes.
    ''' </summary>
    Sub Visit(ByVal exp As ExpressionInfo)
End Interface
