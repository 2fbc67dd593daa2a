Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler
Imports Bridalio.MCS51.Assembler.Extensions
Imports CodeRules

Namespace Mcs51.Rules.AddWithCarry

#Region "       ADDC A"   '0011 01Zs##  ADDC A, ##
    ''' <summary>
    ''' ADDC A, operand. The layout matches ADD, with every opcode 0x10 higher.
    ''' </summary>
    Friend Class AddWithCarryRule : Inherits AssemblerRuleBase

        Public Sub New(cg As CodeGenerator)
            MyBase.New()
            If cg Is Nothing Then Throw New ArgumentNullException(NameOf(cg))
            SetCodeGenerator(cg)
        End Sub

        Public Overrides Sub Receive(node As NonterminalToken)
            Dim op1 As ExpressionValue = DirectCast(node.Tokens(1).UserObject, ExpressionValue)
            Dim op2 As ExpressionValue = DirectCast(node.Tokens(3).UserObject, ExpressionValue)
            Dim t = DirectCast(node.Tokens(0), TerminalToken)

            Dim cg As CodeGenerator = GetCodeGenerator() 'Uppress 'accessing member of local instance thru instance of weak type'-warning
            Dim orgLineNr = t.Location.OriginalLineNumber
            Dim opcode_2() As Byte
            If op1.Typ <> ExpressionType.Accu Then
                ' This error is located at the first operand rather than at the mnemonic. Nothing
                ' is emitted on this path.
                cg.AddError(ErrorsWarningsMessages.AsmError002, op1.Token.GetFirstTerminalToken.Location)
                opcode_2 = New Byte() {&H35, &HFF}
            Else
                Select Case op2.Typ
                    Case ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, _
                                ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, _
                                ExpressionType.Bool, ExpressionType.Constant, ExpressionType.DATA
                        ' Direct form 0x35. There is no over-255 check here; the value is simply
                        ' masked to its low byte.
                        opcode_2 = New Byte() {&H35, CByte(op2.Value And &HFF)}
                        If Not String.IsNullOrEmpty(op2.PostExpression) Then
                            cg.Symbols.AddFixup(cg.ProgramCounter, op2.PostExpression, cg.ProgramCounter + 1, 1, orgLineNr, t.Location.ColumnNr, t.Location.OriginalFilePath)
                        End If

                    Case ExpressionType.R0 To ExpressionType.R7

                        ' R0..R7 map to 0x38..0x3F, so R5 gives 0x3D.
                        opcode_2 = New Byte() {CByte(&H38 + (op2.Typ - ExpressionType.R0) And &HFF)}

                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' @R0 gives 0x36 and @R1 gives 0x37.
                        opcode_2 = New Byte() {CByte(&H36 + (op2.Typ - ExpressionType.AtR0) And &HFF)}

                    Case ExpressionType.ConstantData
                        ' The immediate form is 0x34 plus the data byte. Any post expression
                        ' patches the byte at PC+1.
                        opcode_2 = New Byte() {&H34, CByte(op2.Value And &HFF)}
                        If Not String.IsNullOrEmpty(op2.PostExpression) Then
                            cg.Symbols.AddFixup(cg.ProgramCounter, op2.PostExpression, cg.ProgramCounter + 1, 1, orgLineNr, t.Location.ColumnNr, t.Location.OriginalFilePath)
                        End If

                    Case ExpressionType.StrLiteral
                        If op2.StringLiteral.Length <> 1 Then
                            cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                            ' Returning here emits no bytes at all for this line.
                            Return
                        Else
                            opcode_2 = New Byte() {&H35, CByte(Asc(op2.StringLiteral(0)) And &HFF)}
                        End If
                    Case ExpressionType.UnknownIdentifier
                        cg.AddUnknownIdentifierError(op2.Text, t.Location)
                        ' The unknown name is already reported; the zeros only hold the two-byte
                        ' size.
                        opcode_2 = New Byte() {0, 0}

                    Case Else
                        cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                        opcode_2 = New Byte() {0, 0}
                End Select

                EmitNonterminal(node, opcode_2)
            End If
            cg = Nothing
        End Sub

    End Class
#End Region

End Namespace
