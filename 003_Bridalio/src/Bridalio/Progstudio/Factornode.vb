Option Explicit On

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Clock divider node. Its label always reads "Factor n" and follows the value.
    ''' </summary>
    Public Class Factornode : Inherits BaseNodeValue

        Public Sub New()
            MyBase.New()

            Me.ImageKey = "Factor.ico"
            Me.SelectedImageKey = Me.ImageKey

            ' With this default, a new config has CycleFrequency = Frequency / 4.
            Me.Value = 4
        End Sub

        ''' <summary>
        ''' The setter drops the value, so callers holding a Factornode cannot overwrite the label.
        ''' A TreeNode reference still reaches the base Text.
        ''' </summary>
        Public Shadows Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)

            End Set
        End Property

        Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
            MyBase.OnValueChanged(e)
            ' For example, a value of 4 gives "Factor 4".
            MyBase.Text = String.Format("Factor {0}", Me.Value.ToString)
        End Sub

        ''' <summary>
        ''' Empty on purpose, so a refresh does not replace the "Factor n" label with localized
        ''' text.
        ''' </summary>
        Public Overrides Sub RefreshProjectLabel()
        End Sub

    End Class

End Namespace
