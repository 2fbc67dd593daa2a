Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Read-only view of one build's results: code segment, debug data, custom cycle times and
    ''' success flag.
    ''' </summary>
    Public Interface IBuildOutput
        ReadOnly Property DebugSymbols As DebugSymbolLookupTable
        ReadOnly Property DebugLineSymbol As DebugInfoCollection
        ReadOnly Property CodeSegment As CodeSegment
        ReadOnly Property Success As Boolean
        ReadOnly Property CustomCycleTimes As Dictionary(Of Integer, Integer)
    End Interface
End Namespace
