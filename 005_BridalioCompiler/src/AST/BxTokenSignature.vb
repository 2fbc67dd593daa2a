Imports System.Text
Imports Bridalio.[Shared].Text
Imports Bridalio.Compiler.Preprocessing

Namespace AST

    ''' <summary>
    ''' Wrapper class for a list of <see cref="BxToken"/>
    ''' </summary>
    Public Class BxTokenSignature
        Inherits System.Collections.Generic.List(Of BxToken)


#Region " Constant Definitions "
        ''' <summary>
        ''' Diese character sind wichtig, damit erkannt wird, wo Leerzeichen eingefügt werden müssen!
        ''' </summary>
        Private Const NoSpaceAfterChars = "(,[]"

        ''' <summary>
        ''' astricc & bracket left
        ''' </summary>
        Private Const NoSpaceBeforeChars = "*["

#End Region

        ''' <summary>
        ''' Returns Nothing for an empty list instead of throwing, so callers must check before
        ''' using the token.
        ''' </summary>
        Public ReadOnly Property FirstToken() As BxToken
            Get
                Dim token As BxToken = Nothing
                If (Me.Count > 0) Then token = Me.Item(0)
                Return token
            End Get
        End Property

        Public ReadOnly Property LastToken() As BxToken
            Get
                Dim token As BxToken = Nothing
                If (Me.Count > 0) Then token = Me.Item(Me.Count - 1)
                Return token
            End Get
        End Property

        ''' <summary>
        ''' The span runs from the first token's start to the end of the last token's original text.
        ''' Example: first token at offset 10, last at offset 18 with original text "abc" gives
        ''' length 18 + 3 - 10 = 11. An empty list gives Nothing.
        ''' </summary>
        Public ReadOnly Property Span() As BxRawTextSpan
            Get
                Dim firstToken As BxToken = Me.FirstToken
                Dim lastToken As BxToken = Me.LastToken

                If (firstToken IsNot Nothing AndAlso lastToken IsNot Nothing) Then
                    Dim length = lastToken.Position.Offset + lastToken.OriginalText.Length - firstToken.Position.Offset
                    Return New BxRawTextSpan(firstToken.Position, length)
                End If

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gets the text.
        ''' </summary>
        Public ReadOnly Property Text() As String
            Get
                Dim result As New StringBuilder
                Dim token As BxToken

                ' Tokens are joined with one space, except after "(", ",", "[" or "]" and before
                ' "*" or "[". String.Contains is a substring test. Example: int * p [ 3 ] becomes
                ' "int* p[3 ]".
                For index As Integer = 0 To Me.Count - 1
                    token = Me(index)

                    If (index > 0) Then
                        Dim addSpace As Boolean = True
                        'Hier werden die Stellen aufgefangen, an denen definitiv kein Leerzeichen hingehört!

                        'Kein Leerzeichen nach einem Zeichen aus NoSpaceAfterChars und keines vor einem Zeichen aus NoSpaceBeforeChars!
                        If (NoSpaceAfterChars.Contains(Me(index - 1).Text) OrElse NoSpaceBeforeChars.Contains(token.Text)) Then
                            addSpace = False
                        End If

                        If (addSpace) Then result.Append(" "c)
                    End If

                    result.Append(token.Text)
                Next

                Return result.ToString
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Tokens keep the order in which they are passed.
        ''' </summary>
        Public Sub New(ByVal ParamArray tokens() As BxToken)
            For Each token In tokens
                Add(token)
            Next
        End Sub
    End Class

End Namespace
