#Region "Using"

Option Explicit On
Option Strict On
Imports Bridalio.Compiler.Parser

#End Region

Namespace Parser
    
    ''' <summary>
    ''' Each value is the character code of a one-letter tag.
    ''' </summary>
    Enum CalleVioEntryContent As Integer
        Empty = Asc("E")
        [Integer] = Asc("I")
        [String] = Asc("S")
        [Boolean] = Asc("B")
        ''' <summary>
        ''' Lowercase b, which differs from Boolean's uppercase B only by case.
        ''' </summary>
        [Byte] = Asc("b")
        Multi = Asc("M")
    End Enum
    
    Friend Enum CalleVioRecordId As Integer
        Parameters = Asc("P")
        TableCounts = Asc("T")
        Initial = Asc("I")
        Symbols = Asc("S")
        CharSets = Asc("C")
        Rules = Asc("R")
        DFAStates = Asc("D")
        LRTables = Asc("L")
        Comment = Asc("!")
    End Enum
    
    Friend Enum CalleVioAction As Integer
        Shift = 1
        Reduce = 2
        [Goto] = 3
        Accept = 4
        [Error] = 5
    End Enum
    
End Namespace
