Imports Bridalio.Compiler.AST

''' <summary>
''' Emits an expression statement. It also serves as the factory for the per-operator
''' synthesizers, which reach Statement and Output through it.
''' </summary>
Friend Class ExpressionSythesizer
    Implements IAstSynthesizer
    Implements IBxExpressionSynthesizerFactory

    Private outputOMF As BxOmf51SynthesizedProgramPart
    Private ast As BxAstExpressionStatement
    Private expression As ExpressionInfo

    Public ReadOnly Property Statement As BxAstExpressionStatement
        Get
            Return ast
        End Get
    End Property

    Public ReadOnly Property Output As BxOmf51SynthesizedProgramPart
        Get
            Return outputOMF
        End Get
    End Property

    Public Sub Synthesize() Implements IAstSynthesizer.Synthesize
        ' The NOP guarantees at least one byte at the recorded address, even when the
        ' expression emits nothing (operator None).
        Output.AddDebuggerCodePosition(ast.Signature.Span)
        Output.CodeWriter.NOP()
        expression.Synthesize(Me)
    End Sub

    Public Sub New(ByVal output As BxOmf51SynthesizedProgramPart, ByVal stm As BxAstNode)
        MyBase.New()
        If output Is Nothing Then Throw New ArgumentNullException(NameOf(output))
        If stm Is Nothing Then Throw New ArgumentNullException(NameOf(stm))
        ast = CType(stm, BxAstExpressionStatement)
        expression = ast.Expression
        outputOMF = output
    End Sub


    ''' <summary>
    ''' Only None, FunctionCall and Assign are supported. Any other operator throws
    ''' NotSupportedException.
    ''' </summary>
    Public Function CreateSynthesizer(op As BxOperator) As IBxExpressionSynthesizer Implements IBxExpressionSynthesizerFactory.CreateSynthesizer
        Select Case op
            Case BxOperator.None
                Return New BxExpNoneSythesizer
            Case BxOperator.FunctionCall
                Return New BxExpFuncCallSynthesizer(Me)
            Case BxOperator.Assign
                Return New BxExpAssignSynthesizer(Me)
            Case Else
                Throw New NotSupportedException("Die Expression " & System.Enum.GetName(GetType(BxOperator), op) & " ist nicht implementiert")
        End Select
    End Function
End Class
