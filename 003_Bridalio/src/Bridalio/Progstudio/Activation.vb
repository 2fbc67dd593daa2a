Imports Bridalio.Localizer
Imports Bridalio.Software

Namespace Bridalio.Progstudio
Public Class Activation : Implements Localizer.ILanguageObserver

#Region "Initialisieren"
    Private Sub Activation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Restmenge berechnen
        Const MaxTestDays As Integer = 30

        Dim FirstStart As Date = Settings.ProgStudio.Statistics.FirstProgramStart

        Dim ElapsedTestTime As TimeSpan = Now.Date.Subtract(FirstStart)
        ' Whole days since the first start, truncated, so the first day counts as 0. If the first
        ' start was 10 days before today, 30 - 10 = 20 days remain.
        Dim ActivationTimeLeft As Integer = CInt(MaxTestDays - (Fix(ElapsedTestTime.TotalDays)))

        ' Later is allowed only with 1 to 30 days left and a last start before now. A first start
        ' in the future gives more than 30 and also blocks it.
        ActivateLaterButton.Enabled = (ActivationTimeLeft <= MaxTestDays) AndAlso _
            (ActivationTimeLeft > 0) AndAlso (Settings.ProgStudio.Statistics.LastProgramStart < Now)
        ' Clamped to 0..30 because the progress bar throws for values outside Minimum..Maximum.
        ProgressBar1.Value = Math.Max(0, Math.Min(ProgressBar1.Maximum, ActivationTimeLeft))

        ' Uses the designer text's {0} placeholder, which this replaces. It must run only once per
        ' instance, and it shows the clamped value, never a negative one.
        ActivationTimeLabel.Text = String.Format(ActivationTimeLabel.Text, ProgressBar1.Value)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
    End Sub
#End Region

#Region "Events"
    Private Sub ActivateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivateButton.Click

        If RadioInternet.Checked Then
            If Registration.DoInternetActivation() Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Yes
                Me.Hide()
                MsgBox(StringProvider.Strings.Dialogs.Activation.ActivationSuccess, MsgBoxStyle.Information, _
                    My.Application.Info.ProductName)
                Me.Close()
            Else
                MsgBox(StringProvider.Strings.Dialogs.Activation.ActivationFailed, MsgBoxStyle.Critical, _
                    My.Application.Info.ProductName)
            End If
        Else

            ' Hidden while the phone dialog runs; only Abort shows it again.
            Me.Hide()
            Using Activation As New Bridalio.Windows.Forms.TelefonActivation
                Dim License As New Bridalio.Windows.Forms.BxLicence With {.ProductKey = Settings.ProgStudio.License.ProductKey}

                Activation.License = License
                Select Case Activation.ShowDialog()

                    Case System.Windows.Forms.DialogResult.OK
                        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
                        Settings.ProgStudio.License.ActivationKey = License.ActivationKey
                        Me.Close()

                    Case System.Windows.Forms.DialogResult.Cancel
                        Me.Close()

                    Case System.Windows.Forms.DialogResult.Abort
                        Me.Show()

                    Case Else 'Schließen gedrückt
                        Me.Close()
                End Select
            End Using
        End If
    End Sub

    Private Sub ActivateLaterButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivateLaterButton.Click
        ' Returns the same result as a successful activation; CloseButton leaves Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
#End Region

#Region "Sprache ändern"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        LanguageChanged(Me)

    End Sub

    ''' <summary>
    ''' Leaves the remaining-days label alone, since its text is set at Load.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Text = My.Application.Info.ProductName
        HowToLabel.Text = String.Format(Localizer.StringProvider.Strings.Dialogs.Activation.HowWhouldYouLikeToActivateX, _
            My.Application.Info.ProductName)

        ActivateButton.Text = Localizer.StringProvider.Strings.Dialogs.Activation.ActivateNow
        ActivateLaterButton.Text = Localizer.StringProvider.Strings.Dialogs.Activation.ActivateLater
        CloseButton.Text = Localizer.StringProvider.Strings.Common.Close
        RadioInternet.Text = Localizer.StringProvider.Strings.Dialogs.Activation.InternetActivation
        RadioEmailOrTelephone.Text = Localizer.StringProvider.Strings.Dialogs.Activation.ByEmailOrTelephon
    End Sub

#End Region

End Class
End Namespace
