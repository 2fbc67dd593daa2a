Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The list starts empty and cannot be replaced. Handlers fill it by adding to List.
    ''' </summary>
    Public Class StringListEventArgs
        Inherits System.EventArgs

        Private _list As IList(Of String)

        Public ReadOnly Property List As IList(Of String)
            Get
                Return _list
            End Get
        End Property

        Public Sub New()
            _list = New List(Of String)()
        End Sub


    End Class

End Namespace
