Namespace GoldParser

    ''' <summary>
    ''' What one call of Parser.Parse did. The caller handles it and calls Parse again until
    ''' Accept or an error that ends the parse.
    ''' </summary>
    Public Enum ParseMessage
        ''' <summary>Nothing happened.</summary>
        Empty
        ''' <summary>A token was read; TokenSymbol, TokenText and TokenSyntaxNode refer to it.</summary>
        TokenRead
        ''' <summary>A rule was reduced; ReductionRule and GetReductionSyntaxNode describe it, TokenSyntaxNode is the new node.</summary>
        Reduction
        ''' <summary>The input is complete; TokenSyntaxNode is the root's node.</summary>
        Accept
        ''' <summary>The parser has no grammar.</summary>
        NotLoadedError
        ''' <summary>Text no terminal matches; the character is dropped.</summary>
        LexicalError
        ''' <summary>A token the grammar does not allow here; the parse cannot go on.</summary>
        SyntaxError
        ''' <summary>A block comment runs to the end of the input.</summary>
        CommentError
        ''' <summary>The tables have no goto for a reduced rule.</summary>
        InternalError
        ''' <summary>A block comment was skipped.</summary>
        CommentBlockRead
        ''' <summary>A line comment was skipped.</summary>
        CommentLineRead
    End Enum

End Namespace
