Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports Mcs51.Emitters
Imports Mcs51.Fixups

Namespace Mcs51.Relocation.Bit

    Friend Class BitRelocator
        Implements IResolver

        Private _codeSegment As CodeSegment

        Public Sub New(ByVal codeSegment As CodeSegment)
            _codeSegment = codeSegment
        End Sub


        Public Function Resolve(ByVal code As CompareCondition) As BranchFixup Implements IResolver.Resolve

            If code Is Nothing Then Throw New ArgumentNullException("code")

            ' Typ 4 gives 184 and Typ 5 gives 185.
            Dim REG_LEFT As Byte = 184 + (code.GetLeft().Typ - ExpressionType.R0)
            ' Only the low byte is kept, so 300 becomes 44 and &H1234 becomes &H34.
            Dim defVal As Byte = code.GetRight().Value And &HFF

            Dim operand() As Byte

            Dim result As BranchFixup

            If code.IsNegated() Then
                operand = New Byte() {REG_LEFT, defVal, &H3, &H2, &H0, &H0} 'label without byte
                ' The two-byte zero target sits at indices 4 and 5, the last two of six bytes.
                result = New BranchFixup(BranchKind.BranchKind.Absolute, _codeSegment.CursorPosition() + 4, code.GetPosition())
            Else
                operand = New Byte() {REG_LEFT, defVal, &H2, &H80, &H0} 'label is byte
                ' The one-byte zero target is at index 4, the last of five bytes.
                result = New BranchFixup(BranchKind.BranchKind.Relative, _codeSegment.CursorPosition() + 4, code.GetPosition())
            End If

            _codeSegment.LoadContent(operand)

            Return result


        End Function

    End Class

End Namespace
