Imports Microsoft.Win32

Namespace Bridalio.Driver.Setup

    ''' <summary>
    ''' Values for an entry under the machine-wide Uninstall key, named by ProgramName.
    ''' </summary>
    Public Class UninstallInformation
        Public Property ProgramName As String
        Public Property DisplayName As String
        Public Property DisplayVersion As String
        Public Property Publisher As String
        Public Property UninstallString As String
    End Class

    Public Class UninstallManager

        Public Shared Function AddUnistallInformation(info As UninstallInformation) As Boolean

            ' Writing under HKLM needs administrator rights. An existing key is opened, so running
            ' again overwrites its values.
            Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & info.ProgramName)

            key.SetValue("DisplayName", info.DisplayName, RegistryValueKind.String)
            key.SetValue("DisplayVersion", info.DisplayVersion, RegistryValueKind.String)
            key.SetValue("Publisher", info.Publisher, RegistryValueKind.String)
            key.SetValue("UninstallString", info.UninstallString, RegistryValueKind.String)
            ' These hide the Change and Repair actions in Programs and Features.
            key.SetValue("NoModify", 1, RegistryValueKind.DWord)
            key.SetValue("NoRepair", 1, RegistryValueKind.DWord)

            key.Flush()
            key.Close()

            Return True

        End Function

    End Class
End Namespace
