' Stand-in for LibUsbDotNet's MonoLibUsb.MonoUsbSessionHandle: a libusb context. Here it holds the
' simulated bus, built from the environment variable MONOLIBUSB_SIMULATED_DEVICES when the session
' is created (no variable: no devices).
Imports MonoLibUsb.Simulation

Namespace MonoLibUsb

    Public Class MonoUsbSessionHandle
        Implements IDisposable

        Private _bus As SimulatedBus

        Public Sub New()
            _bus = SimulatedBus.FromEnvironment()
        End Sub

        Public ReadOnly Property IsInvalid As Boolean
            Get
                Return _bus Is Nothing
            End Get
        End Property

        Friend ReadOnly Property Bus As SimulatedBus
            Get
                Return _bus
            End Get
        End Property

        Public Sub Close()
            If _bus IsNot Nothing Then
                _bus.SaveState()
                _bus = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
