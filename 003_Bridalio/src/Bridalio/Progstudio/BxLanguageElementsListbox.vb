Imports System.Windows.Forms
Imports System.ComponentModel
Imports Bridalio.Localizer
Imports Bridalio.Software


Namespace Bridalio.Progstudio

    Public Class BxLanguageElementsListbox
        Inherits ListBox
        Implements Bridalio.Localizer.ILanguageObserver


        Private pDict As SortedList(Of SourceEditorLanguageElement, ColoredFont)
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
         Public ReadOnly Property Dict() As SortedList(Of SourceEditorLanguageElement, ColoredFont)
            Get
                ' Built once, on first access, from the current settings. Add throws if a key is
                ' repeated.
                If pDict Is Nothing Then
                    pDict = New SortedList(Of SourceEditorLanguageElement, ColoredFont)

                    pDict.Add(SourceEditorLanguageElement.AssemblerKeyword, Settings.ProgStudio.SourceEditor.Styles.AssemblerKeyword)
                    pDict.Add(SourceEditorLanguageElement.Comment, Settings.ProgStudio.SourceEditor.Styles.Comment)
                    pDict.Add(SourceEditorLanguageElement.CommentDelimiter, Settings.ProgStudio.SourceEditor.Styles.CommentDelimiter)
                    pDict.Add(SourceEditorLanguageElement.Directive, Settings.ProgStudio.SourceEditor.Styles.Directive)
                    pDict.Add(SourceEditorLanguageElement.Keyword, Settings.ProgStudio.SourceEditor.Styles.Keyword)
                    pDict.Add(SourceEditorLanguageElement.Label, Settings.ProgStudio.SourceEditor.Styles.Label)
                    pDict.Add(SourceEditorLanguageElement.NormalText, Settings.ProgStudio.SourceEditor.Styles.NormalText)
                    pDict.Add(SourceEditorLanguageElement.Operatore, Settings.ProgStudio.SourceEditor.Styles.Operator)
                    pDict.Add(SourceEditorLanguageElement.Url, Settings.ProgStudio.SourceEditor.Styles.URLInComment)
                End If
                Return pDict
            End Get
        End Property

        Public Sub New()
            If (Me.DesignMode) Then Return
            LanguageChanged(Me)
        End Sub

        ''' <summary>
        ''' Hidden from the designer because the list is rebuilt from Dict at runtime.
        ''' </summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
        Public Shadows ReadOnly Property Items() As ListBox.ObjectCollection
            Get
                Return MyBase.Items
            End Get
        End Property

        ''' <summary>
        ''' An element without a case here gets an empty display name.
        ''' </summary>
        Private Function Names(ByVal lang As SourceEditorLanguageElement) As String
            Dim Result As String = String.Empty
            Select Case lang
                Case SourceEditorLanguageElement.AssemblerKeyword
                    Result = StringProvider.Strings.SourceEditor.Options.KeywordAssembler
                Case SourceEditorLanguageElement.Comment
                    Result = StringProvider.Strings.SourceEditor.Options.Comment
                Case SourceEditorLanguageElement.CommentDelimiter
                    Result = StringProvider.Strings.SourceEditor.Options.CommentDelimiter
                Case SourceEditorLanguageElement.Directive
                    Result = StringProvider.Strings.Assembler.PreprocessorDirective
                Case SourceEditorLanguageElement.Keyword
                    Result = StringProvider.Strings.SourceEditor.Options.KeywordBasic
                Case SourceEditorLanguageElement.Label
                    Result = StringProvider.Strings.Assembler.Label
                Case SourceEditorLanguageElement.NormalText
                    Result = StringProvider.Strings.Common.Text
                Case SourceEditorLanguageElement.Operatore
                    Result = StringProvider.Strings.SourceEditor.Options.Operator
                Case SourceEditorLanguageElement.Url
                    Result = StringProvider.Strings.Web.UniformResourceLocator
            End Select
            Return Result
        End Function

        Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
            BeginUpdate()
            ' Taken before clearing. A missing selection (-1) becomes 0, so the first entry is
            ' selected after relabelling.
            Dim CurrentIndex As Integer = Math.Max(0, SelectedIndex)
            Items.Clear()
            ' Items appear in SortedList order, which is ascending key value, not the order of the
            ' Add calls. The positions must stay aligned with Dict for SelectedColoredFont.
            For Each item As KeyValuePair(Of SourceEditorLanguageElement, ColoredFont) In Dict
                Items.Add(Names(item.Key))
            Next
            SelectedIndex = CurrentIndex
            EndUpdate()
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
        Public Property SelectedColoredFont() As ColoredFont
            Get
                ' Throws when nothing is selected (-1) or the index lies past the entries.
                If ((SelectedIndex < 0) OrElse (Not (Dict.Count > SelectedIndex))) Then
                    Throw New ArgumentOutOfRangeException
                Else
                    ' Uses the list position directly as the enum value. This holds only while the
                    ' element values run 0, 1, 2… in the same order as the sorted keys.
                    Return Dict(CType(SelectedIndex, SourceEditorLanguageElement))
                End If
            End Get
            Set(ByVal value As ColoredFont)
                Dict(CType(SelectedIndex, SourceEditorLanguageElement)) = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
        Public Property BaseFont() As System.Drawing.Font
            Get
                ' The NormalText font serves as the base font for all elements.
                Return Dict(SourceEditorLanguageElement.NormalText).Font
            End Get
            Set(ByVal value As System.Drawing.Font)
                For Each FontValue As KeyValuePair(Of SourceEditorLanguageElement, ColoredFont) In Dict
                    ' Keeps each element's own style and takes family and size from the given
                    ' font. For example, Consolas 10 regular with an italic Comment gives Consolas
                    ' 10 italic.
                    FontValue.Value.Font = New System.Drawing.Font(value, FontValue.Value.Font.Style)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Edits live only in Dict until this writes all nine entries back to the settings.
        ''' </summary>
        Public Sub ApplySettings()
            Settings.ProgStudio.SourceEditor.Styles.AssemblerKeyword = Dict(SourceEditorLanguageElement.AssemblerKeyword)
            Settings.ProgStudio.SourceEditor.Styles.Comment = Dict(SourceEditorLanguageElement.Comment)
            Settings.ProgStudio.SourceEditor.Styles.CommentDelimiter = Dict(SourceEditorLanguageElement.CommentDelimiter)
            Settings.ProgStudio.SourceEditor.Styles.Directive = Dict(SourceEditorLanguageElement.Directive)
            Settings.ProgStudio.SourceEditor.Styles.Keyword = Dict(SourceEditorLanguageElement.Keyword)
            Settings.ProgStudio.SourceEditor.Styles.Label = Dict(SourceEditorLanguageElement.Label)
            Settings.ProgStudio.SourceEditor.Styles.NormalText = Dict(SourceEditorLanguageElement.NormalText)
            Settings.ProgStudio.SourceEditor.Styles.Operator = Dict(SourceEditorLanguageElement.Operatore)
            Settings.ProgStudio.SourceEditor.Styles.URLInComment = Dict(SourceEditorLanguageElement.Url)
        End Sub
    End Class

End Namespace
