''' <summary>
''' Event data for one debug log entry, which either has address and data values or has only a
''' message.
''' </summary>
Public Class SnippetDebugLogEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set when the object is created, in local time, not when the entry is formatted.
    ''' </summary>
    Private mTimestamp As DateTime = DateTime.Now
    Private mCategory As SnippetDebugLogCategory
    Private mWordAddress As Long
    Private mChipDataWordRead As Long
    Private mExpectedValue As Long
    Private mDebugValue1 As Long
    Private mDebugValue2 As Long
    Private mMessage As String
    Private mProgrammerJob As BxProgrammerJob
    Private mHasAddressInfo As Boolean

    ' Simple message constructor
    Public Sub New(category As SnippetDebugLogCategory, message As String)
        mCategory = category
        mMessage = message
        ' The address and data values stay zero here; the false flag keeps them out of the
        ' formatted text.
        mHasAddressInfo = False
        mProgrammerJob = BxProgrammerJob.None
    End Sub

    ' Full constructor with address and data information
    Public Sub New(category As SnippetDebugLogCategory,
                   message As String,
                   wordAddress As Long,
                   chipDataWordRead As Long,
                   expectedValue As Long,
                   debugValue1 As Long,
                   debugValue2 As Long,
                   programmerJob As BxProgrammerJob)
        mCategory = category
        mMessage = message
        mWordAddress = wordAddress
        mChipDataWordRead = chipDataWordRead
        mExpectedValue = expectedValue
        mDebugValue1 = debugValue1
        mDebugValue2 = debugValue2
        mProgrammerJob = programmerJob
        ' Set even when every value passed in is zero, so zeros are still printed.
        mHasAddressInfo = True
    End Sub

    Public ReadOnly Property Timestamp As DateTime
        Get
            Return mTimestamp
        End Get
    End Property

    Public ReadOnly Property Category As SnippetDebugLogCategory
        Get
            Return mCategory
        End Get
    End Property

    Public ReadOnly Property WordAddress As Long
        Get
            Return mWordAddress
        End Get
    End Property

    Public ReadOnly Property ChipDataWordRead As Long
        Get
            Return mChipDataWordRead
        End Get
    End Property

    Public ReadOnly Property ExpectedValue As Long
        Get
            Return mExpectedValue
        End Get
    End Property

    Public ReadOnly Property DebugValue1 As Long
        Get
            Return mDebugValue1
        End Get
    End Property

    Public ReadOnly Property DebugValue2 As Long
        Get
            Return mDebugValue2
        End Get
    End Property

    ''' <summary>
    ''' Message is the only member that can change after construction.
    ''' </summary>
    Public Property Message As String
        Get
            Return mMessage
        End Get
        Set(value As String)
            mMessage = value
        End Set
    End Property

    Public ReadOnly Property ProgrammerJob As BxProgrammerJob
        Get
            Return mProgrammerJob
        End Get
    End Property

    Public ReadOnly Property HasAddressInfo As Boolean
        Get
            Return mHasAddressInfo
        End Get
    End Property

    ' Helper method to get a formatted log message
    Public Function GetFormattedText() As String
        Dim result As String = String.Format("[{0:HH:mm:ss.fff}] [{1}]", mTimestamp, mCategory.ToString())

        If mHasAddressInfo Then
            ' Values print as uppercase hex without padding, so 4096 gives 0x1000 and -1 gives
            ' 0xFFFFFFFFFFFFFFFF.
            result &= String.Format(" Addr: 0x{0:X}, Read: 0x{1:X}, Expected: 0x{2:X}, DbgVal1: 0x{3:X}, DbgVal2: 0x{4:X}",
                                    mWordAddress, mChipDataWordRead, mExpectedValue, mDebugValue1, mDebugValue2)
        End If

        ' A null or empty message adds nothing, so no trailing space is left.
        If Not String.IsNullOrEmpty(mMessage) Then
            result &= " " & mMessage
        End If

        Return result
    End Function
End Class
