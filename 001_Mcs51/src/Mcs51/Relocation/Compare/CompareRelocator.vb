Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports Mcs51.Emitters
Imports Mcs51.Fixups

Namespace Mcs51.Relocation.Compare

    Friend Class CompareRelocator
        Implements IResolver

        Private _codeSegment As CodeSegment

        Public Sub New(ByVal codeSegment As CodeSegment)
            _codeSegment = codeSegment
        End Sub


        Public Function Resolve(ByVal code As CompareCondition) As BranchFixup Implements IResolver.Resolve

            If code Is Nothing Then Throw New ArgumentNullException("code")

            ' Typ 4 gives 232 and Typ 5 gives 233.
            Dim REG_LEFT As Byte = 232 + (code.GetLeft().Typ - ExpressionType.R0)
            Dim defVal As Byte = code.GetRight().Value And &HFF

            Dim operand() As Byte

            Dim result As BranchFixup

            If code.IsNegated() Then
                operand = New Byte() {&HC0, &HE0, REG_LEFT, &HB5, defVal, &H5, &HD0, &HE0, &H2, &H0, &H0, &HD0, &HE0} 'label without byte
                ' The two-byte target is at indices 9 and 10, with two more bytes after it. The
                ' offset must be kept in step if any byte before it is added or removed.
                result = New BranchFixup(BranchKind.BranchKind.Absolute, _codeSegment.CursorPosition() + 9, code.GetPosition())
            Else
                operand = New Byte() {&HC0, &HE0, REG_LEFT, &HB5, defVal, &H4, &HD0, &HE0, &H80, &H0, &HD0, &HE0} 'label is byte
                ' The one-byte target is at index 9 of 12, again followed by two bytes.
                result = New BranchFixup(BranchKind.BranchKind.Relative, _codeSegment.CursorPosition() + 9, code.GetPosition())
            End If

            _codeSegment.LoadContent(operand)

            Return result


        End Function

    End Class

End Namespace
