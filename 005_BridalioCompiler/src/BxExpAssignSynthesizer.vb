Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes

''' <summary>
''' Emits the code for a simple assignment, Operands(0) = Operands(1), of an integer constant or
''' a variable of the same size to a variable of 1 or 2 bytes. A data variable is written with
''' MOV direct (high byte first for 2 bytes), an xdata variable through DPTR and A with MOVX.
''' Variable addresses are fixups on the variable's segment: the function's data segment for a
''' local, the module's data segment for a global.
''' </summary>
Friend Class BxExpAssignSynthesizer
    Implements IBxExpressionSynthesizer

    Private synth As ExpressionSythesizer

    Public Sub New(ByVal owner As ExpressionSythesizer)
        MyBase.New()
        synth = owner
    End Sub

    ''' <summary>
    ''' Where a variable lies: the segment (id within the module), the offset in it, its memory
    ''' space and size.
    ''' </summary>
    Private Class VariablePlace
        Public SegmentID As Integer
        Public Offset As Integer
        Public Space As BxOmf51MemorySpace
        Public Size As Integer
    End Class

    Private Function FindVariable(ByVal e As ExpressionInfo) As VariablePlace
        If e Is Nothing OrElse e.IdentifierToken Is Nothing Then Return Nothing
        Dim name As String = e.IdentifierToken.Text
        Dim decl As BxAstDeclaration = TryCast(synth.Statement.DoSymbolLookup(name), BxAstDeclaration)
        If decl Is Nothing OrElse decl.TypeInformation Is Nothing Then Return Nothing

        Dim place As New VariablePlace
        place.Space = decl.TypeInformation.MemorySpace
        place.Size = decl.TypeInformation.MemorySizeInByte
        If TypeOf decl.Parent Is BxAstTranslationUnit Then
            For Each p As Omf51PublicSymbolItem In synth.Output.Module.PublicSymbols
                If p.Name = name AndAlso p.Kind = Omf51SymbolKind.Variable Then
                    place.SegmentID = p.ForeignID
                    place.Offset = p.Offset
                    Return place
                End If
            Next
            Return Nothing
        End If
        Dim local As BxOmf51DebugSymbol = synth.Output.LocalSymbols.Find(name)
        If local Is Nothing Then Return Nothing
        place.SegmentID = synth.Output.DataSegmentID
        place.Offset = local.Offset
        Return place
    End Function

    ''' <summary>
    ''' Adds the fixup that writes the address of byte index of the variable at refLocation: one
    ''' byte for a direct address, the 16-bit address for DPTR.
    ''' </summary>
    Private Sub AddAddressFixup(ByVal refLocation As Integer, ByVal place As VariablePlace, ByVal index As Integer, ByVal word As Boolean)
        Dim refType As Omf51ReferenceType = If(word, Omf51ReferenceType.Word, Omf51ReferenceType.Low)
        synth.Output.Fixes.Add(New Omf51FixupItem(refLocation, refType, Omf51BlockID.Segment, place.SegmentID, place.Offset + index))
    End Sub

    Public Sub Synthesize(ByVal expression As ExpressionInfo) Implements IBxExpressionSynthesizer.Synthesize
        Dim code As MCS51.µ51CodeWriter = synth.Output.CodeWriter
        Dim target As VariablePlace = FindVariable(expression.Operands(0))
        Dim valueExpression As ExpressionInfo = expression.Operands(1)
        If target Is Nothing OrElse (target.Size <> 1 AndAlso target.Size <> 2) Then
            BxCompiler.AddError(BxErrorID.NotImplementedYet, synth.Statement.Signature.Span)
            Return
        End If

        Dim constant As Boolean = valueExpression.ConstantToken IsNot Nothing AndAlso valueExpression.Typ.IsIntegerConstant
        Dim source As VariablePlace = Nothing
        If Not constant Then
            source = FindVariable(valueExpression)
            If source Is Nothing OrElse source.Size <> target.Size Then
                BxCompiler.AddError(BxErrorID.NotImplementedYet, synth.Statement.Signature.Span)
                Return
            End If
        End If
        Dim value As Integer = If(constant, CInt(valueExpression.Value), 0)

        ' Bytes are stored high byte first: byte 0 of a 2-byte variable is its high byte.
        For index As Integer = 0 To target.Size - 1
            Dim shift As Integer = 8 * (target.Size - 1 - index)
            ' Load the value byte (into A when it goes to xdata).
            If target.Space = BxOmf51MemorySpace.xdata Then
                If constant Then
                    code.MOV_A_CONST8(CByte((value >> shift) And &HFF))
                ElseIf source.Space = BxOmf51MemorySpace.xdata Then
                    AddAddressFixup(code.Offset + 1, source, index, True)
                    code.MOV_DPTR_CONST16(CUShort(source.Offset + index))
                    code.MOVX_A_DPTR()
                Else
                    AddAddressFixup(code.Offset + 1, source, index, False)
                    code.MOV_A_DIRECT(CByte((source.Offset + index) And &HFF))
                End If
                AddAddressFixup(code.Offset + 1, target, index, True)
                code.MOV_DPTR_CONST16(CUShort(target.Offset + index))
                code.MOVX_DPTR_A()
            ElseIf constant Then
                AddAddressFixup(code.Offset + 1, target, index, False)
                code.MOV_DIRECT_CONST8(CByte((target.Offset + index) And &HFF), CByte((value >> shift) And &HFF))
            ElseIf source.Space = BxOmf51MemorySpace.xdata Then
                AddAddressFixup(code.Offset + 1, source, index, True)
                code.MOV_DPTR_CONST16(CUShort(source.Offset + index))
                code.MOVX_A_DPTR()
                AddAddressFixup(code.Offset + 1, target, index, False)
                code.Mov_Direct_A(CByte((target.Offset + index) And &HFF))
            Else
                ' MOV dest,source is written source first: 85 source dest.
                AddAddressFixup(code.Offset + 1, source, index, False)
                AddAddressFixup(code.Offset + 2, target, index, False)
                code.MOV_DIRECT_DIRECT(CByte((target.Offset + index) And &HFF), CByte((source.Offset + index) And &HFF))
            End If
        Next
    End Sub

End Class
