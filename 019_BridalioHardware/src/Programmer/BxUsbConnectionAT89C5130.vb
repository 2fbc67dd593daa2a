Imports System.Runtime.InteropServices
Imports Bridalio.Shared.Utitilities

''' <summary>
''' A device behind the atmusb driver of the AT89C5130 USB controller (\\.\atmusb-N, Windows): bulk
''' transfers and the descriptor through DeviceIoControl on the handle the manager opened.
''' </summary>
Public Class BxUsbConnectionAT89C5130
    Implements IBxUsbConnection

    Private ReadOnly mHandle As IntPtr

    Public Sub New(usbDeviceHandle As IntPtr)
        mHandle = usbDeviceHandle
    End Sub

    Public ReadOnly Property Handle As IntPtr
        Get
            Return mHandle
        End Get
    End Property

    ''' <summary>
    ''' Opens \\.\atmusb-N; IntPtr.Zero when no device answers under that number or the system has
    ''' no such driver (Linux, macOS).
    ''' </summary>
    Public Shared Function OpenDevice(channel As Integer) As IntPtr
        If BxOSInfo.IsLinuxOrMacOS() Then Return IntPtr.Zero
        Try
            Dim h As IntPtr = SafeNativeMethods.CreateFile("\\.\atmusb-" & channel,
                                                           SafeNativeMethods.FileAccess.GENERIC_READ Or SafeNativeMethods.FileAccess.GENERIC_WRITE,
                                                           SafeNativeMethods.FileShare.FILE_SHARE_READ Or SafeNativeMethods.FileShare.FILE_SHARE_WRITE,
                                                           IntPtr.Zero, SafeNativeMethods.FileMode.OPEN_EXISTING, 0, IntPtr.Zero)
            If h = SafeNativeMethods.INVALID_HANDLE_VALUE Then Return IntPtr.Zero
            Return h
        Catch ex As DllNotFoundException
            Return IntPtr.Zero
        Catch ex As EntryPointNotFoundException
            Return IntPtr.Zero
        End Try
    End Function

    Public Sub Close()
        If mHandle <> IntPtr.Zero Then SafeNativeMethods.CloseHandle(mHandle)
    End Sub

    ''' <summary>
    ''' The driver numbers the pipes in the order of the interface's endpoints: 1 out, 0x81 in,
    ''' 4 out, 0x86 in.
    ''' </summary>
    Private Shared Function PipeIndex(pipe As BxUsbPipes) As Integer
        Select Case pipe
            Case BxUsbPipes.HardwareDataOut : Return 0
            Case BxUsbPipes.HardwareDataIn : Return 1
            Case BxUsbPipes.MethodDataOut : Return 2
            Case Else : Return 3
        End Select
    End Function

    Public Function usb_send_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer Implements IBxUsbConnection.usb_send_bulk
        If mHandle = IntPtr.Zero Then Return 0
        Dim control As Byte() = BitConverter.GetBytes(PipeIndex(pipe))
        Dim data(length - 1) As Byte
        Array.Copy(buffer, data, length)
        Dim transferred As Integer
        If Not SafeNativeMethods.DeviceIoControl(mHandle, SafeNativeMethods.IOCTL_BULK_WRITE, control, control.Length, data, length, transferred, IntPtr.Zero) Then Return 0
        Return transferred
    End Function

    Public Function usb_get_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer Implements IBxUsbConnection.usb_get_bulk
        If mHandle = IntPtr.Zero Then Return 0
        Dim control As Byte() = BitConverter.GetBytes(PipeIndex(pipe))
        Dim transferred As Integer
        If Not SafeNativeMethods.DeviceIoControl(mHandle, SafeNativeMethods.IOCTL_BULK_READ, control, control.Length, buffer, length, transferred, IntPtr.Zero) Then Return 0
        Return transferred
    End Function

    ''' <summary>The standard device descriptor: idVendor at 8, idProduct at 10, bcdDevice at 12.</summary>
    Public Function DEVGetDesc() As BxUsbDeviceUtilities.DevDesc Implements IBxUsbConnection.DEVGetDesc
        Dim result As New BxUsbDeviceUtilities.DevDesc
        If mHandle = IntPtr.Zero Then Return result
        Dim descriptor(17) As Byte
        Dim transferred As Integer
        If SafeNativeMethods.DeviceIoControl(mHandle, SafeNativeMethods.IOCTL_GET_DEVICE_DESCRIPTOR, Nothing, 0, descriptor, descriptor.Length, transferred, IntPtr.Zero) AndAlso transferred >= 14 Then
            result.VendId = descriptor(8) Or (CInt(descriptor(9)) << 8)
            result.ProdId = descriptor(10) Or (CInt(descriptor(11)) << 8)
            result.BcdDevice = descriptor(12) Or (CInt(descriptor(13)) << 8)
        End If
        Return result
    End Function

    ''' <summary>Command &amp;HC1; the answer is &amp;H3D followed by the serial number.</summary>
    Public Function GetDeviceSerialNumber() As String Implements IBxUsbConnection.GetDeviceSerialNumber
        Dim datIn(31) As Byte
        usb_send_bulk(BxUsbPipes.HardwareDataOut, {&HC1}, 1)
        Dim count As Integer = usb_get_bulk(BxUsbPipes.HardwareDataIn, datIn, datIn.Length)
        Dim serial As String = ""
        If count > 0 AndAlso datIn(0) = &H3D Then
            For i As Integer = 1 To count - 1
                If datIn(i) = 0 Then Exit For
                serial &= Chr(datIn(i))
            Next
        End If
        Return serial
    End Function

    ''' <summary>The atmusb driver has no reset request; the device is left as it is.</summary>
    Public Sub ResetDevice() Implements IBxUsbConnection.ResetDevice
    End Sub

End Class
