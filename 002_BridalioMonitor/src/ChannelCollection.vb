''' <summary>
''' The channels of a FastMonitor, one row each, top to bottom in the order added. The rows share
''' the height of the channel area and span the channel area and the grid.
''' </summary>
Public Class ChannelCollection
    Implements IEnumerable(Of Channel)

    Private ReadOnly _owner As FastMonitor
    Private ReadOnly _items As New List(Of Channel)

    Public Sub New(ByVal owner As FastMonitor)
        _owner = owner
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Channel
        Get
            Return _items(index)
        End Get
    End Property

    Public Sub Add(ByVal value As Channel)
        value.Owner = _owner
        _items.Add(value)
        _owner.Invalidate()
    End Sub

    ''' <summary>
    ''' A removed channel is no longer the monitor's selected or hot channel.
    ''' </summary>
    Public Sub Remove(ByVal value As Channel)
        If _items.Remove(value) Then
            value.Owner = Nothing
            If _owner._selected Is value Then _owner._selected = Nothing
            If _owner._hotChannel Is value Then _owner._hotChannel = Nothing
            _owner.Invalidate()
        End If
    End Sub

    Public Sub Clear()
        For Each c As Channel In _items
            c.Owner = Nothing
        Next
        _items.Clear()
        _owner._selected = Nothing
        _owner._hotChannel = Nothing
        _owner.Invalidate()
    End Sub

    ''' <summary>
    ''' The row of a channel: its share of the channel area's height, from the left edge of the
    ''' channel area to the right edge of the grid.
    ''' </summary>
    Friend Function GetBounds(ByVal value As Channel) As Rectangle
        Dim index As Integer = _items.IndexOf(value)
        If index < 0 Then Return Rectangle.Empty
        Dim rowHeight As Integer = _owner._channelArea.Height \ _items.Count
        Return New Rectangle(_owner._channelArea.X, _owner._channelArea.Y + index * rowHeight, _owner._gridArea.Right - _owner._channelArea.X, rowHeight)
    End Function

    ''' <summary>
    ''' The channel whose row holds pt (client coordinates), or Nothing.
    ''' </summary>
    Public Function GetChannelAtPoint(ByVal pt As Point) As Channel
        For Each c As Channel In _items
            If GetBounds(c).Contains(pt) Then Return c
        Next
        Return Nothing
    End Function

    Public Function GetEnumerator() As IEnumerator(Of Channel) Implements IEnumerable(Of Channel).GetEnumerator
        Return _items.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
