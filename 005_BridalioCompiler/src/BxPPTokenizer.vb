Imports System.Text
Imports System.Globalization
Imports Bridalio.Shared.Text

Friend Class BxPPTokenizer

#Region "Private Fields"

    Private ReadOnly InputTokenStack As New Stack(Of BxToken)
    ''' <summary>
    ''' Holds at most one token looked at but not yet consumed. It is Nothing when no peek is
    ''' pending.
    ''' </summary>
    Private PeekedTokenCore As BxToken
    Private ReadedTokenCore As BxToken
    ''' <summary>
    ''' Set at the start of each token by State0. SetToken uses it to cut the token's raw text.
    ''' </summary>
    Friend ReaderStartPosition As BxRawExactTextPosition
    Private splitPoints() As Integer
    Private LastState As State
    Private reader As BxRawDataStream
    Private ReadOnly builder As New StringBuffer
    Private token As BxToken
    ''' <summary>
    ''' Upper bound 38 gives 39 slots, one per State value from State0 to State38.
    ''' </summary>
    Private ReadOnly CallTable(38) As MyAction

#End Region

#Region "Public Properties"

    Public ReadOnly Property PeekedToken() As BxToken
        Get
            Return PeekedTokenCore
        End Get
    End Property

    Public ReadOnly Property LastReadedToken() As BxToken
        Get
            Return ReadedTokenCore
        End Get
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Spelling is the processed builder text, with escapes resolved, digraphs mapped and comments
    ''' reduced to a space. Text is the raw source slice from ReaderStartPosition to the current
    ''' position, so it still holds quotes, prefixes and comment bodies.
    ''' </summary>
    Private Sub SetToken(ByVal tokType As BxTokenID)
        If tokType = BxTokenID.EOF Then
            Me.token = BxToken.EofToken
        Else
            Dim start As BxRawExactTextPosition = Me.ReaderStartPosition
            Dim finish As BxRawExactTextPosition = Me.reader.Position
            Dim spelling As String = Me.builder.ToString()
            Dim text As String = Me.reader.Data.Text.Substring(start.Offset, finish.Offset - start.Offset)
            Me.token = New BxToken(start, tokType, spelling, text)
        End If
    End Sub

    ''' <summary>
    ''' Runs the state machine until a state sets Done. Each state reads at most a few characters,
    ''' sets the next state, and may build the token. CallTable is indexed by the State value, so
    ''' State.Done (1) maps to StateDone, which never runs here because the loop stops first.
    ''' </summary>
    Private Sub Lex()
        Me.token = BxToken.EofToken
        Me.LastState = State.State0
        Do
            Me.CallTable(CInt(Me.LastState)).Invoke()
        Loop While Me.LastState <> State.Done
    End Sub

    Private Shared Function ToCharByHexaNumberUnicode(ByVal stream As BxRawDataStream, ByVal digits As Integer) As String
        Dim value As Integer
        Dim cin As Integer
        Dim remaining As Integer = 2
        Dim text As New StringBuilder()
        If digits = 4 Then
            text.Append("")
        Else
            text.Append("")
        End If
        Do While digits > 0
            cin = stream.GetChar()
            If BxTokenizerCharCodeHelper.IsHexDigit(cin) Then
                text.Append(ChrW(cin))
                digits -= 1
                value = value * 16 + Integer.Parse(CStr(ChrW(cin)), NumberStyles.HexNumber)
            Else
                ' At end of input nothing is appended, so -1 never reaches ChrW.
                If cin <> -1 Then
                    text.Append(ChrW(cin))
                End If
                value = -1
                Exit Do
            End If
        Loop
        Dim result As String
        If value = -1 OrElse value > &H10FFFF Then
            result = text.ToString()
        ElseIf value > &HFFFF Then
            result = Char.ConvertFromUtf32(value)
        Else
            result = CStr(ChrW(value))
        End If
        Return result
    End Function

    ''' <summary>
    ''' cin is the first octal digit, already read. Every following octal digit is taken, with no
    ''' limit on their count. Example: \101 gives 1*64 + 0*8 + 1 = 65. The first non-octal character
    ''' is pushed back. End of input is not pushed back.
    ''' </summary>
    Private Shared Function ToCharByOctalNumber(ByVal stream As BxRawDataStream, ByVal cin As Integer) As Integer
        Dim finished As Boolean
        Dim value As Integer = cin - 48
        Do
            cin = stream.GetChar()
            If cin = -1 Then
                finished = True
            ElseIf BxTokenizerCharCodeHelper.IsOctalDigit(cin) Then
                Try
                    value = value * 8 + (cin - 48)
                Catch ex As OverflowException
                    value = 33
                    finished = True
                    Do While BxTokenizerCharCodeHelper.IsOctalDigit(cin)
                        cin = stream.GetChar()
                    Loop
                    If cin <> -1 Then
                        stream.UngetChar()
                    End If
                End Try
            Else
                finished = True
                stream.UngetChar()
            End If
        Loop While Not finished
        ' Codes above 65535 do not fit in one UTF-16 char for ChrW, so they are replaced by code
        ' 33.
        If value > 65535 Then
            value = 33
        End If
        Return value
    End Function

    ''' <summary>
    ''' The cin argument is the x itself and is not used as a digit. Example: \x41 gives 4*16 + 1 =
    ''' 65. With no hex digit after the x, the result is 0.
    ''' </summary>
    Private Shared Function ToCharByHexaNumber(ByVal stream As BxRawDataStream, ByVal cin As Integer) As Integer
        Dim finished As Boolean
        Dim value As Integer
        Do
            cin = stream.GetChar()
            If cin = -1 Then
                finished = True
            ElseIf BxTokenizerCharCodeHelper.IsHexDigit(cin) Then
                Try
                    value = value * 16 + Integer.Parse(CStr(ChrW(cin)), NumberStyles.HexNumber)
                Catch ex As OverflowException
                    value = 33
                    finished = True
                    Do While BxTokenizerCharCodeHelper.IsHexDigit(cin)
                        cin = stream.GetChar()
                    Loop
                    If cin <> -1 Then
                        stream.UngetChar()
                    End If
                End Try
            Else
                finished = True
                stream.UngetChar()
            End If
        Loop While Not finished
        If value > 65535 Then
            value = 33
        End If
        Return value
    End Function

#End Region

#Region "Token Reading"

    ''' <summary>
    ''' Takes a token from the pushed-back stack before lexing a new one. It keeps that token as the
    ''' single peeked token until ReadToken consumes it.
    ''' </summary>
    Public Function PeekToken() As BxToken
        If PeekedTokenCore Is Nothing Then
            If InputTokenStack.Count > 0 Then
                PeekedTokenCore = InputTokenStack.Pop()
            Else
                Lex()
                PeekedTokenCore = Me.token
            End If
        End If
        Return PeekedTokenCore
    End Function

    ''' <summary>
    ''' Reads in this priority: the peeked token, then the pushed-back stack, then fresh input.
    ''' </summary>
    Public Function ReadToken() As BxToken
        Dim t As BxToken
        If PeekedTokenCore IsNot Nothing Then
            t = PeekedTokenCore
            PeekedTokenCore = Nothing
        ElseIf InputTokenStack.Count > 0 Then
            t = InputTokenStack.Pop()
        Else
            Lex()
            t = Me.token
        End If
        ReadedTokenCore = t
        Return t
    End Function

    ''' <summary>
    ''' Tokens come back out in LIFO order. A pending peeked token is pushed first, so the unread
    ''' token is returned before it. Example: peek A, then unread B; the next two reads give B, then
    ''' A.
    ''' </summary>
    Public Sub UnreadToken(ByVal tok As BxToken)
        If PeekedTokenCore IsNot Nothing Then
            InputTokenStack.Push(PeekedTokenCore)
            PeekedTokenCore = Nothing
        End If
        InputTokenStack.Push(tok)
    End Sub

    Public Sub SetVirtualLineNumber(ByVal value As Integer)
        Me.LastState = State.State0
        Throw New NotImplementedException()
    End Sub

    Public Sub SetVirtualFileName(ByVal value As String)
        Me.LastState = State.State0
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Stops with the newline still pending as the peeked token, so the caller can read it. At end
    ''' of input the EOF token is consumed. The EOF test compares against the shared
    ''' BxToken.EofToken instance, which SetToken always uses for EOF.
    ''' </summary>
    Public Sub SkipLine()
        Dim tok As BxToken
        Do
            tok = Me.PeekToken()
            If tok.ID <> BxTokenID.Newline Then
                Me.ReadToken()
            End If
        Loop While tok.ID <> BxTokenID.Newline AndAlso tok IsNot BxToken.EofToken
    End Sub

    Public Sub SkipWhitespace()
        Dim tok As BxToken
        Do
            tok = Me.PeekToken
            If tok.ID = BxTokenID.Whitespace Then
                Me.ReadToken()
            End If
        Loop While tok.ID = BxTokenID.Whitespace
    End Sub

    ''' <summary>
    ''' Consumes the terminating newline or EOF token but leaves it out of the list. A Nothing
    ''' token, which can only come from the pushed-back stack, also ends the list.
    ''' </summary>
    Public Function ReadTokensTillEndOfLine() As BxTokenList
        Dim token As BxToken
        Dim list As New BxTokenList()
        token = Me.ReadToken()
        Do While token IsNot Nothing AndAlso token.ID <> BxTokenID.Newline AndAlso token.ID <> BxTokenID.EOF
            list.AddLast(New LinkedListNode(Of BxToken)(token))
            token = Me.ReadToken
        Loop
        Return list
    End Function

