Namespace Mcs51.Emitters

    ''' <summary>
    ''' CJNE Rn,#data, then the jump, which is reached only when Rn is greater than the constant.
    ''' </summary>
    Class CompareRegisterImmediateBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            ' Typ 4 to 11 map to 0xB8..0xBF, CJNE R0..R7,#data. The constant is the byte after it.
            Dim br As Byte = CByte(184 + (e.GetLeft().Typ - Bridalio.MCS51.Assembler.ExpressionType.R0))
            Dim operand As Byte = CByte(e.GetRight().Value And &HFF)
            Dim code As Byte()
            Dim fixup As BranchFixup

            If (e.IsNegated()) Then
                code = {br, operand, &H2, &H80, &H5, &H40, &H3, &H2, 0, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 8, e.GetPosition())
            Else
                code = {br, operand, &H2, &H80, &H2, &H50, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 6, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
