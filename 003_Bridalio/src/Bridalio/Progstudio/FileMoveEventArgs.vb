Imports Bridalio.Progstudio

Namespace Bridalio.Progstudio


    ''' <summary>
    ''' EventArgs for Files which moved
    ''' </summary>
    Public Class FileMoveEventArgs
        Inherits FileEventArgs

        Private _destination As BaseFileSystemNode

        ''' <summary>
        ''' Gets the destination
        ''' </summary>
        Public ReadOnly Property Destination As BaseFileSystemNode
            <DebuggerStepThrough()> Get
                Return _destination
            End Get
        End Property

        <DebuggerStepThrough()> Public Sub New(source As String, destination As BaseFileSystemNode)
            ' The old path is stored as Source in the base class.
            MyBase.New(source)
            _destination = destination
        End Sub

    End Class
End Namespace
