Imports Bridalio.Software
Namespace Bridalio.Progstudio
Public Class StartOptions
    Implements IOptionsPage

    ''' <summary>
    ''' Writes each checkbox straight to its setting. InitializeOptions reads the same three back,
    ''' so a new option needs a line in both methods.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.Projectmanager.AutoloadLastProject = AutoLoadLastProjectCheckbox.Checked
        Settings.ProgStudio.Surface.RestoreLayoutAfterRestart = RestoreLayoutCheckbox.Checked
        Settings.ProgStudio.Surface.ShowStartpage = ShowStartpageCheckbox.Checked
    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        AutoLoadLastProjectCheckbox.Checked = Settings.ProgStudio.Projectmanager.AutoloadLastProject
        RestoreLayoutCheckbox.Checked = Settings.ProgStudio.Surface.RestoreLayoutAfterRestart
        ShowStartpageCheckbox.Checked = Settings.ProgStudio.Surface.ShowStartpage
    End Sub
End Class
End Namespace
