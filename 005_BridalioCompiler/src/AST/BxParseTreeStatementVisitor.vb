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
                Case 237 ' | break_statement
                    Dim newBreak As New BxAstBreakStatement
                    node.Visit(newBreak)
                    Me.ExtractedStatement = newBreak
                Case 236 ' | continue_statement
                    Dim newContinue As New BxAstContinueStatement
                    node.Visit(newContinue)
                    Me.ExtractedStatement = newContinue
                Case 235 ' | goto_statement
                    Dim newGoto As New BxAstGotoStatement
                    node.Visit(newGoto)
                    Me.ExtractedStatement = newGoto
                Case 238 ' | return_statement
                    Dim newGoto As New BxAstReturnStatement
                    node.Visit(newGoto)
                    Me.ExtractedStatement = newGoto
                Case 233, 234 ' | for_statement | for_loop_statement
                    Dim newLoop As New BxAstForStatement()
                    node.Visit(newLoop)
                    Me.ExtractedStatement = newLoop

                Case 232 ' | do_while_statement
                    Dim newLoop As New BxAstDoStatement()
                    node.Visit(newLoop)
                    Me.ExtractedStatement = newLoop
                Case 231 ' | while_statement
                    Dim newLoop As New BxAstWhileStatement()
                    node.Visit(newLoop)
                    Me.ExtractedStatement = newLoop
                ' Pass-through rule: re-enters this visitor with its only child, so the statement
                ' comes from that child's rule.
                Case 215
                    node.Tokens(0).Reduction.Visit(Me)
                Case 213 ' | compound_statement
                    Dim newBlock As New BxAstCompoundStatement
                    node.Tokens(0).Reduction.Visit(newBlock)
                    Me.ExtractedStatement = newBlock
                Case 217 ' | selection_statement
                    Dim newIfStm As New BxAstIfStatement()
                    node.Tokens(0).Reduction.Visit(newIfStm)
                    Me.ExtractedStatement = newIfStm
                Case 211 ' | switch_statement
                    Dim newSwitch As New BxAstSwitchStatement()
                    node.Tokens(0).Reduction.Visit(newSwitch)
                    Me.ExtractedStatement = newSwitch
                Case 214 ' | expression_statement
                    ' Only expression statements receive the owner as their parent node.
                    Dim newExpStm As New BxAstExpressionStatement(Me._owner)
                    node.Tokens(0).Reduction.Visit(newExpStm)
                    Me.ExtractedStatement = newExpStm
                Case 212 ' | labeled_statement
                    Dim newLabel As New BxAstLabeledStatement()
                    node.Tokens(0).Reduction.Visit(newLabel)
                    Me.ExtractedStatement = newLabel
                ' Pass-through like rule 215. The loop itself is built by rules 231 to 234.
                Case 216 ' | iteration_statement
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
