Imports Bridalio

Public Class ExpressionResult
    Friend Tokens As List(Of BxToken) = New List(Of BxToken)()
    Private mType As BxTypeNode
    Private mValue As String

    Public Property NegateRuntimeResult() As Boolean
        Get
            Return mNegated
        End Get
        Set(ByVal negate As Boolean)
            mNegated = negate
        End Set
    End Property
    Private mNegated As Boolean

    Public ReadOnly Property TypeInfo() As BxTypeNode
        Get
            Return mType
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            Return mValue
        End Get
    End Property

    Public Sub New(ByVal resultType As BxTypeNode, ByVal resultValue As String, ByVal token As BxToken)
        Me.mType = resultType
        Me.mValue = resultValue
        ' A Nothing token is skipped, which leaves the token list empty.
        If Not token Is Nothing Then
            Tokens.Add(token)
        End If
    End Sub

    ''' <summary>
    ''' After merging, the tokens are sorted with BxToken's default comparison, so their order
    ''' does not depend on the order they were added. A list argument of Nothing throws.
    ''' </summary>
    Public Sub New(ByVal resultType As BxTypeNode, ByVal resultValue As String, ByVal tokenList As List(Of BxToken))
        Me.mType = resultType
        Me.mValue = resultValue
        Me.Tokens.AddRange(tokenList)
        Me.Tokens.Sort()
    End Sub

    Public Sub New(ByVal resultType As BxTypeNode, ByVal resultValue As String, ByVal tokensop1 As List(Of BxToken), ByVal tokensop2 As List(Of BxToken))
        Me.mType = resultType
        Me.mValue = resultValue
        Me.Tokens.AddRange(tokensop1)
        Me.Tokens.AddRange(tokensop2)
        Me.Tokens.Sort()
    End Sub
End Class
