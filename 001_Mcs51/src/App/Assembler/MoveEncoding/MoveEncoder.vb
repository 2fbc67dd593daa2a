Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler

Namespace App.Assembler.MoveEncoding
''' --------------------------------------------------------------------------------
''' <summary>
'''     xrl data, a
'''     xrl data, #constdata
'''     <description>
'''     <code>XRL ODH,A               'Rule:  ~= Statement</code>
'''     <code><![CDATA[XRL ODH,#1234H           '   :  ~= Statement]]></code>
'''     </description>
''' </summary>
''' --------------------------------------------------------------------------------
Friend Class MoveEncoder
    Inherits CodeRules.AssemblerRuleBase

#Region "Ctor"

    Public Sub New(codeGenerator As CodeGenerator)
        MyBase.New()
        If codeGenerator Is Nothing Then Throw New ArgumentNullException(NameOf(codeGenerator))
        Me.SetCodeGenerator(codeGenerator)
    End Sub

#End Region


#Region "IRule Member"

    ''' <summary>
    ''' Token 1 is the target and token 3 the source. Every branch assigns opcodes, so
    ''' EmitNonterminal always receives an array. Invalid operand pairs report AsmError002 and emit
    ''' two zero bytes.
    ''' </summary>
    Public Overrides Sub Receive(rule As NonterminalToken)
        Dim target As ExpressionValue = rule.Tokens(1).UserObject
        Dim source As ExpressionValue = rule.Tokens(3).UserObject
        Dim opcodes As Byte()
        Dim fileLine As Integer
        Dim mnemonic As TerminalToken = rule.Tokens(0)
        Dim codeGen As CodeGenerator = Me.GetCodeGenerator()
        fileLine = mnemonic.Location.OriginalLineNumber

        Select Case target.Typ
            Case ExpressionType.Accu
                Select Case source.Typ
                    ' These source kinds all encode as a direct address. Only the low 8 bits are
                    ' kept, so 1234H becomes 34H.
                    Case ExpressionType.Constant, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
                        'XRL  A, PX    0110 0101 |PPPP PPPP
                        opcodes = New Byte() {&H65, CByte(source.Value And &HFF)}

                        ' A PostExpression means the value is resolved later. ProgramCounter + 1
                        ' is the address byte that follows the opcode, and it is one byte wide.
                        If source.PostExpression IsNot Nothing Then
                            codeGen.Symbols.AddFixup(codeGen.ProgramCounter, source.PostExpression,
                                     codeGen.ProgramCounter + 1, 1, fileLine,
                                     mnemonic.Location.ColumnNr,
                                     mnemonic.Location.OriginalFilePath)
                        End If

                    ' The register number is the distance from R0, so R0..R7 must be consecutive
                    ' in ExpressionType. For example, R3 gives 68H + 3 = 6BH.
                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        'XRL  A, RI     0110 1rrr
                        opcodes = New Byte() {CByte((&H68 + (CInt(source.Typ) - ExpressionType.R0)) And &HFF)}


                    ' @R0 gives 66H and @R1 gives 67H. This relies on AtR1 following AtR0.
                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        'XRL  A, @RI    0110 011i
                        opcodes = New Byte() {CByte((&H66 + (CInt(source.Typ) - ExpressionType.AtR0)) And &HFF)}


                    ' The immediate byte sits right after the opcode, so a later-resolved value is
                    ' patched at ProgramCounter + 1.
                    Case ExpressionType.ConstantData
                        'XRL  A, #Byte  0110 0100 |DDDD DDDD
                        opcodes = New Byte() {&H64, CByte(source.Value And &HFF)}
                        If source.PostExpression IsNot Nothing Then
                            codeGen.Symbols.AddFixup(codeGen.ProgramCounter, source.PostExpression,
                                     codeGen.ProgramCounter + 1, 1, fileLine,
                                     mnemonic.Location.ColumnNr,
                                     mnemonic.Location.OriginalFilePath)
                        End If


                    ' Only a one-character literal is accepted. It is encoded like a direct
                    ' address using its character code, for example "A" gives 65H 41H.
                    Case ExpressionType.StrLiteral
                        If source.StringLiteral.Length <> 1 Then
                            codeGen.AddError(ErrorsWarningsMessages.AsmError002, mnemonic.Location)
                            opcodes = New Byte() {0, 0}
                        Else
                            'XRL  A, char   0110 0101 |char
                            opcodes = New Byte() {&H65, CByte(Asc(source.StringLiteral(0)) And &HFF)}
                        End If


                    ' An unknown name is still emitted in the two-byte direct form using the
                    ' current low byte of Value. It either gets a later fix-up or is reported when
                    ' there is no PostExpression.
                    Case ExpressionType.UnknownIdentifier
                        If source.PostExpression IsNot Nothing Then
                            codeGen.Symbols.AddFixup(codeGen.ProgramCounter, source.PostExpression,
                                     codeGen.ProgramCounter + 1, 1, fileLine,
                                     mnemonic.Location.ColumnNr,
                                     mnemonic.Location.OriginalFilePath)
                        Else
                            codeGen.AddUnknownIdentifierError(source.Text, mnemonic.Location)
                        End If
                        opcodes = New Byte() {&H65, CByte(source.Value And &HFF)}

                    Case Else
                        codeGen.AddError(ErrorsWarningsMessages.AsmError002, mnemonic.Location)
                        opcodes = New Byte() {0, 0}
                End Select

            ' A direct-address target is always the byte after the opcode. Its fix-up is therefore
            ' recorded at ProgramCounter + 1 before the source is checked, for both encodings
            ' below.
            Case ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
                'P = const, b
                If target.PostExpression IsNot Nothing Then
                    codeGen.Symbols.AddFixup(codeGen.ProgramCounter, target.PostExpression,
                             codeGen.ProgramCounter + 1, 1, fileLine,
                             mnemonic.Location.ColumnNr,
                             mnemonic.Location.OriginalFilePath)
                End If
                Select Case source.Typ
                    Case ExpressionType.Accu
                        'XRL  P, A     0110 0010 |PPPP PPPP
                        opcodes = New Byte() {&H62, CByte(target.Value And &HFF)}


                    ' In this three-byte form the data byte is third, so its fix-up goes to
                    ' ProgramCounter + 2 rather than + 1.
                    Case ExpressionType.ConstantData
                        'XRL  P, #byte 0110 0011 |PPPP PPPP |DDDD DDDD
                        opcodes = New Byte() {&H63, CByte(target.Value And &HFF), CByte(source.Value And &HFF)}
                        If source.PostExpression IsNot Nothing Then
                            codeGen.Symbols.AddFixup(codeGen.ProgramCounter, source.PostExpression,
                                     codeGen.ProgramCounter + 2, 1, fileLine,
                                     mnemonic.Location.ColumnNr,
                                     mnemonic.Location.OriginalFilePath)
                        End If


                    Case Else
                        codeGen.AddError(ErrorsWarningsMessages.AsmError002, mnemonic.Location)
                        opcodes = New Byte() {0, 0}
                End Select

            ' This is the same encoding as a direct-address target. The difference is that a name
            ' with no PostExpression is reported as unknown.
            Case ExpressionType.UnknownIdentifier
                'P = const, b
                If target.PostExpression IsNot Nothing Then
                    codeGen.Symbols.AddFixup(codeGen.ProgramCounter, target.PostExpression,
                             codeGen.ProgramCounter + 1, 1, fileLine,
                             mnemonic.Location.ColumnNr,
                             mnemonic.Location.OriginalFilePath)
                Else
                    codeGen.AddUnknownIdentifierError(target.Text, mnemonic.Location)
                End If
                Select Case source.Typ
                    Case ExpressionType.Accu
                        'XRL  P, A     0110 0010 |PPPP PPPP
                        opcodes = New Byte() {&H62, CByte(target.Value And &HFF)}


                    Case ExpressionType.ConstantData
                        'XRL  P, #byte 0110 0011 |PPPP PPPP |DDDD DDDD
                        opcodes = New Byte() {&H63, CByte(target.Value And &HFF), CByte(source.Value And &HFF)}
                        If source.PostExpression IsNot Nothing Then
                            codeGen.Symbols.AddFixup(codeGen.ProgramCounter, source.PostExpression,
                                     codeGen.ProgramCounter + 2, 1, fileLine,
                                     mnemonic.Location.ColumnNr,
                                     mnemonic.Location.OriginalFilePath)
                        End If


                    Case Else
                        codeGen.AddError(ErrorsWarningsMessages.AsmError002, mnemonic.Location)
                        opcodes = New Byte() {0, 0}
                End Select


            ' Any other target, such as a register or @Ri, has no encoding here.
            Case Else
                codeGen.AddError(ErrorsWarningsMessages.AsmError002, mnemonic.Location)
                opcodes = New Byte() {0, 0}
        End Select
        codeGen = Nothing
        Me.EmitNonterminal(rule, opcodes)
    End Sub

#End Region

End Class
End Namespace
