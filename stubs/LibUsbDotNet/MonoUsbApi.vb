' Stand-in for LibUsbDotNet's MonoLibUsb.MonoUsbApi: the libusb calls, answered by the simulated
' device behind the handle. Return values follow libusb: 0 or a byte count on success, a negative
' MonoUsbError code on failure.
Namespace MonoLibUsb

    Public Class MonoUsbApi

        Public Shared Function OpenDeviceWithVidPid(session As MonoUsbSessionHandle, vendorID As Short,
                                                    productID As Short) As MonoUsbDeviceHandle
            If session Is Nothing OrElse session.IsInvalid Then
                Return New MonoUsbDeviceHandle(Nothing, Nothing, MonoUsbError.ErrorInvalidParam)
            End If
            For Each d In session.Bus.Devices
                If d.VendorID = vendorID AndAlso d.ProductID = productID Then
                    Return New MonoUsbDeviceHandle(session.Bus, d, MonoUsbError.Success)
                End If
            Next
            Return New MonoUsbDeviceHandle(session.Bus, Nothing, MonoUsbError.ErrorNotFound)
        End Function

        Public Shared Function SetConfiguration(handle As MonoUsbDeviceHandle, configuration As Integer) As Integer
            If handle Is Nothing OrElse handle.IsInvalid Then Return MonoUsbError.ErrorNoDevice
            Return handle.Device.SetConfiguration(configuration)
        End Function

        Public Shared Function ClaimInterface(handle As MonoUsbDeviceHandle, interfaceNumber As Integer) As Integer
            If handle Is Nothing OrElse handle.IsInvalid Then Return MonoUsbError.ErrorNoDevice
            Return handle.Device.ClaimInterface(interfaceNumber)
        End Function

        Public Shared Function ReleaseInterface(handle As MonoUsbDeviceHandle, interfaceNumber As Integer) As Integer
            If handle Is Nothing OrElse handle.IsInvalid Then Return MonoUsbError.ErrorNoDevice
            Return handle.Device.ReleaseInterface(interfaceNumber)
        End Function

        Public Shared Function ResetDevice(handle As MonoUsbDeviceHandle) As Integer
            If handle Is Nothing OrElse handle.IsInvalid Then Return MonoUsbError.ErrorNoDevice
            Return handle.Device.Reset()
        End Function

        ''' <summary>
        ''' Endpoint bit 7 set reads from the device, clear writes to it. transferred gets the byte
        ''' count moved.
        ''' </summary>
        Public Shared Function BulkTransfer(handle As MonoUsbDeviceHandle, endpoint As Byte, data As Byte(),
                                            length As Integer, ByRef transferred As Integer,
                                            timeout As Integer) As Integer
            transferred = 0
            If handle Is Nothing OrElse handle.IsInvalid Then Return MonoUsbError.ErrorNoDevice
            If (endpoint And &H80) <> 0 Then
                Return handle.Device.BulkIn(CByte(endpoint And &HF), data, length, transferred)
            End If
            Dim result As Integer = handle.Device.BulkOut(CByte(endpoint And &HF), data, length)
            If result = 0 Then transferred = length
            Return result
        End Function

        ''' <summary>
        ''' requestType bit 7 set reads into data, clear writes from it. Returns the byte count of the
        ''' data stage.
        ''' </summary>
        Public Shared Function ControlTransfer(handle As MonoUsbDeviceHandle, requestType As Byte, request As Byte,
                                               value As Short, index As Short, data As Byte(),
                                               dataLength As Short, timeout As Integer) As Integer
            If handle Is Nothing OrElse handle.IsInvalid Then Return MonoUsbError.ErrorNoDevice
            Return handle.Device.Control(requestType, request, value And &HFFFF, index And &HFFFF, data, dataLength)
        End Function
    End Class

End Namespace
