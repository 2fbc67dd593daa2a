Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' Maps a source span to a program offset. Equality uses offset, path, line, column and span,
    ''' while ordering uses the offset alone.
    ''' </summary>
    <CLSCompliant(True)>
    Public Class DebugInfoEntry
        Implements IEquatable(Of DebugInfoEntry), IComparable(Of DebugInfoEntry), IComparable

        Private _programOffset As Integer
        Private _filePath As String
        Private _lineNumber As Integer
        Private _columnNumber As Integer
        Private _spanLength As Integer
        Private _hasMachineCode As Boolean
        Private _isInvisible As Boolean
        Private _isJump As Boolean
        Private _skipIfJump As Boolean
        Private _breakpointInfo As BreakpointInfo

        Public ReadOnly Property ProgramOffset() As Integer
            <DebuggerStepThrough()>
            Get
                Return _programOffset
            End Get
        End Property

        Public ReadOnly Property IsJump() As Boolean
            <DebuggerStepThrough()>
            Get
                Return _isJump
            End Get
        End Property

        Public ReadOnly Property FilePath() As String
            <DebuggerStepThrough()>
            Get
                Return _filePath
            End Get
        End Property

        Public ReadOnly Property LineNumber() As Integer
            <DebuggerStepThrough()>
            Get
                Return _lineNumber
            End Get
        End Property

        Public ReadOnly Property ColumnNumber() As Integer
            <DebuggerStepThrough()>
            Get
                Return _columnNumber
            End Get
        End Property

        Public ReadOnly Property HasMachineCode() As Boolean
            <DebuggerStepThrough()>
            Get
                Return _hasMachineCode
            End Get
        End Property

        Public ReadOnly Property IsInvisible() As Boolean
            Get
                Return _isInvisible
            End Get
        End Property

        Public ReadOnly Property SpanLength() As Integer
            <DebuggerStepThrough()>
            Get
                Return _spanLength
            End Get
        End Property

        Public ReadOnly Property SkipIfJump() As Boolean
            <DebuggerStepThrough()>
            Get
                Return _skipIfJump
            End Get
        End Property

        ''' <summary>
        ''' Settable after construction, unlike every other member, and ignored by Equals and
        ''' CompareTo.
        ''' </summary>
        <CLSCompliant(False)>
        Public Property BreakpointInfo() As BreakpointInfo
            <DebuggerStepThrough()>
            Get
                Return _breakpointInfo
            End Get
            Set(ByVal value As BreakpointInfo)
                _breakpointInfo = value
            End Set
        End Property

        ''' <summary>
        ''' aFilePath must not be Nothing, since Equals calls a method on it. No argument is checked
        ''' here.
        ''' </summary>
        Public Sub New(ByVal aPrgOffset As Integer, ByVal aFilePath As String, ByVal aLine As Integer, ByVal aColomn As Integer, ByVal aSpanlength As Integer, ByVal hasMachineCode As Boolean, ByVal isJmp As Boolean, ByVal skipIfJump As Boolean, ByVal isInvisible As Boolean)
            _programOffset = aPrgOffset
            _filePath = aFilePath
            _lineNumber = aLine
            _columnNumber = aColomn
            _spanLength = aSpanlength
            _hasMachineCode = hasMachineCode
            _isJump = isJmp
            _skipIfJump = skipIfJump
            _isInvisible = isInvisible
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing or any other type throws ArgumentException instead of returning False, so
            ' only compare entries with entries.
            Dim entry As DebugInfoEntry = CType(IIf(TypeOf obj Is DebugInfoEntry, obj, Nothing), DebugInfoEntry)
            If entry Is Nothing Then
                Throw New ArgumentException("", "")
            End If
            Return Equals(entry)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return (CStr(_programOffset) & CStr(_lineNumber) & CStr(_columnNumber) & CStr(_spanLength)).GetHashCode() Xor StringComparer.InvariantCultureIgnoreCase.GetHashCode(_filePath)
        End Function

        Public Overloads Function Equals(ByVal other As DebugInfoEntry) As Boolean Implements IEquatable(Of DebugInfoEntry).Equals
            ' The flags and BreakpointInfo take no part, and the path comparison ignores case.
            If _lineNumber = other._lineNumber AndAlso _filePath.Equals(other._filePath, StringComparison.InvariantCultureIgnoreCase) AndAlso _programOffset = other._programOffset AndAlso _columnNumber = other._columnNumber AndAlso _spanLength = other._spanLength Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Two different entries at the same offset compare as 0, so sorting does not separate
        ''' them. The result is always exactly -1, 0 or 1.
        ''' </summary>
        Public Function CompareTo(ByVal other As DebugInfoEntry) As Integer Implements IComparable(Of DebugInfoEntry).CompareTo
            If _programOffset < other._programOffset Then
                Return -1
            ElseIf _programOffset = other._programOffset Then
                Return 0
            ElseIf _programOffset > other._programOffset Then
                Return 1
            End If
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Anything that is not a DebugInfoEntry, including Nothing, ends in ArgumentException.
            If TypeOf obj Is DebugInfoEntry Then
                If _programOffset < CallByName(obj, "", CallType.Get) Then
                    Return -1
                ElseIf _programOffset = CallByName(obj, "", CallType.Get) Then
                    Return 0
                ElseIf _programOffset > CallByName(obj, "", CallType.Get) Then
                    Return 1
                End If
            End If
            Throw New ArgumentException("")
        End Function

        ''' <summary>
        ''' Either side being Nothing throws, so test for a missing entry with Is Nothing, never
        ''' with = or &lt;&gt;.
        ''' </summary>
        Public Shared Operator =(ByVal operand1 As DebugInfoEntry, ByVal operand2 As DebugInfoEntry) As Boolean
            If operand1 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            If operand2 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            Return operand1.Equals(operand2)
        End Operator

        Public Shared Operator <>(ByVal operand1 As DebugInfoEntry, ByVal operand2 As DebugInfoEntry) As Boolean
            If operand1 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            If operand2 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            Return Not operand1.Equals(operand2)
        End Operator

        Public Shared Operator <(ByVal operand1 As DebugInfoEntry, ByVal operand2 As DebugInfoEntry) As Boolean
            If operand1 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            If operand2 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            ' Matches only -1, which depends on CompareTo returning exactly -1, 0 or 1.
            Return operand1.CompareTo(operand2) = -1
        End Operator

        Public Shared Operator >(ByVal operand1 As DebugInfoEntry, ByVal operand2 As DebugInfoEntry) As Boolean
            If operand1 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            If operand2 Is Nothing Then
                Throw New ArgumentNullException("")
            End If
            Return operand1.CompareTo(operand2) = 1
        End Operator

    End Class

End Namespace
