Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Text

Namespace Interop
    Partial Friend NotInheritable Class NativeMethods

        ''' <summary>
        ''' These ANSI variants pass window values as 32-bit Integers.
        ''' </summary>
        Friend Declare Function GetWindowLongA Lib "user32" ( _
           ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer

        Friend Declare Function SetWindowLongA Lib "user32" ( _
           ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

        ''' <summary>
        ''' lpszDst needs a capacity of at least 260 characters. The result is False when no
        ''' relative path exists.
        ''' </summary>
        <DllImport("shlwapi.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function PathRelativePathTo( _
            ByVal lpszDst As System.Text.StringBuilder, _
            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFrom As String, _
            ByVal srcAttr As FileAttributes, _
            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszTo As String, _
            ByVal tgtAttr As FileAttributes) As Boolean
        End Function


        ''' <summary>
        ''' Passing 0 releases the lock.
        ''' </summary>
        Friend Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hwndLock As Int32) As Int32

        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function GetUpdateRect(ByVal hWnd As IntPtr, ByRef lpRect As Rect, ByVal bErase As Boolean) As Boolean
        End Function

        ''' <summary>
        ''' Every BeginPaint must be matched by an EndPaint with the same structure.
        ''' </summary>
        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function BeginPaint(ByVal hWnd As IntPtr, ByRef lpRect As PaintStruct) As IntPtr
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function EndPaint(ByVal hWnd As IntPtr, ByRef lpPaint As PaintStruct) As Boolean
        End Function

        ''' <summary>
        ''' Field order must match the native PAINTSTRUCT. The 32-byte array keeps the marshalled
        ''' size right.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Public Structure PaintStruct

            Public Hdc As IntPtr
            Public [Erase] As Boolean
            Public UpdateRect As Rect
            Public Restore As Boolean
            Public IncUpdate As Boolean
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> _
            Public RgbReserved() As Byte

        End Structure

        ''' <summary>
        ''' Field order Left, Top, Right, Bottom must match the native RECT.
        ''' </summary>
        Public Structure Rect
            Public Left As Int32
            Public Top As Int32
            Public Right As Int32
            Public Bottom As Int32
        End Structure

        ''' <summary>
        ''' Private constructor; the class only holds shared declarations.
        ''' </summary>
        Private Sub New()

        End Sub

    End Class

End Namespace
