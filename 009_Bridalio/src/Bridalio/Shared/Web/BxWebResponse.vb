Imports System.Net

Namespace Bridalio.Shared.Web
''' <summary>
''' Result of one HTTP request. A Nothing WebError marks a response that came back; otherwise the
''' request failed with the error stored.
''' </summary>
Public Class BxWebResponse
    Private myWebError As WebException
    Private myResponseDocument As String
    Private myStatus As HttpStatusCode
    Private myServer As String
    Private myStatusDescription As String
    Private myUrl As String
    Private myElapsedTime As TimeSpan

    Public ReadOnly Property WebError As WebException
        Get
            Return myWebError
        End Get
    End Property

    Public ReadOnly Property ResponseDocument As String
        Get
            Return myResponseDocument
        End Get
    End Property
    Public ReadOnly Property Status As HttpStatusCode
        Get
            Return myStatus
        End Get
    End Property
    Public ReadOnly Property Server As String
        Get
            Return myServer
        End Get
    End Property
    Public ReadOnly Property StatusDescription As String
        Get
            Return myStatusDescription
        End Get
    End Property
    Public ReadOnly Property Url As String
        Get
            Return myUrl
        End Get
    End Property
    Public ReadOnly Property ElapsedTime As TimeSpan
        Get
            Return myElapsedTime
        End Get
    End Property

    Public Sub New(aStatus As HttpStatusCode, aDocument As String, aServer As String, aStatusDescription As String, aUrl As String, aElapsedTime As TimeSpan)
        myStatus = aStatus
        myResponseDocument = aDocument
        myServer = aServer
        myStatusDescription = aStatusDescription
        myUrl = aUrl
        ' Non-success status codes also arrive through this constructor, so callers must check
        ' Status as well as WebError.
        myWebError = Nothing
        myElapsedTime = aElapsedTime
    End Sub

    ''' <summary>
    ''' Status is always BadRequest here, whatever the real cause. ResponseDocument carries the
    ''' exception message, so WebError must be checked before comparing the body.
    ''' </summary>
    Sub New(aException As WebException, aElapsedTime As TimeSpan)
        myStatus = HttpStatusCode.BadRequest
        myResponseDocument = String.Empty
        myServer = String.Empty
        myStatusDescription = "WebException was raised"
        myWebError = aException

        myResponseDocument = aException.Message
        myElapsedTime = aElapsedTime
    End Sub
End Class

End Namespace
