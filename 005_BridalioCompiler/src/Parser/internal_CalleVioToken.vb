Namespace Parser

    ''' <summary>
    ''' Parser stack entry: a symbol plus its parser state, the reduction it came from and its lexer
    ''' token.
    ''' </summary>
    Public Class CalleVioToken
        Inherits CalleVioSymbol

        ' for runtime only, not used for table
        Private m_state As Integer = -1

        ' the reduction which was already done with this token
        Private m_reduce As CalleVioReduction

        ' contains the 'scanned real syntax sugar token'
        Private m_bxToken As BxToken ' owned, concrete type
        Public ReadOnly Property BxToken() As BxToken
            Get
                Return m_bxToken
            End Get
        End Property
        ''' <summary>
        ''' Nothing is rejected, so BxToken can be null only before the first call.
        ''' </summary>
        Public Sub SetBxToken(ByVal value As BxToken)
            If value Is Nothing Then
                Throw New ArgumentNullException()
            End If
            m_bxToken = value
        End Sub


        Public Sub New()
            MyBase.New(-1, "", CalleVioSymbolType.Error)
            ' do nothing
        End Sub
        Public Sub New(ByVal tableIndex As Integer, ByVal name As String, ByVal kind As CalleVioSymbolType)
            MyBase.New(tableIndex, name, kind)
        End Sub

        ''' <summary>
        ''' Both line and block-start comment kinds count as comments.
        ''' </summary>
        Public ReadOnly Property IsComment() As Boolean
            Get
                Return Me.Kind = CalleVioSymbolType.CommentLine OrElse Me.Kind = CalleVioSymbolType.CommentStart
            End Get
        End Property

        Public Property State() As Integer
            Get
                Return m_state
            End Get
            Set(ByVal value As Integer)
                m_state = value
            End Set
        End Property

        Public Property Reduction() As CalleVioReduction
            Get
                Return m_reduce
            End Get
            Set(ByVal value As CalleVioReduction)
                m_reduce = value
            End Set
        End Property

        ''' <summary>
        ''' Takes over the name, kind and table index of p_symbol while keeping state, reduction and
        ''' lexer token.
        ''' </summary>
        Public Sub SetParent(ByVal p_symbol As CalleVioSymbol)
            CopyData(p_symbol)
        End Sub

        ''' <summary>
        ''' Requires BxToken to be set; the lexer token is cloned while state and reduction are
        ''' carried over.
        ''' </summary>
        Public Function CloneToken() As CalleVioToken

            Dim result As CalleVioToken = New CalleVioToken(TableIndex, Name, Kind)

            ' copy state and reduction
            result.m_state = Me.m_state
            result.m_reduce = Me.m_reduce

            ' also clone corresponding lexer token
            result.m_bxToken = Me.BxToken.Clone()

            Return result
        End Function
    End Class

    Public Class CalleVioTokenCollection
        Inherits System.Collections.ObjectModel.Collection(Of CalleVioToken)
    End Class

End Namespace
