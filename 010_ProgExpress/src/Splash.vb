Option Compare Text

Imports System.Threading
Imports Bridalio.Shared
Imports Bridalio.Software
Imports Bridalio.Windows.Forms

''' <summary>
''' Singleton splash screen. It runs in-process through BxSplashscreen, or, on Mono, as a separate
''' splash.exe process per call.
''' </summary>
Public Class Splash

    Private ReadOnly _isWindows As Boolean
    Private ReadOnly _runInOwnProcess As Boolean

    Private Enum PostAction
        None
        WaitForInputIdle
        WaitForExit
    End Enum

    Private Shared _instance As Splash = Nothing
    Private Shared ReadOnly Mylock As New Object

    Private Sub New()
        _isWindows = System.Environment.OSVersion.Platform = PlatformID.Win32NT
        _runInOwnProcess = Utitilities.BxOSInfo.IsRunningOnMono
    End Sub

    Public Shared Function GetInstance() As Splash
        ' The lock ensures concurrent first calls create only one instance.
        SyncLock Mylock
            If _instance Is Nothing Then _instance = New Splash
        End SyncLock

        Return _instance
    End Function

    Private Sub Execute(arguments As String, Optional action As PostAction = PostAction.None)
        Dim myProcess As Process

        ' We run the splash command in its own process cause otherwise the 
        ' wpf won't work.
        If _isWindows Then
            myProcess = Process.Start(IO.Path.Combine(Application.StartupPath, "splash.exe"), arguments)
        Else
            ' The full path means splash.exe is resolved against the startup path, not the
            ' current directory.
            myProcess = Process.Start("mono", """" & IO.Path.Combine(Application.StartupPath, "splash.exe") & """ " & arguments)
        End If

        Select Case action
            Case PostAction.WaitForInputIdle
                If _isWindows Then
                    ' Waits at most 500 ms and continues regardless; non-Windows uses a fixed 50
                    ' ms pause.
                    myProcess.WaitForInputIdle(500)
                Else
                    Thread.Sleep(50)
                End If
            Case PostAction.WaitForExit
                If _isWindows Then
                    ' Each update starts a new short-lived splash.exe; this waits up to 500 ms for
                    ' it to exit.
                    myProcess.WaitForExit(500)
                Else
                    Thread.Sleep(50)
                End If
        End Select

        If myProcess IsNot Nothing Then myProcess.Dispose()
    End Sub

    Public Sub AllowCloseOnClick(value As Boolean)
        ' Has no effect when the splash runs in its own process.
        If _runInOwnProcess Then
            Exit Sub
        End If

        BxSplashscreen.HideOnClick = value
    End Sub

    Public Sub Open(Optional progress As Integer = 0, Optional footer As String = "")
        If _runInOwnProcess Then
            Dim commandLine = "--caption=""" & My.Application.Info.ProductName & """" &
                                " --message=""" & "Version " & My.Application.Info.Version.ToString(3) & """"

            ' A progress of 0 counts as "not given" and is omitted.
            If progress <> 0 Then commandLine &= " --progress=" & progress.ToString
            ' Embedded quotes are escaped as \" so the footer stays one argument.
            If footer IsNot Nothing AndAlso footer <> "" Then commandLine &= " --footer=""" & footer.Replace("""", "\""") & """"

            Execute(commandLine, PostAction.WaitForInputIdle)
        Else
            BxSplashscreen.OpenSplashScreen(BxProducts.ProgExpress)
            ' Integer division in VB yields a Double: 40 becomes 0.4.
            If progress <> 0 Then BxSplashscreen.Progress = progress / 100
            ' A Nothing footer compares equal to "" here, so it is skipped.
            If footer <> "" Then BxSplashscreen.InfoText = footer
        End If
    End Sub

    Public Sub UpdateProgress(value As Integer)
        If _runInOwnProcess Then
            ' This form sends a % suffix, for example 40 becomes "--progress=40%", unlike the bare
            ' number from Open.
            Execute("--progress=" & value.ToString & "%", PostAction.WaitForExit)
        Else
            BxSplashscreen.Progress = value / 100
        End If
    End Sub

    Public Sub SetFooter(value As String)
        If _runInOwnProcess Then
            ' Nothing becomes an empty footer.
            Execute("--footer=""" & If(value, "").Replace("""", "\""") & """", PostAction.WaitForExit)
        Else
            BxSplashscreen.InfoText = value
        End If
    End Sub

    Public Sub Close()
        If _runInOwnProcess Then
            Execute("--quit", PostAction.WaitForExit)
        Else
            BxSplashscreen.CloseForm()
        End If
    End Sub


End Class
