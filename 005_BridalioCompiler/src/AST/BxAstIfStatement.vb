#Region " Imports "

Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf.Omf51

#End Region

Namespace AST


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents an if or else statement. 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Class BxAstIfStatement
        Inherits BxAstStatement

#Region " Fields "

        Private _testExpression As ExpressionInfo
        Private _ifTkn As BxToken

#End Region

#Region " Properties "

        Public ReadOnly Property TestExpression() As ExpressionInfo
            Get
                Return Me._testExpression
            End Get
        End Property

        Public ReadOnly Property IfKeywordToken() As BxToken
            Get
                Return Me._ifTkn
            End Get
        End Property

        ''' <summary>
        ''' The then-branch is always the first subnode, and the else-branch the second when
        ''' present.
        ''' </summary>
        Public ReadOnly Property IfBody() As BxAstStatement
            Get
                Return CType(Me.Subnodes.Item(0), BxAstStatement)
            End Get
        End Property

        Public ReadOnly Property ElseBody() As BxAstStatement
            Get
                If Me.Subnodes.Count >= 2 Then
                    Return TryCast(Me.Subnodes.Item(1), BxAstStatement)
                End If
                Return Nothing
            End Get
        End Property

#End Region

#Region " Methods "

        Protected Overrides Sub Visit(ByVal node As CalleVioReduction)
            Select Case node.ReducedRule.TableIndex
                ' Rule 230 (with else): token 0 is the if keyword, 2 the condition, 4 the
                ' then-branch and 6 the else-branch. One visitor is reused for both branches, and
                ' each result is read right after its visit.
                Case RuleConstants.Rule_Ifstatement_If_Lparan_Rparan_Else
                    Me._ifTkn = node.Tokens(0).BxToken
                    Me._testExpression = New ExpressionInfo(Nothing, Me)
                    node.Tokens(2).Reduction.Visit(Me._testExpression)
                    Dim stmVisit As New BxParseTreeStatementVisitor(Me)
                    node.Tokens(4).Reduction.Visit(stmVisit)
                    If stmVisit.ExtractedStatement IsNot Nothing Then
                        Me.Subnodes.Add(stmVisit.ExtractedStatement)
                    End If
                    node.Tokens(6).Reduction.Visit(stmVisit)
                    If stmVisit.ExtractedStatement IsNot Nothing Then
                        Me.Subnodes.Add(stmVisit.ExtractedStatement)
                    End If
                ' Rule 229 (without else): same layout as rule 230, up to token 4.
                Case RuleConstants.Rule_Ifstatement_If_Lparan_Rparan
                    Me._ifTkn = node.Tokens(0).BxToken
                    Me._testExpression = New ExpressionInfo(Nothing, Me)
                    node.Tokens(2).Reduction.Visit(Me._testExpression)
                    Dim stmVisit As New BxParseTreeStatementVisitor(Me)
                    node.Tokens(4).Reduction.Visit(stmVisit)
                    If stmVisit.ExtractedStatement IsNot Nothing Then
                        Me.Subnodes.Add(stmVisit.ExtractedStatement)
                    End If
                Case Else
                    Throw New NotSupportedException()
            End Select
        End Sub

        Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
            Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode()
            result.Text = "Branch"
            If Me._testExpression IsNot Nothing Then
                Dim nTest As New System.Windows.Forms.TreeNode("Condition", 4, 4)
                nTest.Nodes.Add(Me._testExpression.ToTreeNode())
                ' Inserted at index 0 so the condition appears above the branch nodes.
                result.Nodes.Insert(0, nTest)
            End If
            Return result
        End Function


        ''' <summary>
        ''' Each branch adds its body plus 3 bytes of jump code, or 5 when the body exceeds 127, the
        ''' reach of a signed 8-bit relative jump. Bodies of 100 and 200 give 100 + 3 + 200 + 5 =
        ''' 308.
        ''' </summary>
        Public Overrides Function GetAssumedCodeSize() As Integer
            Dim bodySize As Integer = Me.IfBody.GetAssumedCodeSize()
            Dim assumedSize As Integer
            assumedSize = assumedSize + bodySize
            If bodySize > 127 Then
                assumedSize = assumedSize + 5
            Else
                assumedSize = assumedSize + 3
            End If
            If Me.ElseBody IsNot Nothing Then
                Dim elseSize As Integer = Me.ElseBody.GetAssumedCodeSize()
                assumedSize = assumedSize + elseSize
                If elseSize > 127 Then
                    assumedSize = assumedSize + 5
                Else
                    assumedSize = assumedSize + 3
                End If
            End If
            Return assumedSize
        End Function

        ''' <summary>
        ''' Emits an if without else. An integer constant condition is decided at compile time: the
        ''' body is emitted only for a nonzero value, and no jump is generated.
        ''' </summary>
        Private Sub PerformIfProcessing(ByVal definition As BxAstDeclarationBase)
            Dim currentOffset As Integer = definition.MCS51Code.Offset
            ' Only a constant condition evaluates. For any other, the result is Nothing.
            Dim testExpResult As ExpressionResult = Me.TestExpression.ConstantResult
            If testExpResult Is Nothing Then
                Throw New NotSupportedException()
            End If
            If testExpResult.TypeInfo.IsIntegerConstant() Then
                AddLineNumber(definition, currentOffset, testExpResult, Nothing)
                Dim value As Integer = Integer.Parse(testExpResult.Value)
                If value <> 0 Then
                    Me.IfBody.Process(definition)
                End If
            ElseIf testExpResult.TypeInfo.IsUint8() Then
                If testExpResult.TypeInfo.IsAcc Then
                    Dim startInstruction As Integer = definition.MCS51Code.Offset()
                    Dim bodySize As Integer = Me.IfBody.GetAssumedCodeSize()
                    Dim relDistance As Integer
                    ' A body estimated over 127 bytes is out of reach for a short conditional
                    ' jump. The test then jumps 3 bytes over the following LJMP when the body
                    ' should run, and the LJMP skips the body.
                    If bodySize > 127 Then

                        If Not testExpResult.NegateRuntimeResult Then
                            definition.MCS51Code.JNZ(3)
                            definition.MCS51Code.LJMP(0)
                        Else
                            definition.MCS51Code.JZ(3)
                            definition.MCS51Code.LJMP(0)
                        End If
                    Else
                        ' In the short form the test jumps past the body when the condition fails,
                        ' so its polarity is the reverse of the long form.
                        If testExpResult.NegateRuntimeResult Then
                            definition.MCS51Code.JNZ(0)
                        Else
                            definition.MCS51Code.JZ(0)
                        End If
                    End If
                    ' Distances are measured from the end of the jump code, because 8051 relative
                    ' jumps count from the next instruction.
                    Dim jmpTarget As Integer = definition.MCS51Code.Offset()

                    AddLineNumber(definition, currentOffset, testExpResult, Nothing)
                    Me.IfBody.Process(definition)
                    relDistance = definition.MCS51Code.Offset() - jmpTarget

                    ' The long form only warns when the body actually fit a signed byte. The short
                    ' form is an error when it did not.
                    ' The jump emitted with 0 gets the end of the body: the LJMP (opcode at
                    ' startInstruction + 2) its offset in the code, the short jump its distance.
                    If bodySize > 127 Then
                        If relDistance >= SByte.MinValue AndAlso relDistance <= SByte.MaxValue Then
                            BxCompiler.AddWarning("The condition for the branch statement should be changed to 'if?.Z=0' and the preceeding 'JMP' instruction should be changed into a 'JNZ'.", Me.IfKeywordToken)
                        End If
                        definition.MCS51Code.SetByte(startInstruction + 3, CByte(definition.MCS51Code.Offset() >> 8))
                        definition.MCS51Code.SetByte(startInstruction + 4, CByte(definition.MCS51Code.Offset() And &HFF))
                    Else
                        If relDistance < SByte.MinValue OrElse relDistance > SByte.MaxValue Then
                            ' YOU OFFSET IS TOO BIG!
                            BxCompiler.AddError(BxErrorID.RelativeJmpDestinationIsToFarAway, Me.IfKeywordToken)
                        End If
                        definition.MCS51Code.SetByte(startInstruction + 1, CByte(relDistance And &HFF))
                    End If
                Else
                    Throw New NotSupportedException()
                End If
            ElseIf testExpResult.TypeInfo.MemorySpace = BxOmf51MemorySpace.sbit Then
                Dim jmpTarget As Integer
                Dim relOffset As Integer
                Dim instructionOffset As Integer = definition.MCS51Code.Offset()
                ' Carry tests use JC/JNC (2 bytes, no bit address). Other bits use JB/JNB (3
                ' bytes, with bit address). jmpTarget is the position of the displacement byte,
                ' and relOffset is the end of the instruction, where the jump distance is counted
                ' from.
                If testExpResult.TypeInfo.IsCarryBit Then
                    'No Address
                    jmpTarget = instructionOffset + 1
                    If testExpResult.NegateRuntimeResult Then
                        definition.MCS51Code.JC(0)
                    Else
                        definition.MCS51Code.JNC(0)
                    End If
                    relOffset = instructionOffset + 2
                Else
                    jmpTarget = instructionOffset + 2

                    If testExpResult.NegateRuntimeResult Then
                        definition.MCS51Code.JB(testExpResult.TypeInfo.MemoryOffset, 0)
                    Else
                        definition.MCS51Code.JNB(testExpResult.TypeInfo.MemoryOffset, 0)
                    End If

                    relOffset = instructionOffset + 3

                End If


                AddLineNumber(definition, currentOffset, testExpResult, Nothing)
                Me.IfBody.Process(definition)
                Dim relDistance As Integer = definition.MCS51Code.Offset() - relOffset

                If relDistance < SByte.MinValue OrElse relDistance > SByte.MaxValue Then
                    ' YOU OFFSET IS TOO BIG!
                    Throw New NotImplementedException()
                End If
                definition.MCS51Code.SetByte(jmpTarget, CByte(relDistance))
            Else
                Throw New NotImplementedException()
            End If

        End Sub

        ''' <summary>
        ''' Emits an if with else. A constant condition emits only the branch it selects.
        ''' </summary>
        Private Sub PerformIfElseProcessing(ByVal definition As BxAstDeclarationBase)
            Dim currentOffset As Integer = definition.MCS51Code.Offset()
            ' Evaluated as in the if without else.
            Dim testExpResult As ExpressionResult = Me.TestExpression.ConstantResult
            AddLineNumber(definition, currentOffset, testExpResult, Nothing)
            If testExpResult.TypeInfo.IsIntegerConstant() Then
                Dim value As Integer = Integer.Parse(testExpResult.Value)
                If value <> 0 Then
                    Me.IfBody.Process(definition)
                Else
                    Me.ElseBody.Process(definition)
                End If
            ElseIf testExpResult.TypeInfo.IsUint8() Then
                If testExpResult.TypeInfo.IsAcc Then
                    testExpResult.TypeInfo.IsAcc()
                    Dim relDistance As Integer
                    Dim afterbodyTarget As UInt16
                    Dim elseTarget As Integer
                    Dim relElse As Integer
                    Dim startInstruction As Integer = definition.MCS51Code.Offset()
                    Dim bodySize As Integer = Me.IfBody.GetAssumedCodeSize()
                    ' Same choice as in the plain if: over 127 estimated bytes, a 3-byte skip over
                    ' an LJMP, otherwise one conditional jump that bypasses the then-branch.
                    If bodySize > 127 Then
                        If Not testExpResult.NegateRuntimeResult Then
                            definition.MCS51Code.JNZ(3)
                            definition.MCS51Code.LJMP(0)
                        Else
                            definition.MCS51Code.JZ(3)
                            definition.MCS51Code.LJMP(0)
                        End If
                        afterbodyTarget = startInstruction + 3
                    Else
                        If Not testExpResult.NegateRuntimeResult Then
                            definition.MCS51Code.JZ(0)
                        Else
                            definition.MCS51Code.JNZ(0)
                        End If
                        afterbodyTarget = startInstruction + 1
                    End If
                    Dim jmpTarget As Integer = definition.MCS51Code.Offset()
                    Me.IfBody.Process(definition)
                    Dim endIFB As UInt16 = CType(definition.MCS51Code.Offset(), UInt16)
                    relDistance = endIFB - jmpTarget + If(Me.ElseBody.GetAssumedCodeSize() > 127, 3, 2)
                    ' Wenn If größer 127 darf diese Soll NICHT kürzer sein!
                    ' The test jump, whose operand emitted as 0 is at afterbodyTarget, gets the start
                    ' of the else-branch behind the jump that closes the then-branch.
                    If bodySize > 127 Then
                        If relDistance >= SByte.MinValue AndAlso relDistance <= SByte.MaxValue Then
                            BxCompiler.AddWarning("The condition for the first branch statement should be changed to 'if?.Z=0' and the preceeding 'JMP' instruction should be changed into a 'JNZ'.", Me.IfKeywordToken)
                        End If
                        definition.MCS51Code.SetByte(afterbodyTarget, CByte((jmpTarget + relDistance) >> 8))
                        definition.MCS51Code.SetByte(afterbodyTarget + 1, CByte((jmpTarget + relDistance) And &HFF))
                    ElseIf relDistance > SByte.MaxValue Then
                        BxCompiler.AddError(BxErrorID.RelativeJmpDestinationIsToFarAway, Me.IfKeywordToken)
                    Else
                        definition.MCS51Code.SetByte(afterbodyTarget, CByte(relDistance))
                    End If
                    ' bodySize now holds the else estimate. It decides whether the jump closing
                    ' the then-branch, which skips the else-branch, is an LJMP or an SJMP.
                    bodySize = Me.ElseBody.GetAssumedCodeSize()
                    ' Nun folgt immer ein JMP weil eine in IF Anweisung abschließt.
                    If bodySize > 127 Then
                        definition.MCS51Code.LJMP(0)
                    Else
                        definition.MCS51Code.SJMP(0)
                    End If
                    elseTarget = definition.MCS51Code.Offset()
                    Me.ElseBody.Process(definition)
                    ' relElse is the emitted size of the else-branch, the distance that closing
                    ' jump has to cover.
                    relElse = definition.MCS51Code.Offset() - elseTarget

                    ' As with the then-branch, a long jump over a body that fits a signed byte
                    ' only warns, while a short jump that cannot reach is an error.
                    ' The closing jump, emitted as 0 just before elseTarget, gets the end of the
                    ' else-branch.
                    If bodySize > 127 Then
                        If relElse <= SByte.MaxValue Then
                            BxCompiler.AddWarning("The first branch statement has a very large body. Use a less straight implementation which uses a while Statement the condition IF.ACC.0=1 and then DEC ACC.", Me.IfKeywordToken)
                        End If
                        definition.MCS51Code.SetByte(elseTarget - 2, CByte(definition.MCS51Code.Offset() >> 8))
                        definition.MCS51Code.SetByte(elseTarget - 1, CByte(definition.MCS51Code.Offset() And &HFF))
                    Else
                        If relElse > SByte.MaxValue Then
                            BxCompiler.AddError("The first branch is larger then 127 bytes (" & relElse & " bytes). Use a less straight implementation which uses a while Statement the condition IF.ACC.0=1 and then DEC ACC.", Me.IfKeywordToken)
                        End If
                        definition.MCS51Code.SetByte(elseTarget - 1, CByte(relElse And &HFF))
                    End If
                Else
                    Throw New NotImplementedException()
                End If
            ElseIf testExpResult.TypeInfo.MemorySpace = BxOmf51MemorySpace.sbit Then
                Dim afterIfBody As UInt16
                Dim afterElseBody As UInt16
                Dim jmpDistance As Integer
                Dim instrStart As UInt16

                ' JB/JNB is 3 bytes with its displacement at offset + 2, so afterIfBody is the end
                ' of that instruction. A test at 20 gives a displacement byte at 22 and a distance
                ' counted from 23.
                instrStart = CUShort(definition.MCS51Code.Offset() + 2)
                afterIfBody = CUShort(instrStart + 1)

                If Not testExpResult.NegateRuntimeResult Then
                    definition.MCS51Code.JNB(testExpResult.TypeInfo.MemoryOffset, 0)
                Else
                    definition.MCS51Code.JB(testExpResult.TypeInfo.MemoryOffset, 0)
                End If
                Me.IfBody?.Process(definition)
                ' SJMP is 2 bytes. With the SJMP at 40, its displacement byte is at 41 and its
                ' distance is counted from 42, held in instrStart.
                afterElseBody = CUShort(definition.MCS51Code.Offset + 1)
                instrStart = CUShort(afterElseBody + 1)
                definition.MCS51Code.SJMP(0)
                ' The conditional jump must reach past the SJMP to the start of the else-branch
                ' within a signed byte.
                jmpDistance = definition.MCS51Code.Offset() - afterIfBody
                If jmpDistance < SByte.MinValue OrElse jmpDistance > SByte.MaxValue Then
                    ' INTERNAL ERROR: This statement should not be larger > 128 BYtes
                    Throw New NotImplementedException()
                End If
                definition.MCS51Code.SetByte(afterIfBody - 1, CByte(jmpDistance))
                Me.ElseBody?.Process(definition)
                ' The SJMP must reach the end of the else-branch within a signed byte.
                jmpDistance = definition.MCS51Code.Offset() - instrStart
                If jmpDistance < SByte.MinValue OrElse jmpDistance > SByte.MaxValue Then
                    ' INTERNAL ERROR: This statement should not be larger > 128 BYtes
                    Throw New NotImplementedException()
                End If
                definition.MCS51Code.SetByte(afterElseBody, CByte(jmpDistance))
            Else
                Throw New NotImplementedException()
            End If
        End Sub

        ''' <summary>
        ''' A test expression is required. An if without else and an if with else take separate
        ''' paths.
        ''' </summary>
        Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
            If Me.TestExpression Is Nothing Then
                Throw New NotSupportedException()
            End If
            If Me.IfBody IsNot Nothing AndAlso Me.ElseBody Is Nothing Then
                Me.PerformIfProcessing(definition)
            ElseIf Me.IfBody IsNot Nothing AndAlso Me.ElseBody IsNot Nothing Then
                Me.PerformIfElseProcessing(definition)
            End If
        End Sub

#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

    End Class

End Namespace
