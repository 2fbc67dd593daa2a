''' <summary>
''' A cursor of a FastMonitor (left mouse button sets the first, right the second): a vertical line
''' in the grid at a recorded cycle plus the fraction within it.
''' </summary>
Public Class Tracer

    Private ReadOnly _owner As FastMonitor
    Private ReadOnly _color As Color
    Private _position As TracerPositionInformation

    Public Sub New(ByVal owner As FastMonitor, ByVal color As Color)
        _owner = owner
        _color = color
    End Sub

    Public Property PositionInformation As TracerPositionInformation
        Get
            Return _position
        End Get
        Set(ByVal value As TracerPositionInformation)
            _position = value
        End Set
    End Property

    ''' <summary>
    ''' The cycle of the cursor, counted like the channels' values (column plus scroll position).
    ''' </summary>
    Public Property Index As Integer
        Get
            Return _position.Index
        End Get
        Set(ByVal value As Integer)
            _position.Index = value
        End Set
    End Property

    ''' <summary>
    ''' Client X of the cursor: the inverse of PointToTimeScalePosition.
    ''' </summary>
    Public ReadOnly Property X As Integer
        Get
            Return CInt(_owner._channelArea.Right + (_position.Index - _owner._scrollBar.Value + _position.PrecentualOffset) * _owner._gridSpacing * _owner.Zoom)
        End Get
    End Property

    ''' <summary>
    ''' Draws the cursor over the grid's height while it lies within the grid.
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics)
        Dim pos As Integer = X
        If pos < _owner._gridArea.Left OrElse pos > _owner._gridArea.Right Then Exit Sub
        Using pn As New Pen(_color, 2)
            g.DrawLine(pn, pos, _owner._gridArea.Top, pos, _owner._gridArea.Bottom)
        End Using
    End Sub

End Class
