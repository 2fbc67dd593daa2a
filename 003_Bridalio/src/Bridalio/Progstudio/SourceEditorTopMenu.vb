Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports TD.SandBar
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared
Imports Bridalio
Imports System.Linq

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Toolbar item that hosts a SourceEditorTopMenu as its contained control.
    ''' </summary>
    Public Class TopMenuLastItem

        Inherits ControlContainerItem

        Private _topMenu As SourceEditorTopMenu

        Public ReadOnly Property ControlButtons() As SourceEditorTopMenu

            Get
                ' DirectCast throws InvalidCastException if the contained control is any other
                ' type.
                Return DirectCast(Me.ContainedControl, SourceEditorTopMenu)

            End Get

        End Property

        Public Property Renderer() As TD.SandBar.IToolBarRenderer

            Get
                Return Me._topMenu.ToolBar1.Renderer
            End Get
            Set(ByVal value As TD.SandBar.IToolBarRenderer)
                Me._topMenu.ToolBar1.Renderer = value
            End Set
        End Property

    End Class

    Public Class TextRequestEventArgs

        Inherits EventArgs

        Public Property RequstedText As String

    End Class

    Public Class SourceEditorTopMenu

        ''' <summary>
        ''' Sort order and filter state are Shared, so a click in one toolbar changes them for every
        ''' instance. Only the clicked toolbar refreshes its button.
        ''' </summary>
        Private Shared _clsOrder As SortAlgorithm = SortAlgorithm.Descending
        Private Shared _FilterEnabled As Boolean = False
        Private _FilterRegEx As Regex

        ''' <summary>
        ''' Wird dann geworfen, wenn der Inhalt des Texts zu einem Label angezeigt werden soll.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event RequestingTextForLabelDropDown As EventHandler(Of TextRequestEventArgs)

        ''' <summary>
        ''' Erzeugt dieses Steuerelement
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            InitializeComponent()
            ' Applies the shared state so a new toolbar shows the current mode. It also builds
            ' _FilterRegEx, which FillCombobox uses without a null check.
            Me.SetSortOrder(EventArgs.Empty)
            Me.SetFilter(EventArgs.Empty)
            ' DropDownList stops typing, so the list holds only the labels that were found.
            Me.ComboboxHost.Combobox.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

#Region "Events"

        ''' <summary>
        ''' Wird dann geworfen, wenn die Combobox mit Labels geöffnet wird.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub RequestTextForCombobox(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboboxHost.DropDown
            ' The text is requested anew on every drop-down. If no handler sets RequstedText, the
            ' list keeps its previous items.
            Dim Arguments As New TextRequestEventArgs
            RaiseEvent RequestingTextForLabelDropDown(Me, Arguments)
            If Arguments.RequstedText IsNot Nothing Then Me.FillCombobox(Arguments.RequstedText)
        End Sub

        ''' <summary>
        ''' Beim klicken auf den Soritieren Button
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub OnSortOrderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortButton.Activate
            ' Steps the order by one and wraps with Mod 3, so only the enum values 0 to 2 are ever
            ' reached.
            _clsOrder = CType(CInt(_clsOrder + 1) Mod 3, SortAlgorithm)
            Me.SetSortOrder(EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Filter an oder aus
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub OnButtonFilterClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterButton.Activate
            _FilterEnabled = Not _FilterEnabled
            Me.SetFilter(EventArgs.Empty)
        End Sub

#End Region

#Region "Methods"
        ''' <summary>
        ''' Setzt den Sorting Order auf die richtie Anzeige
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub SetSortOrder(ByVal e As EventArgs)
            Dim Image As Image, Text As String = String.Empty
            If (_clsOrder = SortAlgorithm.Ascending) Then
                Image = My.Resources.sort_az_ascending
                Text = Localizer.StringProvider.Strings.Common.Ascending

            ElseIf (_clsOrder = SortAlgorithm.Descending) Then
                Image = My.Resources.sort_az_descending
                Text = Localizer.StringProvider.Strings.Common.Descending

            Else
                Image = My.Resources.sort_az_descending
                Text = Localizer.StringProvider.Strings.Common.nosorting

            End If
            Me.SortButton.ToolTipText = Text
            Me.SortButton.Image = Image
            ' No sorting reuses the descending image, so the checked state is what tells it apart.
            Me.SortButton.Checked = (_clsOrder <> SortAlgorithm.None)
        End Sub

        Private Sub SetFilter(ByVal e As EventArgs)
            Dim Image As Image, Text As String
            If _FilterEnabled Then
                Image = My.Resources.funnel_checked
                Text = Localizer.StringProvider.Strings.SearchReplaceAndFilter.FilterOn
                ' Multiline makes ^ match at every line start. The greedy .* runs to the last
                ' colon on that line.
                _FilterRegEx = New Regex("^(?'Text'.*)\:", RegexOptions.Compiled Or RegexOptions.Multiline)
            Else
                Image = My.Resources.funnel
                Text = Localizer.StringProvider.Strings.SearchReplaceAndFilter.FilterOff
                ' Three alternatives, each with a group named Text. The first is anchored to a
                ' line start: an optional "; " prefix, then non-blanks up to a colon. The second
                ' is a run of lowercase letters, digits or underscores ending in ";". The third is
                ' an identifier ending in ":".
                _FilterRegEx = New Regex("^(?'Text'((); *)?\S*:)|(?'Text'[_a-z0-9]*;)|(?'Text'[_a-zA-Z][0-9a-zA-Z\-_&]*(:))", RegexOptions.Multiline Or RegexOptions.Compiled)
            End If
            Me.FilterButton.Image = Image
            Me.FilterButton.Checked = _FilterEnabled
            Me.FilterButton.ToolTipText = Text
        End Sub

        ''' <summary>
        ''' Erstellt die Items fuer die Combobox zum sortieren
        ''' </summary>
        ''' <param name="SourceCode"></param>
        ''' <remarks></remarks>
        Private Sub FillCombobox(ByVal SourceCode As String)
            Dim arlInfoList As New List(Of BxSourceEditorLabelInfo), objLabelGroup As Group

            ''Suche nach verschiedenen Namen der Labels
            Dim mcLabels As MatchCollection = _FilterRegEx.Matches(SourceCode)
            If mcLabels.Count > 0 Then
                For Each objMatch As Match In mcLabels
                    objLabelGroup = objMatch.Groups.Item("Text")
                    ' Offset is the index of the Text group inside the requested text, not inside
                    ' the whole match.
                    arlInfoList.Add(New BxSourceEditorLabelInfo(objLabelGroup.Value, objLabelGroup.Index, objLabelGroup.Value.Length))
                Next
                If _clsOrder <> SortAlgorithm.None Then
                    ' The comparer reads the shared _clsOrder at sort time. List.Sort is unstable,
                    ' so equal texts may swap places.
                    arlInfoList.Sort(New LabelInfoComparer)
                End If
            End If
            With ComboboxHost.Combobox
                ' The list is cleared even when nothing matched, so an empty text leaves an empty
                ' list.
                .BeginUpdate()
                .Items.Clear()
                .Items.AddRange(arlInfoList.ToArray)
                .EndUpdate()
            End With
        End Sub

#End Region

        Private Class LabelInfoComparer

            Inherits Comparer(Of BxSourceEditorLabelInfo)

            ''' <summary>
            ''' FillCombobox never sorts when the order is Nosorting, so the 0 result only matters
            ''' for other callers.
            ''' </summary>
            Public Overrides Function Compare(ByVal x As BxSourceEditorLabelInfo, ByVal y As BxSourceEditorLabelInfo) As Integer
                Dim result As Integer
                Select Case _clsOrder
                    Case SortAlgorithm.None
                        result = 0
                    Case SortAlgorithm.Ascending
                        result = x.Text.CompareTo(y.Text)
                    Case SortAlgorithm.Descending
                        result = x.Text.CompareTo(y.Text) * -1
                End Select
                Return result
            End Function

        End Class

    End Class

End Namespace
