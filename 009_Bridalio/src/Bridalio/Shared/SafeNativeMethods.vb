Imports System.Runtime.InteropServices
Imports System.Runtime.ConstrainedExecution
Imports System.Runtime.Versioning
Imports System.Text
Imports System.Security
Imports System.Security.Permissions

Namespace Bridalio.Shared

Public Class SafeNativeMethods
    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        ''' <summary>
        ''' Field order and the fixed buffer lengths of 260 and 80 characters must match the native
        ''' SHFILEINFO layout. Pass the structure's marshalled size as cbFileInfo.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Layout used with the rich edit message EM_GETTEXTEX, so field order must not change. cb is
    ''' the buffer size in bytes, not in characters.
    ''' </summary>
    Public Structure GETTEXTEX
        Dim cb As Int32
        Dim flags As Int32
        Dim codepage As Int32
        Dim lpDefaultChar As IntPtr
        Dim lpUsedDefChar As IntPtr
    End Structure

    Public Structure GETTEXTLENGTHEX
        Dim uiFlags As Int32
        Dim uiCodePage As Int32
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHELLEXECUTEINFO
        ''' <summary>
        ''' cbSize must be set to the marshalled size of this structure before calling
        ''' ShellExecuteEx. hProcess is filled only when fMask asks the shell to keep the process
        ''' handle, and the caller must then close it.
        ''' </summary>
        Dim cbSize As Integer
        Dim fMask As Integer
        Dim hwnd As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpVerb As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpFile As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpParameters As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpDirectory As String
        Dim nShow As Integer
        Dim hInstApp As IntPtr
        Dim lpIDList As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpClass As String
        Dim hkeyClass As IntPtr
        Dim dwHotKey As Integer
        Dim hIcon As IntPtr
        Dim hProcess As IntPtr
    End Structure


    Public Const SHGFI_ICON As Integer = &H100 ' get icon 
    Public Const SHGFI_SMALLICON As Integer = &H1 ' get small icon
    ''' <summary>
    ''' Large is the value 0, so it is the default whenever SHGFI_SMALLICON is not added. An icon
    ''' returned in hIcon must be released with DestroyIcon.
    ''' </summary>
    Public Const SHGFI_LARGEICON As Integer = &H0 ' get large icon

    ' Windows messages.
    Public Const WM_COPYDATA As Integer = &H4A
    Public Const WM_DESTROY As Integer = &H2

    ''' <summary>
    ''' Sent with WM_COPYDATA. The system copies cbData bytes from lpData into the receiving
    ''' process, and the receiver may use them only while it handles the message. It must go through
    ''' SendMessage, not PostMessage.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential)>
    Public Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure


    ''' <summary>
    ''' All SendMessage overloads share one entry point and differ only in how their parameters are
    ''' marshalled. Pick the overload that matches the message.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto,
SetLastError:=True, EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(hWnd As IntPtr,
                                       msg As Integer,
                                       wParam As Integer,
                                       lParam As Integer) As Integer
    End Function

    <DllImport("user32", CharSet:=CharSet.Auto,
SetLastError:=True, EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(hwnd As IntPtr, wMsg As Integer,
                                      wParam As IntPtr,
                                      ByRef lParam As COPYDATASTRUCT) As Integer
    End Function

    <DllImport("user32.dll",
            CharSet:=CharSet.Auto)>
    Public Shared Function SendMessage(hWnd As System.IntPtr,
                                       Msg As Int32,
                                       ByRef wParam As GETTEXTLENGTHEX,
                                       lParam As IntPtr) As Int32

    End Function
    ''' <summary>
    ''' The StringBuilder capacity must cover the size given in GETTEXTEX.cb.
    ''' </summary>
    <DllImport("user32.dll",
            CharSet:=CharSet.Auto)>
    Public Shared Function SendMessage(hWnd As System.IntPtr,
                                       Msg As Int32,
                                       ByRef wParam As GETTEXTEX,
                                       lParam As Global.System.Text.StringBuilder) As Int32

    End Function

    <DllImport("user32.dll", EntryPoint:="PostMessageA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function PostMessage(hwnd As Integer, wMsg As Integer, wParam As Integer, lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns a pseudo-handle that needs no closing.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function GetCurrentProcess() As IntPtr
    End Function

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function GetModuleHandle(lpModuleName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Returns a handle only for a window attached to the calling thread's message queue, otherwise
    ''' IntPtr.Zero.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetFocus() As IntPtr
    End Function

    ''' <summary>
    ''' Export names are ANSI, so the name is marshalled as LPStr whatever the CharSet.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, ExactSpelling:=True)>
    Public Shared Function GetProcAddress(<[In]> hModule As IntPtr, <[In], MarshalAs(UnmanagedType.LPStr)> lpProcName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Überprüft, ob eine Win32-Api schon existiert
    ''' </summary>
    ''' <param name="moduleName">Name des Moduls das vorprüfende Funktion beinhaltet</param>
    ''' <param name="methodName">Name der Methode die überprüft werden soll</param>
    Public Shared Function DoesWin32MethodExist(moduleName As String, methodName As String) As Boolean
        ' GetModuleHandle finds only modules already loaded into this process. An unloaded DLL
        ' gives False even if the function exists in it.
        Dim moduleHandle As IntPtr = GetModuleHandle(moduleName)
        If (moduleHandle = IntPtr.Zero) Then
            Return False
        End If
        Return (GetProcAddress(moduleHandle, methodName) <> IntPtr.Zero)
    End Function

    ''' <summary>
    ''' The return value only tells whether the call worked. The answer itself is in Wow64Process.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Public Shared Function IsWow64Process(<[In]> hprocess As IntPtr, <Out> ByRef Wow64Process As Boolean) As Boolean
    End Function


    Public Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer,
                                         ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer,
                                         ByVal uFlags As Integer) As IntPtr

    ''' <summary>
    ''' Capacities are given in characters. The result is an HRESULT, 0 on success.
    ''' </summary>
    <DllImport("uxtheme.dll", CharSet:=CharSet.Auto)>
    Friend Shared Function GetCurrentThemeName(builder1 As StringBuilder, capacity1 As Integer, builder2 As StringBuilder, capacity2 As Integer, builder3 As StringBuilder, capacity3 As Integer) As Integer
    End Function

    ''' <summary>
    ''' Called with cbData 0 and lpOtm zero, it returns the buffer size needed.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="GetOutlineTextMetricsA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function GetOutLineTextMetrics(ByVal hdc As IntPtr, ByVal cbData As Integer, ByVal lpOtm As IntPtr) As Integer
    End Function


    Public Class CursorFunctions
        <DllImport("user32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function GetCursorPos(ByRef xy As Point) As Boolean
        End Function

    End Class

    ''' <summary>
    ''' Holds only shared members, so no instances are created.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Class WindowFunctions
        'Retrieves the text of the specified control.
        'This function cannot retrieve the text of an edit control in another application.
        'It copies the text (up to nMaxCount 1 characters) to the lpString buffer
        <DllImport("User32.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True)>
        Public Shared Function GetWindowTextW(wndHandle As IntPtr, lpString As StringBuilder, cch As Integer) As Integer
        End Function

        <DllImport("User32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function GetParent(wndHandle As IntPtr) As IntPtr
        End Function

        'Retrieves the handle to the ancestor of the specified window.
        Public Enum gaFlags As Integer
            ''' <summary>
            ''' Values match the native GA_ constants of GetAncestor.
            ''' </summary>
            GA_PARENT = 1
            GA_ROOT = 2
            GA_ROOTOWNER = 3
        End Enum

        <DllImport("User32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function GetAncestor(wndHandle As IntPtr, flag As gaFlags) As IntPtr
        End Function

        <DllImport("User32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function WindowFromPoint(xy As Point) As IntPtr
        End Function

        Public Delegate Function EnumWindowsProcCallback(hwnd As IntPtr, lParam As IntPtr) As Boolean

        ''' <summary>
        ''' The callback returns True to continue and False to stop. The call is synchronous, so the
        ''' delegate only has to stay alive until it returns.
        ''' </summary>
        <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function EnumWindows(WNDENUMPROC As EnumWindowsProcCallback, lParam As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Returns the thread id. The process id comes back through lpdwProcessId.
        ''' </summary>
        <DllImport("user32.dll", SetLastError:=True)>
        Public Shared Function GetWindowThreadProcessId(hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
        End Function


        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
        <CLSCompliant(False)>
        Public Shared Function GetWindow(hWnd As IntPtr, uCmd As GetWindow_Cmd) As IntPtr
        End Function

        ''' <summary>
        ''' Values must match the native GW_ constants. UInteger makes the enum non CLS-compliant,
        ''' hence the attribute.
        ''' </summary>
        <CLSCompliant(False)>
        Public Enum GetWindow_Cmd As UInteger
            GW_HWNDFIRST = 0
            GW_HWNDLAST = 1
            GW_HWNDNEXT = 2
            GW_HWNDPREV = 3
            GW_OWNER = 4
            GW_CHILD = 5
            GW_ENABLEDPOPUP = 6
        End Enum

        <DllImport("user32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function IsWindow(hwnd As IntPtr) As Boolean

        End Function
    End Class

    ''' <summary>
    ''' A set high bit (a negative Short) means the key is down. The low bit holds the toggle state,
    ''' as for Caps Lock.
    ''' </summary>
    <DllImport("User32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function GetKeyState(ByVal virtualKey As Integer) As Short
    End Function

    ''' <summary>
    ''' The system may refuse to bring the window forward, and the result is then 0.
    ''' </summary>
    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SetForegroundWindow(ByVal hwnd As IntPtr) As Integer
    End Function

    <DllImport("user32", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function IsIconic(ByVal hwnd As IntPtr) As Integer

    End Function
    <DllImport("user32", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function OpenIcon(ByVal hwnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Returns 0 when no property of that name is set on the window.
    ''' </summary>
    Public Declare Auto Function GetProp Lib "user32" (ByVal hwnd As IntPtr, ByVal lpString As String) As Integer

    Public Declare Auto Function SetProp Lib "user32" (ByVal hwnd As IntPtr, ByVal lpString As String, ByVal hData As IntPtr) As Integer


    <DllImport("user32", SetLastError:=True)>
    Public Shared Function GetParent(ByVal hwnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' A result greater than 32 means success. lpResult must hold at least 260 characters.
    ''' </summary>
    Public Shared Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String,
    ByVal lpResult As System.Text.StringBuilder) As Long
        Return FindExecutableNative(lpFile, lpDirectory, lpResult).ToInt64()
    End Function

    Private Declare Function FindExecutableNative Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String,
    ByVal lpResult As System.Text.StringBuilder) As IntPtr


    <DllImport("shell32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function ShellExecuteEx(ByRef struct As SHELLEXECUTEINFO) As Boolean
    End Function


    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The result is the previous visibility, not whether the call succeeded.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

End Class

End Namespace
