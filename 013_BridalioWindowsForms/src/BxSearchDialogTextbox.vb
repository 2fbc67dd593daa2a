Imports Bridalio.Shared

<System.ComponentModel.Designer(GetType(BxSearchDialogLocationDesigner)), System.ComponentModel.ToolboxItem(False)>
Friend Class BxSearchDialogTextbox

    Public Event ReturnActivated As EventHandler

    Private _IsReplaceTextbox As Boolean

    Private _SearchAlgorithm As SearchAlgorithm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property IsReplaceTextbox As Boolean
        <DebuggerStepThrough()> Get
            Return _IsReplaceTextbox
        End Get
        <DebuggerStepThrough()> Set(value As Boolean)
            If value <> _IsReplaceTextbox Then
                _IsReplaceTextbox = value
                OnReplaceBoxFlagChanged()
            End If
        End Set
    End Property

    Public Property Mode As SearchAlgorithm
        Get
            Return _SearchAlgorithm
        End Get
        Set(value As SearchAlgorithm)
            If value <> _SearchAlgorithm Then
                _SearchAlgorithm = value
                For Each p In New Control() {Button1}
                    ' Search box: enabled for RegularExpressions or Wildcards. Replace
                    ' box: only for RegularExpressions, the same cases where GetActiveContextMenu
                    ' returns a menu. This runs only when Mode changes, so IsReplaceTextbox must
                    ' be set first.
                    p.Enabled = Not _IsReplaceTextbox AndAlso (value = SearchAlgorithm.RegularExpressions OrElse value = SearchAlgorithm.Wildcards) OrElse
                                _IsReplaceTextbox AndAlso value = SearchAlgorithm.RegularExpressions
                Next
            End If
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Return ComboBox1.Text
        End Get
    End Property

    Public Sub StoreLastEntry()
        ' Trailing blanks are trimmed so "abc " and "abc" are one history entry; blank-only input
        ' is not stored.
        Dim text = RTrim(ComboBox1.Text)
        If Not String.IsNullOrEmpty(text) Then
            ComboBox1.BeginUpdate()
            If ComboBox1.Items.Contains(text) Then
                Dim index = ComboBox1.Items.IndexOf(text)
                ' An entry already at index 0 stays where it is.
                If index > 0 Then
                    ComboBox1.Items.RemoveAt(index)
                    ComboBox1.Items.Insert(0, text)
                End If
            Else
                ComboBox1.Items.Insert(0, text)
            End If
            Dim l = ComboBox1.Items.Count
            ' Keeps at most ten entries, dropping the oldest from the end; an 11th new entry
            ' removes the previous tenth.
            Do While l > 10
                If ComboBox1.Items.Count > 0 Then
                    ComboBox1.Items.RemoveAt(ComboBox1.Items.Count - 1)
                End If
                l = ComboBox1.Items.Count
            Loop
            If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
            ComboBox1.EndUpdate()
        End If
    End Sub

    Protected Overridable Sub OnReplaceBoxFlagChanged()
        BxLabel1.TextStringID = CInt(IIf(IsReplaceTextbox, 175, 181))
    End Sub

    ''' <summary>
    ''' Returns Nothing when the mode offers no token menu for this box.
    ''' </summary>
    Private Function GetActiveContextMenu() As TD.SandBar.MenuBarItem
        Dim c As TD.SandBar.MenuBarItem = Nothing
        If Mode = SearchAlgorithm.RegularExpressions Then
            If _IsReplaceTextbox Then
                c = ContextmenuReplace
            Else
                c = ContextMenuRegular
            End If
        ElseIf Mode = SearchAlgorithm.Wildcards AndAlso Not _IsReplaceTextbox Then
            c = ContextmenuWildcards
        End If
        Return c
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim menu = GetActiveContextMenu()
        If menu IsNot Nothing Then menu.Show(Button1, New Point(Button1.Bounds.Right, Button1.Bounds.Top))
    End Sub

    Private Sub BxSandbarMenuButton1_LanguageChanged(sender As Object, e As EventArgs) Handles BxSandbarMenuButton1.LanguageChanged, BxSandbarMenuButton2.LanguageChanged, BxSandbarMenuButton3.LanguageChanged, BxSandbarMenuButton4.LanguageChanged, BxSandbarMenuButton6.LanguageChanged, BxSandbarMenuButton7.LanguageChanged
        Dim b = TryCast(sender, BxSandbarMenuButton)
        If b IsNot Nothing Then
            ' Builds labels such as "$3 Match Group $3" from the button's position in
            ' ContextmenuReplace, so the six group buttons must stay first and in order there for
            ' the label number to match each ExtraText.
            b.Text = String.Format("${0} {1} {0}", ContextmenuReplace.Items.IndexOf(b) + 1, b.Text)
        End If
    End Sub

    Private Sub ContextmenuButtonClicked(sender As Object, e As EventArgs) Handles BxSandbarMenuButton1.Activate, BxSandbarMenuButton2.Activate, BxSandbarMenuButton3.Activate, BxSandbarMenuButton4.Activate, BxSandbarMenuButton6.Activate, BxSandbarMenuButton7.Activate, BxSandbarMenuButton8.Activate, BxSandbarMenuButton9.Activate, BtnRegExAnySingleCharacter.Activate, BtnRegExZeroOrMore.Activate, BtnRegExOneOrMore.Activate, BxRegexGroup.Activate, BxRegExBeginnigOfLine.Activate, BxRegExEndOfLine.Activate, BxRegExWordBoundery.Activate, BxRegExWhitespace.Activate, BxRegExNewline.Activate, BxRegExAnyInGroup.Activate, BxRegExAnyNotInGroup.Activate, BxRegExOr.Activate, BxRegExEscapeSpecialChar.Activate, BxWildCard1.Activate, BxWildCard2.Activate, BxWildCard3.Activate, BxWildCard4.Activate, BxWildCard5.Activate
        Dim b = TryCast(sender, BxSandbarMenuButton)
        If b IsNot Nothing Then
            ' The token is always appended at the end of the text, wherever the caret is.
            ComboBox1.Text &= b.ExtraText
        End If
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Focus is passed on so typing goes straight into the combo box.
        ComboBox1.Focus()
    End Sub

    Private Sub ComboBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Return Then
            RaiseEvent ReturnActivated(Me, EventArgs.Empty)
        End If
    End Sub
End Class