#End Region

#Region "Lexing"

    ''' <summary>
    ''' Every index here must equal the integer value of its State member, because Lex calls
    ''' CallTable(CInt(LastState)). Reordering the enum without updating these indexes would call
    ''' the wrong handler.
    ''' </summary>
    Private Sub InitStateMachine()
        Me.CallTable(2) = AddressOf Me.State2
        Me.CallTable(3) = AddressOf Me.State3
        Me.CallTable(4) = AddressOf Me.State4
        Me.CallTable(5) = AddressOf Me.State5
        Me.CallTable(1) = AddressOf Me.StateDone
        Me.CallTable(9) = AddressOf Me.State9
        Me.CallTable(10) = AddressOf Me.State10
        Me.CallTable(11) = AddressOf Me.State11
        Me.CallTable(12) = AddressOf Me.State12
        Me.CallTable(37) = AddressOf Me.State37
        Me.CallTable(13) = AddressOf Me.State13
        Me.CallTable(14) = AddressOf Me.State14
        Me.CallTable(15) = AddressOf Me.State15
        Me.CallTable(16) = AddressOf Me.State16
        Me.CallTable(17) = AddressOf Me.State17
        Me.CallTable(18) = AddressOf Me.State18
        Me.CallTable(7) = AddressOf Me.State7
        Me.CallTable(19) = AddressOf Me.State19
        Me.CallTable(20) = AddressOf Me.State20
        Me.CallTable(21) = AddressOf Me.State21
        Me.CallTable(6) = AddressOf Me.State6
        Me.CallTable(8) = AddressOf Me.State8
        Me.CallTable(25) = AddressOf Me.State25
        Me.CallTable(26) = AddressOf Me.State26
        Me.CallTable(27) = AddressOf Me.State27
        Me.CallTable(28) = AddressOf Me.State28
        Me.CallTable(29) = AddressOf Me.State29
        Me.CallTable(30) = AddressOf Me.State30
        Me.CallTable(31) = AddressOf Me.State31
        Me.CallTable(32) = AddressOf Me.State32
        Me.CallTable(33) = AddressOf Me.State33
        Me.CallTable(34) = AddressOf Me.State34
        Me.CallTable(22) = AddressOf Me.State22
        Me.CallTable(23) = AddressOf Me.State23
        Me.CallTable(24) = AddressOf Me.State24
        Me.CallTable(35) = AddressOf Me.State35
        Me.CallTable(36) = AddressOf Me.State36
        Me.CallTable(0) = AddressOf Me.State0
        Me.CallTable(38) = AddressOf Me.State38

        ' ASCII codes of the single-character punctuators ( ) , ; ? [ ] { } ~ that never combine
        ' with a following character. Each becomes a token at once.
        splitPoints = New Integer() {40, 41, 44, 59, 63, 91, 93, 123, 125, 126}
        ' State0 looks these up with Array.BinarySearch, which needs a sorted array. The sort
        ' keeps that true if codes are added out of order.
        Array.Sort(Me.splitPoints)
    End Sub

#End Region

#Region "Public Constructor"

    Public Sub New(ByVal filePath As String)
        MyBase.New()
        If filePath Is Nothing Then
            Throw New ArgumentNullException("filePath")
        End If
        Me.reader = New BxRawDataStream(New BxRawText(filePath, True))
        InitStateMachine()
    End Sub

    Public Sub New(ByVal filePath As String, ByVal content As String)
        MyBase.New()
        If filePath Is Nothing Then
            Throw New ArgumentNullException("filePath")
        End If
        If content Is Nothing Then
            Throw New ArgumentNullException("content")
        End If
        Me.reader = New BxRawDataStream(New BxRawText(filePath, content, True))
        InitStateMachine()
    End Sub

    Public Sub New(ByVal stream As BxRawDataStream)
        MyBase.New()
        Me.reader = stream
        InitStateMachine()
    End Sub

#End Region

#Region "Public Methods"
    Public Function GetFilePath() As String
        Return Me.reader.Data.FilePath
    End Function
#End Region

#Region "States"

#Region "Operators   & * ^ <: = ! > >> < << - % %: %:%: | + # / . .."
    Private Sub State2()
        Dim cin As Integer = reader.GetChar()
        If cin = 38 OrElse cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    Private Sub State3()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    Private Sub State4()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    ''' <summary>
    ''' The digraph ":&gt;" is spelled "]".
    ''' </summary>
    Private Sub State5()
        Dim cin As Integer = reader.GetChar()
        If cin = 62 Then
            builder.SetTo("]"c)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    ''' <summary>
    ''' A lone dot is emitted as punctuation. Three dots form "...".
    ''' </summary>
    Private Sub State9()
        Dim cin As Integer = reader.GetChar()
        If cin = 46 Then
            builder.Append(cin)
            LastState = State.State10
        Else
            reader.UngetChar()
            LastState = State.State22
        End If
    End Sub

    ''' <summary>
    ''' If ".." is not followed by a third dot, both the extra character and the second dot are
    ''' pushed back. The token is then a single ".", and the second dot is lexed again as its own
    ''' token.
    ''' </summary>
    Private Sub State10()
        Dim cin As Integer = reader.GetChar()
        If cin = 46 Then
            builder.Append(cin)
        Else
            reader.UngetChar()
            reader.UngetChar()
            builder.Clear()
            builder.Append("."c)
        End If
        LastState = State.State22
    End Sub

    Private Sub State13()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    Private Sub State14()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    ''' <summary>
    ''' "&gt;&gt;" may still become "&gt;&gt;=" in State16.
    ''' </summary>
    Private Sub State15()
        Dim cin As Integer = reader.GetChar()
        If cin = 62 Then
            builder.Append(cin)
            LastState = State.State16
        ElseIf cin = 61 Then
            builder.Append(cin)
            LastState = State.State22
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            LastState = State.State22
        End If
    End Sub

    Private Sub State16()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    ''' <summary>
    ''' "&lt;&lt;" may still become "&lt;&lt;=" in State20.
    ''' </summary>
    Private Sub State19()
        Dim cin As Integer = reader.GetChar()
        If cin = 60 Then
            builder.Append(cin)
            LastState = State.State20
        Else
            If cin = 37 Then
                builder.ClearAndSet("")
            ElseIf cin = 58 Then
                builder.ClearAndSet("")
            ElseIf cin = 58 OrElse cin = 61 Then
                builder.Append(cin)
            ElseIf cin <> -1 Then
                reader.UngetChar()
            End If
            LastState = State.State22
        End If
    End Sub

    Private Sub State20()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    ''' <summary>
    ''' Forms "--", "-=" or "-&gt;".
    ''' </summary>
    Private Sub State25()
        Dim cin As Integer = reader.GetChar()
        Select Case cin
            Case 45, 61, 62
                builder.Append(cin)
            Case Else
                If cin <> -1 Then
                    Me.reader.UngetChar()
                End If
        End Select
        Me.LastState = State.State22
    End Sub

    ''' <summary>
    ''' The digraph "%&gt;" is spelled "}". "%:" goes on to State28 to check for "%:%:".
    ''' </summary>
    Private Sub State27()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
            LastState = State.State22
        ElseIf cin = 62 Then
            builder.SetTo("}"c)
            LastState = State.State22
        ElseIf cin = 58 Then
            builder.Append(cin)
            LastState = State.State28
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            LastState = State.State22
        End If
    End Sub

    ''' <summary>
    ''' If no % follows "%:", that character is pushed back and the digraph is spelled "#".
    ''' </summary>
    Private Sub State28()
        Dim cin As Integer = reader.GetChar()
        If cin = 37 Then
            builder.Append(cin)
            LastState = State.State29
        Else
            reader.UngetChar()
            builder.SetTo("#"c)
            LastState = State.State22
        End If
    End Sub

    Private Sub State29()
        Dim cin As Integer = reader.GetChar()
        If cin = 58 Then
            builder.ClearAndSet("")
        Else
            reader.UngetChar()
            builder.SetTo("#"c)
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    Private Sub State30()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 OrElse cin = 124 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    Private Sub State31()
        Dim cin As Integer = reader.GetChar()
        If cin = 43 OrElse cin = 61 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            reader.UngetChar()
        End If
        Me.LastState = State.State22
    End Sub

    ''' <summary>
    ''' Forms the token-pasting operator "##".
    ''' </summary>
    Private Sub State35()
        Dim cin As Integer = reader.GetChar()
        If cin = 35 Then
            builder.Append(cin)
        ElseIf cin <> -1 Then
            Me.reader.UngetChar()
        End If
        LastState = State.State22
    End Sub

    ''' <summary>
    ''' A slash followed by = gives "/=". Followed by * it starts a block comment, and followed by a
    ''' second slash a line comment. In the comment cases the "/" left in the builder is later
    ''' replaced by a single space.
    ''' </summary>
    Private Sub State36()
        Dim cin As Integer = reader.GetChar()
        If cin = 61 Then
            builder.Append(cin)
            Me.LastState = State.State22
        ElseIf cin = 42 Then
            Me.LastState = State.State7
        ElseIf cin = 47 Then
            Me.LastState = State.State6
        Else
            Me.reader.UngetChar()
            LastState = State.State22
        End If
    End Sub

    Private Sub State22()
        Me.SetToken(BxTokenID.Punctuation)
        LastState = State.Done
    End Sub
#End Region

#Region "Comment"
    ''' <summary>
    ''' Line comment. The newline or end of input is pushed back so a Newline token still follows.
    ''' The whole comment becomes one Whitespace token spelled as a single space.
    ''' </summary>
    Private Sub State6()
        Dim cin As Integer = reader.GetChar()
        If cin = 10 OrElse cin = -1 Then
            reader.UngetChar()
            Me.builder.Clear()
            Me.builder.Append(" "c)
            Me.SetToken(BxTokenID.Whitespace)
            Me.LastState = State.Done
        End If
    End Sub

    ''' <summary>
    ''' Block comment body. At end of input an error is reported and the comment is still returned
    ''' as whitespace.
    ''' </summary>
    Private Sub State7()
        Dim cin As Integer = reader.GetChar()
        If cin = 42 Then
            LastState = State.State8
        ElseIf cin = -1 Then
            BxCompiler.AddError(BxErrorID.UnclosedBlockComment, New BxToken(Me.reader.Position, BxTokenID.EOF, String.Empty, String.Empty))
            Me.builder.Clear()
            Me.builder.Append(" "c)
            LastState = State.State38
        End If
    End Sub

    Private Sub State8()
        Dim cin As Integer = reader.GetChar()
        If cin = 47 Then
            Me.builder.Clear()
            Me.builder.Append(" "c)
            LastState = State.State38
        ElseIf cin = 42 Then
            LastState = State.State8
        Else
            LastState = State.State7
        End If
    End Sub
#End Region

#Region "String Literal"
    ''' <summary>
    ''' String body. On the closing quote the builder still holds any L prefix and both quotes,
    ''' which CleanStringLiteralBracketsAndEscling then removes from the spelling.
    ''' </summary>
    Private Sub State11()
        Dim cin As Integer = reader.GetChar()
        If cin = 34 Then
            Me.builder.Append(cin)
            Me.builder.CleanStringLiteralBracketsAndEscling(""""c)
            Me.SetToken(BxTokenID.StringLiteral)
            LastState = State.Done
        ElseIf cin = 92 Then
            Me.LastState = State.State12
        ElseIf cin = 10 OrElse cin = -1 Then
            Me.reader.UngetChar()
            Me.SetToken(BxTokenID.Other)
            BxCompiler.AddError(BxErrorID.UnclosedString, New BxToken(Me.reader.Position, BxTokenID.EOF, String.Empty, String.Empty))
            LastState = State.Done
        Else
            Me.builder.Append(cin)
        End If
    End Sub

    ''' <summary>
    ''' A recognised simple escape character is appended as written. Octal and hex escapes append
    ''' their numeric code as a char. Any other character is pushed back and the backslash is kept
    ''' literally, so State11 reads that character normally.
    ''' </summary>
    Private Sub State12()
        Dim cin As Integer = reader.GetChar()
        If BxTokenizerCharCodeHelper.IsSimpleEscapeChar(cin) Then
            builder.Append(cin)
        ElseIf BxTokenizerCharCodeHelper.IsOctalDigit(cin) Then
            builder.Append(ToCharByOctalNumber(reader, cin))
        ElseIf cin = 120 Then
            builder.Append(ToCharByHexaNumber(reader, cin))
        ElseIf cin = 85 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 8))
        ElseIf cin = 117 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 4))
        Else
            Me.reader.UngetChar()
            Me.builder.Append(92)
        End If
        LastState = State.State11
    End Sub
