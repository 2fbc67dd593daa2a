Imports System.Drawing

Namespace Bridalio.Shared.Utitilities
  Public Class BxCursorUtil

    Public Shared Function GetMousePosition() As Point
      Dim pt As Point
      ' Screen coordinates; the call's return value is not checked.
      SafeNativeMethods.CursorFunctions.GetCursorPos(pt)
      Return pt
    End Function

  End Class
End Namespace
