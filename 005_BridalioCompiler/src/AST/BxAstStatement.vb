#Region " Imports "

Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf.Omf51

#End Region

Namespace AST

    ''' -----------------------------------------------------------------------------
    ''' Namespace:  Bridalio.Compiler.AST
    ''' Class:      BxAstStatement
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Die Basisklasse für alle Anweisungsknoten im Syntaxbaum. 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public MustInherit Class BxAstStatement
        Inherits BxAstNode

#Region " Fields "

        Private _signature As New BxTokenSignature

#End Region

#Region " Properties "

        Public ReadOnly Property Signature() As BxTokenSignature
            Get
                Return Me._signature
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' All statements share the "Statement" image in both normal and selected state.
        ''' </summary>
        Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
            Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode()
            result.ImageKey = "Statement"
            result.SelectedImageKey = result.ImageKey
            Return result
        End Function

        ''' <summary>
        ''' Estimated byte size of the emitted code. If statements use it to choose between short
        ''' and long jumps before the body is emitted.
        ''' </summary>
        Public MustOverride Function GetAssumedCodeSize() As Integer

        Public MustOverride Sub Process(ByVal definition As BxAstDeclarationBase)

        ''' <summary>
        ''' Measures the source span of an expression: from its first token to the semicolon if
        ''' given, else to its last token. Nothing happens when the result has no tokens.
        ''' </summary>
        Protected Shared Sub AddLineNumber(ByVal definition As BxAstDeclarationBase, ByVal stmOffset As Integer, ByVal expResult As ExpressionResult, ByVal semicolon As BxToken)
            If expResult.Tokens.Count > 0 Then
                Dim startToken As BxToken = expResult.Tokens.Item(0)
                Dim endToken As BxToken
                If semicolon IsNot Nothing Then
                    endToken = semicolon
                Else
                    endToken = expResult.Tokens(expResult.Tokens.Count - 1)
                End If
                Dim lineNumber As Integer = expResult.Tokens.Item(0).Position.LineNumber
                Dim columnNumber As Integer = expResult.Tokens.Item(0).Position.ColumnNumber
                ' The span runs to the end of the last token. Start offset 10 and a ";" at offset
                ' 18 give 18 - 10 + 1 = 9.
                Dim length As Integer = (endToken.Position.Offset - startToken.Position.Offset) + endToken.OriginalText.Length

                If length < 0 Then
                    Return
                End If
            End If
        End Sub

#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal parent As BxAstNode)
            MyBase.New(parent)
        End Sub

#End Region

    End Class

End Namespace
