Public Class BxToken
    Implements IComparable(Of BxToken)

#Region "Fields"

    ''' <summary>
    ''' Array.BinarySearch needs this array ordered by the default string comparer. A new
    ''' keyword must go where that order puts it, or the lookup can miss it or other entries.
    ''' </summary>
    Private Shared KeyWords As String() = New String() {"__asm", "__builtin_va_arg", "__extension__", "__func__", "__FUNCTION__", "__real__", "__imag__", "__alignof", "__PRETTY_FUNCTION__", _
        "asm", "auto", "break", "case", "char", "const", "continue", "default", "do", _
        "double", "else", "enum", "extern", "float", "for", "goto", "if", "inline", _
        "int", "long", "register", "restrict", "return", "short", "signed", "sizeof", "static", _
        "struct", "switch", "typedef", "union", "unsigned", "void", "volatile", "while", "_Bool", "_Complex", _
        "_Atomic", "_at_", "bdata", "bit", "code", "data", "idata", "pdata", "sbit", "sfr", "xdata"}

    ''' <summary>
    ''' Ein EOF Token, was nie erzeugt wird
    ''' </summary>
    Public Shared EofToken As New BxToken(New Bridalio.Shared.Text.BxRawExactTextPosition(String.Empty, -1, -1, -1), BxTokenID.EOF, String.Empty, String.Empty)

    ''' <summary>
    ''' Ein leeres Token
    ''' </summary>
    Public Shared ReadOnly Property Empty() As BxToken
        Get
            If _EmptyToken Is Nothing Then
                ' Created on first access and kept. It is a separate instance from EofToken,
                ' so reference checks against EofToken never match it.
                _EmptyToken = New BxToken(New Bridalio.Shared.Text.BxRawExactTextPosition(String.Empty, -1, -1, -1), BxTokenID.EOF, String.Empty, String.Empty)
            End If
            Return _EmptyToken
        End Get
    End Property
    Private Shared _EmptyToken As BxToken

    Private _Position As Bridalio.Shared.Text.BxRawExactTextPosition

    ''' <summary>
    ''' Der ursprüngliche Text des Tokens
    ''' </summary>
    Private _OriginalText As String
    ''' <summary>
    ''' Der aktuelle Textinhalt des Tokens
    ''' </summary>
    Private _text As String
    ''' <summary>
    ''' Die TokenID
    ''' </summary>
    Private _ID As BxTokenID
    ''' <summary>
    ''' Falls die ID vom Typ TokenID.Constant wird hier die Typ-Info gespeichert
    ''' </summary>
    Private _ConstInfo As IConstant = Constant.Empty

    ''' <summary>
    ''' Es sind keine weiteren Makro-Ersetzung durchzuführen
    ''' </summary>
    Private _unreplaceable As Boolean

    ''' <summary>
    ''' Eine Aufzeichnung über die Makros, die die Tokens zuvor invoziert haben
    ''' </summary>
    Private _macroInvocations As New Specialized.StringCollection
#End Region

#Region "Public Eigenschaften"

    Public ReadOnly Property MacroInvokes() As Specialized.StringCollection
        Get
            Return _macroInvocations
        End Get
    End Property

    ''' <summary>
    ''' Die Position des Tokens im Code
    ''' </summary>
    Public ReadOnly Property Position As Bridalio.Shared.Text.BxRawExactTextPosition
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _Position
        End Get
    End Property

    Public ReadOnly Property Offset As Integer
        Get
            Return _Position.Offset
        End Get
    End Property

    ''' <summary>
    ''' Measures the original source text, not the current text, so spans stay on the code as
    ''' written after SetText or unescaping.
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return _OriginalText.Length
        End Get
    End Property

    ''' <summary>
    ''' Der Text des Tokens
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Return _text
        End Get
    End Property

    ''' <summary>
    ''' Die ID des Tokens
    ''' </summary>
    Public ReadOnly Property ID() As BxTokenID
        Get
            Return _ID
        End Get
    End Property

    ''' <summary>
    ''' Der ursprüngliche Text des Tokens
    ''' </summary>
    Public ReadOnly Property OriginalText() As String
        Get
            Return _OriginalText
        End Get
    End Property

    ''' <summary>
    ''' Die Span des Tokens
    ''' </summary>
    Public ReadOnly Property Span() As Bridalio.Shared.Text.BxRawTextSpan
        Get
            Return New Bridalio.Shared.Text.BxRawTextSpan(Me.Position, Me.OriginalText.Length)
        End Get
    End Property

    ''' <summary>
    ''' Informationen über einen evtl. konstanten Wertes
    ''' </summary>
    Public ReadOnly Property ConstInfo As IConstant
        Get
            Return _ConstInfo
        End Get
    End Property

    ''' <summary>
    ''' True, falls dieses Token Purpel-Ready ist
    ''' </summary>
    Public ReadOnly Property Unreplaceable As Boolean
        Get
            Return _unreplaceable
        End Get
    End Property

#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' Konstruktor zum erzeugen der Token im Tokenizer
    ''' </summary>
    Public Sub New(ByVal pos As Bridalio.Shared.Text.BxRawExactTextPosition, ByVal id As BxTokenID, ByVal text As String, ByVal originalText As String)
        Me._Position = pos
        Me._text = text
        Me._ID = id
        Me._OriginalText = originalText
    End Sub