#End Region

#Region "CharConstant L'x...'"
    ''' <summary>
    ''' After L: a quote starts a wide character constant and a double quote starts a wide string.
    ''' Anything else continues an identifier that begins with L.
    ''' </summary>
    Private Sub State21()
        Dim cin As Integer = reader.GetChar()
        If cin = 39 Then
            builder.Append(cin)
            LastState = State.State23
        ElseIf cin = 34 Then
            builder.Append(cin)
            LastState = State.State11
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            LastState = State.State17
        End If
    End Sub

    ''' <summary>
    ''' Character constant. Unlike strings, its quotes and any L prefix stay in the spelling. An
    ''' unclosed constant reuses the UnclosedString error.
    ''' </summary>
    Private Sub State23()
        Dim cin As Integer = reader.GetChar()
        If cin = 39 Then
            Me.builder.Append(cin)
            Me.SetToken(BxTokenID.CharacterConstant)
            LastState = State.Done
        ElseIf cin = 10 OrElse cin = -1 Then
            Me.reader.UngetChar()
            Me.SetToken(BxTokenID.Other)
            LastState = State.Done
            BxCompiler.AddError(BxErrorID.UnclosedString, New BxToken(Me.reader.Position, BxTokenID.EOF, String.Empty, String.Empty))
        ElseIf cin = 92 Then
            LastState = State.State24
        Else
            builder.Append(cin)
        End If
    End Sub

    Private Sub State24()
        Dim cin As Integer = reader.GetChar()
        If BxTokenizerCharCodeHelper.IsSimpleEscapeChar(cin) Then
            builder.Append(cin)
        ElseIf BxTokenizerCharCodeHelper.IsOctalDigit(cin) Then
            builder.Append(ToCharByOctalNumber(reader, cin))
        ElseIf cin = 120 Then
            builder.Append(ToCharByHexaNumber(reader, cin))
        ElseIf cin = 85 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 8))
        ElseIf cin = 117 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 4))
        Else
            Me.reader.UngetChar()
            Me.builder.Append(92)
        End If
        LastState = State.State23
    End Sub
