Imports DetailedErrors
Imports InternalErrors

Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' The operators of assembler expressions, applied to two (or one) operand values. A result
    ''' that depends on a symbol not yet known (an unknown identifier or a value with a post
    ''' expression) is a Constant carrying the whole expression text as PostExpression, so it can be
    ''' evaluated once all symbols are known.
    ''' </summary>
    Public NotInheritable Class Expression

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The bit address of bit bitIndex of the byte at byteAddress: 20H to 2FH give bit
        ''' addresses 00H to 7FH, and an SFR at an address divisible by 8 gives its address plus
        ''' the bit.
        ''' </summary>
        ''' <exception cref="ArgumentOutOfRangeException">The byte is not bit addressable or the bit is not 0 to 7.</exception>
        Public Shared Function CalculateBitNumber(ByVal byteAddress As Integer, ByVal bitIndex As Integer) As Integer
            If bitIndex < 0 OrElse bitIndex > 7 Then
                Throw New ArgumentOutOfRangeException(NameOf(bitIndex))
            End If
            If byteAddress >= &H20 AndAlso byteAddress <= &H2F Then
                Return (byteAddress - &H20) * 8 + bitIndex
            End If
            If byteAddress >= &H80 AndAlso byteAddress <= &HFF AndAlso (byteAddress And 7) = 0 Then
                Return byteAddress + bitIndex
            End If
            Throw New ArgumentOutOfRangeException(NameOf(byteAddress))
        End Function

        ''' <summary>
        ''' byte.bit, e.g. 20H.3 or P1.0, gives the BIT value of that bit address.
        ''' </summary>
        ''' <exception cref="DetailedException">An operand is an unknown identifier.</exception>
        ''' <exception cref="InternalParseException">The byte is not bit addressable or the bit is not 0 to 7.</exception>
        ''' <exception cref="ArgumentException">An operand is not a number.</exception>
        Public Shared Function EvaluateBitExpression(ByVal byteValue As ExpressionValue, ByVal bitValue As ExpressionValue) As ExpressionValue
            If byteValue Is Nothing OrElse bitValue Is Nothing Then
                Throw New ArgumentNullException(If(byteValue Is Nothing, NameOf(byteValue), NameOf(bitValue)))
            End If
            If byteValue.Typ = ExpressionType.UnknownIdentifier OrElse bitValue.Typ = ExpressionType.UnknownIdentifier Then
                Throw New DetailedException(If(byteValue.Typ = ExpressionType.UnknownIdentifier, byteValue.StringLiteral, bitValue.StringLiteral), byteValue.Filepath)
            End If
            If Not IsNumber(byteValue) OrElse Not IsNumber(bitValue) Then
                Throw New ArgumentException(NameOf(byteValue))
            End If
            Dim bitNumber As Integer
            Try
                bitNumber = CalculateBitNumber(byteValue.Value, bitValue.Value)
            Catch ex As ArgumentOutOfRangeException
                Throw New InternalParseException()
            End Try
            Return New ExpressionValue(ExpressionType.BIT, bitNumber, byteValue.Text & "." & bitValue.Text, byteValue.Token)
        End Function

        Public Shared Function EvaluateOrExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "OR", Function(a, b) a Or b)
        End Function

        Public Shared Function EvaluateXorExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "XOR", Function(a, b) a Xor b)
        End Function

        Public Shared Function EvaluateAndExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "AND", Function(a, b) a And b)
        End Function

        Public Shared Function EvaluateNotExpression(ByVal operand As ExpressionValue) As ExpressionValue
            Return Apply(operand, "NOT ", Function(a) Not a)
        End Function

        Public Shared Function EvaluateLShiftExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "<<", Function(a, b) a << b)
        End Function

        Public Shared Function EvaluateRShiftExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, ">>", Function(a, b) a >> b)
        End Function

        ''' <summary>
        ''' Joins two strings, or the texts of two values, to one string literal.
        ''' </summary>
        Public Shared Function EvaluateConcatExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            CheckOperands(left, right)
            Dim text As String = TextOf(left) & TextOf(right)
            Dim result As New ExpressionValue(ExpressionType.StrLiteral, 0, text, left.Token)
            result.StringLiteral = text
            Return result
        End Function

        Public Shared Function EvaluatePlusExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "+", Function(a, b) a + b)
        End Function

        Public Shared Function EvaluateMinusExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "-", Function(a, b) a - b)
        End Function

        Public Shared Function EvaluateModExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, " MOD ", Function(a, b) a Mod b)
        End Function

        Public Shared Function EvaluateMultExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "*", Function(a, b) a * b)
        End Function

        ''' <exception cref="DivideByZeroException">The right operand is a known zero.</exception>
        Public Shared Function EvaluateDivExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "/", Function(a, b) a \ b)
        End Function

        Public Shared Function EvaluateUnaryLowExpression(ByVal operand As ExpressionValue) As ExpressionValue
            Return Apply(operand, "LOW ", Function(a) a And &HFF)
        End Function

        Public Shared Function EvaluateUnaryHighExpression(ByVal operand As ExpressionValue) As ExpressionValue
            Return Apply(operand, "HIGH ", Function(a) (a >> 8) And &HFF)
        End Function

        Public Shared Function EvaluateNegateExpression(ByVal operand As ExpressionValue) As ExpressionValue
            Return Apply(operand, "-", Function(a) -a)
        End Function

        Public Shared Function EvaluatePowerExpression(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionValue
            Return Combine(left, right, "^", Function(a, b) CInt(Math.Pow(a, b)))
        End Function

        ''' <summary>
        ''' The value itself; a pending expression text is put in brackets.
        ''' </summary>
        Public Shared Function EvaluateParenthesizedExpression(ByVal operand As ExpressionValue) As ExpressionValue
            If operand Is Nothing Then Throw New ArgumentNullException(NameOf(operand))
            If IsPending(operand) Then
                Dim result As New ExpressionValue(ExpressionType.Constant, operand.Value, "(" & operand.Text & ")", operand.Token)
                result.PostExpression = "(" & operand.GetStringRepräsentation() & ")"
                Return result
            End If
            Return operand
        End Function

#Region "Helpers"

        Private Shared Sub CheckOperands(ByVal left As ExpressionValue, ByVal right As ExpressionValue)
            If left Is Nothing Then Throw New ArgumentNullException(NameOf(left))
            If right Is Nothing Then Throw New ArgumentNullException(NameOf(right))
        End Sub

        ''' <summary>Numbers: constants, addresses of every segment, labels, booleans and one-character strings.</summary>
        Private Shared Function IsNumber(ByVal value As ExpressionValue) As Boolean
            Select Case value.Typ
                Case ExpressionType.Constant, ExpressionType.ConstantData, ExpressionType.DATA, ExpressionType.IDATA,
                     ExpressionType.XDATA, ExpressionType.BIT, ExpressionType.LABEL, ExpressionType.Bool,
                     ExpressionType.SETValue, ExpressionType.Accu
                    Return True
                Case ExpressionType.StrLiteral
                    Return value.StringLiteral IsNot Nothing AndAlso value.StringLiteral.Length = 1
                Case Else
                    Return False
            End Select
        End Function

        Private Shared Function IsPending(ByVal value As ExpressionValue) As Boolean
            Return value.Typ = ExpressionType.UnknownIdentifier OrElse value.PostExpression IsNot Nothing OrElse value.Typ = ExpressionType.CURRENT_ADR
        End Function

        Private Shared Function NumberOf(ByVal value As ExpressionValue) As Integer
            If value.Typ = ExpressionType.StrLiteral Then
                Return AscW(value.StringLiteral(0)) And &HFF
            End If
            Return value.Value
        End Function

        Private Shared Function TextOf(ByVal value As ExpressionValue) As String
            If value.Typ = ExpressionType.StrLiteral AndAlso value.StringLiteral IsNot Nothing Then
                Return value.StringLiteral
            End If
            Return value.GetStringRepräsentation()
        End Function

        ''' <summary>
        ''' The type of a result: an address of a segment stays an address of that segment when a
        ''' plain number is added to it (VAR+1 is DATA); everything else is a Constant.
        ''' </summary>
        Private Shared Function ResultType(ByVal left As ExpressionValue, ByVal right As ExpressionValue) As ExpressionType
            If IsAddress(left.Typ) AndAlso Not IsAddress(right.Typ) Then Return left.Typ
            If IsAddress(right.Typ) AndAlso Not IsAddress(left.Typ) Then Return right.Typ
            Return ExpressionType.Constant
        End Function

        Private Shared Function IsAddress(ByVal typ As ExpressionType) As Boolean
            Return typ = ExpressionType.DATA OrElse typ = ExpressionType.IDATA OrElse typ = ExpressionType.XDATA OrElse typ = ExpressionType.LABEL
        End Function

        Private Shared Function Combine(ByVal left As ExpressionValue, ByVal right As ExpressionValue, ByVal operatorText As String, ByVal operation As Func(Of Integer, Integer, Integer)) As ExpressionValue
            CheckOperands(left, right)
            If IsPending(left) OrElse IsPending(right) Then
                Dim pending As New ExpressionValue(ExpressionType.Constant, 0, left.Text & operatorText & right.Text, left.Token)
                pending.PostExpression = left.GetStringRepräsentation() & operatorText & right.GetStringRepräsentation()
                Return pending
            End If
            If Not IsNumber(left) OrElse Not IsNumber(right) Then
                Throw New ArgumentException(operatorText)
            End If
            Return New ExpressionValue(ResultType(left, right), operation(NumberOf(left), NumberOf(right)), left.Text & operatorText & right.Text, left.Token)
        End Function

        Private Shared Function Apply(ByVal operand As ExpressionValue, ByVal operatorText As String, ByVal operation As Func(Of Integer, Integer)) As ExpressionValue
            If operand Is Nothing Then Throw New ArgumentNullException(NameOf(operand))
            If IsPending(operand) Then
                Dim pending As New ExpressionValue(ExpressionType.Constant, 0, operatorText & operand.Text, operand.Token)
                pending.PostExpression = operatorText & operand.GetStringRepräsentation()
                Return pending
            End If
            If Not IsNumber(operand) Then
                Throw New ArgumentException(operatorText)
            End If
            Return New ExpressionValue(ExpressionType.Constant, operation(NumberOf(operand)), operatorText & operand.Text, operand.Token)
        End Function

#End Region

    End Class

End Namespace
