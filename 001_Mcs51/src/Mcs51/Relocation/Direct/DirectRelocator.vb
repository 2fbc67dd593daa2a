Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports Mcs51.Emitters
Imports Mcs51.Fixups

Namespace Mcs51.Relocation.Direct
    ''' <summary>
    ''' Emits a two-operand compare and branch. The branch target is left as zero bytes in the
    ''' array, and the returned fixup records where they are so they can be patched later.
    ''' </summary>
    Friend Class DirectRelocator
        Implements IResolver

        Private _codeSegment As CodeSegment

        Public Sub New(ByVal codeSegment As CodeSegment)
            _codeSegment = codeSegment
        End Sub
        Public Function Resolve(ByVal code As CompareCondition) As BranchFixup Implements IResolver.Resolve

            ' Throws before anything is written, so the segment is unchanged on Nothing.
            If code Is Nothing Then Throw New ArgumentNullException("code")

            ' Typ 20 gives 230 and Typ 21 gives 231. Only Typ 20 to 45 keeps the result within a
            ' byte.
            Dim REG_RIGHT As Byte = 230 + (code.GetRight().Typ - ExpressionType.AtR0)
            ' Typ 4 gives 104 and Typ 5 gives 105.
            Dim REG_LEFT As Byte = 104 + (code.GetLeft().Typ - ExpressionType.R0)

            Dim operand() As Byte

            Dim result As BranchFixup

            If code.IsNegated() Then
                operand = New Byte() {192, 224, REG_RIGHT, REG_LEFT, 96, 4, 208, 224, 128, 5, &HD0, &HE0, &H2, &H0, &H0} 'label without byte
                ' The cursor is read before LoadContent, so +13 points at the two trailing zero
                ' bytes of this 15-byte array.
                result = New BranchFixup(BranchKind.BranchKind.Absolute, _codeSegment.CursorPosition() + 13, code.GetPosition())
            Else
                operand = New Byte() {192, 224, REG_RIGHT, REG_LEFT, 96, 4, 208, 224, 128, 4, &HD0, &HE0, &H80, &H0} 'label is byte
                ' Here the single zero byte at index 13 ends the 14-byte array, and the fixup kind
                ' must match that one-byte width.
                result = New BranchFixup(BranchKind.BranchKind.Relative, _codeSegment.CursorPosition() + 13, code.GetPosition())
            End If

            _codeSegment.LoadContent(operand)

            Return result

        End Function
    End Class

End Namespace
