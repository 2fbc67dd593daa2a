#Region "Imports"

Imports Bridalio.Shared.Text.Formatting
Imports Bridalio.Compiler.Parser
Imports Bridalio.Shared.Text
Imports Bridalio.Shared
Imports System.ComponentModel
Imports System.Windows.Forms

#End Region

Namespace AST

	''' <summary>
	''' A statement prefixed by a goto label, a case constant or default; the prefixed statement is
	''' its only subnode.
	''' </summary>
	Public Class BxAstLabeledStatement
		Inherits BxAstStatement

#Region "Member- & auto-properties"

        Friend Property Offset As Integer
        Private mIdentifier As BxToken
        Private mCaseConstant As ExpressionInfo
        Private mCaseDefault As Boolean

        Public ReadOnly Property Identifier As BxToken
            Get
                Return Me.mIdentifier
            End Get
        End Property

        Public ReadOnly Property CaseConstant As ExpressionInfo
            Get
                Return Me.mCaseConstant
            End Get
        End Property

        Public ReadOnly Property CaseDefault As Boolean
            Get
                Return mCaseDefault
            End Get
        End Property

        ''' <summary>
        ''' The labelled statement is expected to be the first subnode, added during Visit.
        ''' </summary>
        Public ReadOnly Property Statement As BxAstStatement
            Get
                If Me.Subnodes.Count = 0 Then
                    Return Nothing
                End If
                Return TryCast(Me.Subnodes(0), BxAstStatement)
            End Get
        End Property

#End Region

#Region "Constructor(s)"

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Methods and functions"

        ''' <summary>
        ''' Rule 218 is identifier, 219 is case and 220 is default; any other reduction throws.
        ''' </summary>
        Protected Overrides Sub Visit(node As CalleVioReduction)
            Select Case node.ReducedRule.TableIndex
                Case RuleConstants.Rule_Labeledstatement_Default_Colon
                    ' default : statement 
                    Me.mCaseDefault = True

                    'Get the child statement and add it to ast
                    Dim parenthelper As New BxParseTreeStatementVisitor(Me)
                    ' For default the child statement is extracted before the default keyword and
                    ' colon are added to the signature.
                    node.Tokens(2).Reduction.Visit(parenthelper)
                    If parenthelper.ExtractedStatement Is Nothing = False Then
                        Me.Subnodes.Add(parenthelper.ExtractedStatement)
                    End If

                    'update signature
                    Me.Signature.Add(node.Tokens(0).BxToken)
                    Me.Signature.Add(node.Tokens(1).BxToken)

                Case RuleConstants.Rule_Labeledstatement_Case_Colon
                    'case constantexpression : statement;

                    'init
                    Me.mCaseConstant = New ExpressionInfo(Nothing, Me)

                    'get branch info
                    node.Tokens(1).Reduction.Visit(Me.mCaseConstant)

                    'update signature
                    Me.Signature.Add(node.Tokens(0).BxToken)
                    ' The signature holds the label tokens only (keyword, constant tokens and
                    ' colon), not the child statement's tokens.
                    Me.Signature.AddRange(node.Tokens(1).Reduction.GetBxTokens)
                    Me.Signature.Add(node.Tokens(2).BxToken)

                    'add child statement
                    Dim parenthelper As New BxParseTreeStatementVisitor(Me)
                    node.Tokens(3).Reduction.Visit(parenthelper)
                    If parenthelper.ExtractedStatement Is Nothing = False Then
                        Me.Subnodes.Add(parenthelper.ExtractedStatement)
                    End If
                Case RuleConstants.Rule_Labeledstatement_Identifier_Colon
                    'identifier : statement
                    Me.mIdentifier = node.Tokens(0).BxToken

                    Dim parenthelper As New BxParseTreeStatementVisitor(Me)

                    'If descriptive symbol is applyed to entry than update signature a little
                    Me.Signature.Add(mIdentifier)
                    Me.Signature.Add(node.Tokens(1).BxToken)

                    node.Tokens(2).Reduction.Visit(parenthelper)
                    If parenthelper.ExtractedStatement Is Nothing = False Then
                        Me.Subnodes.Add(parenthelper.ExtractedStatement)
                    End If
                Case Else

                    Throw New NotImplementedException
            End Select

        End Sub

        Public Overrides Function ToTreeNode() As TreeNode
            Dim result As TreeNode = MyBase.ToTreeNode

            ' An identifier label takes priority, then default; otherwise a case constant is
            ' assumed to exist.
            If Me.Identifier Is Nothing = False Then
                result.Text = Identifier.Text & " :"
            Else
                If Me.mCaseDefault = True Then
                    result.Text = "default :"
                Else
                    result.Text = "case " & Me.mCaseConstant.ToString()
                End If
            End If

            result.ImageIndex = 22
            result.SelectedImageIndex = 22

            Return result
        End Function

        Public Overrides Function GetAssumedCodeSize() As Integer

            ' A label emits no code of its own, so its size is that of the labelled statement.
            If Me.Statement Is Nothing Then
                Return 0
            End If
            Return Me.Statement.GetAssumedCodeSize
        End Function

        Public Overrides Sub Process(definition As BxAstDeclarationBase)

            Dim adr As Integer = definition.MCS51Code.Offset
            ' The offset is taken before the child is processed, so it is the address of the
            ' child's first instruction.
            Me.Offset = adr

            If Me.Statement IsNot Nothing Then
                Me.Statement.Process(definition)
            End If
        End Sub

#End Region

	End Class

End Namespace
