Imports Bridalio.Compiler.AST

Friend Class gotoSynthesizer
    Implements IAstSynthesizer
    Private outputOMF As BxOmf51SynthesizedProgramPart
    Private ast As BxAstGotoStatement

    ''' <summary>
    ''' The offset is taken before LJMP, so the GotoFixup holds the opcode address. The zero
    ''' target is replaced once the label offsets are known.
    ''' </summary>
    Public Sub Synthesize() Implements IAstSynthesizer.Synthesize
        Dim codeoffset = outputOMF.CodeWriter.Offset
        outputOMF.CodeLookup.Add(outputOMF.ID, codeoffset, ast.Signature.Span)
        outputOMF.CodeWriter.LJMP(0)
        outputOMF.GotoAndLabel.GotoList.Add(New GotoFixup(ast, codeoffset))
    End Sub

    Public Sub New(ByVal output As BxOmf51SynthesizedProgramPart, ByVal gotoStm As BxAstNode)
        MyBase.New()
        If output Is Nothing Then Throw New ArgumentNullException(NameOf(output))
        If gotoStm Is Nothing Then Throw New ArgumentNullException(NameOf(gotoStm))

        ast = CType(gotoStm, BxAstGotoStatement)
        outputOMF = output
    End Sub

End Class
