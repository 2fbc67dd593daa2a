Option Strict On
Option Explicit On
Option Infer Off

Imports Bridalio.Compiler.Parser

''' <summary>
''' Maps each punctuation mark's text to its terminal grammar symbol, so a scanned mark is found by
''' exact string lookup.
''' </summary>
Public Class BxTokenPunctuation
    Inherits Dictionary(Of String, CalleVioSymbol)

    ''' <summary>
    ''' The whole table is built once per instance, here; every entry is a Terminal whose name
    ''' equals its key.
    ''' </summary>
    Public Sub New()
        ' punctuators
        Add(punctuators.comma, New CalleVioSymbol(parserSymbols.comma, punctuators.comma, CalleVioSymbolType.Terminal))
        ' Dictionary.Add throws ArgumentException when a key is already present, so every
        ' punctuators value used here must have distinct text. A repeated text stops the
        ' constructor before the table is complete.
        Add(punctuators.dollar, New CalleVioSymbol(parserSymbols.dollar, punctuators.dollar, CalleVioSymbolType.Terminal))
        ' percent and modulo get separate entries, so under the rule above their two texts cannot
        ' be equal.
        Add(punctuators.percent, New CalleVioSymbol(parserSymbols.percent, punctuators.percent, CalleVioSymbolType.Terminal))
        Add(punctuators.q_quote, New CalleVioSymbol(parserSymbols.q_quote, punctuators.q_quote, CalleVioSymbolType.Terminal))
        Add(punctuators.colon, New CalleVioSymbol(parserSymbols.colon, punctuators.colon, CalleVioSymbolType.Terminal))
        ' Keys use the default String comparer, which is ordinal, so a lookup succeeds only on an
        ' exact character-for-character match with no trimming.
        Add(punctuators.semicolon, New CalleVioSymbol(parserSymbols.semicolon, punctuators.semicolon, CalleVioSymbolType.Terminal))
        Add(punctuators.lessthan, New CalleVioSymbol(parserSymbols.lessthan, punctuators.lessthan, CalleVioSymbolType.Terminal))
        ' Keys match whole strings only, so a scanner must settle on the longest mark, such as
        ' lessthanequal over lessthan, before the lookup.
        Add(punctuators.lessthanequal, New CalleVioSymbol(parserSymbols.lessthanequal, punctuators.lessthanequal, CalleVioSymbolType.Terminal))
        ' equal and singleequal are distinct keys. If one text is a prefix of the other, the
        ' scanner has to take the longer one first, as with lessthanequal.
        Add(punctuators.equal, New CalleVioSymbol(parserSymbols.equal, punctuators.equal, CalleVioSymbolType.Terminal))
        Add(punctuators.singleequal, New CalleVioSymbol(parserSymbols.singleequal, punctuators.singleequal, CalleVioSymbolType.Terminal))
        ' Insertion order has no effect on lookups, so adding greaterthanequal before greaterthan
        ' changes nothing; only the scanner's longest match decides which one is found.
        Add(punctuators.greaterthanequal, New CalleVioSymbol(parserSymbols.greaterthanequal, punctuators.greaterthanequal, CalleVioSymbolType.Terminal))
        Add(punctuators.greaterthan, New CalleVioSymbol(parserSymbols.greaterthan, punctuators.greaterthan, CalleVioSymbolType.Terminal))
        Add(punctuators.minus, New CalleVioSymbol(parserSymbols.minus, punctuators.minus, CalleVioSymbolType.Terminal))
        Add(punctuators.plus, New CalleVioSymbol(parserSymbols.plus, punctuators.plus, CalleVioSymbolType.Terminal))
        Add(punctuators.modulo, New CalleVioSymbol(parserSymbols.modulo, punctuators.modulo, CalleVioSymbolType.Terminal))
        Add(punctuators.questionmark, New CalleVioSymbol(parserSymbols.questionmark, punctuators.questionmark, CalleVioSymbolType.Terminal))
        ' Opening and closing marks are independent terminals, and the table keeps no count of
        ' nesting, so pairing them up is not done here.
        Add(punctuators.parenthese_open, New CalleVioSymbol(parserSymbols.parenthese_open, punctuators.parenthese_open, CalleVioSymbolType.Terminal))
        Add(punctuators.parenthese_close, New CalleVioSymbol(parserSymbols.parenthese_close, punctuators.parenthese_close, CalleVioSymbolType.Terminal))
        Add(punctuators.bracket_open, New CalleVioSymbol(parserSymbols.bracket_open, punctuators.bracket_open, CalleVioSymbolType.Terminal))
        Add(punctuators.bracket_close, New CalleVioSymbol(parserSymbols.bracket_close, punctuators.bracket_close, CalleVioSymbolType.Terminal))
        Add(punctuators.brace_open, New CalleVioSymbol(parserSymbols.brace_open, punctuators.brace_open, CalleVioSymbolType.Terminal))
        Add(punctuators.brace_close, New CalleVioSymbol(parserSymbols.brace_close, punctuators.brace_close, CalleVioSymbolType.Terminal))
        Add(punctuators.asterisk, New CalleVioSymbol(parserSymbols.asterisk, punctuators.asterisk, CalleVioSymbolType.Terminal))
        Add(punctuators.dot, New CalleVioSymbol(parserSymbols.dot, punctuators.dot, CalleVioSymbolType.Terminal))
        ' As with the two-character comparisons, dotbracket_open must be chosen over dot by the
        ' scanner; the table does no prefix matching.
        Add(punctuators.dotbracket_open, New CalleVioSymbol(parserSymbols.dotbracket_open, punctuators.dotbracket_open, CalleVioSymbolType.Terminal))
        ' slash and divide, like percent and modulo, are two separate keys and must hold different
        ' texts.
        Add(punctuators.slash, New CalleVioSymbol(parserSymbols.slash, punctuators.slash, CalleVioSymbolType.Terminal))
        Add(punctuators.divide, New CalleVioSymbol(parserSymbols.divide, punctuators.divide, CalleVioSymbolType.Terminal))
        ' If the arrow text begins with the minus text, the scanner must prefer arrow, because
        ' minus would also be found in this table.
        Add(punctuators.arrow, New CalleVioSymbol(parserSymbols.arrow, punctuators.arrow, CalleVioSymbolType.Terminal))
        Add(punctuators.ampersand, New CalleVioSymbol(parserSymbols.ampersand, punctuators.ampersand, CalleVioSymbolType.Terminal))
        Add(punctuators.verticalline, New CalleVioSymbol(parserSymbols.verticalline, punctuators.verticalline, CalleVioSymbolType.Terminal))
        ' If these two texts start with the single greaterthan or lessthan text, the longer run
        ' must be settled before the lookup.
        Add(punctuators.doublergreaterthan, New CalleVioSymbol(parserSymbols.doublergreaterthan, punctuators.doublergreaterthan, CalleVioSymbolType.Terminal))
        Add(punctuators.doublelessthan, New CalleVioSymbol(parserSymbols.doublelessthan, punctuators.doublelessthan, CalleVioSymbolType.Terminal))
        ' Text that matches no key makes the indexer throw KeyNotFoundException, while TryGetValue
        ' returns False instead, which lets a caller treat that text as not punctuation.
        Add(punctuators.tilde, New CalleVioSymbol(parserSymbols.tilde, punctuators.tilde, CalleVioSymbolType.Terminal))

        ' end
        Add(punctuators.singlequote, New CalleVioSymbol(parserSymbols.singlequote, punctuators.singlequote, CalleVioSymbolType.Terminal))
    End Sub
End Class
