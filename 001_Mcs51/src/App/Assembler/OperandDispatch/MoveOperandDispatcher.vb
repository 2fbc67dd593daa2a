Imports Mcs51.InstructionEncoding
Imports App.Assembler.OperandModels

Namespace App.Assembler.OperandDispatch
''' --------------------------------------------------------------------------------
Friend Class MoveOperandDispatcher
    Implements Handling.IHandler

#Region "Fields"

    Private _codeGenerator As Bridalio.MCS51.Assembler.CodeGenerator

#End Region

#Region "Ctor"

    Public Sub New(codeGenerator As Bridalio.MCS51.Assembler.CodeGenerator)
        MyBase.New()
        Me._codeGenerator = codeGenerator
    End Sub

#End Region

#Region "IHandler Member"

    ''' <summary>
    ''' Selection uses only the first operand's type. Checking the second operand is left to the
    ''' chosen encoder.
    ''' </summary>
    Public Sub Handle(operands As OperandPair) Implements Handling.IHandler.Handle
        If operands Is Nothing Then Throw New ArgumentNullException(NameOf(operands))

        Dim err As String

        Select Case operands.FirstOperand.Typ

            Case Bridalio.MCS51.Assembler.ExpressionType.Accu
                InstructionEncoder.EncodeMoveToAccumulator(Me._codeGenerator.Segment, operands)

            ' Bool is not listed here, so a bit-typed first operand falls through to Case Else and
            ' AsmError013.
            Case Bridalio.MCS51.Assembler.ExpressionType.Constant, Bridalio.MCS51.Assembler.ExpressionType.aR0, Bridalio.MCS51.Assembler.ExpressionType.aR1, Bridalio.MCS51.Assembler.ExpressionType.aR2, Bridalio.MCS51.Assembler.ExpressionType.aR3, Bridalio.MCS51.Assembler.ExpressionType.aR4, Bridalio.MCS51.Assembler.ExpressionType.aR5, Bridalio.MCS51.Assembler.ExpressionType.aR6, Bridalio.MCS51.Assembler.ExpressionType.aR7, Bridalio.MCS51.Assembler.ExpressionType.DATA
                InstructionEncoder.EncodeMoveFromAccumulator(Me._codeGenerator.Segment, operands)

            Case Bridalio.MCS51.Assembler.ExpressionType.R0, Bridalio.MCS51.Assembler.ExpressionType.R1, Bridalio.MCS51.Assembler.ExpressionType.R2, Bridalio.MCS51.Assembler.ExpressionType.R3, Bridalio.MCS51.Assembler.ExpressionType.R4, Bridalio.MCS51.Assembler.ExpressionType.R5, Bridalio.MCS51.Assembler.ExpressionType.R6, Bridalio.MCS51.Assembler.ExpressionType.R7
                InstructionEncoder.EncodeMoveToRegister(Me._codeGenerator.Segment, operands)

            ' Nothing is encoded for an unknown first operand. AsmError001 is logged at the pair's
            ' position instead.
            Case Bridalio.MCS51.Assembler.ExpressionType.UnknownIdentifier
                err = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                Me._codeGenerator.ErrorList.Add(operands.Position.FilePath, operands.Position.LineNumber, operands.Position.ColumnNumber, err)

            ' This includes @R0 and @R1 as a first operand, since no case above lists them.
            Case Else
                err = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError013
                Me._codeGenerator.ErrorList.Add(operands.Position.FilePath, operands.Position.LineNumber, operands.Position.ColumnNumber, err)

        End Select
    End Sub

#End Region

End Class
End Namespace
