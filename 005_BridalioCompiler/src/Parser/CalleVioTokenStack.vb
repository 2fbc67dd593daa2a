Namespace Parser
    ''' <summary>
    ''' List-backed stack whose top is the last list element; index 0 is the bottom.
    ''' </summary>
    Public Class CalleVioTokenStack
        ' use composition
        Private m_collection As List(Of CalleVioToken) = New List(Of CalleVioToken)()

        Friend Sub New()
            ' do nothing
        End Sub

        ' read-only index
        Default Public ReadOnly Property Item(ByVal index As Integer) As CalleVioToken
            Get
                Return m_collection.Item(index)
            End Get
        End Property

        ' count
        Public ReadOnly Property Count() As Integer
            Get
                Return m_collection.Count
            End Get
        End Property

        ' clear
        Public Sub Clear()
            m_collection.Clear()
        End Sub

        ' push
        Public Sub Push(ByVal value As CalleVioToken)
            m_collection.Add(value)
        End Sub

        ' peek
        Public Function Peek() As CalleVioToken
            ' Returns Nothing on an empty stack instead of throwing.
            If m_collection.Count = 0 Then
                Return Nothing
            Else
                Return m_collection(m_collection.Count - 1)
            End If
        End Function

        ''' <summary>
        ''' Like Peek, an empty stack yields Nothing rather than an exception.
        ''' </summary>
        Public Function Pop() As CalleVioToken
            Dim index As Integer = m_collection.Count - 1

            If (index < 0) Then
                Return Nothing
            Else
                Dim result As CalleVioToken = m_collection(index)
                m_collection.RemoveAt(index)
                Return result
            End If
        End Function

        ''' <summary>
        ''' Moves the top count tokens into reduction.Tokens from bottom to top, e.g. stack a b c d
        ''' with count 2 appends c then d. count must not exceed Count; a count of 0 moves nothing.
        ''' </summary>
        Public Sub PopTokensInto(ByVal reduction As CalleVioReduction, ByVal count As Integer)
            ' move everything to the reduction
            Dim i As Integer = m_collection.Count - count
            Dim ii As Integer = m_collection.Count - 1

            While (i <= ii)
                reduction.Tokens.Add(m_collection(i))
                i = i + 1
            End While

            m_collection.RemoveRange(m_collection.Count - count, count)
        End Sub

        Public Function ItemAt(ByVal index As Integer) As CalleVioToken
            Return m_collection(index)
        End Function

        Public Function GetEnumerator() As IEnumerator
            Return m_collection.GetEnumerator()
        End Function

    End Class

End Namespace
