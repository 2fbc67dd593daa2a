' Part of the stand-in for the bug report server (see Program.vb). It answers the three requests
' BxReport sends, all POSTed to the report URL:
'   a report: form fields with Bug_GUID and the report's fields; it is kept as FOLDER/<guid>/report.txt
'     (one "name=value" line per field; line breaks in a value are written as \n);
'   an attachment: multipart form data with Bug_GUID and a file, kept as FOLDER/<guid>/<file name>;
'   Send_Notification=TRUE: marks the report notified (FOLDER/<guid>/notified);
'   Delete=TRUE: deletes the report's folder.
' Each answers "ok" when it was done, and status 400 or 404 with a reason otherwise.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class ReportServer
    Implements IDisposable

    Private ReadOnly myListener As New HttpListener()
    Private ReadOnly myFolder As String
    Private ReadOnly myUrl As String
    Private myThread As Threading.Thread

    Public Sub New(folder As String, port As Integer)
        myFolder = Path.GetFullPath(folder)
        Directory.CreateDirectory(myFolder)
        myUrl = String.Format("http://127.0.0.1:{0}/", port)
        myListener.Prefixes.Add(myUrl)
    End Sub

    Public ReadOnly Property Folder As String
        Get
            Return myFolder
        End Get
    End Property

    Public ReadOnly Property Url As String
        Get
            Return myUrl
        End Get
    End Property

    Public Sub Start()
        myListener.Start()
        myThread = New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        myThread.Start()
    End Sub

    Private Sub Serve()
        Do While myListener.IsListening
            Dim context As HttpListenerContext
            Try
                context = myListener.GetContext()
            Catch ex As HttpListenerException
                Return
            Catch ex As ObjectDisposedException
                Return
            End Try
            Dim status As Integer = 200
            Dim answer As String
            Try
                answer = Handle(context.Request, status)
            Catch ex As Exception
                status = 500
                answer = ex.Message
            End Try
            Console.WriteLine("{0} {1}", status, answer)
            Dim data = Encoding.UTF8.GetBytes(answer)
            context.Response.StatusCode = status
            context.Response.ContentType = "text/plain; charset=utf-8"
            context.Response.ContentLength64 = data.Length
            context.Response.OutputStream.Write(data, 0, data.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function Handle(request As HttpListenerRequest, ByRef status As Integer) As String
        If request.HttpMethod <> "POST" Then
            status = 400 : Return "POST expected"
        End If
        Dim body As Byte()
        Using ms As New MemoryStream()
            request.InputStream.CopyTo(ms)
            body = ms.ToArray()
        End Using
        Dim fields As New Specialized.NameValueCollection()
        Dim files As New List(Of KeyValuePair(Of String, Byte()))
        Dim contentType As String = If(request.ContentType, "")
        If contentType.StartsWith("multipart/form-data", StringComparison.OrdinalIgnoreCase) Then
            ReadMultipart(body, contentType, fields, files)
        Else
            fields = Web.HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body))
        End If

        Dim guid As String = fields("Bug_GUID")
        If String.IsNullOrEmpty(guid) OrElse guid.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse guid.Contains("..") Then
            status = 400 : Return "Bug_GUID missing or invalid"
        End If
        Dim reportFolder = Path.Combine(myFolder, guid)

        If fields("Delete") = "TRUE" Then
            If Not Directory.Exists(reportFolder) Then status = 404 : Return "no report " & guid
            Directory.Delete(reportFolder, True)
            Return "ok"
        End If
        If fields("Send_Notification") = "TRUE" Then
            If Not Directory.Exists(reportFolder) Then status = 404 : Return "no report " & guid
            File.WriteAllText(Path.Combine(reportFolder, "notified"), DateTime.Now.ToString("s"))
            Return "ok"
        End If
        If files.Count > 0 Then
            If Not Directory.Exists(reportFolder) Then status = 404 : Return "no report " & guid
            For Each f In files
                File.WriteAllBytes(Path.Combine(reportFolder, Path.GetFileName(f.Key)), f.Value)
            Next
            Return "ok"
        End If

        Directory.CreateDirectory(reportFolder)
        Dim text As New StringBuilder()
        For Each key As String In fields.AllKeys
            text.Append(key).Append("="c).AppendLine(fields(key).Replace(vbCr, "").Replace(vbLf, "\n"))
        Next
        File.WriteAllText(Path.Combine(reportFolder, "report.txt"), text.ToString(), Encoding.UTF8)
        Return "ok"
    End Function

    ''' <summary>Splits a multipart/form-data body into its text fields and files.</summary>
    Private Shared Sub ReadMultipart(body As Byte(), contentType As String, fields As Specialized.NameValueCollection, files As List(Of KeyValuePair(Of String, Byte())))
        Dim boundary As String = Nothing
        For Each part In contentType.Split(";"c)
            Dim p = part.Trim()
            If p.StartsWith("boundary=", StringComparison.OrdinalIgnoreCase) Then boundary = p.Substring(9).Trim(""""c)
        Next
        If boundary Is Nothing Then Return
        Dim marker = Encoding.ASCII.GetBytes("--" & boundary)
        Dim pos = IndexOf(body, marker, 0)
        Do While pos >= 0
            Dim start = pos + marker.Length
            ' "--" after the boundary ends the body.
            If start + 1 < body.Length AndAlso body(start) = AscW("-"c) AndAlso body(start + 1) = AscW("-"c) Then Exit Do
            start += 2 ' CRLF
            Dim nextPos = IndexOf(body, marker, start)
            If nextPos < 0 Then Exit Do
            Dim headerEnd = IndexOf(body, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf), start)
            If headerEnd < 0 OrElse headerEnd > nextPos Then Exit Do
            Dim headers = Encoding.UTF8.GetString(body, start, headerEnd - start)
            Dim dataStart = headerEnd + 4
            Dim dataLength = Math.Max(0, nextPos - 2 - dataStart) ' CRLF before the boundary
            Dim data(dataLength - 1) As Byte
            Array.Copy(body, dataStart, data, 0, dataLength)
            Dim name = HeaderParameter(headers, "name")
            Dim fileName = HeaderParameter(headers, "filename")
            If fileName IsNot Nothing Then
                files.Add(New KeyValuePair(Of String, Byte())(fileName, data))
            ElseIf name IsNot Nothing Then
                fields.Add(name, Encoding.UTF8.GetString(data))
            End If
            pos = nextPos
        Loop
    End Sub

    Private Shared Function HeaderParameter(headers As String, parameter As String) As String
        Dim m = RegularExpressions.Regex.Match(headers, "[;\s]" & parameter & "=(""([^""]*)""|([^;\r\n]*))", RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Return If(m.Groups(2).Success, m.Groups(2).Value, m.Groups(3).Value.Trim())
    End Function

    Private Shared Function IndexOf(data As Byte(), pattern As Byte(), start As Integer) As Integer
        For i As Integer = start To data.Length - pattern.Length
            Dim found As Boolean = True
            For j As Integer = 0 To pattern.Length - 1
                If data(i + j) <> pattern(j) Then found = False : Exit For
            Next
            If found Then Return i
        Next
        Return -1
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If myListener.IsListening Then myListener.Stop()
        myListener.Close()
    End Sub
End Class
