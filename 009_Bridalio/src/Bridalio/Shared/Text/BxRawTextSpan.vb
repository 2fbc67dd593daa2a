Namespace Bridalio.[Shared].Text
''' <summary>
''' An exact position plus a Length, which is stored as given with no range check.
''' </summary>
Public Class BxRawTextSpan
    Inherits BxRawExactTextPosition
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Dim mySpanLength As Integer
    Public ReadOnly Property Length As Integer
        Get
            Return mySpanLength
        End Get
    End Property

    Public Sub New(ByVal pos As BxRawExactTextPosition, ByVal len As Integer)
        MyBase.New(pos.FilePath, pos.Offset, pos.LineNumber, pos.ColumnNumber)
        Me.mySpanLength = len
    End Sub
    ''' <summary>
    ''' This overload also compares the file path and the Length.
    ''' </summary>
    Public Overloads Function Equals(other As BxRawTextSpan) As Boolean
        Return Me.LineNumber = other.LineNumber AndAlso Me.ColumnNumber = other.ColumnNumber AndAlso Me.FilePath = other.FilePath AndAlso
            Me.Length = other.Length AndAlso Me.Offset = other.Offset
    End Function
    Public Shared Operator =(op1 As BxRawTextSpan, op2 As BxRawTextSpan) As Boolean
        Return op1.Equals(op2)
    End Operator
    Public Shared Operator <>(op1 As BxRawTextSpan, op2 As BxRawTextSpan) As Boolean
        Return Not op1.Equals(op2)
    End Operator
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Throw New ArgumentNullException("obj")
        End If
        ' A call through Object goes to the base comparison, so Length and FilePath take no part
        ' in it.
        Dim other As BxRawExactTextPosition = CType(obj, BxRawExactTextPosition)
        Return MyBase.Equals(other)
    End Function

End Class
End Namespace
