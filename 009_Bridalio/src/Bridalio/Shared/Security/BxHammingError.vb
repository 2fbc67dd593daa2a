Namespace Bridalio.[Shared].Security
''' <summary>
''' One ECC problem found by BxHammingProvider.VerifyHammingECC. It cannot be changed after
''' construction.
''' </summary>
Public Class BxHammingError
    Private mErrorType As BxHammingErrorType

    Public ReadOnly Property ErrorType() As BxHammingErrorType
        Get
            Return mErrorType
        End Get
    End Property

    Private mErrorWordAddress As Long

    Public ReadOnly Property ErrorWordAddress() As Long
        Get
            Return mErrorWordAddress
        End Get
    End Property

    Private mErrorBitNumber As Integer

    Public ReadOnly Property ErrorBitNumber() As Integer
        Get
            Return mErrorBitNumber
        End Get
    End Property

    Private mChipValue As Integer

    Public ReadOnly Property ChipValue() As Integer
        Get
            Return mChipValue
        End Get
    End Property

    Private mCorrectedValue As Integer

    Public ReadOnly Property CorrectedValue() As Integer
        Get
            Return mCorrectedValue
        End Get
    End Property

    ''' <summary>
    ''' For ECC byte errors and uncorrectable errors the provider passes -1 for bit number, chip
    ''' value and corrected value. The address is then the start of the data cell, not a faulty
    ''' byte.
    ''' </summary>
    Public Sub New(ByVal theErrorType As BxHammingErrorType, ByVal theErrorWordAddress As Long, ByVal theErrorBitNumber As Integer, ByVal theChipValue As Integer, ByVal theCorrectedValue As Integer)
        mErrorType = theErrorType
        mErrorWordAddress = theErrorWordAddress
        mErrorBitNumber = theErrorBitNumber
        mChipValue = theChipValue
        mCorrectedValue = theCorrectedValue
    End Sub
End Class
End Namespace
