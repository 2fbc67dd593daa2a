''' <summary>
''' A font with fore and back colours. The colours are fixed at construction; only Font can be
''' replaced, and it holds the caller's Font object itself.
''' </summary>
Public Class ColoredFont

    Private _font As Font
    Public Property Font() As Font
        Get
            Return Me._font
        End Get
        Set(ByVal value As Font)
            Me._font = value
        End Set
    End Property

    Private _forecolor As Color
    Public ReadOnly Property Forecolor() As Color
        Get
            Return Me._forecolor
        End Get
    End Property

    Private _backcolor As Color
    Public ReadOnly Property Backcolor() As Color
        Get
            Return Me._backcolor
        End Get
    End Property

    Public Sub New(ByVal font As Font, ByVal foreColor As Color, ByVal Backcolor As Color)
        Me._font = font
        Me._forecolor = foreColor
        Me._backcolor = Backcolor
    End Sub

End Class
