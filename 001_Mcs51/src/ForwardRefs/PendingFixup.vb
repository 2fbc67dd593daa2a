Imports Bridalio.Shared.Text

Namespace ForwardRefs
    ''' <summary>
    ''' A jump, call or DPTR operand whose target is not known while its instruction is emitted.
    ''' CodeGenerator.ResolvePendingReferences patches it after all code is generated: by the
    ''' symbol named ConstantName, or else by evaluating the expression text Ident.
    ''' </summary>
    Friend Class PendingFixup
        Private _location As Integer
        Private _constantName As String
        Private _ident As String
        Private _relative As Boolean
        Private _position As BxRawTextPosition

        ''' <summary>The operand is the symbol aConstantName.</summary>
        Public Sub New(ByVal aLocation As Integer, ByVal aConstantName As String, ByVal aPosition As BxRawTextPosition)
            _location = aLocation
            _constantName = aConstantName
            _position = aPosition
        End Sub

        ''' <summary>The operand is the expression text anExpression; isRelative tells an offset from an address.</summary>
        Public Sub New(ByVal aLocation As Integer, ByVal isRelative As Boolean, ByVal anExpression As String, ByVal aPosition As BxRawTextPosition)
            _location = aLocation
            _relative = isRelative
            _ident = anExpression
            _position = aPosition
        End Sub

        ''' <summary>Address of the instruction's opcode.</summary>
        Public Function Location() As Integer
            Return _location
        End Function

        Public Function ConstantName() As String
            Return _constantName
        End Function

        Public Function Ident() As String
            Return _ident
        End Function

        Public Function Position() As BxRawTextPosition
            Return _position
        End Function

        ''' <summary>The expression text as a fixup entry for ExpressionParser.Evaluate.</summary>
        Public Function Expression() As FixupModel.FixupEntry
            Return New FixupModel.FixupEntry(_location, _location, 0, _ident, _position.LineNumber, _position.ColumnNumber, _position.FilePath)
        End Function
    End Class
End Namespace
