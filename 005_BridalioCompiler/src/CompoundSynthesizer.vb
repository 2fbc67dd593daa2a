Imports Bridalio.Compiler.AST

''' <summary>
''' Emits a block. Line entries at both brackets give the debugger a stop at the block's start
''' and end.
''' </summary>
Friend Class CompoundSynthesizer
    Implements IAstSynthesizer
    Private outputOMF As BxOmf51SynthesizedProgramPart
    Private ast As BxAstCompoundStatement

    Public Sub Synthesize() Implements IAstSynthesizer.Synthesize
        Dim span = ast.OpeningBracketToken.Span
        outputOMF.CodeLookup.Add(0, outputOMF.CodeWriter.Offset, outputOMF.FileLookup.Add(span.FilePath), span.Offset, span.LineNumber, span.ColumnNumber, span.Length)
        ' Substatements are emitted in source order, each at the current code offset.
        For Each substm In ast.Subnodes
            Dim synthesizer As IAstSynthesizer = Omf51SynthesizerFactory.GetSynthesizer(substm, outputOMF)
            synthesizer.Synthesize()
        Next
        ' Taken after the body, so this entry points at the first byte after the block's code.
        span = ast.ClosingBracketToken.Span
        outputOMF.CodeLookup.Add(0, outputOMF.CodeWriter.Offset, outputOMF.FileLookup.Add(span.FilePath), span.Offset, span.LineNumber, span.ColumnNumber, span.Length)
    End Sub

    Public Sub New(ByVal output As BxOmf51SynthesizedProgramPart, ByVal stm As BxAstNode)
        MyBase.New()
        ast = CType(stm, BxAstCompoundStatement)
        If output Is Nothing Then Throw New ArgumentNullException(NameOf(output))
        outputOMF = output
    End Sub

End Class
