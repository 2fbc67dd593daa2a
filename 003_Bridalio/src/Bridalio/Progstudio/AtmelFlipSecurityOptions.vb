Imports Bridalio.Localizer
Imports Bridalio.Software

Namespace Bridalio.Progstudio
Public Class AtmelFlipSecurityOptions
    Implements IOptionsPage
    Implements ILanguageObserver

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Items are added only in LanguageChanged, so until it runs the list is empty.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        ' Clear drops the selection, so it is saved first; -1 (nothing selected) becomes 0.
        Dim Index As Integer = Math.Max(Me.ComboBoxLevel.SelectedIndex, 0)
        Me.ComboBoxLevel.BeginUpdate()
        Me.ComboBoxLevel.Items.Clear()
        Me.ComboBoxLevel.Items.Add(StringProvider.Strings.ISP.SecurityLevel.SecurityLevel0)
        Me.ComboBoxLevel.Items.Add(StringProvider.Strings.ISP.SecurityLevel.SecurityLevel1)
        Me.ComboBoxLevel.Items.Add(StringProvider.Strings.ISP.SecurityLevel.SecurityLevel2)
        Me.ComboBoxLevel.SelectedIndex = Index
        Me.ComboBoxLevel.EndUpdate()
    End Sub

    Private Sub SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLevel.SelectedIndexChanged
        ' Levels 0 to 2 show description strings 989 to 991.
        Me.BxLabelDescription.TextStringID = Me.ComboBoxLevel.SelectedIndex + 989
    End Sub

    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.AtmelFlip.ReadProtectionLevel = Me.ComboBoxLevel.SelectedIndex
    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        ' Negative stored levels fall back to 0; above 2 is out of range for the three items.
        Me.ComboBoxLevel.SelectedIndex = Math.Max(0, Settings.ProgStudio.AtmelFlip.ReadProtectionLevel)
    End Sub
    Public Sub SetupBridalioISPBoard()
        Me.ComboBoxLevel.SelectedIndex = 0
    End Sub
End Class
End Namespace
