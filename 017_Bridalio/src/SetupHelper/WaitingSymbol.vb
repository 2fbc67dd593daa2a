Imports System.Drawing.Drawing2D
Namespace SetupHelper
''' <summary>
''' Kontrolle die ein drehendes Symbol darstellt
''' </summary>
Public Class WaitingSymbol
    Inherits Control

    ' Öffentliche Eigenschaften
    ''' <summary>
    ''' aktuelles Bild (Frame)
    ''' </summary>
    Private myFrameNumber As Integer = 1
    '''<summary>
    ''' Liefert oder setzt, ob das Symbol animiert ist
    ''' </summary>
    Public Property Animate() As Boolean
        Get
            ' Stopping the timer freezes the symbol on its current frame.
            Return Timer1.Enabled
        End Get
        Set(ByVal value As Boolean)
            Timer1.Enabled = value
        End Set
    End Property

    ' Private Eigenschaften
    ''' <summary>
    ''' Quellbild
    ''' </summary>
    Private myImg As Image

    ' Methoden
    ''' <summary>
    ''' Liefert den Quellrechteck für ein Bild
    ''' </summary>
    ''' <param name="i">Nummer des Bildes (von 0 bis 63)</param>
    Private Function FrameNumber2SrcRect(ByVal i As Integer, ByVal imageSize As Integer) As Rectangle
        Dim x As Integer
        Dim y As Integer
        ' Frames form a grid eight per row. Example: i = 10 with size 32 gives column 2, row 1, so
        ' the source starts at (64, 32) and is 33 x 33 pixels.
        x = i Mod 8
        y = i \ 8
        Dim srcrect As New Rectangle(New Point(x * imageSize, y * imageSize), New Size(imageSize + 1, imageSize + 1))
        Return srcrect
    End Function
    ''' <summary>
    ''' Standardmäßiger Konstruktor
    ''' </summary>
    Public Sub New()
        ' The control draws itself entirely in OnPaint, with double buffering so the repaint on
        ' each tick does not flicker.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint _
                Or ControlStyles.UserPaint _
                Or ControlStyles.SupportsTransparentBackColor _
                Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.Width = 32
        Me.Height = 32
        InitializeComponent()
        Me.myImg = My.Resources.Progress_32x32
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            ' Any drawing exception is discarded here, so painting never throws out of the
            ' control.
            e.Graphics.DrawImage(Me.myImg, Me.ClientRectangle, Me.FrameNumber2SrcRect(myFrameNumber, 32), GraphicsUnit.Pixel)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Invalidate only queues a repaint, which runs after this handler, so the incremented
        ' frame is the one drawn.
        Me.Invalidate()
        myFrameNumber = myFrameNumber + 1
        ' Frames cycle 1 to 31. At the 20 ms timer interval one cycle takes 31 x 20 = 620 ms.
        If myFrameNumber = 32 Then myFrameNumber = 1
    End Sub

End Class
End Namespace
