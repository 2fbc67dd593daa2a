Imports System.Text

''' <summary>
''' This class represents a macro and provides completely support for object macros
''' </summary>
Public Class BxObjectMacro

#Region "public interface/properties"

    ''' <summary>
    ''' gets the identifier of the macro
    ''' </summary>
    Public ReadOnly Property Identifier() As BxToken

    ''' <summary>
    ''' gets the list representing the replacement data
    ''' </summary>
    Public ReadOnly Property Replacement() As BxTokenList

#End Region

    ''' <summary>
    ''' creates a new instance of an object macro
    ''' </summary>
    ''' <param name="identifier">the identifier</param>
    ''' <param name="replacementList">the replacement definition of the macro</param>
    Public Sub New(ByVal identifier As BxToken, ByVal replacementList As BxTokenList)
        ' The lists are stored as given, not copied here.
        Me.Identifier = identifier
        Me.Replacement = replacementList
    End Sub

    ''' <summary>
    ''' expands the macro where insertNode indicates
    ''' </summary>
    ''' <param name="insertNode">a linkedlist node as insertion point for the macro</param>
    Public Overridable Sub ExpandMacro(ByVal insertNode As LinkedListNode(Of BxToken))
        ' iterate the replacement list reversly and
        ' if an argument was found replace it
        Dim current As LinkedListNode(Of BxToken) = Replacement.Last
        ' Each AddAfter puts its node directly after insertNode, so walking backwards keeps
        ' the order: for A B C, inserting C, then B, then A gives X A B C. insertNode itself
        ' is not removed.
        While Not current Is Nothing
            Dim newtok As BxToken = current.Value.Clone
            ' Each inserted token is marked with this macro and the call site's position and
            ' original text.
            newtok.ManipulateToken(Me, insertNode.Value.Position, insertNode.Value.OriginalText)
            ' insertNode must belong to a list, because its List is used for the insertion.
            insertNode.List.AddAfter(insertNode, New LinkedListNode(Of BxToken)(newtok))
            current = current.Previous
        End While

    End Sub

    ''' <summary>
    ''' returns a readable representation of the macro
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder
        sb.Append(LSet(Identifier.Text, 31))
        ' An empty 41-character parameter column keeps object macros aligned with function
        ' macros in the Dump.
        sb.Append(LSet(String.Empty, 41))  ' empty parameterlist
        For Each tok As BxToken In Replacement
            sb.Append(tok.Text)
        Next

        Return sb.ToString
    End Function

    ''' <summary>
    ''' checks whether the given object is equal to this macro
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim rhs As BxObjectMacro = TryCast(obj, BxObjectMacro)
        If rhs Is Nothing Then
            ' Objects that are not macros fall back to Object.Equals.
            Return MyBase.Equals(obj)
        End If

        ' Macros of different kinds are never equal.
        If rhs.GetType() IsNot Me.GetType() Then
            Return False
        End If

        ' Comparing the counts first keeps the parallel walk in bounds; only token text is
        ' compared after that.
        If Replacement.Count <> rhs.Replacement.Count Then
            Return False
        End If

        Dim lhsnode As LinkedListNode(Of BxToken) = Replacement.First
        Dim rhsnode As LinkedListNode(Of BxToken) = rhs.Replacement.First
        While Not lhsnode Is Nothing
            If lhsnode.Value.Text <> rhsnode.Value.Text Then
                Return False
            End If

            lhsnode = lhsnode.Next
            rhsnode = rhsnode.Next
        End While

        Return True
    End Function

End Class
