Namespace Parser

    ''' <summary>
    ''' Members have no explicit values, so they are numbered from 0 in order, and reordering them
    ''' changes their values.
    ''' </summary>
    Public Enum CalleVioSymbolType
        NonTerminal
        Terminal
        Whitespace
        [End]
        CommentStart
        CommentEnd
        CommentLine
        [Error]
    End Enum

End Namespace
