Imports Bridalio.Software
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio
Public Class EnvironmentOptions
    Implements IOptionsPage


#Region "IOptionsPage Members"
    ''' <summary>
    ''' Diese Methode überträgt die Änderungen der Seite in die Softwareeinstellungen.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.Surface.RecentFileCount = Convert.ToInt32(Me.RecentFileCount.Value)
        Settings.ProgStudio.Surface.RecentProjectCount = Convert.ToInt32(Me.RecentProjectCount.Value)
        Settings.ProgStudio.Surface.ShowStatusbar = Me.ShowStatusbarCheckBox.Checked
        Settings.ProgStudio.Logging.Enabled = Me.LoggingEnabledCheckbox.Checked
        ' This stores the path as entered, with any environment variables unexpanded; the
        ' existence check and the open button expand them.
        Settings.ProgStudio.Logging.Folder = Me.LogFolderPath.SelectedPath
        Settings.ProgStudio.Logging.IncludeDebugMessages = Me.IncludeDebugMessagesCheckbox.Checked
        Settings.ProgStudio.Environment.CheckForUpdatesOnStartup = Me.CheckForUpdatesOnStartupCheckbox.Checked
    End Sub

    ''' <summary>
    ''' Diese Methode initialisiert die Steuerelemente.
    ''' </summary>
    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        ' Value throws ArgumentOutOfRangeException outside the designer's Minimum/Maximum, so both
        ' stored counts must lie in 1..24.
        Me.RecentFileCount.Value = Settings.ProgStudio.Surface.RecentFileCount
        Me.RecentProjectCount.Value = Settings.ProgStudio.Surface.RecentProjectCount
        Me.ShowStatusbarCheckBox.Checked = Settings.ProgStudio.Surface.ShowStatusbar
        ' Loading the folder after this flag means the later path change rechecks the folder with
        ' logging already set.
        Me.LoggingEnabledCheckbox.Checked = Settings.ProgStudio.Logging.Enabled
        Me.LogFolderPath.SelectedPath = Settings.ProgStudio.Logging.Folder
        Me.IncludeDebugMessagesCheckbox.Checked = Settings.ProgStudio.Logging.IncludeDebugMessages
        Me.CheckForUpdatesOnStartupCheckbox.Checked = Settings.ProgStudio.Environment.CheckForUpdatesOnStartup
    End Sub
#End Region

    Private Sub RestoreFileAssocButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RestoreFileAssocButton.Click
        Try
            Dim fileassoc As New BxFileAssociation(".prj", False, My.Application.Info.ProductName, Application.ExecutablePath, Application.ExecutablePath, "")
            BxRegistry.AddFileAssociation(fileassoc)
            BxMsgBox.ShowInfoDialog(Me.TopLevelControl, StringProvider.Strings.Files.Associations.FileAssociationsChangesRequireReboot)
        Catch ex As UnauthorizedAccessException
            BxMsgBox.ShowErrorDialog(Me.TopLevelControl, StringProvider.Strings.Files.Associations.NoUserRightToChangeRegistry)
        End Try
    End Sub

    Private Sub EnvironmentOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub LogFolderPath_SelectedPathChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogFolderPath.SelectedPathChanged
        UpdateUi()
    End Sub

    Private Sub OpenLoggingFolderBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenLoggingFolderBtn.Click
        System.Diagnostics.Process.Start(Me.LogFolderPath.SelectedPathWithEnvironmentVars)
    End Sub

    Private Sub LoggingEnabledCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoggingEnabledCheckbox.CheckedChanged
        UpdateUi()
    End Sub

    ''' <summary>
    ''' Every logging control follows the Enable checkbox. They start disabled in the designer, so
    ''' they change only when this runs.
    ''' </summary>
    Private Sub UpdateUi()
        Me.IncludeDebugMessagesCheckbox.Enabled = Me.LoggingEnabledCheckbox.Checked
        Me.LogPathLabel.Enabled = Me.LoggingEnabledCheckbox.Checked
        Me.LogFolderPath.Enabled = Me.LoggingEnabledCheckbox.Checked
        Me.OpenLoggingFolderBtn.Enabled = Me.LoggingEnabledCheckbox.Checked
        If Me.OpenLoggingFolderBtn.Enabled Then
            Try
                ' The open button stays enabled only when the expanded folder already exists; any
                ' failure while checking disables it.
                Me.OpenLoggingFolderBtn.Enabled = System.IO.Directory.Exists(Me.LogFolderPath.SelectedPathWithEnvironmentVars)
            Catch ex As Exception
                Me.OpenLoggingFolderBtn.Enabled = False
            End Try
        End If
    End Sub
End Class
End Namespace
