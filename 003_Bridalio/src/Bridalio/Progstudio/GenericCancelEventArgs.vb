Imports System.ComponentModel

Namespace Bridalio.Progstudio


    ''' <summary>
    ''' CancelEventArgs with additional Information
    ''' </summary>
    ''' <typeparam name="T">Type of Item is passed</typeparam>
    Public Class GenericCancelEventArgs(Of T)
        Inherits CancelEventArgs

        Private _item As T

        ''' <summary>
        ''' Gets the item
        ''' </summary>
        Public ReadOnly Property Item As T
            Get
                Return _item
            End Get
        End Property

        ''' <summary>
        ''' Item is fixed at construction and cannot be replaced later.
        ''' </summary>
        Public Sub New(item As T)
            Me._item = item
        End Sub

    End Class

End Namespace
