Imports System.Globalization

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Evaluates the condition of a breakpoint, an expression over numbers and symbol names such
    ''' as "R7 &lt; 3", "counter == 10 &amp;&amp; flag" or "(P1 &amp; 0x0F) != 0". Numbers are decimal,
    ''' 0x.. or ..h hexadecimal; a name gets its value from the resolver. Operators, loosest first:
    ''' || (or), &amp;&amp; (and), comparisons (== = != &lt;&gt; &lt; &gt; &lt;= &gt;=), + - | ^ &amp;, unary ! - ~.
    ''' Comparisons and logic give 1 for true and 0 for false.
    ''' </summary>
    Friend NotInheritable Class BreakpointCondition

        Private ReadOnly m_Tokens As New List(Of String)
        Private ReadOnly m_ValueOf As Func(Of String, Integer?)
        Private m_Index As Integer

        Private Sub New(ByVal text As String, ByVal valueOf As Func(Of String, Integer?))
            m_ValueOf = valueOf
            Tokenize(text)
        End Sub

        ''' <summary>
        ''' Evaluates text. Returns False, leaving value at 0, when the text is no valid expression
        ''' or names a symbol the resolver does not know.
        ''' </summary>
        Public Shared Function TryEvaluate(ByVal text As String, ByVal valueOf As Func(Of String, Integer?), ByRef value As Integer) As Boolean
            value = 0
            Try
                Dim parser As New BreakpointCondition(text, valueOf)
                Dim result As Integer = parser.ParseOr()
                If parser.m_Index <> parser.m_Tokens.Count Then Return False
                value = result
                Return True
            Catch ex As FormatException
                Return False
            Catch ex As OverflowException
                Return False
            End Try
        End Function

        Private Sub Tokenize(ByVal text As String)
            Dim i As Integer = 0
            While i < text.Length
                Dim c As Char = text(i)
                If Char.IsWhiteSpace(c) Then
                    i += 1
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                    Dim start As Integer = i
                    While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) OrElse text(i) = "_"c OrElse text(i) = "."c)
                        i += 1
                    End While
                    m_Tokens.Add(text.Substring(start, i - start))
                ElseIf i + 1 < text.Length AndAlso Array.IndexOf(New String() {"==", "!=", "<>", "<=", ">=", "&&", "||"}, text.Substring(i, 2)) >= 0 Then
                    m_Tokens.Add(text.Substring(i, 2))
                    i += 2
                ElseIf "=<>!~+-&|^()".IndexOf(c) >= 0 Then
                    m_Tokens.Add(c.ToString())
                    i += 1
                Else
                    Throw New FormatException(text)
                End If
            End While
        End Sub

        Private Function Peek() As String
            If m_Index < m_Tokens.Count Then Return m_Tokens(m_Index).ToLowerInvariant()
            Return String.Empty
        End Function

        Private Function Take() As String
            If m_Index >= m_Tokens.Count Then Throw New FormatException("unexpected end")
            m_Index += 1
            Return m_Tokens(m_Index - 1)
        End Function

        Private Function ParseOr() As Integer
            Dim left As Integer = ParseAnd()
            While Peek() = "||" OrElse Peek() = "or"
                Take()
                Dim right As Integer = ParseAnd()
                left = If(left <> 0 OrElse right <> 0, 1, 0)
            End While
            Return left
        End Function

        Private Function ParseAnd() As Integer
            Dim left As Integer = ParseCompare()
            While Peek() = "&&" OrElse Peek() = "and"
                Take()
                Dim right As Integer = ParseCompare()
                left = If(left <> 0 AndAlso right <> 0, 1, 0)
            End While
            Return left
        End Function

        Private Function ParseCompare() As Integer
            Dim left As Integer = ParseSum()
            Dim op As String = Peek()
            Dim result As Boolean
            Select Case op
                Case "==", "="
                    Take()
                    result = left = ParseSum()
                Case "!=", "<>"
                    Take()
                    result = left <> ParseSum()
                Case "<"
                    Take()
                    result = left < ParseSum()
                Case ">"
                    Take()
                    result = left > ParseSum()
                Case "<="
                    Take()
                    result = left <= ParseSum()
                Case ">="
                    Take()
                    result = left >= ParseSum()
                Case Else
                    Return left
            End Select
            Return If(result, 1, 0)
        End Function

        Private Function ParseSum() As Integer
            Dim left As Integer = ParseUnary()
            While True
                Select Case Peek()
                    Case "+"
                        Take()
                        left += ParseUnary()
                    Case "-"
                        Take()
                        left -= ParseUnary()
                    Case "&"
                        Take()
                        left = left And ParseUnary()
                    Case "|"
                        Take()
                        left = left Or ParseUnary()
                    Case "^"
                        Take()
                        left = left Xor ParseUnary()
                    Case Else
                        Return left
                End Select
            End While
            Return left
        End Function

        Private Function ParseUnary() As Integer
            Select Case Peek()
                Case "!", "not"
                    Take()
                    Return If(ParseUnary() = 0, 1, 0)
                Case "-"
                    Take()
                    Return -ParseUnary()
                Case "~"
                    Take()
                    Return Not ParseUnary()
            End Select
            Return ParsePrimary()
        End Function

        Private Function ParsePrimary() As Integer
            Dim token As String = Take()
            If token = "(" Then
                Dim inner As Integer = ParseOr()
                If Take() <> ")" Then Throw New FormatException("missing )")
                Return inner
            End If
            If Char.IsDigit(token(0)) Then Return ParseNumber(token)
            If Not (Char.IsLetter(token(0)) OrElse token(0) = "_"c) Then Throw New FormatException(token)
            Dim value As Integer? = Nothing
            If m_ValueOf IsNot Nothing Then value = m_ValueOf(token)
            If Not value.HasValue Then Throw New FormatException(token)
            Return value.Value
        End Function

        Private Shared Function ParseNumber(ByVal token As String) As Integer
            Dim lower As String = token.ToLowerInvariant()
            If lower.StartsWith("0x", StringComparison.Ordinal) Then
                Return Integer.Parse(lower.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture)
            End If
            If lower.EndsWith("h", StringComparison.Ordinal) Then
                Return Integer.Parse(lower.Substring(0, lower.Length - 1), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture)
            End If
            Return Integer.Parse(lower, NumberStyles.None, CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
