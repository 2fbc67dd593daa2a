Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Options page "Fonts and colours" of the source editor: the language elements (keywords,
    ''' comments, labels ...) with the font, text colour and background of each, and a base font
    ''' that gives all of them family and size. Changes stay in the list until ApplyChangedOptions
    ''' writes them to the settings; the options command then applies them to the open editors.
    ''' </summary>
    Public Class FontAndColorOptions
        Inherits UserControl
        Implements IOptionsPage

        Private WithEvents ElementsList As BxLanguageElementsListbox
        Private WithEvents FontButton As Button
        Private WithEvents ForeColorButton As Button
        Private WithEvents BackColorButton As Button
        Private WithEvents BaseFontButton As Button
        Private ReadOnly Preview As Label

        Public Sub New()
            MyBase.New()
            ElementsList = New BxLanguageElementsListbox() With {.Location = New Point(8, 8), .Size = New Size(200, 160), .IntegralHeight = False}
            FontButton = New Button() With {.Location = New Point(216, 8), .Size = New Size(120, 24), .Text = "Font..."}
            ForeColorButton = New Button() With {.Location = New Point(216, 38), .Size = New Size(120, 24), .Text = "Text colour..."}
            BackColorButton = New Button() With {.Location = New Point(216, 68), .Size = New Size(120, 24), .Text = "Background..."}
            BaseFontButton = New Button() With {.Location = New Point(216, 98), .Size = New Size(120, 24), .Text = "Base font..."}
            Preview = New Label() With {.Location = New Point(8, 176), .Size = New Size(328, 40), .BorderStyle = BorderStyle.FixedSingle,
                                        .TextAlign = ContentAlignment.MiddleCenter, .Text = "main:  MOV A,#12h ; AaBbCc"}
            Controls.AddRange(New Control() {ElementsList, FontButton, ForeColorButton, BackColorButton, BaseFontButton, Preview})
            Size = New Size(344, 224)
        End Sub

        Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
            ShowPreview()
        End Sub

        Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
            ElementsList.ApplySettings()
        End Sub

        Private Sub ShowPreview()
            If ElementsList.SelectedIndex < 0 Then Return
            Dim element As ColoredFont = ElementsList.SelectedColoredFont
            If element.Font IsNot Nothing Then Preview.Font = element.Font
            Preview.ForeColor = element.Forecolor
            Preview.BackColor = If(element.Backcolor.IsEmpty, SystemColors.Window, element.Backcolor)
        End Sub

        Private Sub ElementsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ElementsList.SelectedIndexChanged
            ShowPreview()
        End Sub

        Private Sub FontButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FontButton.Click
            If ElementsList.SelectedIndex < 0 Then Return
            Dim element As ColoredFont = ElementsList.SelectedColoredFont
            Using dialog As New FontDialog() With {.Font = element.Font}
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                ElementsList.SelectedColoredFont = New ColoredFont(dialog.Font, element.Forecolor, element.Backcolor)
            End Using
            ShowPreview()
        End Sub

        Private Sub ColorButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ForeColorButton.Click, BackColorButton.Click
            If ElementsList.SelectedIndex < 0 Then Return
            Dim element As ColoredFont = ElementsList.SelectedColoredFont
            Dim fore As Boolean = sender Is ForeColorButton
            Using dialog As New ColorDialog() With {.Color = If(fore, element.Forecolor, element.Backcolor)}
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                ElementsList.SelectedColoredFont = New ColoredFont(element.Font, If(fore, dialog.Color, element.Forecolor), If(fore, element.Backcolor, dialog.Color))
            End Using
            ShowPreview()
        End Sub

        Private Sub BaseFontButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BaseFontButton.Click
            Using dialog As New FontDialog() With {.Font = ElementsList.BaseFont}
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                ElementsList.BaseFont = dialog.Font
            End Using
            ShowPreview()
        End Sub

    End Class

End Namespace