#End Region

#Region "Identifier"
    Private Sub State17()
        Dim cin As Integer = reader.GetChar()
        If cin = 92 Then
            LastState = State.State18
        ElseIf BxTokenizerCharCodeHelper.IsIdentifierHead(cin) OrElse BxTokenizerCharCodeHelper.IsDigit(cin) Then
            builder.Append(cin)
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            Me.SetToken(BxTokenID.Identifer)
            LastState = State.Done
        End If
    End Sub

    ''' <summary>
    ''' If a backslash is not followed by u or U, both the character and the backslash are pushed
    ''' back. The identifier then ends before the backslash. This needs the reader to undo two
    ''' reads.
    ''' </summary>
    Private Sub State18()
        Dim cin As Integer = reader.GetChar()
        If cin = 85 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 8))
            LastState = State.State17
        ElseIf cin = 117 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 4))
            LastState = State.State17
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            reader.UngetChar()
            Me.SetToken(BxTokenID.Identifer)
            LastState = State.Done
        End If
    End Sub
#End Region

#Region "Numbers ppNumber + Suffix and Sign"
    ''' <summary>
    ''' A pp-number takes digits, identifier characters and dots. The exponent test comes before the
    ''' identifier-head test, so a sign may follow an exponent letter.
    ''' </summary>
    Private Sub State32()
        Dim cin As Integer = reader.GetChar()
        If BxTokenizerCharCodeHelper.IsppNumbereEpP(cin) Then
            builder.Append(cin)
            LastState = State.State33
        ElseIf BxTokenizerCharCodeHelper.IsDigit(cin) OrElse BxTokenizerCharCodeHelper.IsIdentifierHead(cin) OrElse cin = 46 Then
            builder.Append(cin)
        ElseIf cin = 92 Then
            LastState = State.State34
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            Me.SetToken(BxTokenID.ppNumber)
            LastState = State.Done
        End If
    End Sub

    ''' <summary>
    ''' Right after an exponent letter a sign may follow, as in 1e+5. Otherwise the character is
    ''' handed back to State32, and the number ends only at end of input.
    ''' </summary>
    Private Sub State33()
        Dim cin As Integer = reader.GetChar()
        If BxTokenizerCharCodeHelper.IsSign(cin) OrElse BxTokenizerCharCodeHelper.IsDigit(cin) OrElse BxTokenizerCharCodeHelper.IsIdentifierHead(cin) Then
            builder.Append(cin)
            LastState = State.State32
        ElseIf cin <> -1 Then
            Me.reader.UngetChar()
            LastState = State.State32
        Else
            Me.SetToken(BxTokenID.ppNumber)
            Me.LastState = State.Done
        End If
    End Sub

    ''' <summary>
    ''' Same two-step pushback as State18 when the backslash does not begin a universal character
    ''' name.
    ''' </summary>
    Private Sub State34()
        Dim cin As Integer = reader.GetChar()
        If cin = 85 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 8))
            LastState = State.State32
        ElseIf cin = 117 Then
            builder.Append(ToCharByHexaNumberUnicode(reader, 4))
            LastState = State.State32
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            reader.UngetChar()
            Me.SetToken(BxTokenID.ppNumber)
            Me.LastState = State.Done
        End If
    End Sub
#End Region

#Region "Whitespace and Newline"
    Private Sub State26()
        SetToken(BxTokenID.Newline)
        LastState = State.Done
    End Sub

    ''' <summary>
    ''' Merges consecutive whitespace into one token.
    ''' </summary>
    Private Sub State38()
        Dim cin As Integer = reader.GetChar()
        If BxTokenizerCharCodeHelper.IsWhiteSpace(cin) Then
            builder.Append(cin)
        Else
            If cin <> -1 Then
                reader.UngetChar()
            End If
            Me.SetToken(BxTokenID.Whitespace)
            LastState = State.Done
        End If
    End Sub
