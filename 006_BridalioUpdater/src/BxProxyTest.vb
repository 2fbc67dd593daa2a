Public Class BxProxyTest

    Public Event TestFinished As EventHandler(Of BxProxyTextResultEventArgs)
    Public Event TestStarted As EventHandler

    <System.ComponentModel.DefaultValue(4000)> _
    Public Property TestTimeout() As Integer = 4000

    ''' <summary>
    ''' A call made while a test is running is dropped, and TestStarted is not raised for it.
    ''' </summary>
    Public Sub TestProxyAsync(ByVal aProxy As System.Net.IWebProxy)
        If Not BackgroundWorker1.IsBusy Then
            RaiseEvent TestStarted(Me, EventArgs.Empty)
            BackgroundWorker1.RunWorkerAsync(aProxy)
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim proxy As System.Net.IWebProxy = e.Argument
        Dim result As Boolean

        Try
            Dim req As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(BXUpdateControl.ServerUrl("http://updates.example/info/test.xml")), System.Net.HttpWebRequest)

            req.Proxy = proxy
            req.Method = "GET"
            req.UseDefaultCredentials = True
            ' Milliseconds. The default of 4000 is 4 seconds.
            req.Timeout = TestTimeout


            ' Non-success HTTP statuses and timeouts throw here, so they end up as False.
            Dim response As System.Net.WebResponse = req.GetResponse()
            Using webStream As System.IO.Stream = response.GetResponseStream()
                Dim xmlResponse As String = (New System.IO.StreamReader(webStream, System.Text.Encoding.UTF8)).ReadToEnd
                ' Success needs this exact declaration at the start and the closing tag at the
                ' very end. Trailing whitespace fails the check.
                result = xmlResponse.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?>") AndAlso xmlResponse.EndsWith("</ArrayOfOnlineAppInfo>")
            End Using
            response.Close()

        Catch ex As Exception
            result = False
        End Try
        e.Result = result
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Dim result As BxProxyTextResultEventArgs


        ' DoWork catches everything, so this mostly covers failures outside its Try.
        If Not e.Error Is Nothing Then
            result = New BxProxyTextResultEventArgs(False)
        Else
            result = New BxProxyTextResultEventArgs(CType(e.Result, Boolean))
        End If
        ' Raised on the thread that started the worker, usually the UI thread.
        RaiseEvent TestFinished(Me, result)
    End Sub

End Class

Public Class BxProxyTextResultEventArgs
    Inherits EventArgs

    Private mySuccess As Boolean

    Public ReadOnly Property Success() As Boolean
        Get
            Return mySuccess
        End Get
    End Property

    Friend Sub New(ByVal isSuccess As Boolean)
        mySuccess = isSuccess
    End Sub
End Class
