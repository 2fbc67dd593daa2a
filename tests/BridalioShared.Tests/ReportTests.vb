Imports System.Net
Imports Bridalio.Shared.Web
Imports Xunit

Public Class ReportTests

    ''' <summary>
    ''' A report with a proxy set goes through that proxy: the report, its attachment and its
    ''' notification reach the proxy, which answers "ok" for a server not reached directly.
    ''' </summary>
    <Fact>
    Public Sub ReportIsPostedThroughItsProxy()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim attachment As String = HexFileIOTests.TempFile(".txt")
        IO.File.WriteAllText(attachment, "log")
        Dim requested As New List(Of String)
        Dim oldUrl As String = BxReport.ReportUrl
        Using proxy As New HttpListener()
            proxy.Prefixes.Add(String.Format("http://*:{0}/", port))
            proxy.Start()
            Dim serving = Task.Run(Sub()
                                       For i As Integer = 1 To 3
                                           Dim context = proxy.GetContext()
                                           requested.Add(context.Request.RawUrl)
                                           context.Request.InputStream.CopyTo(IO.Stream.Null)
                                           Dim answer As Byte() = System.Text.Encoding.UTF8.GetBytes("ok")
                                           context.Response.OutputStream.Write(answer, 0, answer.Length)
                                           context.Response.Close()
                                       Next
                                   End Sub)
            BxReport.ReportUrl = "http://reports.invalid/bug/index.php"
            Try
                Using report As New BxReport() With {.Proxy = New WebProxy("127.0.0.1", port), .Summary = "boom"}
                    report.Attachments.Add(attachment)
                    Assert.NotNull(report.PostReport())
                End Using
                Assert.True(serving.Wait(TimeSpan.FromSeconds(30)))
                Assert.Equal(Enumerable.Repeat(BxReport.ReportUrl, 3).ToArray(), requested.ToArray())
            Finally
                BxReport.ReportUrl = oldUrl
                IO.File.Delete(attachment)
            End Try
        End Using
    End Sub

End Class
