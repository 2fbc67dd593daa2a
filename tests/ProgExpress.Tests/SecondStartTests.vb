Imports System.IO
Imports Xunit

''' <summary>
''' The program as a user starts it: a first start opens the window, a second start with remote
''' commands on its command line hands them to the first and ends.
''' </summary>
<Collection("MainWindow")>
Public Class SecondStartTests

    Private Shared Function Start(home As String, ParamArray args As String()) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "prog-express.exe") & """ " & String.Join(" ", args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("BXPROG_SIMULATOR") = Path.Combine(RepoRoot, "stubs", "SimulatedProgrammer", "bin", "Debug", "net48", "SimulatedProgrammer.dll")
        info.EnvironmentVariables("BXPROG_SIMULATOR_DEVICES") = "bx40:AT89S52"
        Dim p As Process = Process.Start(info)
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()
        Return p
    End Function

    ''' <summary>A path as the remote commands take it: they split at "/", so "\" separates folders (MONO_IOMAP maps it).</summary>
    Private Shared Function Remote(file As String) As String
        Return """" & file.Replace("/", "\") & """"
    End Function

    <Fact>
    Public Sub RemoteCommandsOfASecondStartAreCarriedOutByTheFirst()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(home)
        Dim hexFile As String = WriteHexFile()
        Dim log As String = Path.Combine(home, "log.txt")
        Dim ready As String = Path.Combine(home, "ready.txt")
        ' the first start carries out its own command line once its window is shown
        Dim first As Process = Start(home, "/savelog", Remote(ready))
        Try
            Assert.True(PumpUntil(Function() File.Exists(ready), 90))

            Dim second As Process = Start(home, "/mode program /selectchipvariant 4 /selectfile", Remote(hexFile), "/run /savelog", Remote(log), "/warnings off /exit")
            Assert.True(second.WaitForExit(60000))
            Assert.True(first.WaitForExit(90000))

            Dim text As String = File.ReadAllText(log)
            Assert.Contains("ProgramChipDataWithBuffer: OK", text)
            Assert.Contains("VerifyDestinationChipDataWithBuffer: OK", text)
        Finally
            If Not first.HasExited Then first.Kill()
        End Try
    End Sub
End Class
