' Stand-in for LibUsbDotNet's MonoLibUsb.Profile.MonoUsbProfile: one device found by a profile list
' refresh, with the descriptor it had then.
Imports MonoLibUsb.Descriptors
Imports MonoLibUsb.Simulation

Namespace MonoLibUsb.Profile

    Public Class MonoUsbProfile

        Private ReadOnly _bus As SimulatedBus
        Private _device As SimulatedDevice
        Private ReadOnly _descriptor As MonoUsbDeviceDescriptor

        Friend Sub New(bus As SimulatedBus, device As SimulatedDevice)
            _bus = bus
            _device = device
            _descriptor = New MonoUsbDeviceDescriptor(device.VendorID, device.ProductID)
        End Sub

        Public ReadOnly Property DeviceDescriptor As MonoUsbDeviceDescriptor
            Get
                Return _descriptor
            End Get
        End Property

        Public ReadOnly Property BusNumber As Byte
            Get
                Return _device.BusNumber
            End Get
        End Property

        Public ReadOnly Property DeviceAddress As Byte
            Get
                Return _device.DeviceAddress
            End Get
        End Property

        ''' <summary>
        ''' An invalid handle (LastErrorCode ErrorNoDevice) once the profile is closed.
        ''' </summary>
        Public Function OpenDeviceHandle() As MonoUsbDeviceHandle
            If _device Is Nothing Then
                Return New MonoUsbDeviceHandle(_bus, Nothing, MonoUsbError.ErrorNoDevice)
            End If
            Return New MonoUsbDeviceHandle(_bus, _device, MonoUsbError.Success)
        End Function

        Public Sub Close()
            _device = Nothing
        End Sub
    End Class

End Namespace

Namespace MonoLibUsb.Descriptors

    ''' <summary>
    ''' The IDs are 16-bit values held in Shorts, so 0x8613 reads as -31213.
    ''' </summary>
    Public Class MonoUsbDeviceDescriptor
        Public ReadOnly VendorID As Short
        Public ReadOnly ProductID As Short

        Friend Sub New(vendorID As Short, productID As Short)
            Me.VendorID = vendorID
            Me.ProductID = productID
        End Sub
    End Class

End Namespace
