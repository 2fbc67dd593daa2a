''' <summary>
''' The operator of an expression node and the tokens that spell it (for a call or a cast the two
''' parentheses).
''' </summary>
Public Class BxExpressionOperator

    Private Shared ReadOnly mNormal As New Dictionary(Of String, BxOperator) From {
        {"*", BxOperator.Multiplication}, {"/", BxOperator.Division}, {"%", BxOperator.Modulo},
        {"+", BxOperator.Addition}, {"-", BxOperator.Subtraction},
        {"<<", BxOperator.ShiftLeft}, {">>", BxOperator.ShiftRight},
        {"<", BxOperator.LessThan}, {"<=", BxOperator.LessEqual}, {">", BxOperator.GreaterThan}, {">=", BxOperator.GreaterEqual},
        {"==", BxOperator.Equal}, {"!=", BxOperator.NotEqual},
        {"&", BxOperator.BitwiseAnd}, {"^", BxOperator.BitwiseXor}, {"|", BxOperator.BitwiseOr},
        {"&&", BxOperator.LogicalAnd}, {"||", BxOperator.LogicalOr}, {"?", BxOperator.ConditionalExp},
        {"=", BxOperator.Assign}, {"+=", BxOperator.AssignSum}, {"-=", BxOperator.AssignDifference},
        {"*=", BxOperator.AssignProduct}, {"/=", BxOperator.AssignQuotient}, {"%=", BxOperator.AssignRemainder},
        {"<<=", BxOperator.AssignLeftShifted}, {">>=", BxOperator.AssignRightShifted},
        {"&=", BxOperator.AssignBitwiseAnd}, {"|=", BxOperator.AssignBitwiseOr}, {"^=", BxOperator.AssignBitwiseXor},
        {",", BxOperator.Comma}}

    Private Shared ReadOnly mPrefix As New Dictionary(Of String, BxOperator) From {
        {"++", BxOperator.PrefixIncrement}, {"--", BxOperator.PrefixDecrement},
        {"+", BxOperator.UnaryPlus}, {"-", BxOperator.UnaryMinus}, {"!", BxOperator.LogicalNot}, {"~", BxOperator.BitwiseNot},
        {"*", BxOperator.Dereference}, {"&", BxOperator.AddressOf}, {"sizeof", BxOperator.SizeOf}}

    Private Shared ReadOnly mPostfix As New Dictionary(Of String, BxOperator) From {
        {"++", BxOperator.PostfixIncrement}, {"--", BxOperator.PostfixDecrement}}

    Private ReadOnly mTyp As BxOperator
    Private ReadOnly mSignature As AST.BxTokenSignature

    Public Sub New(ByVal typ As BxOperator, ByVal tokens As BxToken())
        mTyp = typ
        mSignature = New AST.BxTokenSignature(tokens)
    End Sub

    Public ReadOnly Property Typ() As BxOperator
        Get
            Return mTyp
        End Get
    End Property

    Public ReadOnly Property Signature() As AST.BxTokenSignature
        Get
            Return mSignature
        End Get
    End Property

    ''' <summary>
    ''' The group of the operator as BxOperator lists it: the postfix group (increment, decrement,
    ''' call, subscript, member selection), the prefix group (increment to sizeof, with cast) or
    ''' normal.
    ''' </summary>
    Public ReadOnly Property Category() As BxOperatorCategory
        Get
            If mTyp >= BxOperator.PostfixIncrement AndAlso mTyp <= BxOperator.ElementSelectionByPointer Then
                Return BxOperatorCategory.Postfix
            ElseIf mTyp >= BxOperator.PrefixIncrement AndAlso mTyp <= BxOperator.SizeOf Then
                Return BxOperatorCategory.Prefix
            End If
            Return BxOperatorCategory.Normal
        End Get
    End Property

    ''' <summary>
    ''' The operator spelled by text in the given category, or None.
    ''' </summary>
    Public Shared Function String2Operator(ByVal text As String, ByVal category As BxOperatorCategory) As BxOperator
        Dim table As Dictionary(Of String, BxOperator)
        Select Case category
            Case BxOperatorCategory.Prefix
                table = mPrefix
            Case BxOperatorCategory.Postfix
                table = mPostfix
            Case Else
                table = mNormal
        End Select
        Dim result As BxOperator
        If text IsNot Nothing AndAlso table.TryGetValue(text, result) Then Return result
        Return BxOperator.None
    End Function

    Public Overrides Function ToString() As String
        Return mSignature.Text
    End Function

End Class
