Imports System.Windows.Forms

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Raised after a label edit. OldLabel keeps the text from before the edit so handlers can
    ''' compare or revert.
    ''' </summary>
    Public Class CustomLabelEditedEventArgs
        Inherits System.EventArgs

        Private _oldLabel As String
        Private _node As BaseNode

        Public ReadOnly Property OldLabel As String
            Get
                Return _oldLabel
            End Get
        End Property
        Public ReadOnly Property Node As BaseNode
            Get
                Return _node
            End Get
        End Property
        Public Sub New(oldLabel As String, node As BaseNode)
            Me._oldLabel = oldLabel
            Me._node = node
        End Sub

    End Class
End Namespace
