Imports Bridalio.Shared
Imports Bridalio.Localizer

<System.ComponentModel.ToolboxItem(False)> _
<System.ComponentModel.Designer(GetType(BxSearchDialogOptionsDesigner))> _
Friend Class BxSearchDialogOptions
    Inherits UserControl
    Implements ILanguageObserver

    Public Event SearchkindChanged As EventHandler
    Public Event ExpandedChanged As EventHandler

    Private _expanded As Boolean = True
    Private _expandedHeight As Integer


    Public Sub New()
        MyBase.New()
        ' ResizeRedraw makes the frame repaint at the new size.
        SetStyle(ControlStyles.ResizeRedraw, True)

        Me.InitializeComponent()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Public Overloads Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Me.ComboBox1.BeginUpdate()
        ' Clearing the items resets the selection. Keep the old index; -1 (nothing selected yet)
        ' becomes 0, so regular expressions is the default.
        Dim i As Integer = Math.Max(0, Me.ComboBox1.SelectedIndex)
        Me.ComboBox1.Items.Clear()
        ' The item order fixes the meaning of the index: 0 is regular expression, 1 is wildcards.
        ' Algorithm depends on this.
        Me.ComboBox1.Items.AddRange(New String() {StringProvider.Strings.SearchReplaceAndFilter.RegularExpression.RegularExpression, StringProvider.Strings.SearchReplaceAndFilter.Wildcards.WildCards})
        Me.ComboBox1.SelectedIndex = i
        Me.ComboBox1.EndUpdate()
    End Sub

    ReadOnly Property Algorithm As SearchAlgorithm
        Get
            'fRegularExpression = 1
            'fWildCard = 2
            Algorithm = CLng(0)
            If BxCheckUse.Checked Then
                ' Any index other than 0, including -1, counts as wildcards.
                If ComboBox1.SelectedIndex = 0 Then
                    Algorithm = CLng(1)
                Else
                    Algorithm = CLng(2)
                End If
            End If
        End Get
    End Property

    Property CaseSensitive() As Boolean
        Get
            Return BxCheckCase.Checked
        End Get
        Set
            BxCheckCase.Checked = Value
        End Set
    End Property

    Property SearchUp() As Boolean
        Get
            Return BxCheckSearchUp.Checked
        End Get
        Set(ByVal Value As Boolean)
            BxCheckSearchUp.Checked = Value
        End Set
    End Property

    Property SearchHiddenText() As Boolean
        Get
            Return BxCheckSearchHidden.Checked
        End Get
        Set(ByVal Value As Boolean)
            BxCheckSearchHidden.Checked = Value
        End Set
    End Property

    Property MatchWholeWord() As Boolean
        Get
            Return BxCheckWholeWord.Checked
        End Get
        Set(ByVal Value As Boolean)
            BxCheckWholeWord.Checked = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Property Expanded() As Boolean
        Get
            Return _expanded
        End Get
        Set(ByVal Value As Boolean)
            ' Only a real change resizes the control and raises ExpandedChanged.
            If Value <> _expanded Then
                _expanded = Value
                OnExpandedChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Private Sub PaintExpanderButton(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles BtnExpander.Paint
        Dim center As New System.Drawing.Point(BtnExpander.Width \ 2, BtnExpander.Height \ 2)
        e.Graphics.DrawLine(SystemPens.ControlText, center.X - 3, center.Y, center.X + 3, center.Y)
        ' A minus is always drawn; adding the vertical bar when collapsed turns it into a plus.
        ' The 3-pixel arms fit a 17-pixel button, centre 8.
        If Not _expanded Then e.Graphics.DrawLine(SystemPens.ControlText, center.X, center.Y - 3, center.X, center.Y + 3)
    End Sub

    Protected Overridable Sub OnExpandedChanged(ByVal e As EventArgs)
        If _expanded Then
            ' Raise MinimumSize back to the stored height so the parent layout cannot squeeze the
            ' expanded panel.
            Me.MinimumSize = New Size(100, _expandedHeight)
            Me.Height = _expandedHeight
        Else
            ' Store the full height before shrinking so that expanding can restore it.
            ' _expandedHeight starts at 0 and is set only here, so the first change must be a
            ' collapse.
            _expandedHeight = Me.Height
            ' Lower MinimumSize before setting Height, or the old minimum would stop the control
            ' from shrinking.
            Me.MinimumSize = New Size(100, BtnExpander.Height)
            Me.Height = BtnExpander.Height
        End If
        ' True also repaints child controls, so the expander glyph updates.
        Me.Invalidate(True)
        RaiseEvent ExpandedChanged(Me, e)
    End Sub

    Private Sub BtnExpander_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExpander.Click
        Expanded = Not _expanded
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The group box frame is drawn only when expanded, 5 pixels in from each edge.
        If _expanded AndAlso VisualStyles.VisualStyleRenderer.IsSupported Then
            Dim renderer As New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Button.GroupBox.Normal)
            Dim rc As Rectangle = Me.ClientRectangle
            rc.Inflate(-5, -5)
            renderer.DrawBackground(e.Graphics, rc)
        End If
    End Sub

    Private Sub BxCheckUse_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxCheckUse.CheckStateChanged
        Me.ComboBox1.Enabled = BxCheckUse.Checked
        Me.OnSearchKindChanged()
    End Sub

    Protected Sub OnSearchKindChanged()
        RaiseEvent SearchkindChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Me.OnSearchKindChanged()
    End Sub

    Private Sub BxLabel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxLabel1.MouseEnter
        BxLabel1.Font = New System.Drawing.Font(Font, System.Drawing.FontStyle.Underline)
        BxLabel1.ForeColor = System.Drawing.Color.Blue
    End Sub
    Private Sub BxLabel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxLabel1.MouseLeave
        BxLabel1.Font = New System.Drawing.Font(Font, System.Drawing.FontStyle.Regular)
        BxLabel1.ForeColor = SystemColors.ControlText
    End Sub
    Private Sub BxLabel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BxLabel1.MouseDown
        Expanded = Not _expanded
    End Sub

End Class
