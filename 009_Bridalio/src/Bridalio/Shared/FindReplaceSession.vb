Namespace Bridalio.[Shared]
''' <summary>
''' Holds where a find/replace run started (first editor and selection) and where it last stood.
''' </summary>
Public Class FindReplaceSession
    Implements IComparable(Of FindReplaceSession)

    Private mLastEditor As IEditor
    Private mLastSelectionFirstOffset As Integer
    Private mLastSelectionLength As Integer
    Private mLastOptions As BxFindReplaceOptions

    Private mFirstEditor As IEditor
    Private mFirstSelectionOffset As Integer
    Private mFirstSelectionLength As Integer

    Public ReadOnly Property FirstEditor() As IEditor
        Get
            Return mFirstEditor
        End Get
    End Property

    Public ReadOnly Property FirstSelectionOffset() As Integer
        Get
            Return mFirstSelectionOffset
        End Get
    End Property

    Public ReadOnly Property FirstSelectionLength() As Integer
        Get
            Return mFirstSelectionLength
        End Get
    End Property


    Public Property LastEditor() As IEditor
        Get
            Return mLastEditor
        End Get
        Set(ByVal value As IEditor)
            mLastEditor = value
        End Set
    End Property

    Public Property LastSelectionFirstOffset() As Integer
        Get
            Return mLastSelectionFirstOffset
        End Get
        Set(ByVal value As Integer)
            mLastSelectionFirstOffset = value
        End Set
    End Property

    Public Property LastSelectionLength() As Integer
        Get
            Return mLastSelectionLength
        End Get
        Set(ByVal value As Integer)
            mLastSelectionLength = value
        End Set
    End Property

    Public Property LastOptions() As BxFindReplaceOptions
        Get
            Return mLastOptions
        End Get
        Set(ByVal value As BxFindReplaceOptions)
            mLastOptions = value
        End Set
    End Property

    Public Sub New(ByVal editor As IEditor, ByVal firstOffset As Integer, ByVal selectionLength As Integer, ByVal options As BxFindReplaceOptions)
        mLastEditor = editor
        mLastSelectionFirstOffset = firstOffset
        mLastSelectionLength = selectionLength
        ' options must not be Nothing, because Clone is called on it.
        mLastOptions = options.Clone()
        mFirstEditor = editor
        mFirstSelectionOffset = firstOffset
        mFirstSelectionLength = selectionLength
    End Sub

    Public Function CompareTo(ByVal other As FindReplaceSession) As Integer Implements IComparable(Of FindReplaceSession).CompareTo
        ' Compares only the last state: the same editor instance by reference, the same offset and
        ' length, and equal options. Nothing options on either side make sessions unequal. Returns
        ' only 0 or 1, so it gives no order for sorting.
        Return If(mLastEditor Is other.mLastEditor AndAlso mLastSelectionFirstOffset = other.mLastSelectionFirstOffset AndAlso mLastSelectionLength = other.mLastSelectionLength AndAlso mLastOptions IsNot Nothing AndAlso _
                  other.mLastOptions IsNot Nothing AndAlso mLastOptions.Equals(other.mLastOptions), 0, 1)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return (obj IsNot Nothing AndAlso TypeOf obj Is FindReplaceSession AndAlso Me.CompareTo(CType(obj, FindReplaceSession)) = 0)
    End Function
End Class
End Namespace
