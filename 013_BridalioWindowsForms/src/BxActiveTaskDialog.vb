''' <summary>
''' The task dialog that is showing while a BXTaskDialogCallback runs: it names the dialog's window.
''' </summary>
Public Class BxActiveTaskDialog
    Implements IWin32Window

    Private ReadOnly myHandle As IntPtr

    Public Sub New(handle As IntPtr)
        myHandle = handle
    End Sub

    Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
        Get
            Return myHandle
        End Get
    End Property
End Class
