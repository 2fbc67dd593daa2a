Namespace Bridalio.Driver.Setup
Public Class WaitingSymbol
    Inherits System.Windows.Forms.Control

    Private _frameNumber As Integer = 1
    Private ReadOnly _waitingImage As System.Drawing.Image

    ''' <summary>
    ''' The sprite sheet holds 8 frames per row. Frame 10 at size 32 starts at (64, 32). The source
    ''' is one pixel larger than the frame.
    ''' </summary>
    Private Function FrameNumber2SrcRect(ByVal i As Integer, ByVal imageSize As Integer) As System.Drawing.Rectangle
        Dim col As Integer = i Mod 8
        Dim row As Integer = i \ 8
        Return New System.Drawing.Rectangle(col * imageSize, row * imageSize, imageSize + 1, imageSize + 1)
    End Function

    ''' <summary>
    ''' Animation runs only while the timer is enabled. Stopping it leaves the last frame drawn.
    ''' </summary>
    Public Property Animate() As Boolean
        Get
            Return Timer1.Enabled
        End Get
        Set(ByVal value As Boolean)
            Timer1.Enabled = value
        End Set
    End Property

    Public Sub New()
        SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
        SetStyle(System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)

        Me.Width = 32
        Me.Height = 32

        InitializeComponent()

        _waitingImage = My.Resources.Progress_32x32
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            ' Any drawing exception is ignored, so a bad image shows nothing instead of failing
            ' the form.
            e.Graphics.DrawImage(_waitingImage, Me.ClientRectangle, FrameNumber2SrcRect(_frameNumber, 32), System.Drawing.GraphicsUnit.Pixel)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The timer ticks every 20 ms. Frames cycle from 1 to 31, so frame 0 is never drawn.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Me.Invalidate()
        _frameNumber += 1
        If (_frameNumber = 32) Then
            _frameNumber = 1
        End If
    End Sub
End Class
End Namespace
