Imports System.Drawing.Drawing2D

''' <summary>
''' Drawing state of a UI element: the DrawItemState flags that hold at the moment.
''' </summary>
Public Class BxUIState
    Private ReadOnly myFlags As DrawItemState

    Public Sub New(flags As DrawItemState)
        myFlags = flags
    End Sub

    Public ReadOnly Property Flags As DrawItemState
        Get
            Return myFlags
        End Get
    End Property

    Public Function Contains(flag As DrawItemState) As Boolean
        Return (myFlags And flag) = flag
    End Function
End Class

''' <summary>
''' A text drawn by a host control (IBxUIHost) that turns into a combo box when clicked: the combo
''' box offers PublishComboboxItems, lies at CalculateComboboxBounds, and its choice becomes the
''' text. The text can be turned (RotationAngle) and aligned in Bounds; while the mouse is over it
''' the drawing state holds HotLight.
''' </summary>
Public Class BxUITextComboboxEditCtrl
    Implements IBxUIELement, IBXUIControl

    Protected myText As String
    Protected myFont As Font = SystemFonts.DefaultFont
    Private myForeColor As Color = SystemColors.ControlText
    Private myHost As IBxUIHost
    Private myBounds As Rectangle
    Private myState As New BxUIState(DrawItemState.Default)
    Private WithEvents myCombobox As ComboBox

    Public Sub New(host As IBxUIHost, layoutArea As Rectangle, text As String)
        myBounds = layoutArea
        Me.Host = host
        Me.Text = text
    End Sub

    Public Property Host As IBxUIHost Implements IBXUIControl.Host
        Get
            Return myHost
        End Get
        Set(value As IBxUIHost)
            If myHost IsNot Nothing Then
                RemoveHandler myHost.MouseMove, AddressOf HostMouseMove
                RemoveHandler myHost.MouseClick, AddressOf HostMouseClick
            End If
            myHost = value
            If myHost IsNot Nothing Then
                AddHandler myHost.MouseMove, AddressOf HostMouseMove
                AddHandler myHost.MouseClick, AddressOf HostMouseClick
            End If
        End Set
    End Property

    Public Property Text As String
        Get
            Return myText
        End Get
        Set(value As String)
            If value <> myText Then
                myText = value
                OnTextChanged()
            End If
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return myForeColor
        End Get
        Set(value As Color)
            If value <> myForeColor Then
                myForeColor = value
                OnForecolorChanged()
            End If
        End Set
    End Property

    ''' <summary>Angle of the text in degrees (0, 90, 180 or 270).</summary>
    Public Property RotationAngle As Single

    Public Property Alignment As ContentAlignment = ContentAlignment.MiddleLeft

    Public Property Bounds As Rectangle
        Get
            Return myBounds
        End Get
        Set(value As Rectangle)
            myBounds = value
            Invalidate()
        End Set
    End Property

    Public Property Origin As Point Implements IBxUIELement.Origin
        Get
            Return myBounds.Location
        End Get
        Set(value As Point)
            myBounds.Location = value
            Invalidate()
        End Set
    End Property

    Public Sub Invalidate()
        If myHost IsNot Nothing Then myHost.Invalidate(Rectangle.Inflate(myBounds, 1, 1))
    End Sub

    ''' <summary>The entries the combo box offers.</summary>
    Protected Overridable Function PublishComboboxItems() As String()
        Return New String() {}
    End Function

    ''' <summary>Where the combo box opens: over the text, at least 80 pixels wide.</summary>
    Protected Overridable Function CalculateComboboxBounds() As Rectangle
        Dim horizontal As Boolean = RotationAngle = 0.0F OrElse RotationAngle = 180.0F
        Dim width As Integer = If(horizontal, myBounds.Width, myBounds.Height)
        Return New Rectangle(myBounds.X, myBounds.Y, Math.Max(80, width), 21)
    End Function

    Protected Overridable Sub OnDrawingStateChange(state As BxUIState)
        myState = state
    End Sub

    Protected Overridable Sub OnTextChanged()
        Invalidate()
    End Sub

    Protected Overridable Sub OnForecolorChanged()
    End Sub

    Public Function IsHit(aClientPoint As Point) As Boolean Implements IBxUIELement.IsHit
        Return myBounds.Contains(aClientPoint)
    End Function

    Public Sub Paint(pe As PaintEventArgs) Implements IBxUIELement.Paint
        Dim g = pe.Graphics
        Dim state = g.Save()
        Dim center As New PointF(myBounds.X + myBounds.Width / 2.0F, myBounds.Y + myBounds.Height / 2.0F)
        g.TranslateTransform(center.X, center.Y)
        g.RotateTransform(RotationAngle)
        Dim horizontal As Boolean = RotationAngle = 0.0F OrElse RotationAngle = 180.0F
        Dim w As Integer = If(horizontal, myBounds.Width, myBounds.Height)
        Dim h As Integer = If(horizontal, myBounds.Height, myBounds.Width)
        Dim area As New Rectangle(-w \ 2, -h \ 2, w, h)
        Using sf As New StringFormat(), b As New SolidBrush(myForeColor)
            Select Case Alignment
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : sf.Alignment = StringAlignment.Near
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : sf.Alignment = StringAlignment.Far
                Case Else : sf.Alignment = StringAlignment.Center
            End Select
            Select Case Alignment
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : sf.LineAlignment = StringAlignment.Near
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : sf.LineAlignment = StringAlignment.Far
                Case Else : sf.LineAlignment = StringAlignment.Center
            End Select
            g.DrawString(If(myText, ""), myFont, b, area, sf)
        End Using
        g.Restore(state)
    End Sub

    Private Sub HostMouseMove(sender As Object, e As MouseEventArgs)
        Dim hot As Boolean = IsHit(e.Location)
        If hot <> myState.Contains(DrawItemState.HotLight) Then
            OnDrawingStateChange(New BxUIState(If(hot, DrawItemState.HotLight, DrawItemState.Default)))
            If myHost IsNot Nothing Then
                If hot Then myHost.SetCursor(Cursors.Hand) Else myHost.RestoreCursor()
            End If
        End If
    End Sub

    Private Sub HostMouseClick(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse Not IsHit(e.Location) OrElse myHost Is Nothing OrElse myCombobox IsNot Nothing Then Return
        myCombobox = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = CalculateComboboxBounds()}
        myCombobox.Items.AddRange(PublishComboboxItems())
        myCombobox.SelectedItem = myText
        myHost.AddControl(myCombobox)
        myCombobox.Focus()
        myCombobox.DroppedDown = True
    End Sub

    Private Sub myCombobox_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles myCombobox.SelectionChangeCommitted
        If myCombobox.SelectedItem IsNot Nothing Then Text = myCombobox.SelectedItem.ToString()
        CloseCombobox()
    End Sub

    Private Sub myCombobox_Leave(sender As Object, e As EventArgs) Handles myCombobox.Leave
        CloseCombobox()
    End Sub

    Private Sub CloseCombobox()
        Dim box = myCombobox
        If box Is Nothing Then Return
        myCombobox = Nothing
        If myHost IsNot Nothing Then myHost.RemoveControl(box)
        box.Dispose()
        Invalidate()
    End Sub
End Class
