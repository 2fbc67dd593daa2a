Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

Public Class Frequencynode
    Inherits BaseNodeValueDouble

    Public Sub New()
        ImageKey = "Frequencies"
        SelectedImageKey = ImageKey
        Value = 12
    End Sub

    ''' <summary>
    ''' The setter does nothing, so assigning Text here has no effect; the label is set only by
    ''' OnValueChanged.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
        MyBase.OnValueChanged(e)

        ' Two decimals are always shown, e.g. the default 12 displays as "12.00 MHz".
        MyBase.Text = String.Format("{0} MHz", Value.ToString("f2"))
    End Sub

    Public Overrides Sub RefreshProjectLabel()

    End Sub
End Class

End Namespace
