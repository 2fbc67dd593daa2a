Imports System.Runtime.InteropServices
Imports Bridalio.Shared.Utitilities

Friend Class SafeNativeMethods

#Region "kernel32"

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function CreateFile(lpFileName As String,
dwDesiredAccess As SafeNativeMethods.FileAccess,
dwShareMode As SafeNativeMethods.FileShare,
securityAttrs As IntPtr,
dwCreationDisposition As SafeNativeMethods.FileMode,
dwFlagsAndAttributes As Integer,
hTemplateFile As IntPtr) As IntPtr
    End Function

    <DllImport("kernel32.dll")>
    Public Shared Function CloseHandle(hObject As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report the cause when this returns False.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Public Shared Function DeviceIoControl(deviceHandle As IntPtr,
ioControlCode As Integer,
inBuffer As Byte(),
inBufferSize As Integer,
<Out()> outBuffer As Byte(),
outBufferSize As Integer,
ByRef bytesReturned As Integer,
overlapped As IntPtr) As Boolean
    End Function

#End Region

#Region "user32"

    ''' <summary>
    ''' On Linux or macOS this returns True without calling user32, so callers cannot tell a skipped
    ''' lock from a real one. On Windows, passing IntPtr.Zero releases the lock.
    ''' </summary>
    Public Shared Function LockWindowUpdate(handle As IntPtr) As Boolean
        If BxOSInfo.IsLinuxOrMacOS() Then
            Return True
        End If

        Return NativeLockWindowUpdate(handle)
    End Function


    <DllImport("user32.dll", EntryPoint:="LockWindowUpdate", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function NativeLockWindowUpdate(handle As IntPtr) As Boolean
    End Function

#End Region

#Region "enumerations"

    <StructLayout(LayoutKind.Sequential)>
    Public Structure SECURITY_ATTRIBUTES
        Public nLength As Integer
        Public lpSecurityDescriptor As IntPtr
        Public bInheritHandle As Integer
    End Structure

    <Flags()>
    Public Enum FileAccess
        GENERIC_WRITE = &H40000000
        ''' <summary>
        ''' As an Integer literal this is negative; Or with GENERIC_WRITE gives &amp;HC0000000 for
        ''' read-write access.
        ''' </summary>
        GENERIC_READ = &H80000000
    End Enum

    <Flags()>
    Public Enum FileShare
        FILE_SHARE_DISABLED = &H0
        FILE_SHARE_READ = &H1
        FILE_SHARE_WRITE = &H2
        FILE_SHARE_DELETE = &H4
    End Enum

    Public Enum FileMode
        NONE = &H0
        CREATE_NEW = &H1
        CREATE_ALWAYS = &H2
        OPEN_EXISTING = &H3
        OPEN_ALWAYS = &H4
    End Enum

#End Region

    Public Const IOCTL_INDEX As Integer = 0
    Public Const IOCTL_BULK_READ As Integer = &H22004E
    Public Const IOCTL_BULK_WRITE As Integer = &H220051
    Public Const IOCTL_GET_DEVICE_DESCRIPTOR As Integer = &H220004
    Public Const IOCTL_VENDOR_OR_CLASS_REQUEST As Integer = &H220059
    Public Const IOCTL_SET_RX_BUFFER_SIZE As Integer = &H22A048

    ''' <summary>
    ''' CreateFile signals failure with -1, not zero, so compare its result against this value.
    ''' </summary>
    Public Shared INVALID_HANDLE_VALUE As New IntPtr(-1)

End Class
