Imports System.Windows.Forms
Imports Bridalio
Imports Bridalio.Software

Namespace Bridalio.Progstudio
Public Class DocumentOptions
    Implements Software.IOptionsPage

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#Region "IOptionsPage Member"

    ''' <summary>
    ''' Both checkboxes are saved independently; the autoload setting is stored even when checking
    ''' is off.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements Software.IOptionsPage.ApplyChangedOptions

        Settings.ProgStudio.Environment.Documents.CheckForExternalModifications = CheckForExternalModificationsCheckbox.Checked
        Settings.ProgStudio.Environment.Documents.AutoLoadExternalModifications = AutoloadModificationsCheckbox.Checked

        ' The observer reads the just-stored settings, so it always matches what was saved.
        Windows.Forms.BxFileChangeObserver.GlobalEnabled = Settings.ProgStudio.Environment.Documents.CheckForExternalModifications
        Windows.Forms.BxFileChangeObserver.AutoReloadModifications = Settings.ProgStudio.Environment.Documents.AutoLoadExternalModifications
    End Sub

    Public Sub InitializeOptions() Implements Software.IOptionsPage.InitializeOptions
        ' These saved values replace the designer default, which has the first box checked.
        CheckForExternalModificationsCheckbox.Checked = Settings.ProgStudio.Environment.Documents.CheckForExternalModifications
        AutoloadModificationsCheckbox.Checked = Settings.ProgStudio.Environment.Documents.AutoLoadExternalModifications
    End Sub

#End Region

End Class
End Namespace
