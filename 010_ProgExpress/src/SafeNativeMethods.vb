Imports Bridalio.Shared.Utitilities

Class SafeNativeMethods

    Private Declare Function NativeLockWindowUpdate Lib "User32.dll" Alias "LockWindowUpdate" (ByVal hWndLock As IntPtr) As Boolean

    ''' <summary>
    ''' Adds a named property to the window's property list (user32 SetPropW). Windows only; the
    ''' caller skips it on Linux and macOS.
    ''' </summary>
    Public Declare Unicode Function SetProp Lib "User32.dll" Alias "SetPropW" (ByVal hWnd As IntPtr, ByVal lpString As String, ByVal hData As IntPtr) As Boolean

    ''' <summary>
    ''' On Linux or macOS the native call is skipped and the function reports success.
    ''' </summary>
    Public Shared Function LockWindowUpdate(ByVal hWndLock As IntPtr) As Boolean
        If BxOSInfo.IsLinuxOrMacOS Then
            Return True
        Else
            Return NativeLockWindowUpdate(hWndLock)
        End If
    End Function
End Class
