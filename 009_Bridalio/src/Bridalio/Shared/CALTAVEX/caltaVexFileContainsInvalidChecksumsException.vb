Namespace Bridalio.Shared.CALTAVEX
''' <summary>
''' Carries the loaded document together with the failing line numbers. It derives from Exception,
''' so IOException handlers do not catch it.
''' </summary>
Public Class caltaVexFileContainsInvalidChecksumsException
    Inherits System.Exception

    Private myLineNumbersWithErroneousRecords() As Integer
    Public ReadOnly Property LineNumbersWithErroneousRecords() As Integer()
        Get
            Return myLineNumbersWithErroneousRecords
        End Get
    End Property

    Private myFilePath As String
    Public ReadOnly Property FilePath() As String
        Get
            Return myFilePath
        End Get
    End Property

    Private myLoadedDocument As BxBinaryDocument
    Public ReadOnly Property LoadedDocument() As BxBinaryDocument
        Get
            Return myLoadedDocument
        End Get
    End Property

    Public Sub New(ByVal message As String, ByVal aFilePath As String, ByVal aDocument As BxBinaryDocument, _
                   ByVal lineNumbersWithErroneousRecords() As Integer)
        MyBase.New(message)
        ' The array is stored by reference, so later changes by the caller show through.
        myLineNumbersWithErroneousRecords = lineNumbersWithErroneousRecords
        myFilePath = aFilePath
        myLoadedDocument = aDocument
    End Sub
End Class
End Namespace
