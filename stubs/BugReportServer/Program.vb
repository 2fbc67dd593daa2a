' Stands in for the bug report server that BxReport (009, used by 013's BxBugReportDialog) posts
' to: a small HTTP server on 127.0.0.1 that keeps each report in a folder.
' BxBugReportDialog is pointed at it by the environment variable BXREPORT_SERVER=http://127.0.0.1:PORT/
' Usage: mono BugReportServer.exe FOLDER [PORT]   (PORT defaults to 8766)
Module Program

    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: BugReportServer FOLDER [PORT]")
            Return 2
        End If
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 8766)
        Using server As New ReportServer(args(0), port)
            server.Start()
            Console.WriteLine("taking reports into {0} on {1}", server.Folder, server.Url)
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
        Return 0
    End Function

End Module
