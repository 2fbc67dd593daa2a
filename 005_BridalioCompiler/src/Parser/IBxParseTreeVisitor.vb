Namespace Parser

    ''' <summary>
    ''' A visitor of the parse tree: CalleVioReduction.Visit hands the reduction to Visit, which
    ''' decides by the reduced rule whether and where to descend.
    ''' </summary>
    Public Interface IBxParseTreeVisitor

        Sub Visit(ByVal node As CalleVioReduction)

    End Interface

End Namespace
