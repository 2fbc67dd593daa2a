Namespace Bridalio.Progstudio


    ''' <summary>
    ''' EventArgs for Files
    ''' </summary>
    Public Class FileListEventArgs
        Inherits StringListEventArgs

        Private _projectpath As String

        ''' <summary>
        ''' Gets projectpath
        ''' </summary>
        Public ReadOnly Property Projectpath As String
            Get
                Return _projectpath
            End Get
        End Property

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        ''' <param name="projectpath">Projectpath</param>
        Public Sub New(projectpath As String)
            Me._projectpath = projectpath
        End Sub

    End Class

End Namespace
