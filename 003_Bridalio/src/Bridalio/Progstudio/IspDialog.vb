Namespace Bridalio.Progstudio

Public Class IspDialog

    ''' <summary>
    ''' OK_Button has no DialogResult in the designer, so Yes is set here.
    ''' </summary>
    Private Sub SetResult(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    Private Sub SetNoResult(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        ' The designer gives this button Cancel, but the click handler reports No.
        DialogResult = System.Windows.Forms.DialogResult.No
        Close()
    End Sub

    Private Sub Initialize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Designer texts are replaced with localized ones at load.
        Label1.Text = Localizer.StringProvider.Strings.ISP.SendAssemblerOutputToMicrocontroller
        BtnOptions.Text = Localizer.StringProvider.Strings.Options.Options
        Cancel_Button.Text = Localizer.StringProvider.Strings.Common.No
        OK_Button.Text = Localizer.StringProvider.Strings.Common.Yes

    End Sub

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Text = My.Application.Info.ProductName

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub Options(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOptions.Click
        ' The options only open when the dialog's owner is a BxProgStudio. With any other owner
        ' the click does nothing.
        Dim stud As BxProgStudio = TryCast(Me.Owner, BxProgStudio)
        If stud IsNot Nothing Then
            stud.Commands(PsCommands.Options).Execute()
        End If
    End Sub
End Class
End Namespace
