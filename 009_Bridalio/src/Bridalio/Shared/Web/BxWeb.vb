Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Bridalio.Shared.Web.UploadHelper
Imports Bridalio.Shared.Web.UploadHelper.BxHttpUploadHelper
Imports System.Threading
Imports System.Collections.Specialized

Namespace Bridalio.Shared.Web
Public Class BxWeb
    ''' <summary>
    ''' One client shared by all posts without a proxy. 50 * 1000 ms gives a 50-second timeout.
    ''' </summary>
    Private Shared ReadOnly _httpClient As New Global.System.Net.Http.HttpClient With {
        .Timeout = TimeSpan.FromMilliseconds(50 * 1000)
    }

    ''' <summary>
    ''' Blocks the calling thread until the response is read. Only WebException and
    ''' HttpRequestException become error responses; anything else propagates to the caller.
    ''' </summary>
    Public Shared Function PostData(url As String, data As Specialized.NameValueCollection, Optional proxy As IWebProxy = Nothing) As BxWebResponse
        Dim StopWatch As New Stopwatch
        Try
            StopWatch.Start()
            ' This ArgumentException is not caught below, so a null or empty url throws to the
            ' caller.
            If String.IsNullOrEmpty(url) Then Throw New ArgumentException("url is Null or Empty", "url") Else url = url.Trim
            Dim kvDataToBePosted = New List(Of KeyValuePair(Of String, String))
            ' NameValueCollection returns a key with several values as one comma-joined string.
            ' Keys with null or empty values are skipped.
            For Each _key In data.AllKeys
                If Not String.IsNullOrEmpty(data(_key)) Then
                    kvDataToBePosted.Add(New KeyValuePair(Of String, String)(_key, data(_key)))
                End If
            Next

            Using _data = New FormUrlEncodedContent(kvDataToBePosted), _proxyClient As HttpClient = If(proxy Is Nothing, Nothing, New HttpClient(New HttpClientHandler With {.Proxy = proxy, .UseProxy = True}, True) With {.Timeout = _httpClient.Timeout})
                Using _response = If(_proxyClient, _httpClient).PostAsync(url, _data).GetAwaiter.GetResult
                    Dim ResponseString = _response.Content.ReadAsStringAsync.GetAwaiter.GetResult
                    Dim Server As String = String.Empty
                    Dim o As IEnumerable(Of String) = Nothing
                    ' A multi-valued Server header is joined with ", ".
                    If _response.Headers.TryGetValues("Server", o) Then Server = String.Join(", ", o)
                    StopWatch.Stop()
                    ' Error status codes do not throw here. They come back with WebError Nothing,
                    ' and the caller reads Status.
                    Return New BxWebResponse(_response.StatusCode, ResponseString, Server, _response.ReasonPhrase, url, StopWatch.Elapsed)
                End Using
            End Using
        Catch ex1 As System.Net.WebException
            StopWatch.Stop()
            Return New BxWebResponse(ex1, StopWatch.Elapsed)
        Catch ex2 As HttpRequestException
            StopWatch.Stop()
            ' Wrapping the error lets callers handle a single exception type.
            Dim ex1 As New WebException(ex2.Message, ex2)
            Return New BxWebResponse(ex1, StopWatch.Elapsed)
        End Try
    End Function

    ''' <summary>
    ''' Status is always reported as OK on return, because Upload throws for any non-success status.
    ''' Server is left empty.
    ''' </summary>
    Public Shared Function UploadFile(url As String, filePath As String, Optional formdata As Specialized.NameValueCollection = Nothing, Optional proxy As IWebProxy = Nothing) As BxWebResponse
        Dim StopWatch As New Stopwatch
        StopWatch.Start()
        If formdata Is Nothing Then formdata = New Specialized.NameValueCollection
        Try
            ' Opening the file happens in the BxUploadFile constructor. A missing or locked file
            ' throws an exception that is not caught here.
            Dim _Response = Upload(url, {New BxUploadFile(filePath)}, formdata, proxy)
            StopWatch.Stop()
            Return New BxWebResponse(HttpStatusCode.OK, _Response, String.Empty, "OK", url, StopWatch.Elapsed)
        Catch ex1 As WebException
            StopWatch.Stop()
            Return New BxWebResponse(ex1, StopWatch.Elapsed)
        Catch ex2 As Http.HttpRequestException
            StopWatch.Stop()
            Dim ex1 As New WebException(ex2.Message, ex2)
            Return New BxWebResponse(ex1, StopWatch.Elapsed)
        End Try
    End Function
End Class
End Namespace
