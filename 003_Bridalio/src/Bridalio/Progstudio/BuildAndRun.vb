Imports Bridalio.Localizer
Imports Bridalio.Software
Namespace Bridalio.Progstudio
Public Class BuildAndRun
    Implements IOptionsPage
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        With Me.BeforeBuildComboBox
            .BeginUpdate()
            .Items.Clear()
            .Items.Add(StringProvider.Strings.Documents.SaveAllOpenDocuments)
            .Items.Add(StringProvider.Strings.Documents.AskToSaveForEveryModification)
            .Items.Add(StringProvider.Strings.Documents.DoNotSaveAnyModificationsAtAll)
            .EndUpdate()
        End With
        ' InitializeOptions sets all three boxes again from the BuildandRun settings.
        Me.BeforeBuildComboBox.SelectedIndex = Settings.ProgStudio.Assembler.ActionBeforeAssemble


        With Me.RunActionIfSystemIsOldCombobox
            .BeginUpdate()
            .Items.Clear()
            .Items.Add(StringProvider.Strings.Software.ProgStudio.Optionen.PromtForBuild)
            .Items.Add(StringProvider.Strings.Software.ProgStudio.Optionen.BuildNew)
            .Items.Add(StringProvider.Strings.Software.ProgStudio.Optionen.DoNothing)
            .EndUpdate()
        End With

        ' The first item is the default, so the box is not empty before InitializeOptions.
        Me.RunActionIfSystemIsOldCombobox.SelectedIndex = 0


        With Me.RunActionIfBuildFaildComboBox
            .BeginUpdate()
            .Items.Clear()
            .Items.Add(StringProvider.Strings.Software.ProgStudio.Optionen.PromtForRun)
            .Items.Add(StringProvider.Strings.Software.ProgStudio.Optionen.RunOldVersion)
            .Items.Add(StringProvider.Strings.Software.ProgStudio.Optionen.DoNotRun)

            .EndUpdate()
        End With
        Me.RunActionIfBuildFaildComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each item index is saved as is, so the Items order in New is the stored encoding; reordering
    ''' items changes what saved values mean.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.BuildandRun.ActionBeforeRunIfBuildFailed = Me.RunActionIfBuildFaildComboBox.SelectedIndex
        Settings.ProgStudio.BuildandRun.ActionBeforeRunIfProjectIsOutOfDate = Me.RunActionIfSystemIsOldCombobox.SelectedIndex
        Settings.ProgStudio.BuildandRun.ActionBeforeBuild = Me.BeforeBuildComboBox.SelectedIndex
    End Sub

    ''' <summary>
    ''' Nothing clamps here; each stored value must be -1 to 2, where -1 leaves the box empty.
    ''' </summary>
    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        Me.RunActionIfBuildFaildComboBox.SelectedIndex = Settings.ProgStudio.BuildandRun.ActionBeforeRunIfBuildFailed
        Me.RunActionIfSystemIsOldCombobox.SelectedIndex = Settings.ProgStudio.BuildandRun.ActionBeforeRunIfProjectIsOutOfDate
        Me.BeforeBuildComboBox.SelectedIndex = Settings.ProgStudio.BuildandRun.ActionBeforeBuild
    End Sub
End Class
End Namespace
