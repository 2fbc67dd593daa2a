Imports System.Net
Imports System.Drawing.Drawing2D
''' <summary>
''' Offers no proxy, the system default proxy, or a manual host and port.
''' </summary>
Public Class BXProxySettings
    Private Sub ProxySettings_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using p As New Pen(Color.FromArgb(255, 100, 100, 100))
            e.Graphics.DrawLine(p, 0, 0, Me.Width, 0)
        End Using

    End Sub

    ''' <summary>
    ''' The manual fields are visible only while the manual option is checked; the designer hides
    ''' them to match the default "no proxy" choice.
    ''' </summary>
    Private Sub ManualProxyRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualProxyRadioButton.CheckedChanged
        BxProxyManualEntry1.Visible = ManualProxyRadioButton.Checked

    End Sub

    Public Function GetWebProxy() As IWebProxy
        Dim result As IWebProxy = Nothing

        If NoProxyRadioButton.Checked Then
            result = Nothing
        ElseIf AutodetectProxyRadioButton.Checked Then
            result = WebRequest.DefaultWebProxy
        ElseIf ManualProxyRadioButton.Checked Then
            ' On an invalid host the error is shown and Nothing is returned, the same result as
            ' the no-proxy choice.
            Try
                result = New WebProxy(BxProxyManualEntry1.Hostname, BxProxyManualEntry1.PortNumber)
            Catch ex As UriFormatException
                MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
                result = Nothing
            End Try

        End If

        Return result
    End Function

    Public Sub New()
        ' DoubleBuffered wird für die Verdeckung des Controls verwendet.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        InitializeComponent()

    End Sub

    Public Sub UpdateLanguage()
        HeadlineLabel.Text = Form1.Lang.GetString(BxUpdaterStringID.ConfigureProxyServerHeadline)
        NoProxyRadioButton.Text = Form1.Lang.GetString(BxUpdaterStringID.NoProxy)
        AutodetectProxyRadioButton.Text = Form1.Lang.GetString(BxUpdaterStringID.AutodetectProxyServerSettings)
        ManualProxyRadioButton.Text = Form1.Lang.GetString(BxUpdaterStringID.ManualProxyConfiguration)

    End Sub



End Class
