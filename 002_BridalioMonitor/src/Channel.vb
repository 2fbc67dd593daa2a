Imports System.Drawing.Drawing2D
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

''' <summary>
''' One signal of a FastMonitor: one value per tick, drawn as a row of the monitor. The name and
''' the latest value stand in the channel area, the values over time in the grid.
''' </summary>
Public Class Channel

    Private ReadOnly _values As New List(Of Integer)
    Private _owner As FastMonitor

    Public Sub New()
        Me.New("", Color.Black)
    End Sub

    Public Sub New(ByVal text As String, ByVal color As Color)
        Me.Text = text
        Me.Color = color
    End Sub

    Public Property Text As String

    Public Property Color As Color

    ''' <summary>
    ''' The value drawn at the full row height; 255 fits a byte.
    ''' </summary>
    Public Property Maximum As Integer = 255

    Public Property Tag As Object

    Public Property State As ChannelState = ChannelState.Normal

    ''' <summary>
    ''' Number of recorded values.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return _values.Count
        End Get
    End Property

    Friend Property Owner As FastMonitor
        Get
            Return _owner
        End Get
        Set(ByVal value As FastMonitor)
            _owner = value
        End Set
    End Property

    ''' <summary>
    ''' Records the value of the current tick. Once MAX_RECORDING_TIME values are held, the oldest
    ''' one is dropped and the monitor records, i.e. its view advances one cycle per tick.
    ''' </summary>
    Public Sub AddValue(ByVal value As Integer)
        If _values.Count >= FastMonitor.MAX_RECORDING_TIME Then
            _values.RemoveAt(0)
            If _owner IsNot Nothing Then _owner._isRecording = True
        End If
        _values.Add(value)
    End Sub

    Public Sub Clear()
        _values.Clear()
    End Sub

    Private Function FormatValue(ByVal value As Integer) As String
        Select Case _owner.NumberBase
            Case BxNumberBase.Binary
                Return Formating.ToBinaryString(value, Math.Min(Convert.ToString(Maximum, 2).Length, 32), True)
            Case BxNumberBase.Hexadecimal
                Return Formating.ConvertToHex(value, 2, True)
            Case Else
                Return CStr(value)
        End Select
    End Function

    ''' <summary>
    ''' Draws the row of this channel: name and latest value in the channel area (highlighted while
    ''' hot or selected), the values in the grid by the monitor's ChannelDrawMethod.
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics)
        If _owner Is Nothing Then Exit Sub

        Dim row As Rectangle = _owner.Channel.GetBounds(Me)
        Dim label As New Rectangle(_owner._channelArea.X, row.Y, _owner._channelArea.Width, row.Height)
        Dim surface As New Rectangle(_owner._gridArea.X, row.Y, _owner._gridArea.Width, row.Height)

        If (State And ChannelState.Selected) = ChannelState.Selected Then
            g.FillRectangle(Brushes.LightSteelBlue, label)
        ElseIf (State And ChannelState.Hot) = ChannelState.Hot Then
            g.FillRectangle(Brushes.Gainsboro, label)
        End If

        Dim caption As String = Text
        If _values.Count > 0 Then caption &= vbLf & FormatValue(_values(_values.Count - 1))
        Using br As New SolidBrush(Color)
            g.DrawString(caption, _owner.Font, br, label)
        End Using
        g.DrawLine(Pens.LightGray, label.Left, row.Bottom - 1, surface.Right, row.Bottom - 1)

        ' Cycle i starts at the right edge of the channel area plus (i - scroll) cycle widths;
        ' a cycle is _gridSpacing * Zoom pixels wide (see PointToTimeScalePosition).
        Dim cycleWidth As Double = _owner._gridSpacing * _owner.Zoom
        Dim first As Integer = Math.Max(_owner._scrollBar.Value, 0)
        Dim last As Integer = Math.Min(_values.Count - 1, first + CInt(Math.Ceiling(surface.Width / cycleWidth)) + 1)
        Dim baseLine As Single = row.Bottom - 3
        Dim height As Single = row.Height - 6

        Dim saved As GraphicsState = g.Save()
        g.SetClip(surface)
        Using pn As New Pen(Color, 1), br As New SolidBrush(Color)
            Dim lastY As Single = baseLine
            For i As Integer = first To last
                Dim x As Single = CSng(surface.X + (i - first) * cycleWidth)
                Dim y As Single = CSng(baseLine - _values(i) / Maximum * height)

                Select Case _owner.ChannelDrawMethod
                    Case ChannelDrawMethod.Peeks
                        g.DrawLine(pn, x + CSng(cycleWidth / 2), baseLine, x + CSng(cycleWidth / 2), y)
                    Case ChannelDrawMethod.Continuous
                        If i > first Then g.DrawLine(pn, x, lastY, x, y)
                        g.DrawLine(pn, x, y, x + CSng(cycleWidth), y)
                    Case ChannelDrawMethod.Bars
                        g.FillRectangle(br, x, y, CSng(Math.Max(cycleWidth - 1, 1)), baseLine - y)
                End Select
                lastY = y
            Next
        End Using
        ' The next channel draws its label outside this row's grid part.
        g.Restore(saved)
    End Sub

End Class
