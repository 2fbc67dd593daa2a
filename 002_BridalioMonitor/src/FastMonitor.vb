Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Bridalio.Shared.BxTypes


Public Class FastMonitor


    Public Shadows Event Tick As EventHandler(Of EventArgs)
    Public Event ZoomChangeing As EventHandler(Of EventArgs)
    Public Event ZoomChanged As EventHandler(Of EventArgs)

    Dim _debugging As Boolean

    Public Property Debugging() As Boolean
        Get
            Return _debugging
        End Get
        Set(value As Boolean)
            _debugging = value
        End Set
    End Property


    Public ReadOnly Property SelectedChannel() As Channel
        Get
            Return _selected
        End Get
    End Property

    ''' <summary>
    ''' Matches the field's initial 1, so the designer leaves this property out of generated code.
    ''' </summary>
    <DefaultValue(GetType(Double), "1.0")> _
    <Description("Zeit für einen Maschinenzyklus in Nanosekunden (ns)")> _
    <Category("Behavior")> _
    Public Property CycleFrequency() As Double
        Get
            Return _cycleFrequency
        End Get
        Set(ByVal value As Double)
            _cycleFrequency = value
        End Set
    End Property

    <DefaultValue(GetType(ChannelDrawMethod), "Peeks")> _
    <Description("Setzt die Zeichenmethode für Kanäle des Monitors, oder ruft diese ab.")> _
    <Category("Appearance")> _
    Public Property ChannelDrawMethod() As ChannelDrawMethod
        Get
            Return _channelDrawMethod
        End Get
        Set(ByVal value As ChannelDrawMethod)
            If _channelDrawMethod <> value Then
                _channelDrawMethod = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(GetType(BxNumberBase), "Decimal") _
    , Description("Setzt die Zahlenbasis, die bei Ausgaben verwendet wird, oder ruft diese ab.") _
    , Category("Appearance")> _
    Public Property NumberBase() As BxNumberBase
        <DebuggerStepThrough()> Get
            Return _numberBase
        End Get
        <DebuggerStepThrough()> Set(ByVal value As BxNumberBase)
            If value <> _numberBase Then
                _numberBase = value
                Invalidate()
            End If
        End Set
    End Property

    <Description("Kanäle des Monitors"), Category("Data")> _
    Public ReadOnly Property Channel() As ChannelCollection
        Get
            Return _aChannel
        End Get
    End Property

    ''' <summary>
    ''' Matches the initial _dZoom of 0.5.
    ''' </summary>
    <Description("Ruft den Zoom der Anzeige ab, oder legt diesen fest."), DefaultValue(GetType(Single), "0.5"), Category("Appearance")> Property Zoom() As Double
        Get
            Return _dZoom
        End Get
        Set(ByVal value As Double)
            ' Zero and negative values are ignored, because zoom is a divisor in the scroll and
            ' coordinate calculations. An unchanged value raises no events.
            If _dZoom <> value AndAlso value > 0.0 Then
                OnZoomChanging(EventArgs.Empty)
                ' Stored between the two events. ZoomChangeing handlers still read the old Zoom,
                ' and OnZoomChanged recomputes the scroll range from the new one.
                _dZoom = value
                OnZoomChanged(EventArgs.Empty)
                Invalidate()
            End If
        End Set
    End Property


    ''' <summary>
    ''' The scroll range is recomputed after the channels are cleared, so the scrollbar ends
    ''' disabled at 0.
    ''' </summary>
    Public Sub Reset()
        For Each chan As Channel In Channel
            chan.Clear()
        Next

        _isRecording = False
        _currentTestOffset = 0
        UpdateScrollRange()
        _recordingTime = 0
    End Sub

    Public Sub SetZoomToDefault()
        _zoom_factor = 1
        _zoom_index = 0
        Zoom = _zoom_steps(_zoom_index) * _zoom_factor
    End Sub

    Public Sub ZoomIn()
        ' Dezade ?
        If _zoom_factor < 2000 Then
            If _zoom_index = 0 Then
                _zoom_factor *= 10
                _zoom_index = _zoom_steps.GetUpperBound(0)
            Else
                _zoom_index -= 1
            End If
            Zoom = _zoom_steps(_zoom_index) * _zoom_factor
        End If
    End Sub


    ''' <summary>
    ''' Mirrors ZoomIn: 1, 0.5, 0.2, 0.1, 0.05 and so on, until Zoom is 0.000003 or below. Both
    ''' methods step from the stored index and factor, so a value set directly through Zoom is
    ''' replaced by the next step.
    ''' </summary>
    Public Sub ZoomOut()
        If Zoom > 0.000003 Then
            If _zoom_index = _zoom_steps.GetUpperBound(0) Then
                _zoom_factor /= 10
                _zoom_index = 0
            Else
                _zoom_index += 1
            End If
            Zoom = _zoom_steps(_zoom_index) * _zoom_factor
        End If
    End Sub


    Dim _dZoom As Double = 0.5
    Private _zoom_steps() As Double = {1, 0.5, 0.2!}
    Private _zoom_index As Integer = 0
    Private _zoom_factor As Double = 1

    Public Sub AddTestChannel()
        ' Static, so colours rotate across calls on this instance and repeat after the sixth
        ' channel.
        Static i As Integer = 0
        Dim s As Channel
        Dim ColorPlan() As Color = {Color.Black, Color.Red, Color.Blue, Color.Green, Color.Orange, Color.Brown}

        s = New Channel()
        s.Color = ColorPlan(i)
        Channel.Add(s)
        i = (i + 1) Mod (ColorPlan.GetUpperBound(0) + 1)
    End Sub

    Protected Overridable Sub DrawGrid(ByVal g As Graphics)
        Dim r As Rectangle
        Dim i As Single
        Dim x As Integer

        ' Twenty major columns span the grid; for example, width 400 gives 20 px. It is set only
        ' here, so scrolling and mouse mapping use the value from the last paint, or 10 before the
        ' first paint.
        _gridSpacing = _gridArea.Width / 20

        ' draw grid

        ' white background
        g.Clear(Color.White)

        ' channel surface
        r = _gridArea

        g.FillRectangle(Brushes.WhiteSmoke, r)

        Dim pn As New Pen(Color.LightGray, 1)
        pn.DashPattern = {4, 2}

        Dim pn2 As New Pen(Color.Gray, 1)

        For i = 0 To 20
            x = CInt(i * _gridSpacing) + r.X

            g.DrawLine(pn, x, r.Top, x, r.Bottom)
            g.DrawLine(pn2, x, _timescaleArea.Top, x, _timescaleArea.Top + 5)

            x = x + CInt(_gridSpacing / 2)
            g.DrawLine(pn2, x, _timescaleArea.Top, x, _timescaleArea.Top + 3)
        Next

        ' mark center
        x = CInt(10 * _gridSpacing) + r.X
        g.DrawLine(pn2, x, r.Top, x, r.Bottom)


        pn.Dispose()
        pn2.Dispose()
    End Sub

    Protected Overridable Sub DrawTimescaleInfo(ByVal g As Graphics)

        Dim sf As StringFormat = StringFormat.GenericTypographic.Clone
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center


        ' draw timescalebar

        Dim left_offset As Long = _currentTestOffset + Me._scrollBar.Value
        Dim cyclesPerTick As Double = GetCyclesPerMajorTick()
        Dim CycleSpendTimeInNs As Double = GetCycleSpendTimeInNanoSeconds()

        Dim ts_left, ts_center, ts_right As Long

        ' Example: offset 100, Zoom 0.5 and cycle time 1 give 100, 120 and 140. Storing as Long
        ' rounds to whole numbers.
        ts_left = left_offset * CycleSpendTimeInNs
        ts_center = (left_offset + cyclesPerTick * 10) * CycleSpendTimeInNs
        ts_right = (left_offset + cyclesPerTick * 20) * CycleSpendTimeInNs

        ' The three labels share _timescaleArea and differ only by alignment: left edge, center
        ' and right edge.
        g.DrawString(formatTimeValue(ts_left), Font, Brushes.Black, _timescaleArea, sf)
        sf.Alignment = StringAlignment.Center
        g.DrawString(formatTimeValue(ts_center), Font, Brushes.Black, _timescaleArea, sf)
        sf.Alignment = StringAlignment.Far
        g.DrawString(formatTimeValue(ts_right), Font, Brushes.Black, _timescaleArea, sf)
        sf.Dispose()

    End Sub

    Private Function formatTimeValue(ByVal time As Double) As String
        Dim res As String = "Dk31BO4o0PpggmqL"

        ' Each band divides the value into the next larger unit; for example, 2500 becomes 2.5 in
        ' the second band. Negative values stay in the first band.
        Select Case time
            Case Is < 1000 'Small Time
                res = time.ToString("Dk31BO4o0P0Fcfp2En") & "Dk31BO4o0P12dbBrO8"

            Case Is < 1000000
                time = time / 1000
                res = time.ToString("Dk31BO4o0P0Fcfp2En") & "Dk31BO4o0P12m94K1V"
            Case Is < 1000000000
                time = time / 1000000
                res = time.ToString("Dk31BO4o0P0Fcfp2En") & "Dk31BO4o0P1SI05Hvu"
            Case Else
                time = time * Math.Pow(10, -9) 'Big Time
                res = time.ToString("Dk31BO4o0P0Fcfp2En") & "Dk31BO4o0P9AouXZtd"
        End Select

        Return res
    End Function

    Private Function GetCyclesPerMajorTick() As Double
        ' Reduces to 1/Zoom, the cycles per major column; for example, Zoom 0.5 gives 2.
        Return _gridSpacing / (_gridSpacing * Zoom)
    End Function

    Private Function GetCycleSpendTimeInNanoSeconds() As Double
        Return 1 / CycleFrequency
    End Function

    Protected Overridable Sub DrawUpperInfo(ByVal g As Graphics)
        Dim infoText As String
        Dim sf As StringFormat
        Dim dTracer1Time, dTracer2Time, dDistanceTime, dDistanceCycles As Double
        Dim majorTickTime As Double
        Dim dTracer1CyclesPeekOffset, dTracer2CyclesPeekOffset As Double
        Dim CyclesPeekOffset, CyclesPeekOffset2 As Double

        If Tracer1.X > 0 Then
            CyclesPeekOffset = Tracer1.X * Zoom / _gridArea.Width
        Else
            CyclesPeekOffset = 0
        End If

        If Tracer2.X > 0 Then
            CyclesPeekOffset2 = Tracer2.X * Zoom / _gridArea.Width
        Else
            CyclesPeekOffset2 = 0
        End If

        majorTickTime = GetCyclesPerMajorTick() * GetCycleSpendTimeInNanoSeconds()

        ' Position in cycles is the column index, plus the offset gained while recording, plus the
        ' fraction within the column.
        dTracer1CyclesPeekOffset = Tracer1.PositionInformation.Index + _currentTestOffset + Tracer1.PositionInformation.PrecentualOffset
        dTracer2CyclesPeekOffset = Tracer2.PositionInformation.Index + _currentTestOffset + Tracer2.PositionInformation.PrecentualOffset

        ' Absolute, so either cursor may be the left one.
        dDistanceCycles = System.Math.Abs(dTracer2CyclesPeekOffset - dTracer1CyclesPeekOffset)


        sf = StringFormat.GenericTypographic.Clone
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.FormatFlags = StringFormatFlags.NoWrap
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        ' This holds cursor 1's position; the next two hold cursor 2's position and the distance.
        ' All three are divided by _cycleFrequency.
        dTracer1Time = (dTracer1CyclesPeekOffset / _cycleFrequency)
        dTracer2Time = (dTracer2CyclesPeekOffset / _cycleFrequency)
        dDistanceTime = (dDistanceCycles / _cycleFrequency)
        infoText = String.Format("Dk31BO4o0PVeZkyCiZ", formatTimeValue(dTracer1Time), formatTimeValue(dTracer2Time), formatTimeValue(dDistanceTime), formatTimeValue(majorTickTime))
        g.DrawString(infoText, Font, Brushes.Black, _upperInfoArea, sf)
        sf.Dispose()

    End Sub


    Protected Overridable Sub DrawChannelBackground(ByVal g As Graphics)
        Dim rec As Rectangle = _channelArea

        g.FillRectangle(Brushes.WhiteSmoke, rec)
        g.DrawRectangle(Pens.LightGray, rec)
    End Sub

    Public Sub DrawObjects(ByVal g As Graphics, ByVal Scale As Single)
        ' The container restores the graphics state afterwards, so changes made while drawing
        ' channels do not carry into DrawTracer.
        Dim ct As GraphicsContainer = g.BeginContainer

        ' draw channels
        If Channel IsNot Nothing AndAlso Channel.Count > 0 Then


            For i As Integer = 0 To Channel.Count - 1
                Dim s As Channel = Channel(i)

                s.Draw(g)
            Next
        End If

        g.EndContainer(ct)
    End Sub

    Protected Overridable Sub DrawTracer(ByVal g As Graphics)
        Tracer1.Draw(g)
        Tracer2.Draw(g)
    End Sub

    ''' <summary>
    ''' DrawGrid runs first because it clears the surface and sets _gridSpacing for the later steps.
    ''' Cursors come last so they lie on top of the channels. An exception ends this paint and does
    ''' not reach the caller.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics

        Try
            g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias

            DrawGrid(g)
            DrawTimescaleInfo(g)
            DrawUpperInfo(g)

            DrawChannelBackground(g)
            DrawObjects(g, 1)
            DrawTracer(g)
        Catch ex As System.Exception
        End Try
    End Sub


    Private Function PointToTimeScalePosition(ByVal pt As Point) As TracerPositionInformation
        Dim pointRelativeToOrigin As Point
        Dim columnStart As Integer
        Dim trailingDistance As Integer
        Dim interpolationOffset As Double

        pointRelativeToOrigin = PointClientToChannelSurface(pt)


        ' Splits X into a whole column and a fraction; for example, X 47 with spacing 20 gives
        ' index 2 and 0.35.
        PointToTimeScalePosition.Index = Math.Floor(pointRelativeToOrigin.X / _gridSpacing)


        columnStart = PointToTimeScalePosition.Index * _gridSpacing
        trailingDistance = pointRelativeToOrigin.X - columnStart
        interpolationOffset = trailingDistance / _gridSpacing

        PointToTimeScalePosition.PrecentualOffset = interpolationOffset
        ' Shifted by the scroll position so the index refers to recorded data, not to the visible
        ' column.
        PointToTimeScalePosition.Index = PointToTimeScalePosition.Index + _scrollBar.Value
    End Function

    Private Function PointToTimeScalePositionRelativeToChannelSurface(ByVal pt As Point) As TracerPositionInformation

        ' Clamped to the grid, so dragging past an edge leaves the cursor on that edge.
        If pt.X < _gridArea.X Then
            pt.X = _gridArea.X
        ElseIf pt.X > _gridArea.Right Then
            pt.X = _gridArea.Right
        End If

        Return PointToTimeScalePosition(pt)
    End Function


    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)

        If _gridArea.Contains(e.Location) Then

            ' set tracer
            If e.Button = Global.System.Windows.Forms.MouseButtons.Left Then
                Tracer1.PositionInformation = PointToTimeScalePosition(e.Location)
            ElseIf e.Button = Global.System.Windows.Forms.MouseButtons.Right Then
                Tracer2.PositionInformation = PointToTimeScalePosition(e.Location)
            End If

            Invalidate()
        Else

            Dim hitChannel As Channel = Channel.GetChannelAtPoint(e.Location)

            If hitChannel IsNot Nothing Then
                ' Clicking the selected channel toggles its flag. Clicking another channel first
                ' clears the flag on the previous one.
                If _selected Is hitChannel Then
                    _selected.state = _selected.state Xor ChannelState.Selected
                Else
                    If _selected IsNot Nothing Then
                        _selected.state = _selected.state And Not (ChannelState.Selected)
                    End If
                    hitChannel.state = hitChannel.state Or ChannelState.Selected
                End If
            End If

            ' Also set when the click misses every channel.
            _selected = hitChannel
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        Static mcOldToolTipChannel As Channel
        Dim c As Channel
        Dim iIndex As Integer

        c = Channel.GetChannelAtPoint(e.Location)

        ' Only the previous hot channel loses the flag. A channel still under the pointer keeps
        ' it.
        If c IsNot _hotChannel AndAlso _hotChannel IsNot Nothing Then _hotChannel.state = _hotChannel.state And Not (ChannelState.Hot)

        _hotChannel = c

        If _hotChannel IsNot Nothing Then _hotChannel.state = _hotChannel.state Or ChannelState.Hot

        iIndex = Math.Floor(PointClientToChannelSurface(e.Location).X / _gridSpacing)

        If e.Button = Global.System.Windows.Forms.MouseButtons.Left AndAlso Not _channelArea.Contains(e.Location) Then
            Tracer1.PositionInformation = PointToTimeScalePositionRelativeToChannelSurface(e.Location)
            Invalidate()
        ElseIf e.Button = Global.System.Windows.Forms.MouseButtons.Right Then
            Tracer2.PositionInformation = PointToTimeScalePositionRelativeToChannelSurface(e.Location)
            Invalidate()
        End If

        ' The tooltip changes only when the hovered channel changes. mcOldToolTipChannel is a
        ' Static local and persists between calls.
        If c Is Nothing Then
            If c IsNot mcOldToolTipChannel Then
                _toolTip.SetToolTip(Me, "")
                mcOldToolTipChannel = c
            End If
        Else
            If c IsNot mcOldToolTipChannel Then
                _toolTip.SetToolTip(Me, c.Text & vbLf & CStr(c.Count) & "Dk31BO4o0P+2QYlIob")
                mcOldToolTipChannel = c
            End If
        End If

    End Sub

    Protected Overridable Sub OnTick(ByVal e As EventArgs)
        If _isRecording Then
            ' Index + _currentTestOffset stays constant, so each cursor stays on the same recorded
            ' cycle while the view advances one cycle per tick.
            Tracer1.Index -= 1
            Tracer2.Index -= 1

            _currentTestOffset += 1
        End If

        ' Counts every tick, recording or not, and wraps to 0 on the first tick past
        ' MAX_RECORDING_TIME.
        _recordingTime += 1

        If _recordingTime > MAX_RECORDING_TIME Then
            _recordingTime = 0
        End If

        UpdateScrollRange()

        ' Raised last, so handlers see the updated offset and scroll range.
        RaiseEvent Tick(Me, e)
    End Sub

    Protected Overridable Sub OnZoomChanging(ByVal e As EventArgs)
        RaiseEvent ZoomChangeing(Me, e)
    End Sub

    Protected Overridable Sub OnZoomChanged(ByVal e As EventArgs)
        UpdateScrollRange()
        RaiseEvent ZoomChanged(Me, e)
    End Sub

    Public Sub DoTick()
        OnTick(EventArgs.Empty)
    End Sub

    Public Function PointClientToChannelSurface(ByVal pt As Point) As Point
        ' X is measured from the right edge of _channelArea and divided by Zoom; for example,
        ' Right 100, X 140 and Zoom 0.5 give 80. PointChannelSurfaceToClient maps 80 back to 140.
        Return New Point((pt.X - _channelArea.Right) / Zoom, pt.Y)
    End Function

    Public Function PointChannelSurfaceToClient(ByVal pt As Point) As Point
        Return New Point((pt.X * Zoom) + _channelArea.Right, pt.Y)
    End Function

    Private Sub UpdateScrollRange()
        Dim iVisibleCycles As Integer
        Dim longestChannelCount As Integer
        Dim followsEnd As Boolean


        ' Visible cycles = grid width / (spacing * zoom). DrawGrid sets spacing to width/20, so
        ' this is 20/Zoom; for example, Zoom 0.5 gives 40. The minimum of 1 keeps LargeChange
        ' above zero while scrolling is enabled.
        iVisibleCycles = Math.Max(Math.Floor(_gridArea.Width / (_gridSpacing * _dZoom)), 1)
        longestChannelCount = 0


        For Each chan As Channel In Channel
            If chan.Count > longestChannelCount Then longestChannelCount = chan.Count
        Next

        Dim maxOffset As Integer = longestChannelCount - iVisibleCycles

        ' Read before Maximum and LargeChange change. It is true while the thumb sits at the end,
        ' so the view keeps following new data.
        followsEnd = _scrollBar.Maximum <= _scrollBar.Value + _scrollBar.LargeChange


        If maxOffset > 0 Then
            _scrollBar.Enabled = True
            _scrollBar.Maximum = longestChannelCount
            _scrollBar.LargeChange = iVisibleCycles

            ' Math.Max keeps Value at 0 or above.
            If followsEnd Then _scrollBar.Value = Math.Max(_scrollBar.Maximum - _scrollBar.LargeChange, 0)
        Else
            ' All data fits, so the range collapses and the view starts at cycle 0.
            _scrollBar.Maximum = 0
            _scrollBar.LargeChange = 0
            _scrollBar.Value = 0
            _scrollBar.Enabled = False
        End If
    End Sub

    Private Sub ScrollBar_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Invalidate()
    End Sub

    Public Const MAX_RECORDING_TIME As Integer = 100000
    Friend _recordingTime As Integer
    Friend _isRecording As Boolean

    Public Sub New()
        MyBase.New()

        ' Double buffering with all painting in WM_PAINT avoids flicker. ResizeRedraw repaints the
        ' whole control on every resize.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        InitializeComponent()

        Me.SuspendLayout()
        _scrollBar = New System.Windows.Forms.HScrollBar()
        Me.Name = "Dk31BO4o0P294"
        _scrollBar.TabIndex = 0
        _scrollBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Controls.AddRange(New System.Windows.Forms.Control() {_scrollBar})
        Me.ResumeLayout(False)
        Me.AutoScroll = False
        Me.AutoSize = False

        ' Must follow the creation of _scrollBar, because the Resize handler calls
        ' UpdateScrollRange, which reads it.
        OnResize(EventArgs.Empty)

        ChannelDrawMethod = ChannelDrawMethod.Continuous

        _toolTip = New System.Windows.Forms.ToolTip()

        ' Scrolling only repaints; the drawing and mapping steps read _scrollBar.Value themselves.
        AddHandler _scrollBar.Scroll, AddressOf ScrollBar_Scroll
    End Sub


    Friend _channelArea As Rectangle
    Friend _gridArea As Rectangle
    Friend _timescaleArea As Rectangle
    Friend _upperInfoArea As Rectangle

    Private _aChannel As ChannelCollection = New ChannelCollection(Me)
    Private _numberBase As BxNumberBase = BxNumberBase.[Decimal]
    Private _channelDrawMethod As ChannelDrawMethod

    Private _cycleFrequency As Double = 1
    Private _toolTip As System.Windows.Forms.ToolTip
    Private _currentTestOffset As Long

    Friend Tracer1 As Tracer = New Tracer(Me, Color.FromArgb(180, Color.Firebrick))
    Friend Tracer2 As Tracer = New Tracer(Me, Color.FromArgb(180, Color.DodgerBlue))
    Friend _gridSpacing As Double = 10
    Friend _hotChannel As Channel
    Friend _selected As Channel

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Info line on top, channel names left of the grid, time scale under the grid, scrollbar at the bottom.
        _upperInfoArea = New Rectangle(0, 0, ClientSize.Width, Font.Height + 4)
        _channelArea = New Rectangle(0, _upperInfoArea.Bottom, 80, ClientSize.Height - _scrollBar.Height - _upperInfoArea.Bottom - Font.Height - 8)
        _gridArea = New Rectangle(_channelArea.Right, _channelArea.Top, ClientSize.Width - _channelArea.Right - 1, _channelArea.Height)
        _timescaleArea = New Rectangle(_gridArea.X, _gridArea.Bottom, _gridArea.Width, Font.Height + 8)
        UpdateScrollRange()
    End Sub

    Private Sub FastMonitor_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Dim chan As Channel

        ' Clears the hot flag on every channel, because OnMouseMove is no longer called once the
        ' pointer has left.
        For Each chan In _aChannel
            chan.state = chan.state And Not (ChannelState.Hot)
        Next

    End Sub

End Class
