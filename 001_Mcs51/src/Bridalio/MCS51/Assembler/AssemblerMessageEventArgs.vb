Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Carries one progress message; the text cannot change after construction.
''' </summary>
Public Class AssemblerMessageEventArgs
    Inherits EventArgs

    Private mMessage As String

    Public ReadOnly Property Message() As String
        Get
            Return Me.mMessage
        End Get
    End Property

    Public Sub New(ByVal message As String)
        Me.mMessage = message
    End Sub
End Class
End Namespace
