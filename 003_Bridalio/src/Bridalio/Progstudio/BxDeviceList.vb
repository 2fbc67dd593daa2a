Namespace Bridalio.Progstudio
''' <summary>
''' Lists connected USB programmers from the shared device manager and reports the chosen one
''' through SelectedDeviceChanged.
''' </summary>
Public Class BxDeviceList

    Public Event SelectedDeviceChanged As EventHandler

    <CLSCompliant(False)> _
    Public ReadOnly Property SelectedDevice() As Bridalio.Hardware.BXProgrammer
        Get
            Return mSelectedDevice
        End Get
    End Property
    Private _stringFormat As System.Drawing.StringFormat
    Private mSelectedDevice As Bridalio.Hardware.BXProgrammer

    Private Sub UpdateDeviceListButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateDeviceListButton.Activate
        RefreshList()
    End Sub


    Private Sub ListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        ' Index is -1 when an empty list is drawn; there is no item to paint.
        If (e.Index < 0) Then Return

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then

            Using b As New SolidBrush(Color.FromArgb(255, 206, 237, 250))
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using

            Using p As New Pen(Color.FromArgb(255, 51, 153, 255))
                Dim r As Rectangle = e.Bounds
                ' DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the
                ' border inside the item bounds.
                r.Width -= 1
                r.Height -= 1
                e.Graphics.DrawRectangle(p, r)
            End Using
        Else
            e.Graphics.FillRectangle(System.Drawing.Brushes.White, e.Bounds)
        End If

        e.Graphics.DrawString(Me.ListBox1.Items(e.Index).ToString(), Me.ListBox1.Font, SystemBrushes.WindowText, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), _stringFormat)

    End Sub

    Private Sub ListBox1_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ListBox1.MeasureItem
        e.ItemWidth = Me.ListBox1.Width
        ' OwnerDrawVariable raises this per item; every row gets a fixed 40 pixels.
        e.ItemHeight = 40
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then
            mSelectedDevice = Nothing
        Else
            ' Items are always BxDeviceListItem, as added in RefreshList.
            Dim selectedItem As BxDeviceListItem = DirectCast(ListBox1.SelectedItem, BxDeviceListItem)
            mSelectedDevice = selectedItem.Device

        End If

        ' Also raised on deselection, when SelectedDevice is Nothing.
        RaiseEvent SelectedDeviceChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _stringFormat = New System.Drawing.StringFormat
        _stringFormat.LineAlignment = StringAlignment.Center
        _stringFormat.Alignment = StringAlignment.Center

    End Sub
    Public Sub RefreshList()
        ' The disabled button doubles as a busy flag so a refresh cannot start while another runs;
        ' Finally re-enables it even if enumeration throws.
        If Me.UpdateDeviceListButton.Enabled = False Then Return

        Me.UpdateDeviceListButton.Enabled = False
        Try
            Dim dev As Hardware.BXProgrammer
            Dim manager As Hardware.BxUsbDeviceManager = Hardware.BxUsbDeviceManager.Singleton

            manager.UpdateProgrammerCollection()

            ListBox1.BeginUpdate()
            Try

            ListBox1.Items.Clear()

            For index As Integer = 0 To manager.CountProgrammer - 1
                dev = manager.GetProgrammerFromCollection(index)
                Dim item As New BxDeviceListItem()
                item.Device = dev
                ListBox1.Items.Add(item)

            Next

            Finally
                ListBox1.EndUpdate()
            End Try
        Finally
            Me.UpdateDeviceListButton.Enabled = True
        End Try
    End Sub

End Class
End Namespace
