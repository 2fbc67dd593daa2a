' Stand-in for LibUsbDotNet's MonoLibUsb.MonoUsbDeviceHandle: an open device. Closing it saves the
' simulated devices' memories when a state folder is named (MONOLIBUSB_SIMULATED_STATE).
Imports MonoLibUsb.Simulation

Namespace MonoLibUsb

    Public Class MonoUsbDeviceHandle
        Implements IDisposable

        Private Shared _lastErrorCode As MonoUsbError = MonoUsbError.Success

        Private _device As SimulatedDevice
        Private ReadOnly _bus As SimulatedBus

        Friend Sub New(bus As SimulatedBus, device As SimulatedDevice, errorCode As MonoUsbError)
            _bus = bus
            _device = device
            _lastErrorCode = errorCode
        End Sub

        ''' <summary>
        ''' The error of the last open that failed (or Success).
        ''' </summary>
        Public Shared ReadOnly Property LastErrorCode As MonoUsbError
            Get
                Return _lastErrorCode
            End Get
        End Property

        Public ReadOnly Property IsInvalid As Boolean
            Get
                Return _device Is Nothing
            End Get
        End Property

        Friend ReadOnly Property Device As SimulatedDevice
            Get
                Return _device
            End Get
        End Property

        Public Sub Close()
            If _device IsNot Nothing Then
                _device.ReleaseInterface(0)
                _device = Nothing
                _bus.SaveState()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
