Imports System.ComponentModel

Namespace Bridalio.Shared
''' <summary>
''' Value holder for one find/replace request. Equality covers every exposed property, so two
''' instances built from the same settings compare equal.
''' </summary>
Public Class BxFindReplaceOptions
    Implements IComparable(Of BxFindReplaceOptions), IEqualityComparer(Of BxFindReplaceOptions)

    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mSearchPattern As String
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mReplacePattern As String
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mChangeSelection As Boolean
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mFindReplaceMethod As SearchAlgorithm
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mMatchWholeWord As Boolean
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mSearchHiddenText As Boolean
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mCaseSensitive As Boolean
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mSearchUp As Boolean
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mSearchInSelection As Boolean
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mSearchLocation As SearchLocations
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mBytesPerWord As Integer
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mByteOrder As BxTypes.BxByteOrder

    Public Property SearchPattern As String
        <DebuggerStepThrough>
        Get
            Return mSearchPattern
        End Get
        <DebuggerStepThrough>
        Set(value As String)
            mSearchPattern = value
        End Set
    End Property

    Public Property ReplacePattern As String
        <DebuggerStepThrough>
        Get
            Return mReplacePattern
        End Get
        <DebuggerStepThrough>
        Set(value As String)
            mReplacePattern = value
        End Set
    End Property

    Public Property SearchLocation As SearchLocations
        <DebuggerStepThrough>
        Get
            Return mSearchLocation
        End Get
        <DebuggerStepThrough>
        Set(value As SearchLocations)
            mSearchLocation = value
        End Set
    End Property

    Public Property ChangeSelection As Boolean
        <DebuggerStepThrough>
        Get
            Return mChangeSelection
        End Get
        <DebuggerStepThrough>
        Set(value As Boolean)
            mChangeSelection = value
        End Set
    End Property

    Public Property MatchWholeWord As Boolean
        <DebuggerStepThrough>
        Get
            Return mMatchWholeWord
        End Get
        <DebuggerStepThrough>
        Set(value As Boolean)
            mMatchWholeWord = value
        End Set
    End Property

    Public Property SearchHiddenText As Boolean
        <DebuggerStepThrough>
        Get
            Return mSearchHiddenText
        End Get
        <DebuggerStepThrough>
        Set(value As Boolean)
            mSearchHiddenText = value
        End Set
    End Property

    Public Property FindReplaceMethod As SearchAlgorithm
        <DebuggerStepThrough>
        Get
            Return mFindReplaceMethod
        End Get
        <DebuggerStepThrough>
        Set(value As SearchAlgorithm)
            mFindReplaceMethod = value
        End Set
    End Property

    Public Property SearchCaseSensitive As Boolean
        <DebuggerStepThrough>
        Get
            Return mCaseSensitive
        End Get
        <DebuggerStepThrough>
        Set(value As Boolean)
            mCaseSensitive = value
        End Set
    End Property

    Public Property SearchUp As Boolean
        <DebuggerStepThrough>
        Get
            Return mSearchUp
        End Get
        <DebuggerStepThrough>
        Set(value As Boolean)
            mSearchUp = value
        End Set
    End Property

    Public Property BytesPerWord As Integer
        <DebuggerStepThrough>
        Get
            Return mBytesPerWord
        End Get
        <DebuggerStepThrough>
        Set(value As Integer)
            mBytesPerWord = value
        End Set
    End Property

    Public Property ByteOrder As BxTypes.BxByteOrder
        <DebuggerStepThrough>
        Get
            Return mByteOrder
        End Get
        <DebuggerStepThrough>
        Set(value As BxTypes.BxByteOrder)
            mByteOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Copies each property one by one. A property added later keeps its default in the copy unless
    ''' it is also listed here.
    ''' </summary>
    Public Function Clone() As BxFindReplaceOptions
        Return New BxFindReplaceOptions With {
            .FindReplaceMethod = FindReplaceMethod,
            .MatchWholeWord = MatchWholeWord,
            .ChangeSelection = ChangeSelection,
            .ReplacePattern = ReplacePattern,
            .SearchPattern = SearchPattern,
            .SearchCaseSensitive = SearchCaseSensitive,
            .SearchHiddenText = SearchHiddenText,
            .SearchLocation = SearchLocation,
            .SearchUp = SearchUp,
            .BytesPerWord = BytesPerWord,
            .ByteOrder = ByteOrder
        }
    End Function

    ''' <summary>
    ''' Only 0 or 1 is returned: 0 when all eleven properties match, otherwise 1. other must not be
    ''' Nothing, or the first property access throws. VB's = treats a Nothing pattern and an empty
    ''' pattern as equal, so both count as the same setting.
    ''' </summary>
    Public Function CompareTo(ByVal other As BxFindReplaceOptions) As Integer Implements IComparable(Of BxFindReplaceOptions).CompareTo
        If ChangeSelection = other.ChangeSelection AndAlso
            FindReplaceMethod = other.FindReplaceMethod AndAlso
            MatchWholeWord = other.MatchWholeWord AndAlso
            ReplacePattern = other.ReplacePattern AndAlso
            SearchCaseSensitive = other.SearchCaseSensitive AndAlso
            SearchHiddenText = other.SearchHiddenText AndAlso
            SearchLocation = other.SearchLocation AndAlso
            SearchPattern = other.SearchPattern AndAlso
            SearchUp = other.SearchUp AndAlso
            BytesPerWord = other.BytesPerWord AndAlso
            ByteOrder = other.ByteOrder Then
            Return 0
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Delegates to x.CompareTo, so x must not be Nothing. A Nothing y fails inside CompareTo as
    ''' well.
    ''' </summary>
    Public Overloads Function Equals(x As BxFindReplaceOptions, y As BxFindReplaceOptions) As Boolean Implements IEqualityComparer(Of BxFindReplaceOptions).Equals
        Return (x.CompareTo(y) = 0)
    End Function

    ''' <summary>
    ''' A Nothing or differently typed argument gives False instead of throwing.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is BxFindReplaceOptions Then
            Return CompareTo(CType(obj, BxFindReplaceOptions)) = 0
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return GetHashCode(Me)
    End Function

    ''' <summary>
    ''' A constant keeps the hash consistent with the field-by-field comparison, so equal instances
    ''' always hash alike.
    ''' </summary>
    Public Overloads Function GetHashCode(obj As BxFindReplaceOptions) As Integer Implements IEqualityComparer(Of BxFindReplaceOptions).GetHashCode
        Return -1
    End Function
End Class
End Namespace
