Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Bridalio.Shared
''' <summary>
''' Runs one command-line program at a time on a BackgroundWorker and streams its standard output as
''' StdOutputReceived events, then raises Exits.
''' </summary>
Public Class BxCliProcess
    Inherits Component

    <DllImport("user32.dll", EntryPoint:="ShowWindow", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function ShowWindow(hwnd As IntPtr, nCmdShow As WindowShowStyle) As Boolean
    End Function

    ''' <summary>
    ''' Values match the Win32 ShowWindow nCmdShow constants; Maximize and ShowMaximized share the
    ''' value 3.
    ''' </summary>
    <CLSCompliant(False)>
    Public Enum WindowShowStyle As UInteger
        Hide = 0
        ShowNormal = 1
        ShowMinimized = 2
        ShowMaximized = 3
        Maximize = 3
        ShowNormalNoActivate = 4
        Show = 5
        Minimize = 6
        ShowMinNoActivate = 7
        ShowNoActivate = 8
        Restore = 9
        ShowDefault = 10
        ForceMinimized = 11
    End Enum

    Public Event StdOutputReceived As EventHandler(Of BxStringReceivedEventArgs)
    Public Event Exits As EventHandler

    Private myFile As String
    Private myArguments As String
    Private myExitCode As Integer

    Property Filename As String
        Get
            Return Me.myFile
        End Get
        Set(value As String)
            Me.myFile = value
        End Set
    End Property

    Property Arguments As String
        Get
            Return Me.myArguments
        End Get
        Set(value As String)
            Me.myArguments = value
        End Set
    End Property
    ReadOnly Property ExitCode As Integer
        Get
            Return Me.myExitCode
        End Get
    End Property



    ReadOnly Property IsBusy As Boolean
        Get
            Return Me.BackgroundProcess.IsBusy
        End Get
    End Property


    ''' <summary>
    ''' A call while a run is in progress is ignored. Filename and Arguments are captured here, so
    ''' changing them during a run has no effect on it.
    ''' </summary>
    Public Sub RunAsync()
        If Me.BackgroundProcess.IsBusy Then Exit Sub

        Dim startInfo = New ProcessStartInfo()
        startInfo.FileName = Me.Filename
        startInfo.RedirectStandardOutput = True
        ' Redirecting standard output requires UseShellExecute to be False.
        startInfo.UseShellExecute = False
        startInfo.CreateNoWindow = True
        startInfo.Arguments = Me.Arguments
        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Me.BackgroundProcess.RunWorkerAsync(startInfo)
    End Sub

    Private Sub BackgroundProcess_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundProcess.DoWork
        Dim args As ProcessStartInfo = DirectCast(e.Argument, ProcessStartInfo)
        Dim proc As Process = Process.Start(args)

        Dim stopw As Stopwatch = New Stopwatch()
        stopw.Start()
        Dim outputBuilder As StringBuilder = New StringBuilder()
        Dim result As String
        ' Lines are collected and handed to listeners once more than 50 ms have passed since the
        ' start.
        While Not proc.HasExited
            Dim nextLine As String = proc.StandardOutput.ReadLine()
            If nextLine IsNot Nothing Then
                outputBuilder.AppendLine(nextLine)
            End If

            If stopw.ElapsedMilliseconds > 50 Then
                Me.BackgroundProcess.ReportProgress(1, outputBuilder.ToString())
                outputBuilder.Length = 0
            End If
        End While

        ' Output still buffered in the pipe after exit is picked up by ReadToEnd.
        result = outputBuilder.ToString() & proc.StandardOutput.ReadToEnd()
        ' Progress 1 marks an intermediate chunk and 2 the final one. Both go through
        ' ProgressChanged, so listeners run on the thread that called RunAsync when it has a
        ' synchronization context.
        Me.BackgroundProcess.ReportProgress(2, result)

        e.Result = proc.ExitCode
        proc.Dispose()
    End Sub

    Private Sub BackgroundProcess_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundProcess.ProgressChanged
        RaiseEvent StdOutputReceived(Me, New BxStringReceivedEventArgs(CType(e.UserState, String)))
    End Sub

    Private Sub BackgroundProcess_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundProcess.RunWorkerCompleted
        ' ExitCode is valid only after Exits has been raised; it is -1 when the program could not
        ' be started or read.
        If e.Error Is Nothing Then
            Me.myExitCode = CInt(e.Result)
        Else
            Me.myExitCode = -1
        End If
        RaiseEvent Exits(Me, EventArgs.Empty)
    End Sub

End Class

End Namespace
