Imports Bridalio.Localizer
Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Options page "Projects and systems": autosave, the default project folder and how the
    ''' project manager opens projects.
    ''' </summary>
    Public Class ProjectsAndSystems
        Inherits UserControl
        Implements IOptionsPage

        Friend WithEvents AutosaveCheckbox As CheckBox
        Friend WithEvents AutosaveIntervall As NumericUpDown
        Friend WithEvents AutoloadCheckbox As CheckBox
        Friend WithEvents TryToLoadMainCheckbox As CheckBox
        Friend WithEvents TooltipsCheckbox As CheckBox
        Friend WithEvents DefaultPathTextbox As TextBox
        Friend WithEvents BrowseButton As Button

        Public Sub New()
            MyBase.New()
            AutosaveCheckbox = New CheckBox() With {.Name = "AutosaveCheckbox", .AutoSize = True, .Location = New Point(8, 8), .Text = "Autosave"}
            AutosaveIntervall = New NumericUpDown() With {.Name = "AutosaveIntervall", .Location = New Point(200, 6), .Minimum = 1, .Maximum = 120, .Width = 60}
            AutoloadCheckbox = New CheckBox() With {.Name = "AutoloadCheckbox", .AutoSize = True, .Location = New Point(8, 36), .Text = "Open the last project at start"}
            TryToLoadMainCheckbox = New CheckBox() With {.Name = "TryToLoadMainCheckbox", .AutoSize = True, .Location = New Point(8, 60), .Text = "Open the main file"}
            TooltipsCheckbox = New CheckBox() With {.Name = "TooltipsCheckbox", .AutoSize = True, .Location = New Point(8, 84), .Text = "Tooltips"}
            DefaultPathTextbox = New TextBox() With {.Name = "DefaultPathTextbox", .Location = New Point(8, 116), .Width = 300}
            BrowseButton = New Button() With {.Name = "BrowseButton", .Location = New Point(312, 114), .Text = "...", .Width = 30}
            Me.Controls.AddRange(New Control() {AutosaveCheckbox, AutosaveIntervall, AutoloadCheckbox, TryToLoadMainCheckbox, TooltipsCheckbox, DefaultPathTextbox, BrowseButton})
            Me.Size = New Size(360, 150)
        End Sub

        Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
            AutosaveCheckbox.Checked = Settings.ProgStudio.ProjectandSystems.Autosave
            AutosaveIntervall.Value = Math.Max(AutosaveIntervall.Minimum, Math.Min(AutosaveIntervall.Maximum, Settings.ProgStudio.ProjectandSystems.AutoSaveIntervall))
            AutoloadCheckbox.Checked = Settings.ProgStudio.Projectmanager.AutoloadLastProject
            TryToLoadMainCheckbox.Checked = Settings.ProgStudio.Projectmanager.TryToLoadMain
            TooltipsCheckbox.Checked = Settings.ProgStudio.Projectmanager.ShowTooltipps
            DefaultPathTextbox.Text = Settings.ProgStudio.Projectmanager.DefaultProjectPath
            AutosaveIntervall.Enabled = AutosaveCheckbox.Checked
        End Sub

        Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
            Settings.ProgStudio.ProjectandSystems.Autosave = AutosaveCheckbox.Checked
            Settings.ProgStudio.ProjectandSystems.AutoSaveIntervall = CInt(AutosaveIntervall.Value)
            Settings.ProgStudio.Projectmanager.AutoloadLastProject = AutoloadCheckbox.Checked
            Settings.ProgStudio.Projectmanager.TryToLoadMain = TryToLoadMainCheckbox.Checked
            Settings.ProgStudio.Projectmanager.ShowTooltipps = TooltipsCheckbox.Checked
            Settings.ProgStudio.Projectmanager.DefaultProjectPath = DefaultPathTextbox.Text
        End Sub

        Private Sub OnAutosaveChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutosaveCheckbox.CheckedChanged
            AutosaveIntervall.Enabled = AutosaveCheckbox.Checked
        End Sub

        Private Sub OnBrowseClick(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseButton.Click
            Using dialog As New FolderBrowserDialog()
                dialog.SelectedPath = DefaultPathTextbox.Text
                If dialog.ShowDialog() = DialogResult.OK Then DefaultPathTextbox.Text = dialog.SelectedPath
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' The project manager's settings as one object: Save stores them in the settings database.
    ''' </summary>
    Public Class BxProjectmanagerSettings

        Public Property DefaultProjectPath As String
            Get
                Return Settings.ProgStudio.Projectmanager.DefaultProjectPath
            End Get
            Set(ByVal value As String)
                Settings.ProgStudio.Projectmanager.DefaultProjectPath = value
            End Set
        End Property

        Public Property LastProjectPath As String
            Get
                Return Settings.ProgStudio.Projectmanager.LastProjectPath
            End Get
            Set(ByVal value As String)
                Settings.ProgStudio.Projectmanager.LastProjectPath = value
            End Set
        End Property

        Public Sub Save()
            Settings.Save()
        End Sub

    End Class

End Namespace
