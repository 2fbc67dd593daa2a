Namespace Bridalio.[Shared]
Public Class BxProcess
    Public Shared Function StartAndProcessAllLines(ByVal filePath As String, ByVal args As String, lineAction As Action(Of String)) As Process
        Dim processInfo As New ProcessStartInfo(filePath, args)
        processInfo.UseShellExecute = False
        processInfo.RedirectStandardError = True
        processInfo.RedirectStandardOutput = True
        processInfo.CreateNoWindow = True

        Dim startedProcess As Process = Process.Start(processInfo)
        ' The error stream is read in the background so the process never blocks on a full error pipe.
        startedProcess.StandardError.ReadToEndAsync()

        Dim line As String
        ' ReadLine blocks until a line or the end of the stream, so lines are passed to lineAction
        ' in order while the process runs.
        While Not startedProcess.HasExited
            line = startedProcess.StandardOutput.ReadLine()
            If line IsNot Nothing Then
                lineAction.Invoke(line)
            End If
        End While
        ' This drains the output still buffered after exit.
        line = startedProcess.StandardOutput.ReadLine()
        While line IsNot Nothing
            If line IsNot Nothing Then
                lineAction.Invoke(line)
            End If
            line = startedProcess.StandardOutput.ReadLine()
        End While

        ' The process has already exited here, so the caller can read ExitCode.
        Return startedProcess
    End Function
End Class
End Namespace
