Namespace Bridalio.Progstudio
Public Class ChooseCypressDeviceDialog

    ''' <summary>
    ''' Gives -1 when nothing is selected. A value outside the list range throws in ListBox.
    ''' </summary>
    Public Property SelectedIndex As Integer
        Get
            Return ListBox1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            ListBox1.SelectedIndex = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends to any existing entries, so the selected index follows the order of values.
    ''' </summary>
    Public Sub SetupListViewEntrys(ByVal values As String())
        ListBox1.Items.AddRange(values)
    End Sub

End Class
End Namespace
