Imports Bridalio.Compiler.Parser

''' <summary>
''' Only rule 186 is accepted, and it reads nothing. Every other rule throws
''' NotSupportedException.
''' </summary>
Public Class C99Designator
    Implements IBxParseTreeVisitor

    ''' <summary>
    ''' Dot.
    ''' </summary>
    Dim _ellipsis As BxToken

    ''' <summary>
    ''' Gets the constant expression token.
    ''' </summary>
    Dim _constExpressionToken As BxToken

    Private Sub Visit(ByVal node As Compiler.Parser.CalleVioReduction) Implements Compiler.Parser.IBxParseTreeVisitor.Visit
        Select Case node.ReducedRule.TableIndex
            Case RuleConstants.Rule_Designationopt2

            Case Else
                Throw New NotSupportedException

        End Select
    End Sub


    Public Sub New()
    End Sub

    ''' <summary>
    ''' True when either the dot token or the constant expression token is set, and false only
    ''' when both are Nothing.
    ''' </summary>
    Public ReadOnly Property IsInitialized() As Boolean
        Get
            If (Me._ellipsis Is Nothing AndAlso _
                Me._constExpressionToken Is Nothing) Then Return False
            Return True
        End Get
    End Property
End Class
