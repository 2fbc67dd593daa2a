Partial Class FastMonitor
    Inherits System.Windows.Forms.UserControl

    Friend _scrollBar As System.Windows.Forms.HScrollBar

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "Dk31BO4o0P320"
        Me.ResumeLayout(False)
    End Sub

End Class
