Imports System.Runtime.CompilerServices
Imports System.Text
Imports MonoLibUsb
Imports MonoLibUsb.Profile

Namespace Nix

    ''' <summary>
    ''' A programmer reached through libusb (LibUsbDotNet's MonoLibUsb API), as on Linux and macOS:
    ''' bulk transfers on the device handle with interface 0 claimed. The identity (serial, hardware
    ''' and firmware version) is read when the connection is made; the answers start with one byte
    ''' that is skipped.
    ''' </summary>
    Public Class BxNixUsbConnection
        Implements IBxUsbConnection

        Private Const TimeoutMs As Integer = 1000

        Private ReadOnly mHandle As MonoUsbDeviceHandle
        Private ReadOnly mVendorId As Integer
        Private ReadOnly mProductId As Integer
        Private ReadOnly mDeviceModel As BxDeviceModel
        Private mSerialNumber As String = ""
        Private mFirmware As String = ""
        Private mHardwareVersion As String = ""

        Private Sub New(handle As MonoUsbDeviceHandle, vendorId As Integer, productId As Integer)
            mHandle = handle
            mVendorId = vendorId
            mProductId = productId
            mDeviceModel = BxUsbDeviceUtilities.GetDeviceModelFromProductId(productId)
            MonoUsbApi.SetConfiguration(mHandle, 1)
            MonoUsbApi.ClaimInterface(mHandle, 0)
            mHardwareVersion = QueryText(&HC2)
            mSerialNumber = QueryText(&HC1)
            mFirmware = QueryText(&HC3)
        End Sub

        ''' <summary>
        ''' Opens every programmer of vendor 0x19B2 that libusb finds, in a session of its own (the
        ''' devices found stay open through their handles). None when libusb or its devices cannot be
        ''' had.
        ''' </summary>
        Public Shared Function GetConnectedDevices() As List(Of BxNixUsbConnection)
            Dim result As New List(Of BxNixUsbConnection)
            Try
                Dim session As New MonoUsbSessionHandle()
                If session.IsInvalid Then Return result
                Dim profiles As New MonoUsbProfileList()
                If profiles.Refresh(session) < 0 Then Return result
                For Each profile As MonoUsbProfile In profiles
                    Dim vid As Integer = profile.DeviceDescriptor.VendorID And &HFFFF
                    Dim pid As Integer = profile.DeviceDescriptor.ProductID And &HFFFF
                    If vid <> BxUsbDeviceUtilities.BridalioVendorId Then Continue For
                    If BxUsbDeviceUtilities.GetDeviceModelFromProductId(pid) = BxDeviceModel.NotRecognized Then Continue For
                    Dim handle As MonoUsbDeviceHandle = profile.OpenDeviceHandle()
                    If handle Is Nothing OrElse handle.IsInvalid Then Continue For
                    result.Add(New BxNixUsbConnection(handle, vid, pid))
                Next
            Catch ex As DllNotFoundException
            Catch ex As TypeInitializationException
            End Try
            Return result
        End Function

        ''' <summary>The BX48 (product 0x13 and later) answers on 0x81, the BX32/BX40 on 0x84.</summary>
        Private Function Endpoint(pipe As BxUsbPipes) As Byte
            If pipe = BxUsbPipes.HardwareDataIn AndAlso mDeviceModel <> BxDeviceModel.BX48 Then Return &H84
            Return CByte(pipe)
        End Function

        Private Function QueryText(command As Byte) As String
            Dim buffer(80) As Byte
            If usb_send_bulk(BxUsbPipes.HardwareDataOut, {command}, 1) <> 1 Then Return ""
            Dim count As Integer = usb_get_bulk(BxUsbPipes.HardwareDataIn, buffer, buffer.Length)
            If count < 2 Then Return ""
            Return Encoding.GetEncoding(1252).GetString(buffer, 1, count - 1).TrimEnd(ChrW(0))
        End Function

        Public ReadOnly Property UsbHandle As MonoUsbDeviceHandle
            Get
                Return mHandle
            End Get
        End Property

        Public ReadOnly Property DeviceModel As BxDeviceModel
            Get
                Return mDeviceModel
            End Get
        End Property

        Public ReadOnly Property DeviceName As String
            Get
                Return BxProgrammerUtilities.GetBxProgrammerNameFromModel(mDeviceModel, mHardwareVersion)
            End Get
        End Property

        Public ReadOnly Property SerialNumber As String
            Get
                Return mSerialNumber
            End Get
        End Property

        Public ReadOnly Property Firmware As String
            Get
                Return mFirmware
            End Get
        End Property

        Public ReadOnly Property HardwareVersion As String
            Get
                Return mHardwareVersion
            End Get
        End Property

        Public Function usb_send_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer Implements IBxUsbConnection.usb_send_bulk
            Dim transferred As Integer
            If MonoUsbApi.BulkTransfer(mHandle, Endpoint(pipe), buffer, length, transferred, TimeoutMs) <> 0 Then Return 0
            Return transferred
        End Function

        Public Function usb_get_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer Implements IBxUsbConnection.usb_get_bulk
            Dim transferred As Integer
            If MonoUsbApi.BulkTransfer(mHandle, Endpoint(pipe), buffer, length, transferred, TimeoutMs) <> 0 Then Return 0
            Return transferred
        End Function

        Public Function DEVGetDesc() As BxUsbDeviceUtilities.DevDesc Implements IBxUsbConnection.DEVGetDesc
            Return New BxUsbDeviceUtilities.DevDesc(mVendorId, mProductId)
        End Function

        Public Function GetDeviceSerialNumber() As String Implements IBxUsbConnection.GetDeviceSerialNumber
            Return mSerialNumber
        End Function

        ''' <summary>Resets the device and claims its interface again.</summary>
        Public Sub ResetDevice() Implements IBxUsbConnection.ResetDevice
            MonoUsbApi.ResetDevice(mHandle)
            MonoUsbApi.ClaimInterface(mHandle, 0)
        End Sub

    End Class

End Namespace

''' <summary>
''' LibUsbDotNet's MonoUsbDeviceHandle is a SafeHandle; the stand-in library's handle holds no native
''' handle, so through it the raw handle is IntPtr.Zero. A library whose handle has its own
''' DangerousGetHandle is called directly.
''' </summary>
Friend Module BxNixUsbHandleExtensions
    <Extension()>
    Friend Function DangerousGetHandle(handle As MonoLibUsb.MonoUsbDeviceHandle) As IntPtr
        Return IntPtr.Zero
    End Function
End Module
