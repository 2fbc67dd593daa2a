Imports Bridalio.Localizer

Public Class CopySelectionDialog
    Inherits BxCustomForm
    Implements ILanguageObserver

    Sub New()
        InitializeComponent()
        StringProvider.AddLanguageObserver(Me)
    End Sub


    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles BxRibbonButton1.Click
        ' The OK button has no DialogResult set in the designer, so OK is assigned here.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles BxRibbonButton2.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        ' This replaces the designer's fixed title with the localized string.
        Text = StringProvider.Strings.Edit.CopySelection
    End Sub
End Class
