Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' The find and replace dialog. Its fields give the search options (SearchOptions): the search
''' text, the replace text (in replace mode), the place to look (SearchLocation) and the options
''' panel's choices. Find next, Replace and Replace all raise SearchClicked, ReplaceClicked and
''' ReplaceAllClicked with those options; the owner does the search. With HideOnClose, closing only
''' hides the dialog, so it keeps its entries.
''' </summary>
Public Class BxSearchDialog
    Implements ILanguageObserver

    Public Event SearchClicked As EventHandler(Of SearchEventArgs)
    Public Event ReplaceClicked As EventHandler(Of SearchEventArgs)
    Public Event ReplaceAllClicked As EventHandler(Of SearchEventArgs)
    Public Event BookmarkClicked As EventHandler(Of SearchEventArgs)

    Private myReplaceMode As Boolean

    Public Sub New()
        InitializeComponent()
        ReplaceBox.IsReplaceTextbox = True
        ApplyReplaceMode()
        ApplyAlgorithm()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>True: the dialog closes by hiding itself.</summary>
    <DefaultValue(False)>
    Public Property HideOnClose As Boolean

    ''' <summary>True: the replace box and the replace buttons are shown.</summary>
    <DefaultValue(False)>
    Public Property ReplaceMode As Boolean
        Get
            Return myReplaceMode
        End Get
        Set(value As Boolean)
            If value <> myReplaceMode Then
                myReplaceMode = value
                ApplyReplaceMode()
            End If
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SearchText As String
        Get
            Return SearchBox.Text
        End Get
        Set(value As String)
            SearchBox.ComboBox1.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ReplaceText As String
        Get
            Return ReplaceBox.Text
        End Get
        Set(value As String)
            ReplaceBox.ComboBox1.Text = value
        End Set
    End Property

    ''' <summary>The place chooser; the owner sets the places that can be searched.</summary>
    <Browsable(False)>
    Public ReadOnly Property SearchLocation As BxSearchDialogLocation
        Get
            Return LocationChooser
        End Get
    End Property

    ''' <summary>
    ''' The options the fields give. The replace pattern is the replace box's text in replace mode
    ''' and empty otherwise.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SearchOptions As BxFindReplaceOptions
        Get
            Dim options As New BxFindReplaceOptions()
            options.SearchPattern = SearchBox.Text
            options.ReplacePattern = If(myReplaceMode, ReplaceBox.Text, String.Empty)
            options.FindReplaceMethod = OptionsPanel.Algorithm
            options.SearchCaseSensitive = OptionsPanel.CaseSensitive
            options.SearchUp = OptionsPanel.SearchUp
            options.MatchWholeWord = OptionsPanel.MatchWholeWord
            options.SearchHiddenText = OptionsPanel.SearchHiddenText
            options.SearchLocation = LocationChooser.SelectedLocation
            Return options
        End Get
    End Property

    ''' <summary>Focuses the search box with its text selected.</summary>
    Public Sub ActivateSearchbox()
        SearchBox.ComboBox1.Focus()
        SearchBox.ComboBox1.SelectAll()
    End Sub

    ''' <summary>
    ''' Fits the dialog's height to what is shown: the replace box only in replace mode, the
    ''' options panel expanded or collapsed.
    ''' </summary>
    Public Sub SizeDependingOptionChanged()
        Dim height As Integer = ModeStrip.Height + SearchBox.Height + LocationChooser.Height + OptionsPanel.Height + ButtonsPanel.Height + Padding.Vertical
        If myReplaceMode Then height += ReplaceBox.Height
        ClientSize = New Size(ClientSize.Width, height)
    End Sub

    Private Sub ApplyReplaceMode()
        ReplaceBox.Visible = myReplaceMode
        ButtonsPanel.ReplaceMode = myReplaceMode
        BtnModeFind.Checked = Not myReplaceMode
        BtnModeReplace.Checked = myReplaceMode
        SizeDependingOptionChanged()
    End Sub

    Private Sub ApplyAlgorithm()
        SearchBox.Mode = OptionsPanel.Algorithm
        ReplaceBox.Mode = OptionsPanel.Algorithm
    End Sub

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If IsDisposed Then Return
        Text = StringProvider.Strings.SearchReplaceAndFilter.Search
        BtnModeFind.Text = StringProvider.Strings.SearchReplaceAndFilter.Search
        BtnModeReplace.Text = StringProvider.GetStringByID(173, False)
    End Sub

    Private Sub OptionsPanel_SearchkindChanged(sender As Object, e As EventArgs) Handles OptionsPanel.SearchkindChanged
        ApplyAlgorithm()
    End Sub

    Private Sub OptionsPanel_ExpandedChanged(sender As Object, e As EventArgs) Handles OptionsPanel.ExpandedChanged
        SizeDependingOptionChanged()
    End Sub

    Private Sub BtnMode_Click(sender As Object, e As EventArgs) Handles BtnModeFind.Click, BtnModeReplace.Click
        ReplaceMode = sender Is BtnModeReplace
    End Sub

    Private Sub FindNext(sender As Object, e As EventArgs) Handles ButtonsPanel.FindNextClicked, SearchBox.ReturnActivated
        SearchBox.StoreLastEntry()
        RaiseEvent SearchClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub

    Private Sub Replace(sender As Object, e As EventArgs) Handles ButtonsPanel.ReplaceClicked
        SearchBox.StoreLastEntry()
        ReplaceBox.StoreLastEntry()
        RaiseEvent ReplaceClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub

    Private Sub ReplaceAll(sender As Object, e As EventArgs) Handles ButtonsPanel.ReplaceAllClicked
        SearchBox.StoreLastEntry()
        ReplaceBox.StoreLastEntry()
        RaiseEvent ReplaceAllClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub

    Private Sub Bookmark(sender As Object, e As EventArgs) Handles ButtonsPanel.BookmarkClicked
        SearchBox.StoreLastEntry()
        RaiseEvent BookmarkClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If HideOnClose AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            Close()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function
End Class
