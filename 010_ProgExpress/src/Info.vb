Imports Bridalio.Windows.Forms

''' <summary>
''' A borderless popup that stays hidden on load. It hides again when a label is clicked, the link
''' is used, or the close timer fires.
''' </summary>
Public Class Info
    Public Enum InfoTypeEnum
        InfoAdapter
        InfoSpecial
    End Enum

    Friend mInfoType As InfoTypeEnum = InfoTypeEnum.InfoAdapter

    Public Property InfoType() As InfoTypeEnum
        Get
            Return mInfoType
        End Get
        Set(ByVal value As InfoTypeEnum)
            mInfoType = value
            ' InfoSpecial hides the adapter name and the shop link and leaves only the first text.
            Select Case mInfoType
                Case InfoTypeEnum.InfoAdapter
                    lblInfoText2.Visible = True
                    llblLink.Visible = True
                Case InfoTypeEnum.InfoSpecial
                    lblInfoText2.Visible = False
                    llblLink.Visible = False
            End Select
        End Set
    End Property

    Private Sub llblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblLink.LinkClicked
        Dim theLink As String

        ' Any UI culture name containing "de" selects the first page.
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString.Contains("de") Then
            theLink = "http://www.fabrikam.example/versand/adapter/index.html"
        Else
            theLink = "http://www.fabrikam.example/shop/adapter/index.html"
        End If
        Process.Start(theLink)
        llblLink.Links(0).Visited = True
        Me.Visible = False
    End Sub

    Private Sub Info_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' The close timer runs only while the pointer is outside the form.
        Timer_Close.Enabled = False
    End Sub

    Private Sub Info_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Timer_Close.Enabled = True
    End Sub

    Private Sub Info_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' The form has no border style, so a 1-pixel frame is drawn. Width - 1 and Height - 1 are
        ' the last pixel positions.
        e.Graphics.DrawLine(Pens.Black, 0, 0, Me.Width - 1, 0) 'top
        e.Graphics.DrawLine(Pens.Black, 0, 0, 0, Me.Height - 1) 'left
        e.Graphics.DrawLine(Pens.Black, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1) 'right
        e.Graphics.DrawLine(Pens.Black, 0, Me.Height - 1, Me.Width - 1, Me.Height - 1) 'bottom
    End Sub

    Private Sub Timer_Close_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Close.Tick
        Me.Visible = False
        ' The timer is stopped so the popup hides once per mouse leave.
        Timer_Close.Enabled = False
    End Sub

    Private Sub lblInfoText1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfoText1.Click
        Me.Visible = False
    End Sub

    Private Sub lblInfoText2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfoText2.Click
        Me.Visible = False
    End Sub

    Private Sub Info_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
    End Sub
End Class
