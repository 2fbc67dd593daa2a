Imports System.IO
Imports Bridalio.Shared.Web
Imports Xunit

Public Class DialogTests

    <Fact>
    Public Sub PasswordDialogHandsBackWhatWasTyped()
        Using dialog As New BxPasswordDialog()
            Dim result = ShowAndDo(dialog, Sub()
                                               dialog.Password = "s3cret"
                                               dialog.AcceptButton.PerformClick()
                                           End Sub)
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal("s3cret", dialog.Password)
        End Using
        Using dialog As New BxPasswordDialog()
            Assert.Equal(DialogResult.Cancel, ShowAndDo(dialog, Sub() dialog.CancelButton.PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub BugReportExitButtonClosesWithAbort()
        Using dialog As New BxBugReportDialog()
            dialog.TheException = New InvalidOperationException("boom")
            dialog.ShowExitApplicationButton = True
            Dim result = ShowAndDo(dialog, Sub() CType(Part(dialog, "BtnExitApplication"), Button).PerformClick())
            Assert.Equal(DialogResult.Abort, result)
            Assert.Null(dialog.LastReportGuid)
        End Using
    End Sub

    <Fact>
    Public Sub BugReportIsSentToTheReportServer()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Using server As New BugReportServer.ReportServer(folder, 18766)
            server.Start()
            Environment.SetEnvironmentVariable("BXREPORT_SERVER", server.Url)
            Try
                Using dialog As New BxBugReportDialog()
                    dialog.TheException = New InvalidOperationException("boom")
                    Dim result = ShowAndDo(dialog, Sub() CType(Part(dialog, "BtnSend"), Button).PerformClick())
                    Assert.Equal(DialogResult.OK, result)
                    Assert.NotNull(dialog.LastReportGuid)
                    Dim report = File.ReadAllText(Path.Combine(folder, dialog.LastReportGuid, "report.txt"))
                    Assert.Contains("Bug_Summary=InvalidOperationException: boom", report)
                    Assert.Contains("Bug_Exception=System.InvalidOperationException: boom", report)
                    Assert.True(BxReport.DeleteReport(dialog.LastReportGuid))
                    Assert.False(Directory.Exists(Path.Combine(folder, dialog.LastReportGuid)))
                End Using
            Finally
                Environment.SetEnvironmentVariable("BXREPORT_SERVER", Nothing)
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub
End Class
