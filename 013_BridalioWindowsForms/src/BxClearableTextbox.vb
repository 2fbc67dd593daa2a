Imports System.ComponentModel

''' <summary>
''' Text box with a small button at its right end that empties it. Text and TextChanged are the
''' inner text box's.
''' </summary>
<DefaultEvent("TextChanged")>
Public Class BxClearableTextbox
    Inherits UserControl

    Private WithEvents myTextbox As TextBox
    Private WithEvents myClearButton As Button

    Public Sub New()
        MyBase.New()
        myTextbox = New TextBox() With {.BorderStyle = BorderStyle.None, .Dock = DockStyle.Fill}
        myClearButton = New Button() With {.Dock = DockStyle.Right, .Width = 18, .FlatStyle = FlatStyle.Flat, .TabStop = False, .Text = "", .Visible = False}
        myClearButton.FlatAppearance.BorderSize = 0
        BorderStyle = BorderStyle.FixedSingle
        BackColor = SystemColors.Window
        Padding = New Padding(2, 2, 0, 0)
        Controls.Add(myTextbox)
        Controls.Add(myClearButton)
        Height = 21
    End Sub

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return myTextbox.Text
        End Get
        Set(value As String)
            myTextbox.Text = value
        End Set
    End Property

    Private Sub myTextbox_TextChanged(sender As Object, e As EventArgs) Handles myTextbox.TextChanged
        myClearButton.Visible = myTextbox.TextLength > 0 AndAlso Enabled
        OnTextChanged(e)
    End Sub

    Private Sub myClearButton_Click(sender As Object, e As EventArgs) Handles myClearButton.Click
        myTextbox.Clear()
        myTextbox.Focus()
    End Sub

    Private Sub myClearButton_Paint(sender As Object, e As PaintEventArgs) Handles myClearButton.Paint
        Dim c As New Point(myClearButton.Width \ 2, myClearButton.Height \ 2)
        Using p As New Pen(SystemColors.GrayText, 1.5F)
            e.Graphics.DrawLine(p, c.X - 3, c.Y - 3, c.X + 3, c.Y + 3)
            e.Graphics.DrawLine(p, c.X - 3, c.Y + 3, c.X + 3, c.Y - 3)
        End Using
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        BackColor = If(Enabled, SystemColors.Window, SystemColors.Control)
        myTextbox.BackColor = BackColor
        myClearButton.Visible = myTextbox.TextLength > 0 AndAlso Enabled
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        myTextbox.Focus()
    End Sub
End Class
