Namespace Bridalio.Shared.BxTypes
''' <summary>
''' A list item that shows a text and carries a numeric id.
''' </summary>
Public Class BxIdObject
    Public ReadOnly Property Text As String
    Public ReadOnly Property Id As Integer

    Public Sub New(ByVal text As String, ByVal id As Integer)
        Me.Text = text
        Me.Id = id
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
End Namespace
