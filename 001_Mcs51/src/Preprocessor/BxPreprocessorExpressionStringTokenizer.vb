Imports System.Globalization
Imports Bridalio.Localizer

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Splits a preprocessor expression into tokens: numbers (decimal, with an optional fraction, or
''' hex as 0x1F or 1Fh), TRUE/FALSE (-1/0), DEFINED(name)/NOTDEFINED(name) (-1/0 by whether the
''' preprocessor symbol exists), identifiers, brackets and the operators ^ (xor), || &amp;&amp; ! == != &lt;
''' &lt;= &gt; &gt;= &lt;&lt; &gt;&gt; + - % * / **. A character that starts no token is reported
''' at the expression's file and line and skipped.
''' </summary>
Friend Class BxPreprocessorExpressionStringTokenizer
    Implements IDisposable

    Private _pp As BxPreprocessor
    Private _file As String
    Private _line As Integer
    Private _text As String
    Private _position As Integer
    Private _peeked As BxPreprocessorExpressionToken

    Public Sub New(ByVal pp As BxPreprocessor, ByVal file As String, ByVal line As Integer, ByVal text As String)
        _pp = pp
        _file = file
        _line = line
        _text = If(text, String.Empty)
    End Sub

    ''' <summary>The next token without taking it; Nothing at the end.</summary>
    Public Function Peek() As BxPreprocessorExpressionToken
        If _peeked Is Nothing Then _peeked = ReadToken()
        Return _peeked
    End Function

    ''' <summary>Takes the next token; Nothing at the end.</summary>
    Public Function Read() As BxPreprocessorExpressionToken
        Dim token As BxPreprocessorExpressionToken = Peek()
        _peeked = Nothing
        Return token
    End Function

    Public Sub Close()
        _text = String.Empty
        _position = 0
        _peeked = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub

    Private Function ReadToken() As BxPreprocessorExpressionToken
        While _position < _text.Length
            Dim c As Char = _text(_position)
            If Char.IsWhiteSpace(c) Then
                _position += 1
                Continue While
            End If

            If Char.IsDigit(c) OrElse (c = "."c AndAlso _position + 1 < _text.Length AndAlso Char.IsDigit(_text(_position + 1))) Then
                Dim start As Integer = _position
                Dim hex As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(_text.Substring(_position), "^(?:0[xX](?<Digits>[0-9A-Fa-f]+)|(?<Digits>[0-9][0-9A-Fa-f]*)[hH])(?![\w.])")
                If hex.Success Then
                    _position += hex.Length
                    Return New BxPreprocessorExpressionToken(PretokenType.Number, Convert.ToInt64(hex.Groups("Digits").Value, 16).ToString(CultureInfo.InvariantCulture))
                End If
                While _position < _text.Length AndAlso (Char.IsDigit(_text(_position)) OrElse _text(_position) = "."c)
                    _position += 1
                End While
                Dim number As Double = Double.Parse(_text.Substring(start, _position - start), CultureInfo.InvariantCulture)
                Return New BxPreprocessorExpressionToken(PretokenType.Number, number.ToString(CultureInfo.InvariantCulture))
            End If

            If Char.IsLetter(c) OrElse c = "_"c Then
                Dim start As Integer = _position
                While _position < _text.Length AndAlso (Char.IsLetterOrDigit(_text(_position)) OrElse _text(_position) = "_"c)
                    _position += 1
                End While
                Dim word As String = _text.Substring(start, _position - start)
                Select Case word.ToUpperInvariant()
                    Case "TRUE"
                        Return New BxPreprocessorExpressionToken(PretokenType.Number, "-1")
                    Case "FALSE"
                        Return New BxPreprocessorExpressionToken(PretokenType.Number, "0")
                    Case "DEFINED", "NOTDEFINED"
                        Dim name As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(_text.Substring(_position), "^\s*\(\s*(?<Name>[A-Za-z_]\w*)\s*\)")
                        If name.Success Then
                            _position += name.Length
                            Dim isDefined As Boolean = _pp.Symbols.ContainsKey(name.Groups("Name").Value.ToUpper())
                            Return New BxPreprocessorExpressionToken(PretokenType.Number, If(isDefined = (word.ToUpperInvariant() = "DEFINED"), "-1", "0"))
                        End If
                        Return New BxPreprocessorExpressionToken(PretokenType.Identifier, word)
                    Case Else
                        Return New BxPreprocessorExpressionToken(PretokenType.Identifier, word)
                End Select
            End If

            Dim two As String = If(_position + 1 < _text.Length, _text.Substring(_position, 2), String.Empty)
            Dim typ As PretokenType
            Dim length As Integer = 2
            Select Case two
                Case "||" : typ = PretokenType.Or
                Case "&&" : typ = PretokenType.And
                Case "==" : typ = PretokenType.Equal
                Case "!=", "<>" : typ = PretokenType.NotEqual
                Case "<=" : typ = PretokenType.LessEqual
                Case ">=" : typ = PretokenType.GreaterEqual
                Case "<<" : typ = PretokenType.ShiftLeft
                Case ">>" : typ = PretokenType.ShiftRight
                Case "**" : typ = PretokenType.Exponentiation
                Case Else
                    length = 1
                    Select Case c
                        Case "^"c : typ = PretokenType.Xor
                        Case "!"c : typ = PretokenType.Not
                        Case "<"c : typ = PretokenType.Less
                        Case ">"c : typ = PretokenType.Greater
                        Case "+"c : typ = PretokenType.Plus
                        Case "-"c : typ = PretokenType.Minus
                        Case "%"c : typ = PretokenType.Modulo
                        Case "*"c : typ = PretokenType.Multiplication
                        Case "/"c : typ = PretokenType.Division
                        Case "("c : typ = PretokenType.BracketOpen
                        Case ")"c : typ = PretokenType.BracketClose
                        Case "="c : typ = PretokenType.Equal
                        Case Else
                            _pp.Errors.Add(_file, _line, 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000)
                            _position += 1
                            Continue While
                    End Select
            End Select
            Dim text As String = _text.Substring(_position, length)
            _position += length
            Return New BxPreprocessorExpressionToken(typ, text)
        End While
        Return Nothing
    End Function
End Class
End Namespace
