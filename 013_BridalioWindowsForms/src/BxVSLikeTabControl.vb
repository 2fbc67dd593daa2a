Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' One page of a BxVSLikeTabControl: its title (Text, or the string TextStringID names) and the
''' panel Ctrl that holds the page's controls.
''' </summary>
Public Class BXVSLikeTabPage
    Implements ILanguageObserver

    Friend Event TextChanged As EventHandler

    Private myText As String = ""
    Private myTextStringID As Integer = -1
    Private ReadOnly myCtrl As New Panel() With {.Dock = DockStyle.Fill, .Visible = False}

    Public Sub New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Public Property Text As String
        Get
            Return myText
        End Get
        Set(value As String)
            myText = If(value, "")
            RaiseEvent TextChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>ID of the title in the string table; 0 or less keeps Text as it is set.</summary>
    <DefaultValue(-1)>
    Public Property TextStringID As Integer
        Get
            Return myTextStringID
        End Get
        Set(value As Integer)
            myTextStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    ''' <summary>The panel that holds the page's controls.</summary>
    Public ReadOnly Property Ctrl As Panel
        Get
            Return myCtrl
        End Get
    End Property

    ''' <summary>Puts a control on the page, filling it.</summary>
    Public Sub AddPageControl(control As Control)
        control.Dock = DockStyle.Fill
        myCtrl.Controls.Add(control)
    End Sub

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myTextStringID > 0 Then Text = StringProvider.GetStringByID(myTextStringID, False)
    End Sub
End Class

''' <summary>
''' Tab control in the style of Visual Studio's property pages: the page titles are listed down the
''' left side, and the selected page fills the rest.
''' </summary>
Public Class BxVSLikeTabControl
    Inherits Control

    Public Event SelectedIndexChanged As EventHandler

    Private Const ListWidth As Integer = 150
    Private Const RowHeight As Integer = 24

    Private ReadOnly myPages As PageCollection
    Private ReadOnly myContent As New Panel()
    Private mySelectedIndex As Integer = -1
    Private myHotIndex As Integer = -1

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.Selectable, True)
        myPages = New PageCollection(Me)
        myContent.Dock = DockStyle.Fill
        Controls.Add(myContent)
        Padding = New Padding(ListWidth, 0, 0, 0)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Pages As Collection(Of BXVSLikeTabPage)
        Get
            Return myPages
        End Get
    End Property

    <DefaultValue(-1)>
    Public Property SelectedIndex As Integer
        Get
            Return mySelectedIndex
        End Get
        Set(value As Integer)
            If value < -1 OrElse value >= myPages.Count Then value = If(myPages.Count > 0, 0, -1)
            If value = mySelectedIndex Then Return
            mySelectedIndex = value
            ShowSelectedPage()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Private Sub ShowSelectedPage()
        For i As Integer = 0 To myPages.Count - 1
            myPages(i).Ctrl.Visible = (i = mySelectedIndex)
        Next
        Invalidate()
    End Sub

    Private Sub PageAdded(page As BXVSLikeTabPage)
        myContent.Controls.Add(page.Ctrl)
        AddHandler page.TextChanged, AddressOf PageTextChanged
        If mySelectedIndex < 0 Then SelectedIndex = 0 Else ShowSelectedPage()
    End Sub

    Private Sub PageRemoved(page As BXVSLikeTabPage, index As Integer)
        myContent.Controls.Remove(page.Ctrl)
        RemoveHandler page.TextChanged, AddressOf PageTextChanged
        If mySelectedIndex >= myPages.Count Then
            SelectedIndex = myPages.Count - 1
        ElseIf index = mySelectedIndex Then
            ShowSelectedPage()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        ElseIf index < mySelectedIndex Then
            mySelectedIndex -= 1
            ShowSelectedPage()
        Else
            Invalidate()
        End If
    End Sub

    Private Sub PageTextChanged(sender As Object, e As EventArgs)
        Invalidate()
    End Sub

    Private Function IndexAt(p As Point) As Integer
        If p.X >= ListWidth OrElse p.Y < 4 Then Return -1
        Dim index As Integer = (p.Y - 4) \ RowHeight
        Return If(index < myPages.Count, index, -1)
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim index = IndexAt(e.Location)
        If index >= 0 Then
            SelectedIndex = index
            Focus()
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim index = IndexAt(e.Location)
        If index <> myHotIndex Then myHotIndex = index : Invalidate(New Rectangle(0, 0, ListWidth, Height))
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        myHotIndex = -1
        Invalidate(New Rectangle(0, 0, ListWidth, Height))
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        If keyData = Keys.Up OrElse keyData = Keys.Down Then Return True
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Down AndAlso mySelectedIndex < myPages.Count - 1 Then SelectedIndex = mySelectedIndex + 1
        If e.KeyCode = Keys.Up AndAlso mySelectedIndex > 0 Then SelectedIndex = mySelectedIndex - 1
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        Using back As New SolidBrush(SystemColors.Window)
            g.FillRectangle(back, New Rectangle(0, 0, ListWidth, Height))
        End Using
        For i As Integer = 0 To myPages.Count - 1
            Dim row As New Rectangle(2, 4 + i * RowHeight, ListWidth - 6, RowHeight - 2)
            If i = mySelectedIndex Then
                Using b As New SolidBrush(SystemColors.Highlight)
                    g.FillRectangle(b, row)
                End Using
            ElseIf i = myHotIndex Then
                Using b As New SolidBrush(SystemColors.ControlLight)
                    g.FillRectangle(b, row)
                End Using
            End If
            TextRenderer.DrawText(g, myPages(i).Text, Font, Rectangle.Inflate(row, -6, 0),
                                  If(i = mySelectedIndex, SystemColors.HighlightText, ForeColor),
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
        Next
        Using p As New Pen(SystemColors.ControlDark)
            g.DrawLine(p, ListWidth - 2, 0, ListWidth - 2, Height)
        End Using
    End Sub

    ''' <summary>The pages; adding or removing one adds or removes its panel.</summary>
    Private Class PageCollection
        Inherits Collection(Of BXVSLikeTabPage)

        Private ReadOnly myOwner As BxVSLikeTabControl

        Public Sub New(owner As BxVSLikeTabControl)
            myOwner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BXVSLikeTabPage)
            MyBase.InsertItem(index, item)
            myOwner.PageAdded(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim page = Me(index)
            MyBase.RemoveItem(index)
            myOwner.PageRemoved(page, index)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As BXVSLikeTabPage)
            Dim old = Me(index)
            MyBase.SetItem(index, item)
            myOwner.myContent.Controls.Remove(old.Ctrl)
            myOwner.PageAdded(item)
        End Sub

        Protected Overrides Sub ClearItems()
            Do While Count > 0
                RemoveItem(Count - 1)
            Loop
        End Sub
    End Class
End Class
