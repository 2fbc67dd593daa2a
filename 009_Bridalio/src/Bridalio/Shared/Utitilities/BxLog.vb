Imports System.IO

Namespace Bridalio.Shared.Utitilities
''' <summary>
''' Timed startup log. Each call first ends the previous step's line with its elapsed time, then
''' writes the new step's text without a line break.
''' </summary>
Public Class BxLog
    Public Shared CreateStartupLogFile As Boolean
    Public Shared StartupLogFile As String
    Private Shared LogFileStreamWriter As StreamWriter
    Private Shared SingleStepsStopWatch As BxStopWatch
    Private Shared TotalStartupStopWatch As BxStopWatch
    Private Shared ReadOnly mylock As New Object()

    <System.Diagnostics.DebuggerStepThrough()>
    Public Shared Sub Write(ByVal Text As String, Optional ByVal NewSection As Boolean = False)
        ' The writer and both stopwatches are shared, so calls from several threads must not
        ' interleave.
        SyncLock mylock

            If Not CreateStartupLogFile Then Return
            Try
                If LogFileStreamWriter Is Nothing Then
                    Dim fi As New FileInfo(StartupLogFile)
                    If fi.Exists AndAlso fi.IsReadOnly Then
                        ' A read-only file turns logging off for the rest of the run.
                        CreateStartupLogFile = False
                        Return
                    Else
                        ' The first call overwrites any earlier log.
                        LogFileStreamWriter = New StreamWriter(StartupLogFile)
                        LogFileStreamWriter.WriteLine(My.Application.Info.ProductName)
                        LogFileStreamWriter.WriteLine("Log Date: " & FormatDateTime(Date.Now, DateFormat.LongDate))
                        LogFileStreamWriter.WriteLine()
                        SingleStepsStopWatch = New BxStopWatch
                        TotalStartupStopWatch = New BxStopWatch
                        TotalStartupStopWatch.Start()
                    End If
                Else
                    SingleStepsStopWatch.Stop()
                    ' The writer is closed after every call, so later calls reopen the file in
                    ' append mode.
                    LogFileStreamWriter = New StreamWriter(StartupLogFile, True)
                    ' For example, a step that took 1234.6 ms appends " (1235 ms)".
                    LogFileStreamWriter.WriteLine(" (" & CType(Math.Round(SingleStepsStopWatch.ElapsedTime.TotalMilliseconds), String) & " ms)")
                End If
                If NewSection Then LogFileStreamWriter.Write(System.Environment.NewLine)
                ' Only this exact text ends the log with the total time instead of starting a new
                ' step.
                If Text <> "Startup finished" Then
                    LogFileStreamWriter.Write(FormatDateTime(Date.Now, DateFormat.LongTime) & " " & Text)
                    SingleStepsStopWatch.Restart()
                Else
                    TotalStartupStopWatch.Stop()
                    LogFileStreamWriter.WriteLine("Startup finished. Total time: " & CType(Math.Round(TotalStartupStopWatch.ElapsedTime.TotalMilliseconds), String) & " ms")
                End If
            Catch ex As Exception
                ' Errors are shown to the user and are not rethrown.
                MsgBox(ex.Message)
            Finally
                If LogFileStreamWriter IsNot Nothing Then LogFileStreamWriter.Close()
            End Try
        End SyncLock
    End Sub
End Class
End Namespace
