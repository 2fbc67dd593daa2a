#Region " Imports "

Imports System
Imports System.Collections.Generic
Imports Bridalio.Shared.Text
Imports System.Windows.Forms

Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf.Omf51

#End Region

Namespace AST

    ''' <summary>
    ''' A braced block. Declarations and statements are kept in Subnodes in source order.
    ''' </summary>
    Public Class BxAstCompoundStatement
        Inherits BxAstStatement

#Region " Fields "

        Private _openingBracketToken As BxToken
        Private _closingBracket As BxToken

#End Region

#Region " Properties "

        Public ReadOnly Property OpeningBracketToken() As BxToken
            Get
                Return Me._openingBracketToken
            End Get
        End Property

        Public ReadOnly Property ClosingBracketToken() As BxToken
            Get
                Return Me._closingBracket
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Rules 223 and 224 walk the left-recursive block_item_list. Earlier items are visited
        ''' before the current one, which keeps Subnodes in source order.
        ''' </summary>
        Protected Overrides Sub Visit(ByVal node As CalleVioReduction)
            Select Case node.ReducedRule.TableIndex
                Case RuleConstants.Rule_Declaration_Semi
                    Throw New NotImplementedException()
                Case RuleConstants.Rule_Blockitem
                    ' Declarations are appended as they are. Process skips them because they are
                    ' not statements.
                    Me.Subnodes.AddRange(BxAstHilfsfunktionen.GetAllDeclarations(node.Tokens(0).Reduction))
                Case RuleConstants.Rule_Blockitemlist2 ' | block_item_list statement
                    node.Tokens(0).Reduction.Visit(Me)
                    node.Tokens(1).Reduction.Visit(Me)
                Case RuleConstants.Rule_Blockitem2
                    Dim stmVisit As New BxParseTreeStatementVisitor(Me)
                    node.Tokens(0).Reduction.Visit(stmVisit)
                    ' A statement the visitor produced nothing for is not added.
                    If stmVisit.ExtractedStatement IsNot Nothing Then
                        Me.Subnodes.Add(stmVisit.ExtractedStatement)
                    End If
                Case RuleConstants.Rule_Blockitemlist
                    node.Tokens(0).Reduction.Visit(Me)
                Case RuleConstants.Rule_Compoundstatement_Lbrace_Rbrace ' | BxParseSymbolOpenBrace block_item_list BxParseSymbolCloseBrace
                    ' Both braces go into Signature, which ToString returns as the block's text.
                    Me.Signature.Add(node.Tokens(0).BxToken)
                    Me.Signature.Add(node.Tokens(2).BxToken)
                    Me._openingBracketToken = node.Tokens(0).BxToken
                    Me._closingBracket = node.Tokens(2).BxToken
                    node.Tokens(1).Reduction.Visit(Me)
                Case RuleConstants.Rule_Compoundstatement_Lbrace_Rbrace2 ' | BxParseSymbolOpenBrace BxParseSymbolCloseBrace
                    Me._openingBracketToken = node.Tokens(0).BxToken
                    Me._closingBracket = node.Tokens(1).BxToken
                    Me.Signature.Add(node.Tokens(0).BxToken)
                    Me.Signature.Add(node.Tokens(1).BxToken)
                Case Else
                    Throw New NotImplementedException()
            End Select
        End Sub

        Public Overrides Function ToTreeNode() As TreeNode
            Dim result As TreeNode = MyBase.ToTreeNode()
            result.Text = "Compound"
            result.ImageIndex = 16
            result.SelectedImageIndex = 16
            result.Tag = Me
            Return result
        End Function

        ''' <summary>
        ''' Sum of the child statement estimates. Declarations count as zero, and an empty block
        ''' gives 0.
        ''' </summary>
        Public Overrides Function GetAssumedCodeSize() As Integer
            Dim assumedSize As Integer
            Dim current As BxAstStatement
            For Each n As BxAstNode In Me.Subnodes
                current = TryCast(n, BxAstStatement)
                If current IsNot Nothing Then
                    assumedSize += current.GetAssumedCodeSize()
                End If
            Next
            Return assumedSize
        End Function

        ''' <summary>
        ''' Children are processed in order, so code is emitted in source order. Non-statement
        ''' subnodes emit nothing.
        ''' </summary>
        Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
            Dim stm As BxAstStatement
            Dim openingBracket As BxToken = Me.OpeningBracketToken
            openingBracket = Nothing
            For Each current As BxAstNode In Me.Subnodes
                stm = TryCast(current, BxAstStatement)
                If stm IsNot Nothing Then
                    stm.Process(definition)
                End If
            Next
            Dim closingBracket As BxToken = Me.ClosingBracketToken
            closingBracket = Nothing
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Signature.Text
        End Function


#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

    End Class

End Namespace
