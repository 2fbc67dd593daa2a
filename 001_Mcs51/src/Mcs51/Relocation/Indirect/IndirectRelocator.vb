Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports Mcs51.Emitters
Imports Mcs51.Fixups

Namespace Mcs51.Relocation.Indirect

    Friend Class IndirectRelocator
        Implements IResolver

        Private _codeSegment As CodeSegment

        Public Sub New(ByVal codeSegment As CodeSegment)
            _codeSegment = codeSegment
        End Sub


        ''' <summary>
        ''' Same layout as DirectRelocator. The left operand builds the byte at index 2 and the
        ''' right operand the byte at index 3.
        ''' </summary>
        Public Function Resolve(ByVal code As CompareCondition) As BranchFixup Implements IResolver.Resolve

            If code Is Nothing Then Throw New ArgumentNullException("code")

            ' Typ 4 gives 232 and Typ 5 gives 233.
            Dim REG_LEFT As Byte = 232 + (code.GetLeft().Typ - ExpressionType.R0)
            ' Typ 4 gives 104 and Typ 5 gives 105.
            Dim REG_RIGHT As Byte = 104 + (code.GetRight().Typ - ExpressionType.R0)

            Dim operand() As Byte

            Dim result As BranchFixup

            If code.IsNegated() Then
                operand = New Byte() {192, 224, REG_LEFT, REG_RIGHT, 96, 4, 208, 224, 128, 5, &HD0, &HE0, &H2, &H0, &H0} 'label without byte
                ' Offset 13 is the start of the two trailing zero bytes of this 15-byte array.
                result = New BranchFixup(BranchKind.BranchKind.Absolute, _codeSegment.CursorPosition() + 13, code.GetPosition())
            Else
                operand = New Byte() {192, 224, REG_LEFT, REG_RIGHT, 96, 4, 208, 224, 128, 4, &HD0, &HE0, &H80, &H0} 'label is byte
                ' Offset 13 is the trailing zero byte of this 14-byte array.
                result = New BranchFixup(BranchKind.BranchKind.Relative, _codeSegment.CursorPosition() + 13, code.GetPosition())
            End If

            _codeSegment.LoadContent(operand)

            Return result

        End Function

    End Class

End Namespace
