Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.DirectPair
    ''' <summary>
    ''' Compares two masked operand values and returns where the branch target gets patched.
    ''' </summary>
    Friend Class DirectPairBranchEmitter
        Implements IResolver

        Private _segment As CodeSegment

        Sub New(ByVal segment As CodeSegment)
            _segment = segment
        End Sub

        Function Resolve(ByVal condition As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If condition Is Nothing Then
                Throw New ArgumentNullException(NameOf(condition))
            End If

            Dim bytes() As Byte

            ' Masking keeps CByte in range: a Value of &H1234 becomes &H34.
            Dim leftAddress As Byte = CByte(condition.GetLeft().Value And &HFFUS)
            Dim rightAddress As Byte = CByte(condition.GetRight().Value And &HFFUS)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, &HE5, leftAddress, &HB5, rightAddress, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
                ' Offset 14 is the two trailing zero bytes of this 16-byte array, so the array
                ' length and offset must change together.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 14, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, &HE5, leftAddress, &HB5, rightAddress, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
                ' Here only the last byte, offset 14 of 15, is a placeholder.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 14, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
