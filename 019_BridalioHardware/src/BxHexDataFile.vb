Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

Public Class BxHexDataFile
    Implements ILanguageObserver

    Public Sub New()
        InitializeComponent()

        StringProvider.AddLanguageObserver(Me)

    End Sub

    ''' <summary>
    ''' This must be set before any button is clicked, or each click handler throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Editor As BxHexDataControl
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click

        Editor.OpenAndActivateHexeditorDocument(StringProvider.Strings.Documents.NewDocument, False)

    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click

        Editor.OpenFile("", SelectedFileFormat)

    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click

        Editor.ImportFile(SelectedFileFormat)

    End Sub

    Private Sub btnCompareEditorWithFile_Click(sender As Object, e As EventArgs) Handles btnCompareEditorWithFile.Click

        Editor.CompareEditorWithFile()

    End Sub

    Private Sub btnSaveEditor_Click(sender As Object, e As EventArgs) Handles btnSaveEditor.Click

        Editor.SaveFileAs(False, SelectedFileFormat)

    End Sub

    Private Sub btnSaveAs_Click(sender As Object, e As EventArgs) Handles btnSaveAs.Click

        Editor.SaveFileAs(True, SelectedFileFormat)

    End Sub

    Private Function SelectedFileFormat() As HexFileFormat
        ' Unknown is passed on to the editor when the list is empty or has no selection.
        If btnFileFormat.SelectedItem Is Nothing Then Return HexFileFormat.Unknown
        Return DirectCast(btnFileFormat.SelectedItem, BxHexFileFormat).Format
    End Function

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        ' BeginUpdate keeps the list from redrawing while it is cleared and refilled.
        btnFileFormat.BeginUpdate()
        ' Rebuilding the items makes each format's display text follow the new language. Selecting
        ' index 0 afterwards means every language change resets the choice to the first format,
        ' SREC.
        btnFileFormat.Items.Clear()
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Motorola))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Intel))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Intel))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Tektronix))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Binary))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Motorola))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Motorola))
        btnFileFormat.Items.Add(New BxHexFileFormat(HexFileFormat.Motorola))
        btnFileFormat.SelectedIndex = 0
        btnFileFormat.EndUpdate()
    End Sub
End Class
