Imports System.Runtime.InteropServices

Namespace Bridalio.Shared.Utitilities
Public Class BxWindowUtil
    Private Shared BestWindowHandle As IntPtr
    ''' <summary>
    ''' Returns the root owner of the window at the given screen point. Throws NotSupportedException
    ''' when that lookup yields a zero handle.
    ''' </summary>
    Public Shared Function GetTopLevelWndHandleFromScreenLocation(ByVal aScreenPoint As System.Drawing.Point) As IntPtr
        '--- get the window under the mouse
        Dim result As IntPtr = _
          SafeNativeMethods.WindowFunctions.WindowFromPoint(aScreenPoint)

        '--- walk up to the root owner
        Dim parent As IntPtr = _
          SafeNativeMethods.WindowFunctions.GetAncestor _
            (result, SafeNativeMethods.WindowFunctions.gaFlags.GA_ROOTOWNER)

        If parent = IntPtr.Zero Then
            '--- this should never happen
            Throw New NotSupportedException()
        Else
            Return parent
        End If
    End Function

    ''' <summary>
    ''' Uses the current mouse position and throws in the same case.
    ''' </summary>
    Public Shared Function GetTopLevelWndHandleUnderMouse() As IntPtr
        Return GetTopLevelWndHandleFromScreenLocation( _
          BxCursorUtil.GetMousePosition())
    End Function

    ''' <summary>
    ''' True only when the owner lookup returns no owner.
    ''' </summary>
    Private Shared Function IsMainWindow(ByVal hwnd As IntPtr) As Boolean
        Return SafeNativeMethods.WindowFunctions.GetWindow( _
            hwnd, SafeNativeMethods.WindowFunctions.GetWindow_Cmd.GW_OWNER) = IntPtr.Zero
    End Function

    ''' <summary>
    ''' lParam carries the process ID and is compared as Int32. Returning False stops the
    ''' enumeration at the first matching window.
    ''' </summary>
    Private Shared Function EnumWindowsCallback( _
      ByVal hWnd As IntPtr, ByVal lParam As IntPtr _
    ) As Boolean
        Dim LocalWinProcID As Integer
        SafeNativeMethods.WindowFunctions.GetWindowThreadProcessId(hWnd, LocalWinProcID)
        If LocalWinProcID = lParam.ToInt32() AndAlso IsMainWindow(hWnd) Then
            BestWindowHandle = hWnd
            '--- hWnd from found process 
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function ProcessIDToWindowHandle(ByVal processID As IntPtr) As IntPtr
        Dim mywin32callback As SafeNativeMethods.WindowFunctions.EnumWindowsProcCallback
        mywin32callback = AddressOf EnumWindowsCallback
        ' Reset so that a search with no match returns IntPtr.Zero rather than an earlier result.
        BestWindowHandle = IntPtr.Zero
        SafeNativeMethods.WindowFunctions.EnumWindows(mywin32callback, processID)
        Return BestWindowHandle
    End Function

    Public Shared Function IsOwnerWindow(ByVal hwnd As IntPtr) As Boolean
        Dim retval As IntPtr
        retval = SafeNativeMethods.WindowFunctions.GetWindow(hwnd, SafeNativeMethods.WindowFunctions.GetWindow_Cmd.GW_OWNER)
        Return retval = IntPtr.Zero
    End Function
End Class
End Namespace
