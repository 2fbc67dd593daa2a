Imports Bridalio.Parser

Namespace Callbacks
    ''' <summary>
    ''' Receives one nonterminal parse token per call; terminal tokens are never passed here.
    ''' </summary>
    Friend Interface IParseNodeSink
        Sub Receive(ByVal token As NonterminalToken)
    End Interface
End Namespace
