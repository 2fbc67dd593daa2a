Imports Bridalio.Parser
Imports System.Text

Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler.StripAssembler
Imports Bridalio.MCS51.Assembler

Imports System.Text.RegularExpressions
Namespace OutputFlushing
Partial Friend Class FlushOutputProcessor
    Inherits BxRegexLineProcessorBase

    Dim mPP As BxPreprocessor

    ''' <summary>
    ''' Consumes every matching line and writes an empty line, whatever the conditional state.
    ''' </summary>
    Public Overrides Function HandleMatchingLine(ByVal m As Text.RegularExpressions.Match, ByVal aLineContent As String) As Boolean
        mPP.GetOutput().WriteEmptyLine()
        Return True
    End Function
End Class
End Namespace
