Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Bridalio.Localizer

''' <summary>
''' Group box whose caption follows the interface language (TextStringID, TextWithColon) and whose
''' frame is drawn in one of several styles with BorderLineColor1 (the dark line) and
''' BorderLineColor2 (the light line of the etched styles).
''' </summary>
Public Class BxGroupBox
    Inherits GroupBox
    Implements ILanguageObserver

    ''' <summary>
    ''' Normal and Standard leave the frame to the system. Thin, Flat and FixedSingle draw one
    ''' line in BorderLineColor1; ThreeDee and Recessed draw an etched double line (ThreeDee raised:
    ''' light line outside, Recessed sunken: dark line outside); Round draws one line with rounded
    ''' corners.
    ''' </summary>
    Public Enum BorderStyleEnum
        Normal
        Standard
        Thin
        Flat
        FixedSingle
        ThreeDee
        Recessed
        Round
    End Enum

    Private myTextStringID As Integer = -1
    Private myTextWithColon As Boolean
    Private myBorderStyle As BorderStyleEnum = BorderStyleEnum.Normal
    Private myBorderLineColor1 As Color = SystemColors.ControlDark
    Private myBorderLineColor2 As Color = SystemColors.ControlLightLight

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        StringProvider.AddLanguageObserver(Me)
    End Sub

    <DefaultValue(-1), Category("Language")>
    Public Property TextStringID As Integer
        Get
            Return myTextStringID
        End Get
        Set(value As Integer)
            myTextStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    <DefaultValue(False), Category("Language")>
    Public Property TextWithColon As Boolean
        Get
            Return myTextWithColon
        End Get
        Set(value As Boolean)
            myTextWithColon = value
            LanguageChanged(Me)
        End Set
    End Property

    <DefaultValue(GetType(BorderStyleEnum), "Normal")>
    Public Property BorderStyle As BorderStyleEnum
        Get
            Return myBorderStyle
        End Get
        Set(value As BorderStyleEnum)
            myBorderStyle = value
            Invalidate()
        End Set
    End Property

    Public Property BorderLineColor1 As Color
        Get
            Return myBorderLineColor1
        End Get
        Set(value As Color)
            myBorderLineColor1 = value
            Invalidate()
        End Set
    End Property

    Public Property BorderLineColor2 As Color
        Get
            Return myBorderLineColor2
        End Get
        Set(value As Color)
            myBorderLineColor2 = value
            Invalidate()
        End Set
    End Property

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myTextStringID > 0 AndAlso Not IsDisposed Then
            Text = StringProvider.GetStringByID(myTextStringID, myTextWithColon)
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If myBorderStyle = BorderStyleEnum.Normal OrElse myBorderStyle = BorderStyleEnum.Standard Then
            MyBase.OnPaint(e)
            Return
        End If

        Dim g = e.Graphics
        Using back As New SolidBrush(BackColor)
            g.FillRectangle(back, ClientRectangle)
        End Using

        ' The frame runs through the middle of the caption line.
        Dim textSize As Size = TextRenderer.MeasureText(g, Text, Font)
        Dim top As Integer = If(Text.Length > 0, textSize.Height \ 2, 0)
        Dim frame As New Rectangle(0, top, Width - 1, Height - top - 1)

        Select Case myBorderStyle
            Case BorderStyleEnum.ThreeDee, BorderStyleEnum.Recessed
                Dim outer = If(myBorderStyle = BorderStyleEnum.ThreeDee, myBorderLineColor2, myBorderLineColor1)
                Dim inner = If(myBorderStyle = BorderStyleEnum.ThreeDee, myBorderLineColor1, myBorderLineColor2)
                Using p1 As New Pen(outer), p2 As New Pen(inner)
                    g.DrawRectangle(p1, frame)
                    g.DrawRectangle(p2, New Rectangle(frame.X + 1, frame.Y + 1, frame.Width - 2, frame.Height - 2))
                End Using
            Case BorderStyleEnum.Round
                Using p As New Pen(myBorderLineColor1), path = RoundedRectangle(frame, 6)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.DrawPath(p, path)
                    g.SmoothingMode = SmoothingMode.Default
                End Using
            Case Else
                Using p As New Pen(myBorderLineColor1)
                    g.DrawRectangle(p, frame)
                End Using
        End Select

        If Text.Length > 0 Then
            Dim textBounds As New Rectangle(8, 0, textSize.Width, textSize.Height)
            Using back As New SolidBrush(BackColor)
                g.FillRectangle(back, textBounds)
            End Using
            TextRenderer.DrawText(g, Text, Font, textBounds, If(Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.Left Or TextFormatFlags.Top)
        End If
    End Sub

    Friend Shared Function RoundedRectangle(r As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d As Integer = Math.Max(1, Math.Min(radius * 2, Math.Min(r.Width, r.Height)))
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function
End Class
