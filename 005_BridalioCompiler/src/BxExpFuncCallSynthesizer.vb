Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Mcs51
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes

''' <summary>
''' Emits the code for a call expression. Operands(0) holds the function name and Operands(1..n)
''' the arguments.
''' </summary>
Friend Class BxExpFuncCallSynthesizer
    Implements IBxExpressionSynthesizer

    Private synth As ExpressionSythesizer

    ''' <summary>
    ''' Next free parameter register plus one. Every byte is placed by first decrementing this,
    ''' so the first byte lands in register 7.
    ''' </summary>
    Private r As Integer = 8

    ''' <summary>
    ''' Loads one argument into registers, working downward. Example: a 2-byte constant 0x1234
    ''' puts 0x34 in register 7 and 0x12 in register 6, and the next argument starts at register
    ''' 5.
    ''' </summary>
    Private Sub EntryParameter(ByVal e As ExpressionInfo)
        Dim l, i As Integer
        Dim u, h As Byte
        Dim t As BxTypeNode = e.Typ
        l = t.MemorySizeInByte
        ' Decremented before the type check, so an argument that only reports an error still
        ' uses up a register.
        r -= 1
        ' Only integer constants of 1 or 2 bytes are placed. Every other argument reports an
        ' error and emits no code.
        If t.IsIntegerConstant Then
            i = CType(e.Value, Integer)
            If t.MemorySizeInByte = 1 Then
                u = CType(i And &HFFI, Byte)
                synth.Output.CodeWriter.MOV_RX_CONST8(CType(r, µ51Register), u)
            ElseIf t.MemorySizeInByte = 2 Then
                u = CType(i And &HFFI, Byte)
                h = CType((i >> 8) And &HFFI, Byte)
                synth.Output.CodeWriter.MOV_RX_CONST8(CType(r, µ51Register), u) 'low Teil nach Register 
                r -= 1
                synth.Output.CodeWriter.MOV_RX_CONST8(CType(r, µ51Register), h)  'high Teil nach Register
            Else
                BxCompiler.AddError(BxErrorID.TypeMissing, synth.Statement.Signature.Span)
            End If
        Else
            BxCompiler.AddError(BxErrorID.NotImplementedYet, synth.Statement.Signature.Span)
        End If
    End Sub

    Public Sub Synthesize(ByVal expression As ExpressionInfo) Implements IBxExpressionSynthesizer.Synthesize
        Dim fixlocation As Integer
        Dim extsym As Omf51.Nodes.Omf51ExternSymbolItem
        Dim funcname As String
        Dim p1, p2 As Integer
        Dim funcnameexpression As ExpressionInfo = expression.Operands(0)
        funcname = (funcnameexpression.IdentifierToken.Text)
        ' All arguments are synthesized before any register is loaded, so the register loads
        ' sit directly in front of the LCALL.
        For p1 = 1 To expression.Operands.Count - 1
            expression.Operands(p1).Synthesize(synth)
        Next
        For p2 = 1 To expression.Operands.Count - 1
            Dim ex As ExpressionInfo = expression.Operands(p2)
            Dim t As BxTypeNode = ex.Typ
            EntryParameter(expression.Operands(p2))
        Next
        ' LCALL is one opcode byte followed by the 16-bit target. The fixup has to point at
        ' the address bytes, not at the opcode.
        fixlocation = synth.Output.CodeWriter.Offset + 1
        ' Placeholder target. The Full16 fixup added below patches in the address of the
        ' extern symbol.
        synth.Output.CodeWriter.LCALL(0)
        ' One extern entry per function name, so repeated calls share the same EXT_ID.
        If synth.Output.ExternSymbols.Contains(funcname) Then
            extsym = synth.Output.ExternSymbols(funcname)
        Else
            Dim extinfo As New Omf51SymbolInfo With {
                .IsFunction = True,
                .IndirectlyCallable = False,
                .RestrictRegisterBanks = False,
                .Usage = Omf51.Omf51SymbolUsage.None
                    }
            synth.Output.ExternSymbols.Add(funcname, extinfo)
            extsym = synth.Output.ExternSymbols(funcname)
        End If
        synth.Output.Fixes.Add(New Omf51FixupItem(fixlocation, Omf51ReferenceType.Full16, Omf51BlockID.Code, extsym.EXT_ID, 0))
    End Sub

    Public Sub New(ByVal owner As ExpressionSythesizer)
        MyBase.New()
        synth = owner
    End Sub
End Class
