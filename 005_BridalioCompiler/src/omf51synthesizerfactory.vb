Imports Bridalio.Compiler.AST
''' <summary>
''' Maps an AST node to its synthesizer. Select Case True takes the first TypeOf that matches.
''' </summary>
Friend Class Omf51SynthesizerFactory
    Public Shared Function GetSynthesizer(ByVal ast As BxAstNode, ByVal output As BxOmf51SynthesizedProgramPart) As IAstSynthesizer
        Dim synthesizer As IAstSynthesizer = Nothing
        Select Case True
            Case TypeOf ast Is BxAstExpressionStatement
                synthesizer = New ExpressionSythesizer(output, ast)
            Case TypeOf ast Is BxAstCompoundStatement
                synthesizer = New CompoundSynthesizer(output, ast)
            Case TypeOf ast Is BxAstLabeledStatement
                synthesizer = New LabeledStatementSynthesizer(output, ast)
            Case TypeOf ast Is BxAstGotoStatement
                synthesizer = New gotoSynthesizer(output, ast)
            Case TypeOf ast Is BxAstDeclaration
                synthesizer = New DeclarationSynthesizer(output, ast)

        End Select
        ' Node types with no case here end compilation with NotSupportedException rather than
        ' being skipped.
        If synthesizer Is Nothing Then Throw New NotSupportedException("Der Ast Knoten ist nicht implementiert !")
        Return synthesizer
    End Function
End Class
