Imports Bridalio
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser

Namespace Mcs51.Instructions.Clr
    ''' <summary>
    ''' Encodes CLR for the accumulator (0xE4), a bit address (0xC2) and the carry flag (0xC3).
    ''' </summary>
    Friend Class ClrInstruction
        Inherits CodeRules.AssemblerRuleBase

        Public Sub New(e As CodeGenerator)
            MyBase.New()
            If e Is Nothing Then Throw New ArgumentNullException("e")
            SetCodeGenerator(e)
        End Sub

        Public Overrides Sub Receive(e As NonterminalToken)
            If e Is Nothing Then Throw New ArgumentNullException("e")
            Dim fx As Byte()
            Dim nameIdent As ExpressionValue = e.Tokens(1).UserObject
            Dim origLine As Integer
            Dim term As TerminalToken = e.Tokens(0)
            Dim gen As CodeGenerator = GetCodeGenerator()
            origLine = term.Location.OriginalLineNumber
            Select Case nameIdent.Typ
                Case ExpressionType.Accu
                    fx = New Byte() {&HE4}
                Case ExpressionType.BIT, ExpressionType.Constant
                    ' Bit and Constant operands are both taken as bit addresses, keeping only the
                    ' low byte.
                    fx = New Byte() {&HC2, CByte(nameIdent.Value And 255)}
                    ' An unresolved bit address is fixed up at ProgramCounter + 1, the byte after
                    ' the opcode.
                    If String.IsNullOrEmpty(nameIdent.PostExpression) = False Then
                        gen.Symbols.AddFixup(gen.ProgramCounter, nameIdent.PostExpression, gen.ProgramCounter + 1, 1, origLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
                    End If
                Case ExpressionType.Carry
                    fx = New Byte() {&HC3}
                Case ExpressionType.UnknownIdentifier
                    ' An unknown identifier is reported with its literal name, and a two-byte zero
                    ' placeholder is still emitted.
                    gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError003 & Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.IsIntoCarry & nameIdent.StringLiteral & Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.Ended, term.Location)
                    fx = New Byte() {0, 0}
                Case Else
                    gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                    fx = New Byte() {0, 0}
            End Select
            gen = Nothing
            EmitNonterminal(e, fx)
        End Sub
    End Class
End Namespace
