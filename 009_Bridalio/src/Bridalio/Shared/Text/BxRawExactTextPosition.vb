Namespace Bridalio.[Shared].Text
''' <summary>
''' A position that also carries a character offset. Compact text turns the stored LineNumber into a
''' one-based line, so a stored 0 prints as "line: 1".
''' </summary>
Public Class BxRawExactTextPosition
    Inherits BxRawTextPosition
    Private myOffset As Integer
    Public ReadOnly Property Offset As Integer
        Get
            Return myOffset
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return String.Format("File: {0}, Line: {1}, Column: {2}, Offset: {3}", Me.FilePath, Me.LineNumber, Me.ColumnNumber, Me.Offset)
    End Function
    Public Overloads Function ToString(ByVal format As BxRawTextStringFormat) As String
        Dim ret As String = Me.ToString()
        Select Case format
            Case BxRawTextStringFormat.Compact
                ret = String.Format("{0} line: {1}", IO.Path.GetFileName(Me.FilePath), LineNumber + 1)
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Compares line, column and offset only, so two positions in different files with the same
    ''' numbers count as equal.
    ''' </summary>
    Public Overloads Function Equals(other As BxRawExactTextPosition) As Boolean
        Return Me.LineNumber = other.LineNumber AndAlso Me.ColumnNumber = other.ColumnNumber AndAlso
            Me.myOffset = other.myOffset
    End Function
    Public Shared Operator =(op1 As BxRawExactTextPosition, op2 As BxRawExactTextPosition) As Boolean
        Return op1.Equals(op2)
    End Operator
    Public Shared Operator <>(op1 As BxRawExactTextPosition, op2 As BxRawExactTextPosition) As Boolean
        Return Not op1.Equals(op2)
    End Operator
    ''' <summary>
    ''' A null argument throws rather than returning False, and an object of another type fails in
    ''' the cast.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Throw New ArgumentNullException("obj")
        End If
        Dim other As BxRawExactTextPosition = CType(obj, BxRawExactTextPosition)
        Return Equals(other)
    End Function

    Public Sub New(ByVal aFilePath As String, ByVal anOffset As Integer, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer)
        MyBase.New(aFilePath, aLineNumber, aColumnNumber)
        If aFilePath Is Nothing Then
            Throw New ArgumentNullException("filePath")
        End If
        ' The offset is stored as given, with no range check.
        Me.myOffset = anOffset
    End Sub
    ''' <summary>
    ''' Builds a new instance with the same path, offset, line and column.
    ''' </summary>
    Public Function Clone() As BxRawExactTextPosition
        Return New BxRawExactTextPosition(Me.FilePath, Me.Offset, Me.LineNumber, Me.ColumnNumber)
    End Function

End Class


End Namespace
