Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes

''' <summary>
''' Turns one function definition into code: its body statement by statement, then the return at
''' its end; gotos get the offsets of their labels.
''' </summary>
Friend NotInheritable Class BxOmf51FunctionSynthesizer

    Private Sub New()
    End Sub

    Public Shared Function Synthesize(ByVal func As BxAstFunctionDefinition, ByVal omf As Omf51Module) As BxOmf51SynthesizedProgramPart
        If func Is Nothing Then Throw New ArgumentNullException("func")
        Dim part As New BxOmf51SynthesizedProgramPart(omf)
        ' The backend creates the code segment first and the data segment right after it.
        part.DataSegmentID = omf.Segments.GetFreeSegmentID() + 1
        func.MCS51Code = part.CodeWriter

        Dim body As BxAstCompoundStatement = func.TryGetCompoundBody()
        If body IsNot Nothing Then
            Omf51SynthesizerFactory.GetSynthesizer(body, part).Synthesize()
        End If
        ResolveGotos(part)
        part.CodeWriter.RET()
        Return part
    End Function

    ''' <summary>
    ''' Each LJMP of a goto gets its label's offset, and a fixup that adds the code segment's base.
    ''' </summary>
    Private Shared Sub ResolveGotos(ByVal part As BxOmf51SynthesizedProgramPart)
        For Each g As GotoFixup In part.GotoAndLabel.GotoList
            Dim target As Integer
            If part.GotoAndLabel.Label.TryGetValue(g.Statement.GotoDestination.Text, target) Then
                part.CodeWriter.SetByte(g.CodeOffset + 1, CByte(target >> 8))
                part.CodeWriter.SetByte(g.CodeOffset + 2, CByte(target And &HFF))
                part.Fixes.Add(New Omf51FixupItem(g.CodeOffset + 1, Omf51ReferenceType.Word, Omf51BlockID.ASegment, 1, target))
            Else
                BxCompiler.AddError(BxErrorID.IdentifierMissing, g.Statement.GotoDestination)
            End If
        Next
    End Sub

End Class