#End Region

#Region "Friend Methoden"

    ''' <summary>
    ''' Only position and original text change. The current text and ID stay, and the macro name
    ''' is appended to the invocation history.
    ''' </summary>
    Friend Sub ManipulateToken(ByVal invokedMacro As BxObjectMacro, ByVal newPosition As Bridalio.Shared.Text.BxRawExactTextPosition, ByVal originalText As String)
        Me._OriginalText = originalText
        Me._Position = newPosition
        Me._macroInvocations.Add(invokedMacro.Identifier.Text)
    End Sub

    ''' <summary>
    ''' Whitespace is left as it is, and a newline becomes whitespace. Any other token throws.
    ''' </summary>
    Friend Sub NewLineToWhitespace()
        If _ID = BxTokenID.Whitespace Then
            Return
        ElseIf Me._ID = BxTokenID.Newline Then
            Me._ID = BxTokenID.Whitespace
        Else
            Throw New System.NotSupportedException()
        End If
    End Sub

    Friend Sub ConvertToKeyword()
        ' Only identifiers can become keywords. The lookup matches the exact text; the list is not
        ' sorted, so it is searched in order.
        If Me._ID = BxTokenID.Identifer Then
            If Array.IndexOf(Of String)(KeyWords, _text) >= 0 Then
                Me._ID = BxTokenID.Keyword
            End If
        End If
    End Sub

    Friend Sub CreateConstantInfo()
        If ID <> BxTokenID.ppNumber AndAlso Me.ID <> BxTokenID.CharacterConstant Then
            Throw New System.NotSupportedException()
        End If

        If Me.ID = BxTokenID.CharacterConstant Then
            Dim typeNode = BxTypeNode.ConstInteger.Clone()
            ' Only the plain form 'x' of three characters is evaluated, e.g. 'A' gives 65.
            ' Escaped or longer character constants throw.
            If Me.Text.Length = 3 Then
                Dim value As Integer = Asc(Text.Trim("'"c))
                _ConstInfo = New Constant(Of Integer)(value, typeNode)
            Else
                Throw New NotImplementedException("This constant character is not implemented yet. " & Text & vbCrLf & "Line number : " & Me.Position.LineNumber)
            End If

        ElseIf Me.ID = BxTokenID.ppNumber Then

            Dim typeNode As New BxTypeNode()
            typeNode.SetFlags(BxTypeNodeID.Integer Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar Or BxTypeNodeID.Const)
            typeNode.MemorySize = 16

            ' Typ ist dann Integer
            Me._ID = BxTokenID.Constant

            Dim value As Int32

            ' A leading 1-9 with decimal digits means decimal. A leading 0 with octal digits means
            ' octal, so a lone "0" is read in base 8 and gives 0. 0x or 0X with hex digits means
            ' hex. Each may end in an integer suffix.
            If System.Text.RegularExpressions.Regex.IsMatch(Me._text, "^[1-9][0-9]*[uUlL]*$") Then
                value = CreateValueFromString(10)

            ElseIf System.Text.RegularExpressions.Regex.IsMatch(Me._text, "^0[0-7]*[uUlL]*$") Then
                value = CreateValueFromString(8)

            ElseIf System.Text.RegularExpressions.Regex.IsMatch(_text, "^0[xX][0-9a-fA-F]+[uUlL]*$") Then
                value = CreateValueFromString(16)

            Else
                ' Unrecognised forms, such as a floating constant (1.5, 1e3), report error 20 and
                ' carry the value 1, so later stages still get a usable constant.
                value = 1
                BxCompiler.Singleton.ErrorList.Add(20, Me, BxErrorType.[Error])
            End If

            ' Picks the smallest width: 0..255 gives 8 bits ("0x1F" = 31), 256..65535 gives 16
            ' bits ("300"), and above that 32 bits ("70000"). A negative value keeps the 16
            ' set above.
            If value >= 0 AndAlso value <= 255 Then
                typeNode.MemorySize = 8
            ElseIf value > 255 AndAlso value <= 65535 Then
                typeNode.MemorySize = 16
            ElseIf value > 65535 AndAlso value <= Int32.MaxValue Then
                typeNode.MemorySize = 32
            End If

            ' Integer Konstante erzeugen
            _ConstInfo = New Constant(Of Integer)(value, typeNode)
        End If
    End Sub

    ''' <summary>
    ''' Macht ein Token zu einem unersetzbaren Token
    ''' </summary>
    Friend Sub DoNotAllowReplacements()
        Me._unreplaceable = True
    End Sub

    ''' <summary>
    ''' Both parts are appended in step, so text and original text stay in the same order.
    ''' </summary>
    Friend Sub ConcatenateText(ByVal text As String, ByVal originalText As String)
        If text Is Nothing Then Throw New System.ArgumentNullException("text")
        If originalText Is Nothing Then Throw New System.ArgumentNullException("originalText")

        _text &= text
        _OriginalText &= originalText
    End Sub

    ''' <summary>
    ''' Setzt einen neuen Text
    ''' </summary>
    Friend Sub SetText(ByVal value As String)
        Me._text = value
    End Sub

    ''' <summary>
    ''' Gibt das Token als string in Debug welchem Format aus
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New System.Text.StringBuilder()

        ' LSet pads or cuts the text to exactly 30 characters so the columns line up.
        sb.Append(LSet(_text, 30))
        sb.Append(" ")

        sb.AppendFormat("[{0}]", [Enum].GetName(GetType(BxTokenID), Me.ID))
        sb.Append(" ")
        sb.AppendFormat("Line {0}, Col {1}", _Position.LineNumber, _Position.ColumnNumber)

        If _text <> _OriginalText Then
            sb.AppendFormat(". Original: {0}", Me._OriginalText)
        End If

        Return sb.ToString()
    End Function

