Namespace Bridalio.Shared
Public Class GetTextEventArgs
    Inherits EventArgs

    Dim _path As String
    Dim _text As String

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
        End Set
    End Property

    ''' <summary>
    ''' Only Path is set here. Text stays Nothing until a handler assigns it.
    ''' </summary>
    Public Sub New(ByVal path As String)
        Me._path = path
    End Sub



End Class
End Namespace
