Namespace dfa

    ''' <summary>
    ''' A set of characters, the label of a DFA edge.
    ''' </summary>
    Public Class CharacterSet
        Implements ISet

        Private ReadOnly _chars As New HashSet(Of Char)

        Public Sub New(ByVal chars As String)
            For Each c As Char In chars
                _chars.Add(c)
            Next
        End Sub

        Public Sub Add(ByVal obj As Object) Implements ISet.Add
            _chars.Add(CChar(obj))
        End Sub

        Public Sub Clear() Implements ISet.Clear
            _chars.Clear()
        End Sub

        Public Function Contains(ByVal obj As Object) As Boolean Implements ISet.Contains
            Return TypeOf obj Is Char AndAlso _chars.Contains(CChar(obj))
        End Function

        Public Function Contains(ByVal ch As Char) As Boolean
            Return _chars.Contains(ch)
        End Function

        Public Sub Remove(ByVal obj As Object) Implements ISet.Remove
            _chars.Remove(CChar(obj))
        End Sub

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return _chars.Count
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            For Each c As Char In _chars
                array.SetValue(c, index)
                index += 1
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _chars.GetEnumerator()
        End Function

    End Class

    Public Class Transition

        Private ReadOnly _characters As CharacterSet
        Private ReadOnly _target As State

        Public Sub New(ByVal characters As CharacterSet, ByVal target As State)
            _characters = characters
            _target = target
        End Sub

        Public ReadOnly Property Characters() As CharacterSet
            Get
                Return _characters
            End Get
        End Property

        Public ReadOnly Property Target() As State
            Get
                Return _target
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A DFA state with its outgoing edges.
    ''' </summary>
    Public Class State

        Private ReadOnly _id As Integer
        Private ReadOnly _transitions As New List(Of Transition)

        Public Sub New(ByVal id As Integer)
            _id = id
        End Sub

        Public ReadOnly Property Id() As Integer
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property Transitions() As IList(Of Transition)
            Get
                Return _transitions
            End Get
        End Property

        ''' <summary>
        ''' The state reached on the character, or Nothing when no edge takes it.
        ''' </summary>
        Public Function GetNext(ByVal ch As Char) As State
            For Each t As Transition In _transitions
                If t.Characters.Contains(ch) Then
                    Return t.Target
                End If
            Next
            Return Nothing
        End Function

    End Class

    ''' <summary>
    ''' A state where the text read so far is a complete token of AcceptSymbol.
    ''' </summary>
    Public Class EndState
        Inherits State

        Private ReadOnly _acceptSymbol As SymbolTerminal

        Public Sub New(ByVal id As Integer, ByVal acceptSymbol As SymbolTerminal)
            MyBase.New(id)
            _acceptSymbol = acceptSymbol
        End Sub

        Public ReadOnly Property AcceptSymbol() As SymbolTerminal
            Get
                Return _acceptSymbol
            End Get
        End Property

    End Class

    Public Class DFA
        Implements IDFA

        Private ReadOnly _startState As State
        Private _currentState As State

        Public Sub New(ByVal startState As State)
            _startState = startState
            _currentState = startState
        End Sub

        Public Sub Reset() Implements IDFA.Reset
            _currentState = _startState
        End Sub

        ''' <summary>
        ''' Follows the edge for the character. With no such edge the DFA is stuck: the result
        ''' and CurrentState are Nothing until Reset.
        ''' </summary>
        Public Function GotoNext(ByVal ch As Char) As State Implements IDFA.GotoNext
            If _currentState IsNot Nothing Then
                _currentState = _currentState.GetNext(ch)
            End If
            Return _currentState
        End Function

        Public ReadOnly Property CurrentState() As State Implements IDFA.CurrentState
            Get
                Return _currentState
            End Get
        End Property

    End Class

End Namespace
