Imports System.ComponentModel

''' <summary>
''' Combo box for long lists: the items stay in a plain list (Items) and are handed to the drop-down
''' list only when it opens. The text box shows the selected item (DisplayText); a typed text that
''' equals an item's text selects it. Up and Down step through the items, Alt+Down opens the list,
''' Enter and Escape are reported by ReturnKeyDown and EscapeKeyDown.
''' </summary>
Public Class BxFastCombobox(Of T)
    Inherits UserControl

    Public Event SelectedIndexChanged As EventHandler
    Public Event ReturnKeyDown As EventHandler
    Public Event EscapeKeyDown As EventHandler

    Private ReadOnly myItems As New List(Of T)
    Private mySelectedIndex As Integer = -1
    Private WithEvents myTextbox As BxFastComboboxTextbox(Of T)
    Private WithEvents myButton As Button
    Private WithEvents myList As ListBox
    Private WithEvents myDropDown As ToolStripDropDown

    Public Sub New()
        MyBase.New()
        myTextbox = New BxFastComboboxTextbox(Of T)(Me)
        myButton = New Button() With {.Dock = DockStyle.Right, .Width = 18, .TabStop = False, .FlatStyle = FlatStyle.Flat, .Text = ""}
        myButton.FlatAppearance.BorderSize = 0
        myTextbox.Dock = DockStyle.Fill
        myList = New ListBox() With {.BorderStyle = BorderStyle.None, .IntegralHeight = False}
        myDropDown = New ToolStripDropDown() With {.Padding = Padding.Empty, .AutoClose = True}
        Dim host As New ToolStripControlHost(myList) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False}
        myDropDown.Items.Add(host)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = SystemColors.Window
        Controls.Add(myTextbox)
        Controls.Add(myButton)
        Height = 23
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Items As List(Of T)
        Get
            Return myItems
        End Get
    End Property

    <DefaultValue(-1)>
    Public Property SelectedIndex As Integer
        Get
            Return mySelectedIndex
        End Get
        Set(value As Integer)
            If value < -1 OrElse value >= myItems.Count Then value = -1
            If value <> mySelectedIndex Then
                mySelectedIndex = value
                ShowSelectedItem()
                OnSelectedIndexChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>The selected item; Nothing when none is selected. Setting it selects the equal item.</summary>
    <Browsable(False)>
    Public Property SelectedValue As T
        Get
            If mySelectedIndex < 0 Then Return Nothing
            Return myItems(mySelectedIndex)
        End Get
        Set(value As T)
            SelectedIndex = If(value Is Nothing, -1, myItems.IndexOf(value))
        End Set
    End Property

    ''' <summary>The text shown for an item.</summary>
    Protected Overridable Function DisplayText(item As T) As String
        Return If(item Is Nothing, "", item.ToString())
    End Function

    Private Sub ShowSelectedItem()
        myTextbox.InternalChangeFlag = True
        myTextbox.Text = If(mySelectedIndex < 0, "", DisplayText(myItems(mySelectedIndex)))
        myTextbox.InternalChangeFlag = False
    End Sub

    Protected Overridable Sub OnSelectedIndexChanged(e As EventArgs)
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub

    Public Sub SelectNextItem()
        If mySelectedIndex < myItems.Count - 1 Then SelectedIndex = mySelectedIndex + 1
    End Sub

    Public Sub SelectPreviousItem()
        If mySelectedIndex > 0 Then SelectedIndex = mySelectedIndex - 1
    End Sub

    Public Sub OpenDropDown()
        If myItems.Count = 0 OrElse Not Enabled Then Return
        myList.BeginUpdate()
        myList.Items.Clear()
        For Each item In myItems
            myList.Items.Add(DisplayText(item))
        Next
        myList.SelectedIndex = mySelectedIndex
        myList.EndUpdate()
        Dim rows As Integer = Math.Min(myItems.Count, 12)
        myList.Size = New Size(Width, rows * myList.ItemHeight + 4)
        myDropDown.Items(0).Size = myList.Size
        myDropDown.Show(Me, New Point(0, Height))
        myList.Focus()
    End Sub

    Public Sub CloseDropDown()
        If myDropDown.Visible Then myDropDown.Close()
    End Sub

    Friend Sub RaiseReturnKeyDown()
        RaiseEvent ReturnKeyDown(Me, EventArgs.Empty)
    End Sub

    Friend Sub RaiseEscapeKeyDown()
        RaiseEvent EscapeKeyDown(Me, EventArgs.Empty)
    End Sub

    Private Sub myButton_Click(sender As Object, e As EventArgs) Handles myButton.Click
        If myDropDown.Visible Then CloseDropDown() Else OpenDropDown()
    End Sub

    Private Sub myButton_Paint(sender As Object, e As PaintEventArgs) Handles myButton.Paint
        Dim c As New Point(myButton.Width \ 2, myButton.Height \ 2)
        Using b As New SolidBrush(If(Enabled, SystemColors.ControlText, SystemColors.GrayText))
            e.Graphics.FillPolygon(b, {New Point(c.X - 4, c.Y - 2), New Point(c.X + 4, c.Y - 2), New Point(c.X, c.Y + 2)})
        End Using
    End Sub

    Private Sub myList_MouseClick(sender As Object, e As MouseEventArgs) Handles myList.MouseClick
        Dim index = myList.IndexFromPoint(e.Location)
        If index >= 0 Then
            SelectedIndex = index
            CloseDropDown()
        End If
    End Sub

    Private Sub myList_KeyDown(sender As Object, e As KeyEventArgs) Handles myList.KeyDown
        If e.KeyCode = Keys.Enter Then
            If myList.SelectedIndex >= 0 Then SelectedIndex = myList.SelectedIndex
            CloseDropDown()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            CloseDropDown()
            e.Handled = True
        End If
    End Sub

    Private Sub myTextbox_TextChanged(sender As Object, e As EventArgs) Handles myTextbox.TextChanged
        If myTextbox.InternalChangeFlag Then Return
        Dim typed = myTextbox.Text
        For i As Integer = 0 To myItems.Count - 1
            If String.Equals(DisplayText(myItems(i)), typed, StringComparison.CurrentCultureIgnoreCase) Then
                If i <> mySelectedIndex Then
                    mySelectedIndex = i
                    OnSelectedIndexChanged(EventArgs.Empty)
                End If
                Return
            End If
        Next
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        myTextbox.BackColor = If(Enabled, SystemColors.Window, SystemColors.Control)
        BackColor = myTextbox.BackColor
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        myTextbox.Focus()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then myDropDown.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>
''' Fast combo box of key/value pairs: the key is shown, the pair is the item.
''' </summary>
Public Class BxFastKeyValueCombobox(Of TKey, TValue)
    Inherits BxFastCombobox(Of KeyValuePair(Of TKey, TValue))

    Protected Overrides Function DisplayText(item As KeyValuePair(Of TKey, TValue)) As String
        Return If(item.Key Is Nothing, "", item.Key.ToString())
    End Function
End Class
