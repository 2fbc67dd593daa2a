Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Genericer Eventargument Typ für Projectmanagereignisse
    ''' </summary>
    Public Class GenericNodeEventArgs(Of T)
        Inherits System.EventArgs

        Private _node As T

        ''' <summary>
        ''' Der Knoten
        ''' </summary>
        Public ReadOnly Property Node() As T
            Get
                Return _node
            End Get
        End Property

        ''' <summary>
        ''' New
        ''' </summary>
        ''' <param name="node">Der Knoten</param>
        Public Sub New(ByVal node As T)
            _node = node
        End Sub

    End Class

End Namespace
