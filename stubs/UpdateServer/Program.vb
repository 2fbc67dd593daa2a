' Stands in for the update server that 006's updater (BxUpdater) asks: a small HTTP server on
' 127.0.0.1 that serves the files of one folder under their relative paths, e.g. the info XML
' (info/test.xml, an ArrayOfOnlineAppInfo) and the setup file named in its SetupUrl.
' The updater is pointed at it by the environment variable BXUPDATER_SERVER=http://127.0.0.1:PORT
' Usage: mono UpdateServer.exe FOLDER [PORT]   (PORT defaults to 8765)
Imports System.IO
Imports System.Net

Module Program

    Function Main(args As String()) As Integer
        If args.Length < 1 OrElse Not Directory.Exists(args(0)) Then
            Console.Error.WriteLine("usage: UpdateServer FOLDER [PORT]")
            Return 2
        End If
        Dim root As String = Path.GetFullPath(args(0))
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 8765)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Start()
        Console.WriteLine("serving {0} on http://127.0.0.1:{1}/", root, port)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Serve(root, context)
        Loop
    End Function

    Private Sub Serve(root As String, context As HttpListenerContext)
        Dim relative As String = Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart("/"c)
        Dim file As String = Path.GetFullPath(Path.Combine(root, relative))
        Dim response As HttpListenerResponse = context.Response
        Try
            If Not file.StartsWith(root & Path.DirectorySeparatorChar) OrElse Not IO.File.Exists(file) Then
                response.StatusCode = 404
                Console.WriteLine("404 {0}", context.Request.Url.AbsolutePath)
                Return
            End If
            Dim data As Byte() = IO.File.ReadAllBytes(file)
            response.ContentType = If(file.EndsWith(".xml", StringComparison.OrdinalIgnoreCase), "text/xml; charset=utf-8", "application/octet-stream")
            response.ContentLength64 = data.Length
            If context.Request.HttpMethod <> "HEAD" Then
                response.OutputStream.Write(data, 0, data.Length)
            End If
            Console.WriteLine("200 {0} ({1} bytes)", context.Request.Url.AbsolutePath, data.Length)
        Catch ex As Exception
            Console.WriteLine("error {0}: {1}", context.Request.Url.AbsolutePath, ex.Message)
        Finally
            response.Close()
        End Try
    End Sub
End Module