#End Region

#Region "End of File"
    Private Sub State37()
        builder.Clear()
        SetToken(BxTokenID.EOF)
        Me.LastState = State.Done
    End Sub

    Private Sub StateDone()
    End Sub
#End Region

#Region "Start"
    Private Sub State0()
        ' Must be captured before the first GetChar so that SetToken's raw text covers the whole
        ' token.
        ReaderStartPosition = reader.Position

        builder.Clear()
        Dim cin As Integer = reader.GetChar()
        If cin = -1 Then
            LastState = State.State37
            Return
        End If

        ' The first character is kept in the builder. Most later states only add to it or replace
        ' it.
        builder.Append(cin)
        ' The tests run in order and the first match wins. L is tested before IsIdentifierHead, so
        ' L' and L" start wide literals and not identifiers.
        If BxTokenizerCharCodeHelper.IsWhiteSpace(cin) Then
            LastState = State.State38
        ElseIf cin = 10 Then
            LastState = State.State26
        ElseIf Array.BinarySearch(Me.splitPoints, cin) >= 0 Then
            LastState = State.State22
        ElseIf cin = 46 Then
            LastState = State.State9
        ElseIf cin = 45 Then
            LastState = State.State25
        ElseIf cin = 43 Then
            LastState = State.State31
        ElseIf cin = 35 Then
            LastState = State.State35
        ElseIf cin = 38 Then
            LastState = State.State2
        ElseIf cin = 42 Then
            LastState = State.State3
        ElseIf cin = 33 Then
            LastState = State.State14
        ElseIf cin = 94 Then
            LastState = State.State4
        ElseIf cin = 47 Then
            LastState = State.State36
        ElseIf cin = 37 Then
            LastState = State.State27
        ElseIf cin = 60 Then
            LastState = State.State19
        ElseIf cin = 62 Then
            LastState = State.State15
        ElseIf cin = 61 Then
            LastState = State.State13
        ElseIf cin = 124 Then
            LastState = State.State30
        ElseIf cin = 58 Then
            LastState = State.State5
        ElseIf cin = 39 Then
            LastState = State.State23
        ElseIf cin = 34 Then
            LastState = State.State11
        ElseIf cin = 76 Then
            LastState = State.State21
        ElseIf BxTokenizerCharCodeHelper.IsIdentifierHead(cin) Then
            LastState = State.State17
        ElseIf BxTokenizerCharCodeHelper.IsDigit(cin) Then
            LastState = State.State32
        Else
            Me.SetToken(BxTokenID.Other)
            LastState = State.Done
        End If

    End Sub
