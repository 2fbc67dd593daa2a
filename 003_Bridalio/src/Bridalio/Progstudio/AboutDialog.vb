Imports System.ComponentModel
Imports Microsoft.Win32
Imports Bridalio.Shared
Imports Bridalio.Shared.Drawing
Imports Bridalio.Localizer
Imports Bridalio.Software
Imports Bridalio.Windows.Forms
Imports Interop

Namespace Bridalio.Progstudio
Public NotInheritable Class AboutDialog
    Implements Localizer.ILanguageObserver

    Private Const GWL_EXSTYLE As Integer = -20
    Private Const WS_EX_LAYERED As Integer = &H80000

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        LblLicense.Text = Registration.GetLicenseName()

        If Not Registration.IsAllreadyActivated() Then
            LicenseStatusLabel.ForeColor = Color.Red
            LicenseStatusLabel.Text = StringProvider.Strings.Dialogs.Activation.ActivationPendling
        Else
            LicenseStatusLabel.ForeColor = Color.Green
            LicenseStatusLabel.Text = StringProvider.Strings.Dialogs.Activation.Activated
        End If

        LicenseeLabel.Text = Settings.ProgStudio.License.Licensee
        CompanyLabel.Text = Settings.ProgStudio.License.Company

    End Sub


    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        CopyrightLabel.Text = My.Application.Info.Copyright
        Label2.Text = String.Format("V {0}.{1}", My.Application.Info.Version.ToString(3), My.Application.Info.Version.Revision)
        Label1.Text = String.Format(StringProvider.Strings.Dialogs.AboutDialog.ForWindowsVersion, My.Application.Info.CompanyName, My.Application.Info.ProductName)
        GroupBox1.Text = StringProvider.Strings.Dialogs.AboutDialog.LicenceInfo
        GroupBox2.Text = StringProvider.Strings.Dialogs.AboutDialog.LinksAndAcknowledgements

        ' This is called once here so the licence fields are filled before the dialog is shown.
        LanguageChanged(Me)

        ' Make the form transparent. 
        Me.Opacity = 0
        Me.TransparencyKey = System.Drawing.Color.Magenta
        ' The existing extended style is read first and OR-ed with the layered flag, so the other
        ' style bits are kept. Reading Handle here creates the window handle.
        Dim i As Int32 = NativeMethods.GetWindowLongA(Me.Handle, GWL_EXSTYLE)
        NativeMethods.SetWindowLongA(Me.Handle, GWL_EXSTYLE, i Or WS_EX_LAYERED)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        FormEffects.Fade(Me, 0, 0, 1, 250)
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        FormEffects.Fade(Me, 0, 1, 0, 250)
        ' This blocks until the fade-out reaches zero opacity, and DoEvents keeps messages flowing
        ' so the fade can advance.
        While Me.Opacity > 0
            Application.DoEvents()
        End While
    End Sub

    Private Sub MailToServiceLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles MailToServiceLinkLabel.LinkClicked
        System.Diagnostics.Process.Start("mailto:supportserver@bridalio.com")
    End Sub

    Private Sub MailToAuthorLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles MailToAuthorLinkLabel.LinkClicked
        System.Diagnostics.Process.Start("mailto:osmichi@bridalio.com")
    End Sub

    Private Sub WebsideLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebsideLinkLabel.LinkClicked
        System.Diagnostics.Process.Start("http://www.bridalio.com")
    End Sub

    Private Sub ForumLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ForumLinkLabel.LinkClicked
        System.Diagnostics.Process.Start(StringProvider.Strings.Bridalio.url.ProgForum)
    End Sub

    Private Sub BxLinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BxLinkLabel1.LinkClicked
        ' CommonAppDataPath creates the folder if it does not exist yet.
        System.Diagnostics.Process.Start(Application.CommonAppDataPath)
    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
        ' This is an exact match, so Ctrl+Shift must be held without Alt.
        If Control.ModifierKeys = (Keys.Shift Or Keys.Control) Then
            ' The prompt names the mode to switch to, and the caption names the current one.
            If MsgBox(String.Format("Switch to {0}-Mode ?", IIf(Settings.ProgStudio.Environment.GodMode, "Ant", "God")), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Application.Info.ProductName & IIf(Settings.ProgStudio.Environment.GodMode, " God Mode Activated ", " Ant Mode Activated ")) = MsgBoxResult.Yes Then
                Settings.ProgStudio.Environment.GodMode = Not Settings.ProgStudio.Environment.GodMode
                ' The owner may be Nothing or another form, and then the menu refresh is skipped.
                Dim x As BxProgStudio = TryCast(Me.Owner, BxProgStudio)
                If x IsNot Nothing Then x.MenueAktualisieren()
            End If

        End If
    End Sub

End Class
End Namespace
