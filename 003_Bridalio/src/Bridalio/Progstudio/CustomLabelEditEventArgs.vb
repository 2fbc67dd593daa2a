Imports System.Windows.Forms

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Cancel starts as False and the action as Unknown. Label holds the proposed text, which
    ''' handlers may change. Handled starts as False.
    ''' </summary>
    Public Class CustomLabelEditEventArgs
        Inherits TreeViewCancelEventArgs

        Private _newLabel As String
        Private _handled As Boolean

        Public Property Handled As Boolean
            Get
                Return _handled
            End Get
            Set(value As Boolean)
                _handled = value
            End Set
        End Property



        Public Property Label As String
            Get
                Return _newLabel
            End Get
            Set(value As String)
                _newLabel = value
            End Set
        End Property
        Public Sub New(node As TreeNode, label As String)
            MyBase.New(node, False, TreeViewAction.Unknown)
            Me._newLabel = label
        End Sub

    End Class

End Namespace
