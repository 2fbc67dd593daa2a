Namespace Bridalio.Shared.Utitilities
Public Class BxKeyboardInfo
    Public Shared Function IsDown(ByVal aKey As System.Windows.Forms.Keys) As Boolean
        Dim result As Short = SafeNativeMethods.GetKeyState(aKey)
        ' The key counts as down only when bit 7 (value 128) of the returned state is set; other
        ' bits are ignored.
        Return (result And 128) > 0
    End Function
End Class
End Namespace
