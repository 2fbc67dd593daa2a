Imports System.IO
Imports Bridalio.Shared.Util
Imports Xunit

Public Class EasyLogTests

    ''' <summary>
    ''' A logging folder that does not exist yet, named through an environment variable, is
    ''' created, and the logger writes its lines into a file there.
    ''' </summary>
    <Fact>
    Public Sub AMissingLoggingFolderIsCreatedAndWrittenTo()
        Dim root As String = Path.Combine(Path.GetTempPath(), "bxs_" & Guid.NewGuid().ToString("N"))
        Global.System.Environment.SetEnvironmentVariable("BXS_LOG_ROOT", root)
        Try
            Dim logger As BxEasyLog = BxEasyLog.GetCurrentLogger(Path.Combine("%BXS_LOG_ROOT%", "logs", "ide"))
            Try
                Assert.True(logger.TryWriteLine("build {0} done", 1))
                Assert.StartsWith(Path.Combine(root, "logs", "ide"), logger.FilePath)
            Finally
                logger.Close()
            End Try
            Assert.Contains("build 1 done", File.ReadAllText(logger.FilePath))
        Finally
            Global.System.Environment.SetEnvironmentVariable("BXS_LOG_ROOT", Nothing)
            If Directory.Exists(root) Then Directory.Delete(root, True)
        End Try
    End Sub

End Class
