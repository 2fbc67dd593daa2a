Imports Bridalio.Software

Namespace Bridalio.Progstudio
Partial Public Class CypressBridgeOptions
    Implements IOptionsPage

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.Cypress.BuildBeforeLoad = BuildBeforeLoadCheckBox.Checked
        Settings.ProgStudio.Cypress.ProgrammEEProm = ProgrammEEpromCheckbox.Checked
    End Sub

    ''' <summary>
    ''' Mirrors ApplyChangedOptions field for field; a setting added to one must be added to the
    ''' other, or it will not round-trip.
    ''' </summary>
    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        BuildBeforeLoadCheckBox.Checked = Settings.ProgStudio.Cypress.BuildBeforeLoad
        ProgrammEEpromCheckbox.Checked = Settings.ProgStudio.Cypress.ProgrammEEProm
    End Sub
End Class
End Namespace
