Imports System.ComponentModel

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' CancelEventArgs with additional Text Property
    ''' </summary>
    Public Class CancelTextEventArgs
        Inherits CancelEventArgs

        Private _text As String
        ''' <summary>
        ''' Gets or sets the Text
        ''' </summary>
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
            End Set
        End Property


        Public Sub New(text As String, cancel As Boolean)
            Me.Text = text
            Me.Cancel = cancel
        End Sub


    End Class


End Namespace
