Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Each entry point is a static native declaration. SetLastError lets a caller read the native
''' error with Marshal.GetLastWin32Error right after a call, before another P/Invoke overwrites it.
''' VBByRefStr passes a String by reference, so text the library writes back replaces the caller's
''' variable.
''' </summary>
Class BxSilabsDll

    '--- EA Utilitiy ----------------------------------------------------------------------------
    <DllImport("SiUtil.dll", EntryPoint:="ConnectUSB", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ConnectUSB(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef sSerialNumber As String,
                                      ByVal nECprotocol As Integer,
                                      ByVal nPowerTarget As Integer,
                                      ByVal nDisableDialogBoxes As Integer) As Integer
    End Function
    <DllImport("SiUtil.dll", EntryPoint:="DisconnectUSB", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function DisconnectUSB() As Integer
    End Function
    ''' <summary>
    ''' The Boolean return is marshalled as a 4-byte Win32 BOOL. SiUtil.Dll and SiUtil.dll name the
    ''' same file on Windows, so only one module is loaded.
    ''' </summary>
    <DllImport("SiUtil.Dll", EntryPoint:="Connected", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function Connected() As Boolean
    End Function

    '-- EC Utilitiy ----------------------------------------------------------------------------------------'
    <DllImport("SiUtil.Dll", EntryPoint:="GetXRAMMemory", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetXRAMMemory(ByVal array As Byte(), ByVal OffsetInMCU As Integer, ByVal length As Integer) As Integer
    End Function
    ''' <summary>
    ''' The Byte array is pinned and passed as a bare pointer, so the library fills it in place. It
    ''' must hold at least length bytes because its size is never passed.
    ''' </summary>
    <DllImport("SiUtil.Dll", EntryPoint:="GetRAMMemory", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetRAMMemory(ByVal array As Byte(), ByVal OffsetInMCU As Integer, ByVal length As Integer) As Integer
    End Function
    <DllImport("SiUtil.Dll", EntryPoint:="GetCodeMemory", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetCodeMemory(ByVal array As Byte(), ByVal OffsetInMCU As Integer, ByVal length As Integer) As Integer
    End Function
    ''' <summary>
    ''' Writes have the same rule: length bytes are taken from the start of the array, which must be
    ''' at least that long.
    ''' </summary>
    <DllImport("SiUtil.Dll", EntryPoint:="SetXRAMMemory", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetXRAMMemory(ByVal array As Byte(), ByVal OffsetInMCU As Integer, ByVal length As Integer) As Integer
    End Function
    <DllImport("SiUtil.Dll", EntryPoint:="SetRAMMemory", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetRAMMemory(ByVal array As Byte(), ByVal OffsetInMCU As Integer, ByVal length As Integer) As Integer
    End Function
    <DllImport("SiUtil.Dll", EntryPoint:="SetCodeMemory", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetCodeMemory(ByVal array As Byte(), ByVal OffsetInMCU As Integer, ByVal length As Integer) As Integer
    End Function

    ''' <summary>
    ''' The argument order differs from ConnectUSB: the dialog flag comes before the protocol flag
    ''' here.
    ''' </summary>
    <DllImport("SiUtil.Dll", EntryPoint:="FLASHEraseUSB", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function FLASHEraseUSB(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef deviceName As String,
                                                 ByVal nDisableDialogBoxes As Integer,
                                                 ByVal nECprotocol As Integer) As Integer
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="Download", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function Download(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef sDownloadFile As String,
                                    ByVal nDeviceErase As Integer,
                                    ByVal nDisableDialogBoxes As Integer,
                                    ByVal nDownloadScratchPadSFLE As Integer,
                                    ByVal nBankSelect As Integer,
                                    ByVal nLockFlash As Integer,
                                    ByVal bPersistFlash As Integer) As Integer
    End Function

    ''' <summary>
    ''' The supported bank count comes back through the ByRef argument, separate from the return
    ''' value.
    ''' </summary>
    <DllImport("SiUtil.Dll", EntryPoint:="ISupportBanking", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ISupportBanking(ByRef nSupportedBanks As Integer) As Integer
    End Function

    ''' <summary>
    ''' The returned ANSI char pointer is copied into a new managed String.
    ''' </summary>
    Public Shared Function GetDLLVersion() As String
        Return Marshal.PtrToStringAnsi(GetDLLVersionPtr())
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="GetDLLVersion", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetDLLVersionPtr() As IntPtr
    End Function

    ''' <summary>
    ''' The device count is written to devices, not returned.
    ''' </summary>
    <DllImport("SiUtil.Dll", EntryPoint:="USBDebugDevices", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function USBDebugDevices(ByRef devices As Integer) As Integer
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="SetTargetGo", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetTargetGo() As Integer
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="SetTargetHalt", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetTargetHalt() As Integer
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="GetSAFirmwareVersion", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetSAFirmwareVersion() As Integer
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="GetUSBFirmwareVersion", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetUSBFirmwareVersion() As Integer
    End Function

    <DllImport("SiUtil.Dll", EntryPoint:="GetDeviceName", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetDeviceName(ByRef res As StringBuilder) As Integer
    End Function
End Class