#End Region

#End Region

#Region "Helper Classes"

    Private Class StringBuffer

        Private store As StringBuilder
        Public Sub New()
            MyBase.New()
            Me.store = New StringBuilder
        End Sub

        ''' <summary>
        ''' The argument is a UTF-16 code and is turned into a char with ChrW.
        ''' </summary>
        Public Sub Append(ByVal c As Integer)
            Me.store.Append(ChrW(c))
        End Sub

        Public Sub Append(ByVal c As Char)
            Me.store.Append(c)
        End Sub

        Public Sub Append(ByVal c As String)
            Me.store.Append(c)
        End Sub

        Public Sub Clear()
            Me.store.Length = 0
        End Sub

        Public Sub ClearAndSet(ByVal text As String)
            Me.store.Length = 0
            Me.store.Append(text)
        End Sub

        Public Sub SetTo(ByVal c As Char)
            Me.store.Length = 0
            Me.store.Append(c)
        End Sub

        ''' <summary>
        ''' Store must not be empty, since Chars(0) would throw. State11 always gives it at least
        ''' both quotes. Example: L"ab" becomes ab, and "" becomes empty.
        ''' </summary>
        Public Sub CleanStringLiteralBracketsAndEscling(ByVal quote As Char)
            If Me.store.Chars(0) = "L"c Then
                Me.store.Remove(0, 1)
            End If

            If Me.store.Chars(0) = quote Then
                Me.store.Remove(0, 1)
            End If

            If Me.store.Chars((Me.store.Length - 1)) = quote Then
                Me.store.Remove((Me.store.Length - 1), 1)
            End If
        End Sub


        Public Overrides Function ToString() As String
            Return Me.store.ToString
        End Function

    End Class

#End Region


    Private Enum State As Integer
        State0
        Done
        State2
        State3
        State4
        State5
        State6
        State7
        State8
        State9
        State10
        State11
        State12
        State13
        State14
        State15
        State16
        State17
        State18
        State19
        State20
        State21
        State22
        State23
        State24
        State25
        State26
        State27
        State28
        State29
        State30
        State31
        State32
        State33
        State34
        State35
        State36
        State37
        State38
    End Enum

    Private Delegate Sub MyAction()


End Class
