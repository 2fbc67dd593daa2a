Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Kinds of the tokens the PS6 import tokenizer (ImportTokenizer) cuts a line into.
    ''' </summary>
    Public Enum TokenType
        Other
        Label
        Characterband
        Comment
        Blank
        NewLine
        Comma
        Plus
        Minus
        Backslash
        Division
        LessThan
        GreaterThan
    End Enum

    ''' <summary>
    ''' Names shared by the PS6 import.
    ''' </summary>
    Public Module ImportDefinitions

        ''' <summary>Extension of a file converted by the PS6 import (FileContent.SaveToFile).</summary>
        Public Const FileExtension As String = ".asm"

    End Module

End Namespace
