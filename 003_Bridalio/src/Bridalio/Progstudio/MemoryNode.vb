Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

Public Class Memorynode
    Inherits BaseNodeValue

    Public Sub New()
        ImageKey = "Memory"
        SelectedImageKey = ImageKey
        Value = 32768
        ToolTipText = StringProvider.Strings.Microcontroller.CommunityMemory
    End Sub

    Public Shadows Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
        MyBase.OnValueChanged(e)
        If BxProjectmanager.Communityver = True Then
            ' Math.Max yields at least 2048 and Math.Min caps it at 2048, or at Value when Value is smaller.
            Dim myres As Integer = Math.Min(Math.Min(2048, Value), Math.Max(Value \ 8, 2048))
            Dim mylastaddr As Integer = Value - 1
            ' With the default Value of 32768, this shows addresses 30720 to 32767.
            Dim myfirstaddr As Integer = Value - myres
            Dim mystring As String = String.Format(StringProvider.Strings.Microcontroller.UseableMemory, myfirstaddr, mylastaddr)
            Me.ToolTipText = mystring
        End If
        MyBase.Text = String.Format("{0:n0} Byte", Value)
    End Sub

    Public Overrides Function TryPostParseText(ByVal text As String) As Boolean
        Dim num As Integer = GetInteger(text)
        ' Accepts only 2 to 65536; -1 from GetInteger means the text did not parse.
        If num <> -1 AndAlso num > 1 AndAlso num <= 65536 Then
            Value = num
            Return True
        End If

        Return False
    End Function

    Public Overrides Sub RefreshProjectLabel()

    End Sub
End Class

End Namespace
