Namespace Bridalio.Driver.Setup

    ''' <summary>
    ''' VB Declare sets SetLastError, so Marshal.GetLastWin32Error after a False result gives the
    ''' error of that call.
    ''' </summary>
    Class NewDev
        Public Shared Function GetLastError() As Long
            Return System.Runtime.InteropServices.Marshal.GetLastWin32Error()
        End Function
        ' lpSource is a pointer (LPCVOID); an Object would go as a VARIANT, which Mono cannot marshal.
        Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As IntPtr, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As IntPtr) As Integer

        ''' <summary>
        ''' The Unicode entry point takes the hardware ID and full INF path. needReboot is set only
        ''' when the call succeeds.
        ''' </summary>
        Declare Auto Function UpdateDriverForPlugAndPlayDevices Lib "newdev.dll" Alias "UpdateDriverForPlugAndPlayDevicesW" (
                         ByVal hwnd As IntPtr,
                         ByVal hardwareId As String,
                         ByVal infPath As String,
                         ByVal flags As Integer,
                         ByRef needReboot As Boolean
                         ) As Boolean

        Declare Function DiInstallDriver Lib "newdev" Alias "DiInstallDriverA" (ByVal HWND As Integer, ByVal infFilePath As String, ByVal Flags As Integer, ByRef NeedReboot As Boolean) As Boolean
        Declare Function DiUninstallDriver Lib "newdev" Alias "DiUninstallDriverA" (ByVal HWND As Integer, ByVal infFilePath As String, ByVal Flags As Integer, ByRef NeedReboot As Boolean) As Boolean
        Declare Function DiUninstallDevice Lib "newdev" (ByVal HWND As Integer, ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByVal Flags As Integer, ByRef NeedReboot As Boolean) As Boolean

    End Class
End Namespace
