Namespace My

    ''' <summary>
    ''' My.Settings of the IDE: its settings are Bridalio.Software.Settings (settings.db3), so
    ''' Save writes those.
    ''' </summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Friend Shared ReadOnly [Default] As New MySettings()

        Public Overrides Sub Save()
            Global.Bridalio.Software.Settings.Save()
        End Sub

    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property

    End Module

End Namespace
