Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Adds the watch list index to the inherited string list, which starts empty.
    ''' </summary>
    Public Class WatchlistEventArgs
        Inherits StringListEventArgs

        Private _index As Integer

        Public ReadOnly Property WatchlistIndex As Integer
            Get
                Return _index

            End Get
        End Property

        Public Sub New(index As Integer)
            Me._index = index
        End Sub

    End Class

End Namespace
