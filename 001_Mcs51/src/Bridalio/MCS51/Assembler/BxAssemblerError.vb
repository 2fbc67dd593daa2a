Namespace Bridalio.MCS51.Assembler
''' <summary>
''' One error, warning or message with its source position. Path, line and column are fixed at
''' construction, while type and description can still change.
''' </summary>
Public Class BxAssemblerError

    Private mErrorTyp As BxAssemblerErrorType
    Private mLineNumber As Integer
    Private mColumnNumber As Integer
    Private mFilePath As String
    Private mDescription As String

    ''' <summary>
    ''' Changing this on an item already in a BxAssemblerErrorList does not update that list's
    ''' counters, which only move on insert, remove, set and clear.
    ''' </summary>
    Public Property ErrorTyp() As BxAssemblerErrorType
        Get
            Return Me.mErrorTyp
        End Get
        Set(ByVal value As BxAssemblerErrorType)
            Me.mErrorTyp = value
        End Set
    End Property

    Public ReadOnly Property LineNumber() As Integer
        Get
            Return Me.mLineNumber
        End Get
    End Property

    Public ReadOnly Property ColumnNumber() As Integer
        Get
            Return Me.mColumnNumber
        End Get
    End Property

    Public ReadOnly Property FilePath() As String
        Get
            Return Me.mFilePath
        End Get
    End Property

    Public Property Description() As String
        Get
            Return Me.mDescription
        End Get
        Set(ByVal value As String)
            Me.mDescription = value
        End Set
    End Property

    Public Sub New(ByVal aPath As String, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer, ByVal aDescription As String, ByVal aIcon As BxAssemblerErrorType)
        Me.mFilePath = aPath
        Me.mLineNumber = aLineNumber
        Me.mColumnNumber = aColumnNumber
        Me.mDescription = aDescription
        Me.mErrorTyp = aIcon
    End Sub
End Class
End Namespace
