Namespace Bridalio.Shared
Public Class BxStringReceivedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Data stays writable, so any handler can replace the string.
    ''' </summary>
    Public Sub New(ByVal theString As String)
        Me.Data = theString
    End Sub

    Private myDataString As String
    Public Property Data() As String
        Get
            Return myDataString
        End Get
        Set(ByVal Value As String)
            myDataString = Value
        End Set
    End Property
End Class
End Namespace
