''' <summary>
''' represents a function macro
''' </summary>
Public Class BxFunctionMacro
    Inherits BxObjectMacro

#Region "public interface/properties"

    ''' <summary>
    ''' gets a list containing all parameter names
    ''' </summary>
    Public ReadOnly Property Parameter() As BxTokenList

    ''' <summary>
    ''' gets whether this function macro has a variable parameterlist
    ''' </summary>
    Public ReadOnly Property HasVariableParameterlist() As Boolean
        Get
            ' An empty parameter list has no last node; only the final parameter can mark a
            ' variable parameter list.
            If Parameter.Last Is Nothing OrElse Parameter.Last.Value.Is_VAR_ARGS_Argument = False Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' returns the index of the corresponding parameter of a function macro
    ''' </summary>
    Public Function ParameterIndexOf(ByVal name As String) As Integer
        Dim idx As Integer = 0
        Dim cur As LinkedListNode(Of BxToken) = Parameter.First
        ' Starting at -1 and incrementing before the compare gives a zero-based index; -1
        ' means no parameter has that name.
        idx = -1
        While Not cur Is Nothing
            idx += 1
            ' String.Equals is ordinal and case-sensitive; name must not be Nothing.
            If name.Equals(cur.Value.Text) Then
                Return idx
            End If

            cur = cur.Next
        End While

        Return -1
    End Function
#End Region

    ''' <summary>
    ''' creates a new instance of a function macro
    ''' </summary>
    ''' <param name="identifier">the identifier</param>
    ''' <param name="params">the parameterlist</param>
    ''' <param name="replacementList">the replacement definition of the macro</param>
    Public Sub New(ByVal identifier As BxToken, ByVal params As BxTokenList, ByVal replacementList As BxTokenList)
        MyBase.New(identifier, replacementList)
        Me.Parameter = params
    End Sub

    ''' <summary>
    ''' returns a readable representation of the macro
    ''' </summary>
    Public Overrides Function ToString() As String
        ' The widths 31 and 41 match the Identifier and Parameter columns of the Dump header.
        Dim result As String = LSet(Identifier.Text, 31)
        Dim paramlist As New System.Text.StringBuilder
        Dim node As LinkedListNode(Of BxToken) = Parameter.First
        If Not node Is Nothing Then
            paramlist.Append(node.Value.Text)
            node = node.Next
        End If
        While Not node Is Nothing
            paramlist.AppendFormat(", {0}", node.Value.Text)
            node = node.Next
        End While

        result += LSet(paramlist.ToString, 41)

        ' The builder is reused for the replacement text, whose tokens are joined with no
        ' separator.
        paramlist.Length = 0
        For Each tok As BxToken In Replacement
            paramlist.Append(tok.Text)
        Next

        result += paramlist.ToString

        Return result
    End Function

    ''' <summary>
    ''' checks whether the given object is equal to this macro
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' A plain object macro is handed to the base Equals, which compares replacement text
        ' only.
        Dim rhs As BxFunctionMacro = TryCast(obj, BxFunctionMacro)
        If rhs Is Nothing Then
            Return MyBase.Equals(obj)
        End If

        ' Comparing the counts first keeps the parallel walk from running rhsnode past its
        ' end.
        If Replacement.Count <> rhs.Replacement.Count Then
            Return False
        End If

        Dim lhsnode As LinkedListNode(Of BxToken) = Replacement.First
        Dim rhsnode As LinkedListNode(Of BxToken) = rhs.Replacement.First
        While Not lhsnode Is Nothing
            ' Only token text counts, so the same definition from another position is still
            ' equal.
            If lhsnode.Value.Text <> rhsnode.Value.Text Then
                Return False
            End If

            lhsnode = lhsnode.Next
            rhsnode = rhsnode.Next
        End While

        ' Parameter names must also match one by one in order; renaming a parameter makes the
        ' macros unequal.
        If Parameter.Count <> rhs.Parameter.Count Then
            Return False
        End If

        lhsnode = Parameter.First
        rhsnode = rhs.Parameter.First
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
