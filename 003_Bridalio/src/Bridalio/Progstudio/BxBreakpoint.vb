Namespace Bridalio.Progstudio
Partial Public Class BxBreakpoint
    Private mSimulator As MCS51Simulator
    Private mLongAdr As Integer
    Private mDataText As String
    Private mDataCount As Integer
    Private mOwnerCollection As BxBreakpoints
    Private mCondition As String
    Private mConditionType As BxBreakpointConditionType
    Private mCurrentHits As Integer
    Private mHitCountTarget As Integer
    Private mHitCountType As BxHitCountType
    Private mEnabled As Boolean
    Private mFile As String
    Private mFileColumn As Integer
    Private mFileLine As Integer
    Private mFunctionColumnOffset As Integer
    Private mFunctionLineOffset As Integer
    Private mFunktionName As String
    Private mLocationType As BxBreakpointLocationType
    Private mName As String
    Private mTag As Object


    ReadOnly Property ProgStudio() As BxProgStudio
        Get
            Return mProgStudio
        End Get
    End Property

    ReadOnly Property Collection() As BxBreakpoints
        Get
            Return mOwnerCollection
        End Get
    End Property

    ReadOnly Property Condition() As String
        Get
            Return mCondition
        End Get
    End Property

    ReadOnly Property ConditionType() As BxBreakpointConditionType
        Get
            Return mConditionType
        End Get
    End Property

    ReadOnly Property CurrentHits() As Integer
        Get
            Return mCurrentHits
        End Get
    End Property

    ReadOnly Property HitCountTarget() As Integer
        Get
            Return mHitCountTarget
        End Get
    End Property

    ReadOnly Property HitCountType() As BxHitCountType
        Get
            Return mHitCountType
        End Get
    End Property

    ''' <summary>
    ''' Changing Enabled leaves CurrentHits unchanged.
    ''' </summary>
    Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            mEnabled = value
        End Set
    End Property

    ReadOnly Property File() As String
        Get
            Return mFile
        End Get
    End Property

    ReadOnly Property FileColumn() As Integer
        Get
            Return mFileColumn
        End Get
    End Property

    ReadOnly Property FileLine() As Integer
        Get
            Return mFileLine
        End Get
    End Property

    ReadOnly Property FunctionColumnOffset() As Integer
        Get
            Return mFunctionColumnOffset
        End Get
    End Property

    ReadOnly Property FunctionLineOffset() As Integer
        Get
            Return mFunctionLineOffset
        End Get
    End Property


    ReadOnly Property FunktionName() As String
        Get
            Return mFunktionName
        End Get
    End Property

    ReadOnly Property LocationType() As BxBreakpointLocationType
        Get
            Return mLocationType
        End Get
    End Property


    Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property


    Property Tag() As Object
        Get
            Return mTag
        End Get
        Set(ByVal value As Object)
            mTag = value
        End Set
    End Property


    Sub Delete()
        ' The Contains check makes a second Delete, or a Delete on a breakpoint with no owner, do
        ' nothing. mOwnerCollection is not cleared, so Collection still returns the old owner
        ' after removal.
        If mOwnerCollection IsNot Nothing AndAlso mOwnerCollection.Contains(Me) Then
            mOwnerCollection.Remove(Me)
        End If
    End Sub

    ''' <summary>
    ''' Only the running count is cleared. HitCountTarget and HitCountType stay as they were.
    ''' </summary>
    Sub ResetHitCount()
        mCurrentHits = 0
    End Sub

    ''' <summary>
    ''' Friend, so only this assembly can create breakpoints. Enabled is never set here, so a new
    ''' breakpoint starts disabled (False), and its current hit count starts at 0.
    ''' </summary>
    Friend Sub New(ByVal ide As BxProgStudio, ByVal ownerCollection As BxBreakpoints, ByVal [function] As String, ByVal file As String, ByVal line As Integer, ByVal column As Integer, ByVal condition As String, ByVal conditionType As BxBreakpointConditionType, ByVal data As String, ByVal dataCount As Integer, ByVal address As String, ByVal hitcount As Integer, ByVal hitCountType As BxHitCountType)
        mProgStudio = ide
        mOwnerCollection = ownerCollection
        mFunktionName = [function]
        mFile = file
        mFileLine = line
        mFileColumn = column
        mCondition = condition
        mConditionType = conditionType
        mDataText = data
        mDataCount = dataCount
        ' CInt accepts a VB hex literal such as "&H0100" (gives 256) as well as decimal text. Text
        ' that is not numeric throws InvalidCastException, so no breakpoint is created.
        mLongAdr = CInt(address)
        mHitCountTarget = hitcount
        mHitCountType = hitCountType
    End Sub
End Class
End Namespace
