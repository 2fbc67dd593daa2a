Imports Bridalio.Software

Namespace Bridalio.Progstudio
''' <summary>
''' Options page for the source editor; InitializeOptions fills the controls from the settings,
''' ApplyChangedOptions writes them back.
''' </summary>
Public Class TextEditorOptions
    Implements IOptionsPage

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Writes every control back to the settings, whether or not it was changed, so a value read in
    ''' by InitializeOptions is saved again unchanged.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.SourceEditor.AutoCorrectCase = Me.BxCheckAutoCorrectCase.Checked
        Settings.ProgStudio.SourceEditor.ShowContentDividers = Me.BxCheckContentDividers.Checked
        Settings.ProgStudio.SourceEditor.ConvertTabsToWhitespace = Me.BxCheckConvertTabsToWhitespace.Checked
        Settings.ProgStudio.SourceEditor.ShowLineNumbers = Me.BxCheckLineNumbers.Checked
        Settings.ProgStudio.SourceEditor.MarkCurrentLine = Me.BxCheckMarkCurrentLine.Checked
        Settings.ProgStudio.SourceEditor.MarkModifiedLines = Me.BxCheckMarkModifiedLines.Checked
        Settings.ProgStudio.SourceEditor.ShowTabs = Me.BxCheckTabsVisible.Checked
        Settings.ProgStudio.SourceEditor.ShowWhitespace = Me.BxCheckWhitespaceVisible.Checked
        Settings.ProgStudio.SourceEditor.WordWrap = Me.BxCheckWordWrap.Checked

        Settings.ProgStudio.SourceEditor.TabWidth = Me.NumericTabWidth.Value
        Settings.ProgStudio.SourceEditor.LineNumberBase = Me.LineNumberBaseNumericUpDown.Value
        Settings.ProgStudio.SourceEditor.ColumnNumberBase = Me.ColumnBaseNumericUpdown.Value

    End Sub


    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        Me.BxCheckAutoCorrectCase.Checked = Settings.ProgStudio.SourceEditor.AutoCorrectCase
        Me.BxCheckContentDividers.Checked = Settings.ProgStudio.SourceEditor.ShowContentDividers
        Me.BxCheckConvertTabsToWhitespace.Checked = Settings.ProgStudio.SourceEditor.ConvertTabsToWhitespace
        Me.BxCheckLineNumbers.Checked = Settings.ProgStudio.SourceEditor.ShowLineNumbers
        Me.BxCheckMarkCurrentLine.Checked = Settings.ProgStudio.SourceEditor.MarkCurrentLine
        Me.BxCheckMarkModifiedLines.Checked = Settings.ProgStudio.SourceEditor.MarkModifiedLines
        Me.BxCheckTabsVisible.Checked = Settings.ProgStudio.SourceEditor.ShowTabs
        Me.BxCheckWhitespaceVisible.Checked = Settings.ProgStudio.SourceEditor.ShowWhitespace
        Me.BxCheckWordWrap.Checked = Settings.ProgStudio.SourceEditor.WordWrap

        ' NumericUpDown.Value throws if the stored setting lies outside the control's range, so a
        ' saved tab width must be 1 to 40 and the line and column bases 0 to 10000.
        Me.NumericTabWidth.Value = Settings.ProgStudio.SourceEditor.TabWidth
        Me.LineNumberBaseNumericUpDown.Value = Settings.ProgStudio.SourceEditor.LineNumberBase
        Me.ColumnBaseNumericUpdown.Value = Settings.ProgStudio.SourceEditor.ColumnNumberBase

    End Sub
End Class
End Namespace
