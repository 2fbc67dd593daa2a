''' <summary>
''' The text of each punctuation mark the parser knows, as the tokenizer spells it.
''' </summary>
Friend NotInheritable Class punctuators

    Private Sub New()
    End Sub

    Public Const comma As String = ","
    Public Const dollar As String = "$"
    Public Const percent As String = "%"
    Public Const q_quote As String = """"
    Public Const colon As String = ":"
    Public Const semicolon As String = ";"
    Public Const lessthan As String = "<"
    Public Const lessthanequal As String = "<="
    Public Const equal As String = "=="
    Public Const singleequal As String = "="
    Public Const greaterthanequal As String = ">="
    Public Const greaterthan As String = ">"
    Public Const minus As String = "-"
    Public Const plus As String = "+"
    Public Const modulo As String = "%="
    Public Const questionmark As String = "?"
    Public Const parenthese_open As String = "("
    Public Const parenthese_close As String = ")"
    Public Const bracket_open As String = "["
    Public Const bracket_close As String = "]"
    Public Const brace_open As String = "{"
    Public Const brace_close As String = "}"
    Public Const asterisk As String = "*"
    Public Const dot As String = "."
    Public Const dotbracket_open As String = "..."
    Public Const slash As String = "/"
    Public Const divide As String = "/="
    Public Const arrow As String = "->"
    Public Const ampersand As String = "&"
    Public Const verticalline As String = "|"
    Public Const doublergreaterthan As String = ">>"
    Public Const doublelessthan As String = "<<"
    Public Const tilde As String = "~"
    Public Const singlequote As String = "'"

End Class

''' <summary>
''' The grammar's table index (SymbolConstants) of each punctuation mark in <see cref="punctuators"/>.
''' Marks that are no terminal of the C grammar ($, the quotes) map to the error symbol.
''' </summary>
Friend NotInheritable Class parserSymbols

    Private Sub New()
    End Sub

    Public Const comma As Integer = SymbolConstants.Symbol_Comma
    Public Const dollar As Integer = SymbolConstants.Symbol_Error
    Public Const percent As Integer = SymbolConstants.Symbol_Percent
    Public Const q_quote As Integer = SymbolConstants.Symbol_Error
    Public Const colon As Integer = SymbolConstants.Symbol_Colon
    Public Const semicolon As Integer = SymbolConstants.Symbol_Semi
    Public Const lessthan As Integer = SymbolConstants.Symbol_Lt
    Public Const lessthanequal As Integer = SymbolConstants.Symbol_Lteq
    Public Const equal As Integer = SymbolConstants.Symbol_Eqeq
    Public Const singleequal As Integer = SymbolConstants.Symbol_Eq
    Public Const greaterthanequal As Integer = SymbolConstants.Symbol_Gteq
    Public Const greaterthan As Integer = SymbolConstants.Symbol_Gt
    Public Const minus As Integer = SymbolConstants.Symbol_Minus
    Public Const plus As Integer = SymbolConstants.Symbol_Plus
    Public Const modulo As Integer = SymbolConstants.Symbol_Percenteq
    Public Const questionmark As Integer = SymbolConstants.Symbol_Question
    Public Const parenthese_open As Integer = SymbolConstants.Symbol_Lparan
    Public Const parenthese_close As Integer = SymbolConstants.Symbol_Rparan
    Public Const bracket_open As Integer = SymbolConstants.Symbol_Lbracket
    Public Const bracket_close As Integer = SymbolConstants.Symbol_Rbracket
    Public Const brace_open As Integer = SymbolConstants.Symbol_Lbrace
    Public Const brace_close As Integer = SymbolConstants.Symbol_Rbrace
    Public Const asterisk As Integer = SymbolConstants.Symbol_Times
    Public Const dot As Integer = SymbolConstants.Symbol_Dot
    Public Const dotbracket_open As Integer = SymbolConstants.Symbol_Dotdotdot
    Public Const slash As Integer = SymbolConstants.Symbol_Div
    Public Const divide As Integer = SymbolConstants.Symbol_Diveq
    Public Const arrow As Integer = SymbolConstants.Symbol_Minusgt
    Public Const ampersand As Integer = SymbolConstants.Symbol_Amp
    Public Const verticalline As Integer = SymbolConstants.Symbol_Pipe
    Public Const doublergreaterthan As Integer = SymbolConstants.Symbol_Gtgt
    Public Const doublelessthan As Integer = SymbolConstants.Symbol_Ltlt
    Public Const tilde As Integer = SymbolConstants.Symbol_Tilde
    Public Const singlequote As Integer = SymbolConstants.Symbol_Error

End Class

''' <summary>
''' Punctuation texts the preprocessor inserts into a token list.
''' </summary>
Friend NotInheritable Class PunctuatorText

    Private Sub New()
    End Sub

    Public Const Semicolonm As String = punctuators.semicolon

End Class