#End Region

#Region "Public Methoden"

    Public Sub UnescapeText()
        ' Only string literals are unescaped. Escapes not listed here stay as written. Each escape
        ' is found from left to right and replaced on its own, so the backslash that an escaped
        ' backslash gives does not start another escape ("\\n" gives \n, not a newline).
        If Me.ID = BxTokenID.StringLiteral Then
            _text = System.Text.RegularExpressions.Regex.Replace(_text, "\\[\\abntr]",
                Function(m) m.Value.Replace("\\", "\").Replace("\a", vbAlert).Replace("\n", vbLf).Replace("\b", vbBack).Replace("\t", vbTab).Replace("\r", vbCr))
        End If
    End Sub

    ''' <summary>
    ''' Das Token soll schließlich verändert werden, aber nicht preprocessed werden.
    ''' </summary>
    Public Function Clone() As BxToken
        ' The position is cloned, and the macro history is copied into a new collection below.
        ' A later ManipulateToken on the copy does not change this token's history.
        Dim ret As New BxToken(_Position.Clone(), Me.ID, Me.Text, Me.OriginalText)

        If Me.ConstInfo IsNot Nothing Then
            ' The constant info object is shared with the clone, not recreated.
            ret._ConstInfo = Me.ConstInfo
        End If

        ret._unreplaceable = Me._unreplaceable

        Dim macroName As String

        For Each macroName In Me._macroInvocations
            ret._macroInvocations.Add(macroName)
        Next

        Return ret
    End Function

    Public Function MeltToken(ByVal rightSide As BxToken) As BxToken

        ' Pasting joins the original texts, e.g. "foo" ## "bar" gives "foobar", and
        ' re-tokenizes the result so it gets a proper ID.
        Dim txt As String = Me.OriginalText & rightSide.OriginalText

        Dim tokenizer As New BxPPTokenizer(New BxRawDataStream(New Bridalio.Shared.Text.BxRawText(Me.Position.FilePath, txt, False)))
        Dim written As Integer = 0
        Dim outlist As New BxTokenList
        Dim token As BxToken

        Do
            token = tokenizer.ReadToken()

            ' Newline and EOF tokens from the re-tokenizing are dropped, so only the pasted
            ' tokens remain.
            If Not token Is Nothing AndAlso token.ID <> BxTokenID.Newline AndAlso token.ID <> BxTokenID.EOF Then
                outlist.AddLast(token)
            End If

            written += 1

            ' The loop stops only when the tokenizer returns this shared EofToken instance
            ' itself, or after 100 reads. A different EOF token does not end it early.
            If written = 100 OrElse token Is BxToken.EofToken Then
                Exit Do
            End If

        Loop While (True)

        If outlist.Count > 1 Then
            System.Diagnostics.Debugger.Break()
        ElseIf outlist.Count = 0 Then
            System.Diagnostics.Debugger.Break()
        End If

        Dim result As BxToken = outlist.First.Value

        ' A pasted PLACEMARK is marked unreplaceable so macro expansion leaves it alone.
        If result.Text = "PLACEMARK" Then
            result._unreplaceable = True
        End If

        Return result
    End Function

#End Region

#Region "Private Hilfsmethoden"

    ''' <summary>
    ''' Prüft, ob das Token ein ... Argument ist
    ''' </summary>
    Public Function Is_VAR_ARGS_Argument() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = ("...") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsOpeningParenthesis() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = "(" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsCloseingParenthesis() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = ")" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prüft, ob das Token ein Komma ist
    ''' </summary>
    Public Function IsComma() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = "," Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prüft, ob das Token ein ## Operator ist
    ''' </summary>
    Public Function IsSharpSharpOperator() As Boolean
        ' A ## that was made unreplaceable is not treated as the paste operator.
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = "##" AndAlso Me.Unreplaceable = False Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prüft, ob das Token eine öffnende geschweifte Klammer ist
    ''' </summary>
    Public Function IsOpeningBlock() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = "{" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prüft, ob das Token eine schließende geschweifte Klammer ist
    ''' </summary>
    Public Function IsClosingBlock() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = "}" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prüft, ob das Token ein # Operator ist
    ''' </summary>
    Public Function IsSharpOperator() As Boolean
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text = "#" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsSharpXOperator() As Boolean
        ' Matches any punctuation starting with '#', so both "#" and "##" count.
        If Me.ID = BxTokenID.Punctuation AndAlso Me.Text.StartsWith("#") Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Shared Function ReplaceHexBaseIndicator(ByVal value As String) As String
        ' 0x############xxxxxxxxxxxxxLLLLL
        If value.StartsWith("0x") OrElse value.StartsWith("0X") Then
            value = value.Substring(2)
        End If

        Return value
    End Function

    Private Shared Function ReplaceIntegerSuffix(ByVal value As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(value, "[uUlL]+$", "")
    End Function

    Private Shared Function CharToDigit(ByVal c As Char) As Integer
        ' Case-insensitive. '0'-'9' map to 0-9 and 'A'-'Z' map to 10-35. Any other character
        ' throws ArgumentException, which CreateValueFromString does not catch.
        Dim result As Integer = Asc(Char.ToUpper(c))

        If result >= Asc("0") AndAlso result <= Asc("9") Then
            result -= Asc("0")
        ElseIf result >= Asc("A") AndAlso result <= Asc("Z") Then
            result -= (Asc("A") - 10)
        Else
            Throw New ArgumentException()
        End If

        Return result
    End Function

    Private Function CreateValueFromString(ByVal base As Integer) As Integer
        Dim result As Integer = 0
        Dim val As String = Me._text

        ' Strips the base prefix and the integer suffix before the digits are read. "0x1F"
        ' becomes "1F" = 1*16+15 = 31, and "017" read as octal becomes 1*8+7 = 15.
        val = ReplaceHexBaseIndicator(val)

        val = ReplaceIntegerSuffix(val)

        Try
            Dim i As Integer

            For i = 0 To val.Length - 1
                result = result * base + CharToDigit(val.Chars(i))
            Next

        Catch ex As OverflowException
            BxCompiler.Singleton.ErrorList.Add(41, Me, BxErrorType.Error)
        End Try

        Return result
    End Function

#End Region

#Region "IComparable"

    ''' <summary>
    ''' Orders by line, then column. The file path is not compared, so tokens from different
    ''' files at the same place count as equal. A Nothing argument throws.
    ''' </summary>
    Public Function CompareTo(ByVal other As BxToken) As Integer Implements IComparable(Of BxToken).CompareTo
        If Me._Position.LineNumber > other._Position.LineNumber Then
            Return 1
        ElseIf Me._Position.LineNumber < other._Position.LineNumber Then
            Return -1
        Else
            If Me._Position.ColumnNumber > other._Position.ColumnNumber Then
                Return 1
            ElseIf Me._Position.ColumnNumber < other._Position.ColumnNumber Then
                Return -1
            Else
                Return 0
            End If
        End If
    End Function

#End Region
End Class
