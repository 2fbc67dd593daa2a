''' <summary>
''' Progress and success messages of the console commands. As text a progress message stays on its
''' line (carriage return, no line feed) so the next one or the OK message overwrites it; with
''' UseJson each message is one JSON object on its own line.
''' </summary>
Public Class BxConsoleUtil

    Private Shared _useJson As Boolean
    Private Shared _openLineLength As Integer

    Public Shared Property UseJson As Boolean
        Get
            Return _useJson
        End Get
        Set(value As Boolean)
            _useJson = value
        End Set
    End Property

    Public Shared Sub PrintProgressMessage(message As String, percent As Integer)
        If UseJson Then
            Console.WriteLine("{{""status"": ""progress"", ""message"": ""{0}"", ""percent"": {1}}}", JsonEscape(message), percent)
            Return
        End If
        Dim line As String = String.Format("{0} ... {1,3}%", message, percent)
        Console.Write(vbCr & line.PadRight(_openLineLength))
        _openLineLength = line.Length
    End Sub

    Public Shared Sub PrintOKMessage(message As String)
        WriteOKMessage(message, Nothing)
    End Sub

    Public Shared Sub PrintOKMessage(message As String, elapsed As TimeSpan)
        WriteOKMessage(message, elapsed)
    End Sub

    Private Shared Sub WriteOKMessage(message As String, elapsed As TimeSpan?)
        If UseJson Then
            If elapsed.HasValue Then
                Console.WriteLine("{{""status"": ""ok"", ""message"": ""{0}"", ""elapsed_ms"": {1}}}", JsonEscape(message),
                                  CLng(elapsed.Value.TotalMilliseconds))
            Else
                Console.WriteLine("{{""status"": ""ok"", ""message"": ""{0}""}}", JsonEscape(message))
            End If
            Return
        End If
        Dim line As String = message & " ... "
        Dim tail As String = "OK"
        If elapsed.HasValue Then
            tail &= String.Format(" ({0:0.00} s)", elapsed.Value.TotalSeconds)
        End If
        Console.Write(vbCr & line)
        Console.ForegroundColor = ConsoleColor.DarkGreen
        Console.Write(tail)
        Console.ResetColor()
        Console.WriteLine(New String(" "c, Math.Max(0, _openLineLength - line.Length - tail.Length)))
        _openLineLength = 0
    End Sub

    Private Shared Function JsonEscape(value As String) As String
        Return value.Replace("\", "\\").Replace("""", "\""")
    End Function
End Class
