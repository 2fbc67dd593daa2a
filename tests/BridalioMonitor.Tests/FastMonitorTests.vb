Imports Xunit

Public Class FastMonitorTests

    ''' <summary>
    ''' Paints the monitor through its own OnPaint and lets the tests press mouse buttons.
    ''' </summary>
    Private Class TestMonitor
        Inherits FastMonitor

        Public Function Render() As Bitmap
            Dim bmp As New Bitmap(ClientSize.Width, ClientSize.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
            Return bmp
        End Function

        Public Sub Click(ByVal x As Integer, ByVal y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    ' 481 px wide: the 80 px channel area leaves a 400 px grid, i.e. 20 px per major column.
    Private Shared Function NewMonitor() As TestMonitor
        Dim m As New TestMonitor()
        m.Size = New Size(481, 200)
        m.ChannelDrawMethod = ChannelDrawMethod.Bars
        Return m
    End Function

    ' Feeds one value per channel per tick, as the IDE's MonitorControl.ForceUpdate does.
    Private Shared Sub Feed(ByVal m As FastMonitor, ByVal ParamArray ticks As Integer()())
        For Each tick As Integer() In ticks
            For i As Integer = 0 To tick.Length - 1
                m.Channel(i).AddValue(tick(i))
            Next
            m.DoTick()
        Next
    End Sub

    ' Middle Y of the channel's row, found through GetChannelAtPoint.
    Private Shared Function RowMiddle(ByVal m As FastMonitor, ByVal c As Channel) As Integer
        Dim ys = Enumerable.Range(0, m.ClientSize.Height).Where(Function(y) m.Channel.GetChannelAtPoint(New Point(300, y)) Is c).ToList()
        Assert.NotEmpty(ys)
        Return (ys.First() + ys.Last()) \ 2
    End Function

    ' True when cycle i of the channel is drawn high (bar up to the row's top).
    Private Shared Function IsHigh(ByVal m As FastMonitor, ByVal bmp As Bitmap, ByVal c As Channel, ByVal cycle As Integer) As Boolean
        Dim left As Integer = m.PointChannelSurfaceToClient(Point.Empty).X
        Dim cycleWidth As Double = (m.ClientSize.Width - left - 1) / 20 * m.Zoom
        Dim x As Integer = CInt(left + (cycle + 0.5) * cycleWidth)
        Return bmp.GetPixel(x, RowMiddle(m, c)).ToArgb() = c.Color.ToArgb()
    End Function

    <Fact>
    Public Sub DoTick_ChannelsShowTheirValuesAndStatesInTheirRowsAtTheirCycles()
        Dim m = NewMonitor()
        Dim a As New Channel("a", Color.Red) With {.Maximum = 1}
        Dim b As New Channel("b", Color.Blue) With {.Maximum = 1}
        m.Channel.Add(a)
        m.Channel.Add(b)

        Feed(m, {0, 1}, {1, 0}, {0, 0}, {1, 1})
        m.Click(10, RowMiddle(m, b))
        Dim bmp = m.Render()

        Assert.Equal({False, True, False, True}, Enumerable.Range(0, 4).Select(Function(i) IsHigh(m, bmp, a, i)).ToArray())
        Assert.Equal({True, False, False, True}, Enumerable.Range(0, 4).Select(Function(i) IsHigh(m, bmp, b, i)).ToArray())
        Assert.True(RowMiddle(m, a) < RowMiddle(m, b))
        ' The selected channel's label is highlighted, the other one's is not.
        Assert.Equal(Color.LightSteelBlue.ToArgb(), bmp.GetPixel(70, RowMiddle(m, b)).ToArgb())
        Assert.Equal(Color.WhiteSmoke.ToArgb(), bmp.GetPixel(70, RowMiddle(m, a)).ToArgb())
    End Sub

    <Fact>
    Public Sub ZoomInAndOut_RaiseZoomChangedAndRescaleTheCycles()
        Dim m = NewMonitor()
        Dim a As New Channel("a", Color.Red) With {.Maximum = 1}
        m.Channel.Add(a)
        Feed(m, {0}, {1}, {0})
        Dim changes As Integer = 0
        AddHandler m.ZoomChanged, Sub(s, e) changes += 1

        m.ZoomIn()
        Assert.Equal(1, changes)
        Assert.Equal(2.0, m.Zoom, 6)
        Dim bmp = m.Render()
        ' 40 px per cycle: cycle 1 spans 120..160; at 10 px per cycle x 140 would be cycle 6.
        Assert.Equal(a.Color.ToArgb(), bmp.GetPixel(140, RowMiddle(m, a)).ToArgb())
        Assert.False(IsHigh(m, bmp, a, 0))

        m.ZoomOut()
        Assert.Equal(2, changes)
        Assert.Equal(1.0, m.Zoom, 6)
        bmp = m.Render()
        Assert.True(IsHigh(m, bmp, a, 1))
        Assert.False(IsHigh(m, bmp, a, 2))
    End Sub

    <Fact>
    Public Sub GetChannelAtPoint_FindsTheRowUnderThePointAndAClickSelectsIt()
        Dim m = NewMonitor()
        Dim a As New Channel("a", Color.Red)
        Dim b As New Channel("b", Color.Blue)
        m.Channel.Add(a)
        m.Channel.Add(b)

        ' The channel area runs from under the info line (about y 17) to above the time scale
        ' and scrollbar (about y 150); each channel gets half of it.
        Assert.Same(a, m.Channel.GetChannelAtPoint(New Point(10, 40)))
        Assert.Same(b, m.Channel.GetChannelAtPoint(New Point(10, 130)))
        Assert.Null(m.Channel.GetChannelAtPoint(New Point(10, 2)))
        Assert.Null(m.Channel.GetChannelAtPoint(New Point(10, 195)))

        m.Click(10, 130)
        Assert.Same(b, m.SelectedChannel)
        Assert.Equal(ChannelState.Selected, b.State And ChannelState.Selected)

        m.Channel.Remove(b)
        Assert.Null(m.SelectedChannel)
        Assert.Same(a, m.Channel.GetChannelAtPoint(New Point(10, 130)))
    End Sub

    <Fact>
    Public Sub AddValue_KeepsAtMostMaxRecordingTimeValues()
        Dim a As New Channel("a", Color.Red)
        For i As Integer = 0 To FastMonitor.MAX_RECORDING_TIME
            a.AddValue(i And 1)
        Next
        Assert.Equal(FastMonitor.MAX_RECORDING_TIME, a.Count)
    End Sub

End Class
