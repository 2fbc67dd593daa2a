Imports System.ComponentModel

''' <summary>
''' The Silicon Labs USB debug adapter, through the vendor library SiUtil.dll (BxSilabsDll): whether
''' the library is there, how many adapters are connected, and a hex file downloaded into the
''' target in the background (ProgramAsync, ProgramAsyncComplete).
''' </summary>
Public Class BxSilabsBridge
    Inherits Component

    ''' <summary>
    ''' Raised on the thread that called ProgramAsync when the download has ended; Error tells a
    ''' failure, UserState is 0 (a program run).
    ''' </summary>
    Public Event ProgramAsyncComplete As AsyncCompletedEventHandler

    ''' <summary>ConnectUSB's protocol to the target: C2 (0 would be JTAG).</summary>
    Private Const C2Protocol As Integer = 1

    ''' <summary>True when the vendor library can be loaded and answers.</summary>
    Public Shared ReadOnly Property DoLibrarysExists As Boolean
        Get
            Try
                Dim count As Integer
                BxSilabsDll.USBDebugDevices(count)
                Return True
            Catch ex As DllNotFoundException
                Return False
            Catch ex As EntryPointNotFoundException
                Return False
            End Try
        End Get
    End Property

    ''' <summary>The number of connected adapters (0 without the library).</summary>
    Public Shared ReadOnly Property CountOfConnectedDevices As Integer
        Get
            Try
                Dim count As Integer
                If BxSilabsDll.USBDebugDevices(count) <> 0 Then Return 0
                Return count
            Catch ex As DllNotFoundException
                Return 0
            Catch ex As EntryPointNotFoundException
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Connects to the first adapter, erases the target's flash and downloads the hex file into
    ''' it, on a worker thread; ProgramAsyncComplete tells the result.
    ''' </summary>
    Public Sub ProgramAsync(ByVal hexFile As String)
        Dim operation As AsyncOperation = AsyncOperationManager.CreateOperation(0)
        Dim worker As New Threading.Thread(
            Sub()
                Dim failure As Exception = Nothing
                Try
                    Dim serial As String = ""
                    If BxSilabsDll.ConnectUSB(serial, C2Protocol, 0, 1) <> 0 Then Throw New InvalidOperationException("The adapter could not connect to the target.")
                    Try
                        Dim file As String = hexFile
                        If BxSilabsDll.Download(file, 1, 1, 0, -1, 0, 0) <> 0 Then Throw New InvalidOperationException("The adapter could not download " & hexFile & ".")
                    Finally
                        BxSilabsDll.DisconnectUSB()
                    End Try
                Catch ex As Exception
                    failure = ex
                End Try
                operation.PostOperationCompleted(Sub(state) RaiseEvent ProgramAsyncComplete(Me, DirectCast(state, AsyncCompletedEventArgs)), New AsyncCompletedEventArgs(failure, False, 0))
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

End Class
