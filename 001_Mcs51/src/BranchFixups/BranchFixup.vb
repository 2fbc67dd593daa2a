Imports Bridalio.Shared.Text

Namespace BranchFixups
    ''' <summary>
    ''' A branch operand left open in the code segment: where it sits, how it is patched and the
    ''' source position errors about it are reported at.
    ''' </summary>
    Friend Class BranchFixup
        Private _kind As BranchKind.BranchKind
        Private _location As Integer
        Private _position As BxRawTextPosition

        Public Sub New(ByVal kind As BranchKind.BranchKind, ByVal location As Integer, ByVal position As BxRawTextPosition)
            _kind = kind
            _location = location
            _position = position
        End Sub

        Public Function Kind() As BranchKind.BranchKind
            Return _kind
        End Function

        Public Function Location() As Integer
            Return _location
        End Function

        Public Function SourceTokenPosition() As BxRawTextPosition
            Return _position
        End Function
    End Class
End Namespace
