Imports Bridalio.MCS51.Assembler
Imports Bridalio.Localizer
Imports System.Text.RegularExpressions

Namespace PreprocessorExpressions

  ''' <summary>
  ''' Preprocessor Expression Parser
  ''' </summary>
  Friend Class ExpressionEvaluator
    Implements IDisposable

    'This object is used as a local tokenizer to implement the parsing process
    Private tokenizer As BxPreprocessorExpressionStringTokenizer

    'The Preprocessor object is required for accessing the symbol list
    Private preprocessor As BxPreprocessor

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="preprocessor">Preprocessor modul which is required for symnbol processing</param>
    Public Sub New(preprocessor As BxPreprocessor)

      ' The preprocessor supplies the symbol table and the error list on every evaluation, so it
      ' cannot be absent.
      If preprocessor Is Nothing Then Throw New ArgumentNullException("symbols")
      Me.preprocessor = preprocessor

    End Sub


    ''' <summary>
    ''' Finds all symbols within expression and replaces them with their values
    ''' </summary>
    ''' <param name="line">Expression used for replacing the symbols</param>
    ''' <returns>Expression with replaced symbol values</returns>
    Private Function ReplaceSymbols(ByVal line As String) As String

      'remove special characters
      Dim srchstrS As Regex = New Regex("(?<!\w)(?<!\b(?:DEFINED|NOTDEFINED)\s*\(\s*)([a-zA-Z_]{1})(\w)*", RegexOptions.IgnoreCase)
      ' Every run that starts with a letter or underscore and continues with word characters is
      ' passed to EvaluateSymbol and replaced by what it returns. Letters inside a number (0x1F,
      ' 0FFh) and the name that DEFINED or NOTDEFINED tests are left for the tokenizer.
      Return srchstrS.Replace(line, New MatchEvaluator(AddressOf EvaluateSymbol))


    End Function


    ''' <summary>
    ''' Replacement function for the regular expression.
    ''' </summary>
    ''' <param name="m">Symbol name used for reading the symbol value</param>
    ''' <returns>Symbol Value</returns>
    Private Function EvaluateSymbol(ByVal m As Match) As String

      ' Keywords and symbol names are matched in upper case. Symbol keys must therefore be stored
      ' in upper case, and the spelling in the source does not matter.
      Dim target As String = m.Value.ToUpper

      Select Case target
        ' These words go back into the text unchanged apart from case, so the tokenizer still
        ' finds them as keywords. They are never looked up as symbols.
        Case "DEFINED", "NOTDEFINED", "FILEEXISTS", "DIREXISTS", "ENVEXISTS", "TRUE", "FALSE"
          Return target

        ' ON becomes -1, the same value a true comparison yields, so ! and the bitwise && and ||
        ' treat it as all bits set. OFF becomes 0.
        Case "ON"
          Return -1

        Case "OFF"
          Return 0

        Case Else
          ' A defined symbol is replaced by its stored value text, which is then tokenized like
          ' any other literal.
          If Me.preprocessor.Symbols.ContainsKey(target) Then
            'retrieve the defined value
            Return Me.preprocessor.Symbols.Item(target)
          End If
      End Select

      'Error Message on access to undefined symbol
      Dim msg As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
      ' The undefined symbol is logged as an error and evaluation goes on. The 1 returned below
      ' takes its place, so dividing by it cannot raise DivideByZeroException.
      With Me.preprocessor.GetContext()
        Me.preprocessor.Errors.Add(.GetPosition().GetFile(), .GetPosition().GetLine(), 0, msg)
      End With
      'use 1 for a divbyzero problem
      Return 1

    End Function


    ''' <summary>
    ''' Evaluate Preprocessor Expression Parser
    ''' </summary>
    ''' <param name="line">String for evaluation</param>
    ''' <returns>True, if it evaluates anything to true (not needed, but for compatiblity).</returns>
    Public Function Evaluate(ByVal line As String) As Boolean

      'START Preprocessing
      '===FIND AND EXCHANGE SYBOL VALUES
      line = Me.ReplaceSymbols(line)

      '===REMOVE SIGN DIFFERENCES==============
      'Replace +- Combination by -
      line = Regex.Replace(line, "(\+\-)|(\-\+)", "-")

      With Me.preprocessor.GetContext()
        'tokenize the preprocessor expression
        tokenizer = New BxPreprocessorExpressionStringTokenizer(Me.preprocessor, .GetPosition().GetFile(), .GetPosition().GetLine(), line)

        ' Finally closes the tokenizer even when a parse error throws. The field is replaced on
        ' each call, so Dispose only reaches the last tokenizer.
        Try
          ' Precedence runs from lowest to highest: xor, ||, &&, !, comparisons, shifts, + and -,
          ' %, * and /, unary + and -, **, then brackets. Each level calls the next tighter one
          ' for its operands and repeats while its operator follows, so 8 - 2 - 1 is (8 - 2) - 1;
          ' only ** groups from the right.
          Return Me.ParseRoot()
        Finally
          'Automatic disposal of the object after processing
          tokenizer.Close()
        End Try

      End With

    End Function

    'Initial parsing step
    '<PreprocessorExpression> := <Xor Expressions>
    Private Function ParseRoot() As Boolean

      'first token - || , then expression
      Dim result As BxPreprocessorExpressionToken = Me.ParseExpression()
      If result Is Nothing Then Return False

      ' A token left after the whole expression, such as a second number with no operator
      ' before it, is rejected rather than ignored.
      If tokenizer.Peek IsNot Nothing Then Throw New ArgumentException("Error:Syntax error, unexpected token after the expression.")

      ' The result is judged by its text. '0x01' and '0x00' are recognised, and any other number
      ' except the exact text '0' is true, so -1 and 5 are both true.
      If result.Typ = PretokenType.Number Then
        If result.Value.Equals("0x01", StringComparison.OrdinalIgnoreCase) Then Return True
        If result.Value.Equals("0x00", StringComparison.OrdinalIgnoreCase) Then Return False
        'Any other value than 0 is true
        Return Not result.Value.Equals("0")
      End If

      ' Any result that is not a number, such as a keyword token left unevaluated, is rejected.
      Throw New ArgumentException("Error:Unknown return token for a binary operation.")

    End Function

    ''' <summary>
    ''' Parse Expression
    ''' </summary>
    ''' <returns>Read expression token</returns>
    Private Function ParseExpression() As BxPreprocessorExpressionToken
      '<Expression>          := <Xor Expressions>
      Return Me.ParseXorExpression()
    End Function

    'Xor Expressions
    Private Function ParseXorExpression() As BxPreprocessorExpressionToken
      '<Xor Expressions>     := <Or Expressions> (xor <Or Expressions>)

      'Frist read already to a succesful token
      Dim t As BxPreprocessorExpressionToken = Me.ParseOrExpression

      ' Peek gives Nothing at the end of the input, so the left operand stands alone.
      If tokenizer.Peek Is Nothing Then Return t

      ' Xor works bitwise on Long, so with -1/0 truth values it acts as a logical xor: -1 Xor 0 =
      ' -1 and -1 Xor -1 = 0.
      While tokenizer.Peek IsNot Nothing AndAlso tokenizer.Peek.Typ = PretokenType.Xor
        'read token since it is ok
        tokenizer.Read()

        'Read next binary expression
        Dim t2 As BxPreprocessorExpressionToken = Me.ParseOrExpression

        If t2 Is Nothing Then Throw New ArgumentException("Error:2nd binary compare expression parameter for xor is not correct")

        If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
          ' CLng rounds fractional values to the nearest even integer: 2.5 becomes 2 and 3.5
          ' becomes 4.
          t = New BxPreprocessorExpressionToken(PretokenType.Number, CLng(t.Value) Xor CLng(t2.Value))
          Continue While
        End If

        Throw New ArgumentException("Error:Syntax error for binary expression, only numbers are alowed as result.")
      End While

      Return t

    End Function

    'Or Expressions
    Private Function ParseOrExpression() As BxPreprocessorExpressionToken
      '<Or Expressions>      := <And Expressions> (|| <And Expressions>)

      'Frist read already to a succesful token
      Dim t As BxPreprocessorExpressionToken = Me.ParseAndExpression

      If tokenizer.Peek Is Nothing Then Return t

      ' This is bitwise: 2 Or 4 = 6, which is nonzero and so true.
      While tokenizer.Peek IsNot Nothing AndAlso tokenizer.Peek.Typ = PretokenType.Or
        'read token since it is ok
        tokenizer.Read()

        'Read next binary expression
        Dim t2 As BxPreprocessorExpressionToken = Me.ParseAndExpression

        If t2 Is Nothing Then Throw New ArgumentException("Error:2nd binary compare expression parameter for or is not correct")

        If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
          t = New BxPreprocessorExpressionToken(PretokenType.Number, CLng(t.Value) Or CLng(t2.Value))
          Continue While
        End If

        Throw New ArgumentException("Error:Syntax error for binary expression, only numbers are alowed as result.")
      End While

      Return t

    End Function

    'And Expressions
    Private Function ParseAndExpression() As BxPreprocessorExpressionToken
      '<And Expressions>     := <Unary Comp.Expressions> (&& <Unary Comp.Expressions>)

      'Frist read already to a succesful token
      Dim t As BxPreprocessorExpressionToken = Me.ParseNotExpression

      If tokenizer.Peek Is Nothing Then Return t

      ' This is bitwise as well: -1 And -1 = -1, but 1 And 2 = 0, so two nonzero values can still
      ' give false.
      While tokenizer.Peek IsNot Nothing AndAlso tokenizer.Peek.Typ = PretokenType.And
        'read token since it is ok
        tokenizer.Read()

        'Read next binary expression
        Dim t2 As BxPreprocessorExpressionToken = Me.ParseNotExpression

        If t2 Is Nothing Then Throw New ArgumentException("Error:2nd binary compare expression parameter for and is not correct")

        If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
          t = New BxPreprocessorExpressionToken(PretokenType.Number, CLng(t.Value) And CLng(t2.Value))
          Continue While
        End If

        Throw New ArgumentException("Error:Syntax error for binary expression, only numbers are alowed as result.")
      End While

      Return t

    End Function

    Private Function ParseNotExpression() As BxPreprocessorExpressionToken
      '<Unary Comp.Expressions> := (! <Compare Expressions>) | <Compare Expressions>

      Dim result As BxPreprocessorExpressionToken = Me.ParseCompareExpression

      ' '!' arrives as a raw token from ParsePrimary, and its operand is parsed only now. Not is a
      ' bitwise complement on Long: Not -1 = 0 and Not 0 = -1, but Not 1 = -2, which still counts
      ' as true.
      If result.Typ = PretokenType.Not Then
        'Read Compare Expressions Token
        Dim t2 As BxPreprocessorExpressionToken = Me.ParseCompareExpression

        If t2 Is Nothing Then Throw New ArgumentException("Error:Negate not operator needs paramter.")

        'Set positive / negative 
        If t2.Typ = PretokenType.Number Then
          Return New BxPreprocessorExpressionToken(PretokenType.Number, Not CLng(t2.Value))
        End If

        Throw New ArgumentException("Error:Negate must be used with a number.")
      End If

      Return result
    End Function

    Private Function ParseCompareExpression() As BxPreprocessorExpressionToken
      '<Comp.Expressions>     := <Shift Expressions>  (<Compare> <Shift Expressions>)
      '<Compare>             := (< | > | <= | >= | == | !=)

      Dim result As BxPreprocessorExpressionToken = Me.ParseShiftExpression

      Do While tokenizer.Peek IsNot Nothing

        Select Case tokenizer.Peek.Typ
          Case PretokenType.Equal
            'read token since it is ok
            tokenizer.Read()

            'Read next binary expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseShiftExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd compare expression parameter is not correct")

            If result.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              ' Every comparison yields -1 for true and 0 for false, matching ON and OFF.
              Dim comp As Integer = 0

              If result.Value = t2.Value Then
                comp = -1
              End If

              result = New BxPreprocessorExpressionToken(PretokenType.Number, comp)
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for compare expression, only numbers are alowed as parameters.")

          Case PretokenType.NotEqual
            'read token since it is ok
            tokenizer.Read()

            'Read next binary expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseShiftExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd compare expression parameter is not correct")

            If result.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              Dim comp As Integer = 0

              If result.Value <> t2.Value Then
                comp = -1
              End If

              result = New BxPreprocessorExpressionToken(PretokenType.Number, comp)
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for compare expression, only numbers are alowed as parameters.")

          Case PretokenType.Less
            'read token since it is ok
            tokenizer.Read()

            'Read next binary expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseShiftExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd compare expression parameter is not correct")

            If result.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              Dim comp As Integer = 0

              If CDbl(result.Value) < CDbl(t2.Value) Then
                comp = -1
              End If

              result = New BxPreprocessorExpressionToken(PretokenType.Number, comp)
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for compare expression, only numbers are alowed as parameters.")

          Case PretokenType.LessEqual
            'read token since it is ok
            tokenizer.Read()

            'Read next binary expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseShiftExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd compare expression parameter is not correct")

            If result.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              Dim comp As Integer = 0

              If CDbl(result.Value) <= CDbl(t2.Value) Then
                comp = -1
              End If

              result = New BxPreprocessorExpressionToken(PretokenType.Number, comp)
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for compare expression, only numbers are alowed as parameters.")

          Case PretokenType.Greater
            'read token since it is ok
            tokenizer.Read()

            'Read next binary expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseShiftExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd compare expression parameter is not correct")

            If result.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              Dim comp As Integer = 0

              If CDbl(result.Value) > CDbl(t2.Value) Then
                comp = -1
              End If

              result = New BxPreprocessorExpressionToken(PretokenType.Number, comp)
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for compare expression, only numbers are alowed as parameters.")

          Case PretokenType.GreaterEqual
            'read token since it is ok
            tokenizer.Read()

            'Read next binary expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseShiftExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd compare expression parameter is not correct")

            If result.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              Dim comp As Integer = 0

              If CDbl(result.Value) >= CDbl(t2.Value) Then
                comp = -1
              End If

              result = New BxPreprocessorExpressionToken(PretokenType.Number, comp)
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for compare expression, only numbers are alowed as parameters.")

          Case Else
            Return result
        End Select
      Loop

      Return result

    End Function

    Private Function ParseShiftExpression() As BxPreprocessorExpressionToken
      '<Shift Expressions>    := <Add Expressions> (<Shift> <Add Expressions>)
      '<Shift>               := (<< | >>)

      Dim t As BxPreprocessorExpressionToken = Me.ParseAddExpression

      Do While tokenizer.Peek IsNot Nothing

        Select Case tokenizer.Peek.Typ
          Case PretokenType.ShiftLeft
            'read token since it is ok
            tokenizer.Read()

            'Read next shift expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseAddExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd shift expression parameter is not correct")

            If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              ' A shift count on Long uses only its low six bits: 1 << 4 = 16, while 1 << 65 = 2.
              t = New BxPreprocessorExpressionToken(PretokenType.Number, CLng(t.Value) << CInt(t2.Value))
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for shift expression, only numbers are alowed as parameters.")

          Case PretokenType.ShiftRight
            'read token since it is ok
            tokenizer.Read()

            'Read next shift expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseAddExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd shift expression parameter is not correct")

            If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              ' A right shift on Long keeps the sign: -8 >> 1 = -4.
              t = New BxPreprocessorExpressionToken(PretokenType.Number, CLng(t.Value) >> CInt(t2.Value))
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for shift expression, only numbers are alowed as parameters.")

          Case Else
            Return t
        End Select
      Loop

      Return t

    End Function

    Private Function ParseAddExpression() As BxPreprocessorExpressionToken
      '<Add Expressions>      := <Modulo Expressions> (<Add> <Modulo Expressions>)
      '<Add>                 := (+ | -)

      Dim t As BxPreprocessorExpressionToken = Me.ParseModuloExpression

      ' A '!' token comes up unparsed from ParsePrimary. Returning it here, before looking for +
      ' or -, lets ParseNotExpression read '! -1' as the negation of -1 rather than as a binary
      ' minus with '!' on its left.
      If t.Typ = PretokenType.Not Then Return t

      Do While tokenizer.Peek IsNot Nothing

        Dim t3 As BxPreprocessorExpressionToken = tokenizer.Peek

        Select Case t3.Typ
          Case PretokenType.Plus
            'read token since it is ok
            tokenizer.Read()

            'Read next expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseModuloExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd add expression parameter is not correct")

            If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              ' Addition and subtraction are done in Double, so '0.5 + 0.5' gives 1.
              t = New BxPreprocessorExpressionToken(PretokenType.Number, CDbl(t.Value) + CDbl(t2.Value))
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for add expression, only numbers are alowed as parameters.")

          Case PretokenType.Minus
            'read token since it is ok
            tokenizer.Read()

            'Read next expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseModuloExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd add expression parameter is not correct")

            If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              t = New BxPreprocessorExpressionToken(PretokenType.Number, CDbl(t.Value) - CDbl(t2.Value))
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for add expression, only numbers are alowed as parameters.")

          Case Else
            Return t
        End Select
      Loop

      Return t

    End Function

    'Modulo Expressions
    Private Function ParseModuloExpression() As BxPreprocessorExpressionToken
      '<Modulo Expressions>  := <Multiplicative Expressions> (% <Multiplicative Expressions>)

      Dim t As BxPreprocessorExpressionToken = Me.ParseMultiplicativeExpression

      If tokenizer.Peek Is Nothing Then Return t

      While tokenizer.Peek IsNot Nothing AndAlso tokenizer.Peek.Typ = PretokenType.Modulo
        'read token since it is ok
        tokenizer.Read()

        'Read next expression
        Dim t2 As BxPreprocessorExpressionToken = Me.ParseMultiplicativeExpression

        If t2 Is Nothing Then Throw New ArgumentException("Error:2nd expression parameter is not correct")

        If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
          ' Mod on Double keeps the sign of the dividend and any fraction: -7 % 3 = -1 and 7.5 % 2
          ' = 1.5. A zero divisor gives NaN instead of an exception.
          t = New BxPreprocessorExpressionToken(PretokenType.Number, CDbl(t.Value) Mod CDbl(t2.Value))
          Continue While
        End If

        Throw New ArgumentException("Error:Syntax error for multiplicative modulo expression, only numbers are alowed as parameters.")
      End While

      Return t

    End Function

    Private Function ParseMultiplicativeExpression() As BxPreprocessorExpressionToken
      '<Multiplicative Expressions> := <Unary Expressions> ((* | /) <Unary Expressions>)

      Dim t As BxPreprocessorExpressionToken = Me.ParseUnaryExpression

      Do While tokenizer.Peek IsNot Nothing

        Select Case tokenizer.Peek.Typ
          Case PretokenType.Multiplication
            'read token since it is ok
            tokenizer.Read()

            'Read next expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseUnaryExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd expression parameter is not correct")

            If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              ' Multiplication is done in Double. A product beyond the Long range fails with
              ' OverflowException only when a later step converts it with CLng.
              t = New BxPreprocessorExpressionToken(PretokenType.Number, CDbl(t.Value) * CDbl(t2.Value))
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for multiplicative multiplication expression, only numbers are alowed as parameters.")

          Case PretokenType.Division
            'read token since it is ok
            tokenizer.Read()

            'Read next expression
            Dim t2 As BxPreprocessorExpressionToken = Me.ParseUnaryExpression

            If t2 Is Nothing Then Throw New ArgumentException("Error:2nd expression parameter is not correct")

            If t.Typ = PretokenType.Number AndAlso t2.Typ = PretokenType.Number Then
              ' This is integer division on Long, truncating toward zero: 7 / 2 = 3 and -7 / 2 = -3.
              ' A zero divisor throws DivideByZeroException.
              t = New BxPreprocessorExpressionToken(PretokenType.Number, CLng(t.Value) \ CLng(t2.Value))
              Continue Do
            End If

            Throw New ArgumentException("Error:Syntax error for multiplicative division expression, only numbers are alowed as parameters.")

          Case Else
            Return t
        End Select
      Loop

      Return t

    End Function

    Private Function ParseUnaryExpression() As BxPreprocessorExpressionToken
      '<Unary Expressions>    := ((+ | -) <Sub Unary Expr>) | <Sub Unary Expr>

      Dim t As BxPreprocessorExpressionToken = Me.ParsePowerExpression

      ' A leading + or - also comes back as a raw token from ParsePrimary, and its operand is
      ' parsed here. '-' converts the value to Double, so '-5' gives -5 and '-2.5' gives -2.5.
      Select Case t.Typ
        Case PretokenType.Plus, PretokenType.Minus

          'must be a number
          Dim t2 As BxPreprocessorExpressionToken = Me.ParsePowerExpression

          If t2 Is Nothing Then Throw New ArgumentException("Error:Missing operand after sub unary token")

          If t2.Typ = PretokenType.Number Then
            If t.Typ = PretokenType.Minus Then
              t2.Value = (-CDbl(t2.Value))
              Return t2
            Else
              Return t2
            End If
          Else
            Throw New ArgumentException("Error:Syntax error for sub unary operation, only numbers are alowed as parameters.")
          End If

        Case Else
          Return t

      End Select

    End Function

    'Exponentiation
    Private Function ParsePowerExpression() As BxPreprocessorExpressionToken
      '<Sub Unary Expr> := <Exponentation Expressions> (** <Unary Expressions>)

      Dim t As BxPreprocessorExpressionToken = Me.ParsePrimary

      If tokenizer.Peek Is Nothing Then Return t

      If tokenizer.Peek.Typ = PretokenType.Exponentiation Then
        'read token since it is ok
        tokenizer.Read()

        Dim t2 As BxPreprocessorExpressionToken = Me.ParseUnaryExpression

        If t.Typ = PretokenType.Number And t2.Typ = PretokenType.Number Then
          ' Power is done in Double: 2 ** 10 = 1024 and 2 ** -1 = 0.5.
          Return New BxPreprocessorExpressionToken(PretokenType.Number, CDbl(t.Value) ^ CDbl(t2.Value))
        Else
          Throw New ArgumentException("Error:Syntax error for exponentaion operation, only numbersare alowed as parameters.")
        End If

      End If

      Return t

    End Function

    Private Function ParsePrimary() As BxPreprocessorExpressionToken
      '<Exponentation Expressions> := (max. Token)

      'Read Maximum Expressions
      Dim t As BxPreprocessorExpressionToken = tokenizer.Read()

      ' Nothing marks the end of the input, and callers test their second operand for it.
      If t Is Nothing Then Return t

      ' A bracket restarts parsing at the lowest precedence level, and the next token must be ')'.
      ' Otherwise NotSupportedException is thrown, not the ArgumentException used elsewhere.
      If t.Typ = PretokenType.BracketOpen Then
        t = Me.ParseExpression()
        If tokenizer.Read.Typ <> PretokenType.BracketClose Then Throw New NotSupportedException("Error:Syntaxerror, no closing bracket found.")
      End If

      Return t

    End Function


#Region "Destruction"

    Private disposedValue As Boolean

    'Disposal of the tokenizer
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      ' disposedValue makes any further Dispose call do nothing.
      If Not Me.disposedValue Then
        If disposing Then
          tokenizer.Dispose()
        End If
      End If
      disposedValue = True
    End Sub


    ''' <summary>
    ''' Free system resources
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
      'do not change this, but do the cleanup in the disposing above
      Me.Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

#End Region


  End Class

End Namespace
