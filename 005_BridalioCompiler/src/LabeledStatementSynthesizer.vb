Friend Class LabeledStatementSynthesizer
    Implements IAstSynthesizer
    Private outputOMF As BxOmf51SynthesizedProgramPart
    Private ast As AST.BxAstLabeledStatement

    ''' <summary>
    ''' The label is bound to the offset before its statement is emitted, so a goto lands on the
    ''' first byte of that statement.
    ''' </summary>
    Public Sub Synthesize() Implements IAstSynthesizer.Synthesize
        Dim offset = outputOMF.CodeWriter.Offset
        Dim Identifier = ast.Identifier
        outputOMF.CodeLookup.Add(outputOMF.ID, offset, ast.Signature.Span)
        outputOMF.GotoAndLabel.Label.Add(Identifier, offset)
        ' The labeled statement can be any node the factory supports, including another label.
        Dim SubStmSynthesizer As IAstSynthesizer = Omf51SynthesizerFactory.GetSynthesizer(ast.Statement, outputOMF)
        SubStmSynthesizer.Synthesize()
    End Sub

    Public Sub New(ByVal output As BxOmf51SynthesizedProgramPart, ByVal stm As AST.BxAstNode)
        MyBase.New()
        If output Is Nothing Then Throw New ArgumentNullException(NameOf(output))
        If stm Is Nothing Then Throw New ArgumentNullException(NameOf(stm))

        ast = CType(stm, AST.BxAstLabeledStatement)
        outputOMF = output
    End Sub

End Class
