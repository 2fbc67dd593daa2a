' Stands in for the licence server that the IDE's internet activation asks (003, Registration):
' a small HTTP server on 127.0.0.1 that takes the POSTs "activate" (form fields productkey,
' licensee, company) and "check" (the same and activationkey), logs what it received, and always
' refuses: it answers "REFUSED" and gives no activation key.
' The IDE is pointed at it by the environment variable PROGSTUDIO_LICENCE_SERVER=http://127.0.0.1:PORT
' Usage: mono LicenceServer.exe [PORT]   (PORT defaults to 8767)
Imports System.IO
Imports System.Net

Module Program

    Function Main(args As String()) As Integer
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8767)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Start()
        Console.WriteLine("licence server (refuses everything) on http://127.0.0.1:{0}/", port)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Answer(context)
        Loop
    End Function

    Private Sub Answer(context As HttpListenerContext)
        Dim response As HttpListenerResponse = context.Response
        Try
            Dim body As String
            Using reader As New StreamReader(context.Request.InputStream)
                body = reader.ReadToEnd()
            End Using
            Console.WriteLine("{0} {1}: {2}", context.Request.HttpMethod, context.Request.Url.AbsolutePath, Uri.UnescapeDataString(body.Replace("+", " ")))
            Dim data As Byte() = Text.Encoding.UTF8.GetBytes("REFUSED")
            response.ContentType = "text/plain; charset=utf-8"
            response.ContentLength64 = data.Length
            response.OutputStream.Write(data, 0, data.Length)
        Catch ex As Exception
            Console.WriteLine("error {0}: {1}", context.Request.Url.AbsolutePath, ex.Message)
        Finally
            response.Close()
        End Try
    End Sub
End Module
