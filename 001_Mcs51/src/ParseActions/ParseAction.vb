Imports Bridalio.Parser

Namespace ParseActions
Friend MustInherit Class ParseAction

    ''' <summary>
    ''' Called with the reduced nonterminal. Implementations read their operands from its Tokens.
    ''' </summary>
    Public MustOverride Sub Execute(ByVal token As NonterminalToken)

End Class
End Namespace
