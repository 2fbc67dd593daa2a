Imports System.Drawing.Drawing2D

''' <summary>
''' The start screen shown while a program loads: the product's name, a status line (StatusText),
''' a footer (InfoText) and a progress bar (Progress, 0 to 1). It lives on the thread that opens it
''' and is repainted at once on every change, so the loading code can run on. With HideOnClick a
''' click hides it.
''' </summary>
Public NotInheritable Class BxSplashscreen
    Inherits Form

    Private Shared myInstance As BxSplashscreen
    Private Shared myProgress As Double
    Private Shared myStatusText As String = ""
    Private Shared myInfoText As String = ""
    Private Shared myProduct As BxProducts

    Private Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        TopMost = True
        Size = New Size(480, 280)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    ''' <summary>True: a click on the splash screen hides it.</summary>
    Public Shared Property HideOnClick As Boolean

    ''' <summary>True while the splash screen is shown.</summary>
    Public Shared ReadOnly Property VisibleOnScreen As Boolean
        Get
            Return myInstance IsNot Nothing AndAlso Not myInstance.IsDisposed AndAlso myInstance.Visible
        End Get
    End Property

    ''' <summary>Loading progress from 0 to 1.</summary>
    Public Shared Property Progress As Double
        Get
            Return myProgress
        End Get
        Set(value As Double)
            myProgress = Math.Max(0, Math.Min(1, value))
            RefreshScreen()
        End Set
    End Property

    Public Shared Property StatusText As String
        Get
            Return myStatusText
        End Get
        Set(value As String)
            myStatusText = If(value, "")
            RefreshScreen()
        End Set
    End Property

    Public Shared Property InfoText As String
        Get
            Return myInfoText
        End Get
        Set(value As String)
            myInfoText = If(value, "")
            RefreshScreen()
        End Set
    End Property

    ''' <summary>Shows the splash screen of product (again, if it was closed).</summary>
    Public Shared Sub OpenSplashScreen(product As BxProducts)
        myProduct = product
        If myInstance Is Nothing OrElse myInstance.IsDisposed Then
            myInstance = New BxSplashscreen()
        End If
        myInstance.Show()
        RefreshScreen()
    End Sub

    Public Shared Sub CloseForm()
        If myInstance IsNot Nothing AndAlso Not myInstance.IsDisposed Then
            If myInstance.InvokeRequired Then
                myInstance.Invoke(New MethodInvoker(AddressOf myInstance.Close))
            Else
                myInstance.Close()
            End If
        End If
        myInstance = Nothing
    End Sub

    Private Shared Sub RefreshScreen()
        Dim screen = myInstance
        If screen Is Nothing OrElse screen.IsDisposed OrElse Not screen.Visible Then Return
        If screen.InvokeRequired Then
            screen.BeginInvoke(New MethodInvoker(AddressOf screen.Refresh))
        Else
            screen.Refresh()
        End If
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        If HideOnClick Then Hide()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        Dim r = ClientRectangle
        Using b As New LinearGradientBrush(r, Color.FromArgb(252, 249, 243), Color.FromArgb(236, 225, 201), LinearGradientMode.Vertical)
            g.FillRectangle(b, r)
        End Using
        Using p As New Pen(Color.FromArgb(196, 177, 118))
            g.DrawRectangle(p, 0, 0, r.Width - 1, r.Height - 1)
        End Using
        Dim title As String = Application.ProductName
        Using f As New Font(FontFamily.GenericSansSerif, 22, FontStyle.Bold)
            TextRenderer.DrawText(g, title, f, New Rectangle(20, 40, r.Width - 40, 60), Color.FromArgb(90, 70, 30), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        End Using
        Dim version As String = Application.ProductVersion
        TextRenderer.DrawText(g, version, Font, New Rectangle(24, 100, r.Width - 40, 20), Color.FromArgb(90, 70, 30), TextFormatFlags.Left)

        TextRenderer.DrawText(g, myStatusText, Font, New Rectangle(20, r.Height - 80, r.Width - 40, 20), SystemColors.ControlText, TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
        Dim bar As New Rectangle(20, r.Height - 56, r.Width - 40, 10)
        Using back As New SolidBrush(Color.White), fill As New SolidBrush(Color.FromArgb(230, 150, 30)), border As New Pen(Color.FromArgb(196, 177, 118))
            g.FillRectangle(back, bar)
            g.FillRectangle(fill, New Rectangle(bar.X, bar.Y, CInt(bar.Width * myProgress), bar.Height))
            g.DrawRectangle(border, bar)
        End Using
        TextRenderer.DrawText(g, myInfoText, Font, New Rectangle(20, r.Height - 36, r.Width - 40, 20), SystemColors.GrayText, TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
    End Sub
End Class
