Namespace Bridalio.Shared.Util

    Public Class BxShell

        Public Shared Function Execute(filename As String) As String
            Return Execute(filename, String.Empty)
        End Function

        ''' <summary>
        ''' Blocks until the process exits and returns only standard output; standard error is not
        ''' captured.
        ''' </summary>
        Public Shared Function Execute(filename As String, arguments As String) As String
            Dim startInfo As New ProcessStartInfo(filename, arguments)
            startInfo.CreateNoWindow = True
            startInfo.RedirectStandardOutput = True
            startInfo.UseShellExecute = False

            Using proc As Process = Process.Start(startInfo)
                ' Reading to the end before WaitForExit keeps a child that fills the output pipe from
                ' blocking while we wait.
                Dim output As String = proc.StandardOutput.ReadToEnd
                proc.WaitForExit()

                Return output
            End Using
        End Function

    End Class

End Namespace
