Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.Multimedia
Imports Bridalio.Windows.Forms

Public Class StartScreen

    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly Property ProgExpressMainForm() As MainForm
        Get
            ' Returns Nothing until the control is placed on a form, and the conversion fails if
            ' the host form is not a MainForm, so every click handler here requires a MainForm
            ' parent.
            Return Me.ParentForm
        End Get
    End Property

    ''' <summary>
    ''' Each mode button handles ButtonClicked rather than Click.
    ''' </summary>
    Private Sub btnProgramChip_Click(sender As Object, e As EventArgs) Handles btnProgramChip.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.ProgramChip, False)
    End Sub

    Private Sub btnCopyChip_Click(sender As Object, e As EventArgs) Handles btnCopyChip.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.CopyChip, False)
    End Sub

    Private Sub btnReadChip_Click(sender As Object, e As EventArgs) Handles btnReadChip.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.ReadChip, False)
    End Sub

    Private Sub btnProduction_Click(sender As Object, e As EventArgs) Handles btnProduction.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.ProductionMode, False)
    End Sub

    Private Sub btnHexEditor_Click(sender As Object, e As EventArgs) Handles btnHexEditor.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.HexEditor, False)
    End Sub

    Private Sub btnSoftwareOptions_Click(sender As Object, e As EventArgs) Handles btnSoftwareOptions.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
    End Sub

    ''' <summary>
    ''' Shows the Software Video
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnShowVideo_Click(sender As Object, e As EventArgs) Handles btnShowVideo.ButtonClicked

        ' Show the software video.
        Dim vid As New Video

        ' Get the culture for the video.
        Dim culture As System.Globalization.CultureInfo
        ' German maps to de-DE and CurrentWinUI passes the Windows UI culture through unchanged;
        ' any other selected language falls back to the en-US video.
        Select Case StringProvider.Language
            Case LanguageEnum.German
                culture = New System.Globalization.CultureInfo("de-DE")
            Case LanguageEnum.CurrentWinUI
                culture = Threading.Thread.CurrentThread.CurrentUICulture
            Case Else
                culture = New System.Globalization.CultureInfo("en-US")
        End Select

        ' Show the corresponding video.
        vid.ShowVideo(BxTypes.BxSoftwareProduct.ProgExpress, culture)
    End Sub

End Class
