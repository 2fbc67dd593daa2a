Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler.StripAssembler
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser

Imports System.Collections.Generic

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Creates the chain of line processors used by the preprocessor
''' </summary>
''' <remarks></remarks>
Public Class BxLineProcessorFactory

    ''' <summary>
    ''' Runs each line through the processors in list order and stops at the first one that returns
    ''' True, so only one processor handles a given line.
    ''' </summary>
    Private Class ChainLineProcessor
        Inherits BxLineProcesssorBase

        ''' <summary>
        ''' Holds the list passed in by reference, not a copy.
        ''' </summary>
        Dim mEnum As List(Of BxLineProcesssorBase)

        Public Overrides Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean
            Dim cnt As Integer = 0
            While ((cnt < mEnum.Count) AndAlso Not mEnum(cnt).ProcessLine(line))
                cnt += 1
            End While
            ' Always returns False, so a caller cannot tell from the result whether any processor
            ' handled the line.
            Return False
        End Function

        Public Sub New(ByVal ppchain As List(Of BxLineProcesssorBase))
            mEnum = ppchain
        End Sub
    End Class

    'keep order from precise to loose for processors
    Private Shared Function IteratorProvider(ByVal pp As BxPreprocessor) As List(Of BxLineProcesssorBase)
        ' Order matters. ContentLineProcessor always returns True and must stay last, because any
        ' processor added after it would never run.
        Dim ret As New List(Of BxLineProcesssorBase)

        'include line processor
        ret.Add(New IncludeProcessing.IncludeProcessor(pp))

        ret.Add(New OutputFlushing.FlushOutputProcessor(pp))

        ret.Add(New MacroDefinitionProcessing.MacroDefinitionProcessor(pp))

        'ifdef line processor
        ret.Add(New ConditionalProcessing.ConditionalProcessor(pp))

        ret.Add(New SymbolDefinitions.SymbolDefinitionProcessor(pp))

        'equ line processor
        ret.Add(New EquateProcessing.EquateProcessor(pp))

        ret.Add(New OrgProcessing.OrgProcessor(pp))

        ret.Add(New DataDirectiveProcessing.DataDirectiveProcessor(pp))

        ret.Add(New ListingProcessing.ListingProcessor(pp))

        ret.Add(New MacroCalls.MacroCallProcessor(pp))

        ret.Add(New BxLineCorrectionProcessor)

        ret.Add(New DirectiveHandling.ContentLineProcessor(pp))

        Return ret
    End Function

    Friend Shared Function CreateChain(ByVal pp As BxPreprocessor) As ILineProcessor
        Return New ChainLineProcessor(IteratorProvider(pp))
    End Function

End Class
End Namespace
