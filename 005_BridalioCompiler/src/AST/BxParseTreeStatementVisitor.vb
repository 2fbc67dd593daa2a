#Region " Imports "

Imports Bridalio.Compiler.Parser

#End Region

Namespace AST

    ''' <summary>
    ''' Maps a statement reduction to the matching AST node and leaves it in ExtractedStatement,
    ''' which the caller reads after Visit returns.
    ''' </summary>
    Public Class BxParseTreeStatementVisitor
        Implements IBxParseTreeVisitor

#Region " Fields "

        Private _owner As BxAstNode
        ''' <summary>
        ''' Replaced on every visit, so a visitor reused for several statements holds only the most
        ''' recent one.
        ''' </summary>
        Friend ExtractedStatement As BxAstStatement

#End Region

#Region " Methods "

        Public Sub Visit(ByVal node As CalleVioReduction) Implements IBxParseTreeVisitor.Visit
            ' Rules 231 to 238 hand the whole reduction to the new node. The wrapper rules pass
            ' down Tokens(0) instead.
            Select Case node.ReducedRule.TableIndex
                Case RuleConstants.Rule_Jumpstatement_Break_Semi ' | break_statement
                    Dim newBreak As New BxAstBreakStatement
                    node.Visit(newBreak)
                    Me.ExtractedStatement = newBreak
                Case RuleConstants.Rule_Jumpstatement_Continue_Semi ' | continue_statement
                    Dim newContinue As New BxAstContinueStatement
                    node.Visit(newContinue)
                    Me.ExtractedStatement = newContinue
                Case RuleConstants.Rule_Jumpstatement_Goto_Identifier_Semi ' | goto_statement
                    Dim newGoto As New BxAstGotoStatement
                    node.Visit(newGoto)
                    Me.ExtractedStatement = newGoto
                Case RuleConstants.Rule_Jumpstatement_Return_Semi ' | return_statement
                    Dim newGoto As New BxAstReturnStatement
                    node.Visit(newGoto)
                    Me.ExtractedStatement = newGoto
                Case RuleConstants.Rule_Iterationstatement_For_Lparan_Semi_Semi_Rparan, RuleConstants.Rule_Iterationstatement_For_Lparan_Semi_Rparan ' | for_statement | for_loop_statement
                    Dim newLoop As New BxAstForStatement()
                    node.Visit(newLoop)
                    Me.ExtractedStatement = newLoop

                Case RuleConstants.Rule_Iterationstatement_Do_While_Lparan_Rparan_Semi ' | do_while_statement
                    Dim newLoop As New BxAstDoStatement()
                    node.Visit(newLoop)
                    Me.ExtractedStatement = newLoop
                Case RuleConstants.Rule_Iterationstatement_While_Lparan_Rparan ' | while_statement
                    Dim newLoop As New BxAstWhileStatement()
                    node.Visit(newLoop)
                    Me.ExtractedStatement = newLoop
                ' Pass-through rule: re-enters this visitor with its only child, so the statement
                ' comes from that child's rule.
                Case RuleConstants.Rule_Statement5
                    node.Tokens(0).Reduction.Visit(Me)
                Case RuleConstants.Rule_Statement3 ' | compound_statement
                    Dim newBlock As New BxAstCompoundStatement
                    node.Tokens(0).Reduction.Visit(newBlock)
                    Me.ExtractedStatement = newBlock
                Case RuleConstants.Rule_Statement7 ' | selection_statement
                    Dim newIfStm As New BxAstIfStatement()
                    node.Tokens(0).Reduction.Visit(newIfStm)
                    Me.ExtractedStatement = newIfStm
                Case RuleConstants.Rule_Statement ' | switch_statement
                    Dim newSwitch As New BxAstSwitchStatement()
                    node.Tokens(0).Reduction.Visit(newSwitch)
                    Me.ExtractedStatement = newSwitch
                Case RuleConstants.Rule_Statement4 ' | expression_statement
                    ' Only expression statements receive the owner as their parent node.
                    Dim newExpStm As New BxAstExpressionStatement(Me._owner)
                    node.Tokens(0).Reduction.Visit(newExpStm)
                    Me.ExtractedStatement = newExpStm
                Case RuleConstants.Rule_Statement2 ' | labeled_statement
                    Dim newLabel As New BxAstLabeledStatement()
                    node.Tokens(0).Reduction.Visit(newLabel)
                    Me.ExtractedStatement = newLabel
                ' Pass-through like rule 215. The loop itself is built by rules 231 to 234.
                Case RuleConstants.Rule_Statement6 ' | iteration_statement
                    node.Tokens(0).Reduction.Visit(Me)
                Case Else
                    Throw New NotSupportedException()
            End Select
            Return
        End Sub

#End Region

#Region " Constructor "

        ''' <summary>
        ''' The owner is required, since expression statements are parented to it.
        ''' </summary>
        Public Sub New(ByVal owner As BxAstNode)
            MyBase.New()
            If owner Is Nothing Then
                Throw New ArgumentNullException("owner")
            End If
            Me._owner = owner
            Return
        End Sub

#End Region

    End Class

End Namespace
